''' <summary>
''' Lets the user replace the product's territory licence file and reports how many territories it
''' activates. Licence must be set before the form is shown, because Load reads it for the title and
''' the "no territory" notice. OK stays disabled until the path box holds text, and the browse
''' button can fill that box. OK then checks the picked file, asks before overwriting the current
''' one, copies it in, reloads the shared licence object and closes with OK.
''' </summary>
Public Class frmLicTerritoire

    ''' <summary>
    ''' Shared with the caller, so the reload after copying updates the caller's object too.
    ''' </summary>
    Private m_solmeVex As SolmeVex
    Public Property Licence() As SolmeVex
        Get
            Return m_solmeVex
        End Get
        Set(ByVal value As SolmeVex)
            m_solmeVex = value
        End Set
    End Property

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Dim fichlic As System.IO.FileInfo = New System.IO.FileInfo(txtFichierLic.Text)
        ' The licence object reads its territories from this fixed path, and the picked file is
        ' copied there.
        Dim destinationfile As String = m_solmeVex.LicenceTerritoires.TerritoireLicPath

        If fichlic.Exists = False Then
            MessageBox.Show(String.Format(My.Resources.MsgFichierLicNotFound, txtFichierLic.Text), _
                            My.Resources.TitleFichierLic, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Return
        End If

        ' The candidate is loaded with the same product name to validate it: a file that yields no
        ' territories is refused before the current file is touched.
        Dim lic As New AzLicTerritoire(m_solmeVex.NomProduit, _
                                       fichlic.FullName)
        If lic.Territoires.Count = 0 Then
            MessageBox.Show(String.Format(My.Resources.MsgFichierLicInvalid, txtFichierLic.Text), _
                            My.Resources.TitleFichierLic, _
                            MessageBoxButtons.OK, _
                            MessageBoxIcon.Exclamation)
            Return
        End If
        ' Read before the old file is deleted, which may be the picked file itself.
        Dim contenu As Byte() = System.IO.File.ReadAllBytes(fichlic.FullName)

        'verifie si un fichier de territoire existe
        If System.IO.File.Exists(destinationfile) Then
            Dim resp As DialogResult
            resp = MessageBox.Show(String.Format(My.Resources.MsgFichierLicExists, txtFichierLic.Text), _
                                   My.Resources.TitleFichierLic, _
                                   MessageBoxButtons.YesNo, _
                                   MessageBoxIcon.Question)
            If resp = Windows.Forms.DialogResult.Yes Then
                ' The old file is deleted first; answering No returns with it left in place.
                System.IO.File.Delete(destinationfile)
            Else
                Return
            End If
        End If

        System.IO.File.WriteAllBytes(destinationfile, contenu)

        ' The candidate object is dropped here, and the licence's own territory object is reloaded
        ' so that it reads the newly copied file.
        lic = m_solmeVex.LicenceTerritoires
        lic.Recharge()

        ' The entry count is halved, and CInt rounds halves to even, so 6 entries give 3, 5 give
        ' 2, and 3 also give 2.
        Dim nbTerritoires = CInt(lic.Territoires.Count / 2)
        Dim msgTerritoires As String
        ' The singular message is used only when exactly one territory results, which only 2
        ' entries give.
        If nbTerritoires = 1 Then
            msgTerritoires = String.Format(My.Resources.MsgTerritoireActive1, nbTerritoires)
        Else
            msgTerritoires = String.Format(My.Resources.MsgTerritoireActiveN, nbTerritoires)
        End If

        MessageBox.Show(msgTerritoires, _
                        My.Resources.TitleFichierLic, _
                        MessageBoxButtons.OK, _
                        MessageBoxIcon.Information)

        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub frmLicTerritoire_Load(sender As System.Object, e As System.EventArgs) Handles MyBase.Load
        Me.Text = String.Format(My.Resources.LicenceTerritoire_FormTitle, m_solmeVex.NomProduit)

        ' This replaces the designer's placeholder text every time the form loads.
        Me.Label1.Text = My.Resources.MsgLicenceNoTerr

        ' The notice shows only when the current licence lists no territories at all.
        If Me.Licence.LicenceTerritoires.Territoires.Count = 0 Then
            Me.lblAucunTerr.Visible = True
        Else
            Me.lblAucunTerr.Visible = False
        End If

        ' TextChanged re-enables OK as soon as the path box is non-empty, so OK never runs with an
        ' empty path.
        Me.OK_Button.Enabled = False
    End Sub

    Private Sub txtFichierLic_TextChanged(sender As System.Object, e As System.EventArgs) Handles txtFichierLic.TextChanged
        If Me.txtFichierLic.Text = "" Then
            OK_Button.Enabled = False
        Else
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub Button1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button1.Click
        Me.OpenFichierLic.Filter = "Fichier de licence (*.lic)|*.lic"

        ' The dialog reopens at the typed path or else proposes a default name, and the box
        ' changes only when the user confirms with OK.
        If txtFichierLic.Text <> "" Then
            Me.OpenFichierLic.FileName = txtFichierLic.Text
        Else
            Me.OpenFichierLic.FileName = "territoires.lic"
        End If

        If Me.OpenFichierLic.ShowDialog() = DialogResult.OK Then
            Me.txtFichierLic.Text = OpenFichierLic.FileName
        End If
    End Sub
End Class
