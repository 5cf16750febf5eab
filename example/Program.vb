' A product's part, and no more: Example.exe <product> <product ID> [territory code]
' e.g. Example.exe GOgml 141 66023
Imports Daltatia.Licence

Module Program
    Sub Main(ByVal args As String())
        Dim licence As New SolmeVex
        licence.NomProduit = args(0)
        licence.IDProduit = Integer.Parse(args(1))

        Console.WriteLine("VerifierLicence: " & licence.VerifierLicence(True))
        If args.Length > 2 Then
            Console.WriteLine("VerifierTerritoire(" & args(2) & "): " & licence.VerifierTerritoire(args(2)))
        End If
        DisplayFunction.AfficherListeTerritoires(licence)
    End Sub
End Module
