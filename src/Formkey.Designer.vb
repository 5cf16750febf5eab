<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Formkey
    Inherits System.Windows.Forms.Form

    'Form remplace la méthode Dispose pour nettoyer la liste des composants.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub
    Friend WithEvents LogoPictureBox As System.Windows.Forms.PictureBox
    Friend WithEvents NumeroLabel As System.Windows.Forms.Label
    Friend WithEvents KeyLabel As System.Windows.Forms.Label
    Friend WithEvents TB_Numero As System.Windows.Forms.TextBox
    Friend WithEvents TB_Key As System.Windows.Forms.TextBox
    Friend WithEvents BT_OK As System.Windows.Forms.Button
    Friend WithEvents BT_Cancel As System.Windows.Forms.Button

    'Requise par le Concepteur Windows Form
    Private components As System.ComponentModel.IContainer

    'REMARQUE : la procédure suivante est requise par le Concepteur Windows Form
    'Elle peut être modifiée à l'aide du Concepteur Windows Form.  
    'Ne la modifiez pas à l'aide de l'éditeur de code.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Formkey))
        Me.LogoPictureBox = New System.Windows.Forms.PictureBox()
        Me.NumeroLabel = New System.Windows.Forms.Label()
        Me.KeyLabel = New System.Windows.Forms.Label()
        Me.TB_Numero = New System.Windows.Forms.TextBox()
        Me.TB_Key = New System.Windows.Forms.TextBox()
        Me.BT_OK = New System.Windows.Forms.Button()
        Me.BT_Cancel = New System.Windows.Forms.Button()
        Me.TB_Poste = New System.Windows.Forms.TextBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'LogoPictureBox
        '
        Me.LogoPictureBox.Image = CType(resources.GetObject("LogoPictureBox.Image"), System.Drawing.Image)
        Me.LogoPictureBox.Location = New System.Drawing.Point(6, 0)
        Me.LogoPictureBox.Name = "LogoPictureBox"
        Me.LogoPictureBox.Size = New System.Drawing.Size(147, 234)
        Me.LogoPictureBox.SizeMode = System.Windows.Forms.PictureBoxSizeMode.Zoom
        Me.LogoPictureBox.TabIndex = 0
        Me.LogoPictureBox.TabStop = False
        '
        'NumeroLabel
        '
        Me.NumeroLabel.Location = New System.Drawing.Point(157, 118)
        Me.NumeroLabel.Name = "NumeroLabel"
        Me.NumeroLabel.Size = New System.Drawing.Size(220, 23)
        Me.NumeroLabel.TabIndex = 0
        Me.NumeroLabel.Text = "&Code aléatoire"
        Me.NumeroLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'KeyLabel
        '
        Me.KeyLabel.Location = New System.Drawing.Point(157, 161)
        Me.KeyLabel.Name = "KeyLabel"
        Me.KeyLabel.Size = New System.Drawing.Size(220, 23)
        Me.KeyLabel.TabIndex = 2
        Me.KeyLabel.Text = "&Clé d'utilisation"
        Me.KeyLabel.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'TB_Numero
        '
        Me.TB_Numero.Location = New System.Drawing.Point(159, 138)
        Me.TB_Numero.Name = "TB_Numero"
        Me.TB_Numero.ReadOnly = True
        Me.TB_Numero.Size = New System.Drawing.Size(205, 20)
        Me.TB_Numero.TabIndex = 1
        '
        'TB_Key
        '
        Me.TB_Key.Location = New System.Drawing.Point(159, 181)
        Me.TB_Key.Name = "TB_Key"
        Me.TB_Key.Size = New System.Drawing.Size(205, 20)
        Me.TB_Key.TabIndex = 3
        '
        'BT_OK
        '
        Me.BT_OK.Location = New System.Drawing.Point(163, 210)
        Me.BT_OK.Name = "BT_OK"
        Me.BT_OK.Size = New System.Drawing.Size(94, 23)
        Me.BT_OK.TabIndex = 4
        Me.BT_OK.Text = "&Activer"
        '
        'BT_Cancel
        '
        Me.BT_Cancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.BT_Cancel.Location = New System.Drawing.Point(266, 210)
        Me.BT_Cancel.Name = "BT_Cancel"
        Me.BT_Cancel.Size = New System.Drawing.Size(94, 23)
        Me.BT_Cancel.TabIndex = 5
        Me.BT_Cancel.Text = "&Annuler"
        '
        'TB_Poste
        '
        Me.TB_Poste.Location = New System.Drawing.Point(159, 95)
        Me.TB_Poste.Name = "TB_Poste"
        Me.TB_Poste.ReadOnly = True
        Me.TB_Poste.Size = New System.Drawing.Size(205, 20)
        Me.TB_Poste.TabIndex = 7
        '
        'Label1
        '
        Me.Label1.Location = New System.Drawing.Point(157, 75)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(220, 23)
        Me.Label1.TabIndex = 6
        Me.Label1.Text = "&Poste de travail"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.Location = New System.Drawing.Point(6, 239)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(358, 29)
        Me.Label2.TabIndex = 8
        Me.Label2.Text = "Veuillez contacter Groupe de géomatique DALTATIA au (555) 010-0199 pour obtenir une " & _
            "clé d'utilisation valide."
        '
        'Label3
        '
        Me.Label3.Location = New System.Drawing.Point(160, 5)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(204, 66)
        Me.Label3.TabIndex = 9
        Me.Label3.Text = "Fournir le nom du poste et le code aléatoire pour obtenir la clé d'utilisation." & _
            vbCrLf & vbCrLf & "Garder ce dialogue ouvert jusqu'à ce que la clé d'utilisation soit fournie." & _
            ""
        '
        'Formkey
        '
        Me.AcceptButton = Me.BT_OK
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.BT_Cancel
        Me.ClientSize = New System.Drawing.Size(374, 271)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.TB_Poste)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.BT_Cancel)
        Me.Controls.Add(Me.BT_OK)
        Me.Controls.Add(Me.TB_Key)
        Me.Controls.Add(Me.TB_Numero)
        Me.Controls.Add(Me.KeyLabel)
        Me.Controls.Add(Me.NumeroLabel)
        Me.Controls.Add(Me.LogoPictureBox)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "Formkey"
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Clé GOmatrice Intégration"
        CType(Me.LogoPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TB_Poste As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
End Class
