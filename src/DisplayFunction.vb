Option Strict On

Imports Daltatia

Public Class DisplayFunction
    ''' <summary>
    ''' Affiche le dialogue de sélection d'un fichier de licence "territoire"
    ''' </summary>
    ''' <param name="licence"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function SelectionFichierLicenceTerritoire(ByVal licence As SolmeVex) As Boolean

        Dim dlg As New frmLicTerritoire
        dlg.Licence = licence
        If dlg.ShowDialog() <> Windows.Forms.DialogResult.OK Then
            Return False
        End If
        Return True

    End Function
    ''' <summary>
    ''' Affiche la liste des codes de territoire pour lesquels
    ''' l'utilisation du produit est autorisée. 
    ''' 
    ''' La lecture est faite dans le fichier de licence du
    ''' produit 
    ''' </summary>
    ''' <param name="licence"></param>
    ''' <remarks></remarks>
    Public Shared Sub AfficherListeTerritoires(ByVal licence As SolmeVex)

        Dim dlg As New frmListeTerritoires(licence)
        dlg.ShowDialog()

    End Sub
End Class
