''' <summary>
''' Lists the territories of the licence given to the constructor. It also opens the territory
''' licence dialog on that same object and rebuilds the list when the dialog closes with OK.
''' </summary>
Public Class frmListeTerritoires
    Private _solmeVex As SolmeVex
    Public Sub New(ByVal solmeVex As SolmeVex)
        InitializeComponent()
        _solmeVex = solmeVex
    End Sub
    Private Sub OK_Button_Click(sender As Object, e As EventArgs)
        DialogResult = Windows.Forms.DialogResult.OK
        Close()
    End Sub

    Private Sub Cancel_Button_Click(sender As Object, e As EventArgs) Handles Cancel_Button.Click
        DialogResult = Windows.Forms.DialogResult.Cancel
        Close()
    End Sub

    Private Sub frmListeTerritoires_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Me.Text = String.Format(My.Resources.ListeTerritoire_FormTitle, _solmeVex.NomProduit)

        Call Me.LoadTerritoires()
    End Sub

    Private Sub LoadTerritoires()
        Me.lstTerritoires.Items.Clear()

        Dim liste As ArrayList = _solmeVex.LicenceTerritoires.Territoires
        Dim i As Integer = 0
        Dim val As Integer
        For i = 0 To liste.Count - 1
            ' Entries that parse as integers are skipped, so only the non-numeric entries appear
            ' in the list.
            If Integer.TryParse(CStr(liste(i)), val) = False Then
                Me.lstTerritoires.Items.Add(liste(i))
            End If
        Next
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click

        Dim frmTerr As New frmLicTerritoire
        frmTerr.Licence = _solmeVex

        ' The dialog has already reloaded the shared licence, so the list is rebuilt only when a
        ' file was actually replaced.
        If frmTerr.ShowDialog = Windows.Forms.DialogResult.OK Then
            LoadTerritoires()
        End If
    End Sub
End Class
