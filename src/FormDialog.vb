' Lets the user either close with OK or activate a licence. OwnerLicence must be set first; it
' also titles the window with the product name. Activation hides this form, runs a Formkey dialog
' modally on the same licence object and copies its validity into Ok.
Option Strict On

Public Class FormDialog

    Private m_oOwnerLicence As SolmeVex

    Public WriteOnly Property OwnerLicence() As SolmeVex
        Set(ByVal value As SolmeVex)
            m_oOwnerLicence = value
            Me.Text = String.Format(My.Resources.LicenceCle_FormTitle, m_oOwnerLicence.NomProduit)
        End Set
    End Property

    Public Ok As Boolean

    Private Sub OKButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OKButton.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub ActiveButton_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ActiveButton.Click
        Me.Hide()
        Dim oFormKey As New Formkey
        oFormKey.OwnerLicence = m_oOwnerLicence
        oFormKey.ShowDialog()

        Me.Ok = oFormKey.IsKeyValid
        ' Both buttons return DialogResult.OK, so callers must read Ok, not the result, to know
        ' whether a key was accepted.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
        oFormKey = Nothing

    End Sub

    Private Sub FormDialog_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

    End Sub
End Class
