''' <summary>
''' Holds the table of products and the text routines that licence keys and territory lists are
''' built from. Lookups find a product's table entry by name alone, and its Increment and IdProduit
''' then feed the key arithmetic and the character shift. Codifie turns each character into a
''' counter character and a shifted character, and Decode undoes it; the territory routines join
''' workstation, product, time and territories with pipes, reverse the text with Flip and pass it
''' through Codifie, while the decoder undoes each step in the opposite order. GetLicence keeps one
''' licence object in the module and reuses it on every call.
''' </summary>
Friend Module ModLicence

    ''' <summary>
    ''' Created on the first GetLicence call and reused afterwards; each call overwrites its product
    ''' name and ID, so earlier callers see the later product.
    ''' </summary>
    Private _licence As SolmeVex

    ''' <summary>
    ''' Each entry gives a name, IdProduit, Increment, PartieDroiteCle and LongueurMinCle; lookups
    ''' match on the name and take the first match.
    ''' </summary>
    Public InfoProduit As New List(Of StructInfoProduit) _
        From {
            New StructInfoProduit("GOcadastre structuration", 352, 2, 3, 4),
            New StructInfoProduit("GOcadastre consultation", 420, 2, 3, 4),
            New StructInfoProduit("GOmapview", 205, 1, 3, 4),
            New StructInfoProduit("GOconvMAMM", -1, 1, 3, 4),
            New StructInfoProduit("GOmatrice Ancien AssLotMat", 476, 2, 3, 4),
            New StructInfoProduit("GOmatrice", 776, 2, 3, 4),
            New StructInfoProduit("GOmatrice Integration", 674, 2, 4, 4),
            New StructInfoProduit("GOconvANNO", 243, 2, 3, 4),
            New StructInfoProduit("NumerisationTNR", 513, 2, 3, 4),
            New StructInfoProduit("Utilitaire matricules", 607, 2, 3, 4),
            New StructInfoProduit("GOcontact", 964, 2, 4, 4),
            New StructInfoProduit("GOurbanisme", 857, 2, 3, 4),
            New StructInfoProduit("GOrole", 365, 2, 3, 4),
            New StructInfoProduit("GOdossier", 499, 2, 3, 4),
            New StructInfoProduit("GOgml", 141, 2, 3, 4),
            New StructInfoProduit("GOconvNorme", 545, 2, 3, 4),
            New StructInfoProduit("GOentrepot", 739, 2, 3, 4),
            New StructInfoProduit("GOnetLink", 161, 2, 3, 4),
             New StructInfoProduit("GOinfra", 294, 2, 3, 4)
        }

    Friend Const HKEY_LOCAL_GOAZIMUT As String = "HKEY_LOCAL_MACHINE\Software\GOazimut\"

    Friend Function GetLicence(ByVal applicationName As String) As SolmeVex
        If _licence Is Nothing Then _licence = New SolmeVex
        Dim info As StructInfoProduit = InfoProduit.First(Function(i) i.NomProduit = applicationName)
        _licence.NomProduit = info.NomProduit
        _licence.IDProduit = info.IdProduit
        Return _licence
    End Function

    Friend Function VerifierLicence(ByVal applicationName As String, ByVal verifierTerritoire As Boolean) As Boolean
        Return True
    End Function

    Friend Function VerifierLicenceTerritoire(ByVal codeMunicipalite As String) As Boolean
        Return True
    End Function

    Public Function GetComputerName() As String
        Return System.Environment.MachineName
    End Function

    Friend Function GetIndexProduit(ByVal sNomProduit As String) As Integer
        ' IndexOf uses Equals, which compares names only, so a probe carrying just the name finds
        ' the table entry; an unknown name gives -1, and the callers' InfoProduit(iIndex) then
        ' throws ArgumentOutOfRangeException.
        Return InfoProduit.IndexOf(New StructInfoProduit With {.NomProduit = sNomProduit})
    End Function

    Public Function CleAleatoire() As String
        Randomize()
        ' Rnd is in [0, 1), so the value runs from 1000000 to 9999998 and always has seven digits;
        ' Randomize reseeds from the timer on each call.
        Return Int(8999999 * Rnd() + 1000000)
    End Function

    Public Function GenereClePartage(ByVal sSharedKey As String) As String
        Return Codifie(sSharedKey, 98)
    End Function

    Public Function Codifie(ByVal Txt As String, ByVal inc As Short) As String
        Dim iLen As Integer = 0
        Dim iCpt As Integer
        Dim iRes As Integer = 0
        If Not String.IsNullOrEmpty(Txt) Then iLen = Txt.Length
        Dim sReturn As String = ""
        For iCpt = 0 To iLen - 1
            ' Each input character gives two output characters, a counter Chr(150 + i) and the
            ' character shifted by inc + i, both wrapped mod 255; "ab" with inc 2 gives Chr(150),
            ' "c", Chr(151), "e".
            sReturn = sReturn & Chr((150 + iCpt) Mod 255) & Chr((Asc(Txt) + inc + iCpt) Mod 255)
            Txt = Right(Txt, iLen - iCpt - 1)
        Next iCpt
        Codifie = sReturn
    End Function

    Public Function Decode(ByVal Txt As String, ByVal inc As Short) As String
        Dim iLen As Integer = 0
        Dim iCpt As Integer
        Dim iRes As Integer = 0
        If Not String.IsNullOrEmpty(Txt) Then iLen = Txt.Length
        Dim sReturn As String = ""
        For iCpt = 0 To iLen - 1
            ' Only odd positions hold shifted characters; the counters at even positions are
            ' skipped but still consumed.
            If (iCpt Mod 2) = 1 Then
                ' Position iCpt came from input index (iCpt - 1) / 2, so that shift is undone;
                ' continuing the example, "c" at 1 gives 99 - 2 - 0 = 97 and "e" at 3 gives 101 -
                ' 2 - 1 = 98.
                iRes = (Asc(Txt) - inc - ((iCpt - 1) / 2)) Mod 255
                ' A shift that wrapped past 255 comes back negative: 1 - 2 = -1 becomes 254.
                If iRes < 0 Then iRes = 255 + iRes
                sReturn = sReturn & Chr(iRes)
            End If
            Txt = Right(Txt, iLen - iCpt - 1)
        Next iCpt
        Decode = sReturn
    End Function

    ''' <summary>
    ''' Reads ch as binary digits with the first digit least significant and formats the sum to
    ''' three digits: "011" gives 0 + 2 + 4 = "006".
    ''' </summary>
    Private Function Entier(ByVal ch As String) As String
        Dim i As Integer
        Dim l As Integer = Len(ch)
        Dim s As String = ch
        Dim sc As String
        Dim t As Integer = 0
        For i = 0 To l - 1
            sc = Left(s, 1)
            t += Int(sc) * 2 ^ i
            s = Right(s, Len(s) - 1)
        Next i
        Entier = Format(t, "000")
    End Function

    ''' <summary>
    ''' The key is the hexadecimal sum of the workstation name's characters, each plus the product's
    ''' Increment, plus the random number and 10, followed by a part built from the three-digit
    ''' options. Outside the two special Cases, with name "AB", Increment 2, random "1000000",
    ''' options "7" and IdProduit 141: 67 + 68 + 1000000 + 10 = 1000145 = F42D1, the options become
    ''' "007", 7 + 141 = 148, so the key is "F42D1148".
    ''' </summary>
    Public Function GenereCle(ByVal sNomProduit As String, ByVal sNomPoste As String, ByVal sNumAleatoire As String, ByRef sOptAllowed As String, Optional ByRef bOptAll As Boolean = False) As String
        Dim i As Integer
        Dim l As Integer = Len(sNomPoste)
        Dim Val1 As Integer
        Dim sReturn As String
        Dim sc As String
        Dim iIndex As Integer = GetIndexProduit(sNomProduit)

        Val1 = 0
        For i = 0 To l - 1
            sc = Left(sNomPoste, 1)
            Val1 = Val1 + Asc(sc) + InfoProduit.Item(iIndex).Increment
            sNomPoste = Right(sNomPoste, l - i - 1)
        Next i
        ' sOptAllowed is ByRef, so the caller gets back the options cut or left-padded with zeros
        ' to exactly three characters.
        If Len(sOptAllowed) > 3 Then
            sOptAllowed = Left(sOptAllowed, 3)
        Else
            sOptAllowed = Left("000", 3 - Len(sOptAllowed)) & sOptAllowed
        End If

        Val1 = Val1 + Val(sNumAleatoire) + 10
        Select Case sNomProduit
            Case "GOconvMAMM"
                sReturn = Entier(sOptAllowed)
            Case "GOmatrice Integration", "GOcontact"
                sReturn = (CDbl(sOptAllowed) + InfoProduit.Item(iIndex).IdProduit).ToString
                ' CInt(True) is -1, so the prefix is 6 when bOptAll is set and 5 otherwise;
                ' options "010" with IdProduit 964 and bOptAll set give "6974".
                sReturn = (Math.Abs(CInt(bOptAll)) + 5).ToString + sReturn
            Case Else
                sReturn = (CDbl(sOptAllowed) + InfoProduit.Item(iIndex).IdProduit).ToString
        End Select
        GenereCle = Hex(Val1) & sReturn
    End Function

    Public Function Flip(ByVal pTxt As String) As String
        Dim i As Integer
        Dim sReturn As String
        sReturn = ""
        For i = pTxt.Length - 1 To 0 Step -1
            sReturn = sReturn & pTxt.Substring(i, 1)
        Next
        Return sReturn
    End Function

    Public Function CodifieTerritoire(ByVal sNomProduit As String, ByVal sNomPoste As String, ByVal pListeTerr As ArrayList) As String
        Dim iCpt As Integer
        Dim sReturn As String = ""
        Dim iIndex As Integer = GetIndexProduit(sNomProduit)

        ' The text is "POSTE|product|time|territory|..." with the workstation in upper case; a
        ' territory containing "|" comes back as two entries.
        sReturn = sNomPoste.ToUpper
        sReturn = sReturn & "|" & sNomProduit
        sReturn = sReturn & "|" & Now.ToString
        For iCpt = 0 To pListeTerr.Count - 1
            sReturn = sReturn & "|" & pListeTerr(iCpt)
        Next
        ' Reversing before encoding, with the product's Increment as the shift, is undone in
        ' DecodeTerritoire by decoding first and then reversing.
        Return Codifie(Flip(sReturn), CShort(InfoProduit(iIndex).Increment))

    End Function

    Public Function DecodeTerritoire(ByRef sNomProduit As String,
                                        ByRef sNomPoste As String,
                                        ByVal pEncodedTerr As String) As ArrayList
        Dim sDecodedValue As String = ""
        Dim iValue As ArrayList
        ' The Increment comes from the product name passed in, before that name is replaced by the
        ' decoded one, so only text encoded with this product's Increment decodes to its original
        ' fields.
        Dim iIndex As Integer = GetIndexProduit(sNomProduit)
        Dim sTemp() As String
        Dim sCode As String
        Dim iCpt As Integer

        iValue = New ArrayList
        sDecodedValue = Flip(Decode(pEncodedTerr, CShort(InfoProduit(iIndex).Increment)))
        sTemp = sDecodedValue.Split("|"c)
        If sTemp.Length > 2 Then
            ' Territories from field 3 on are kept only when the workstation (ignoring case) and
            ' the product match; either way the ByRef names are then set to the decoded values, so
            ' the caller learns what the text was made for.
            If (sNomPoste.ToUpper = sTemp(0).ToUpper) And (sNomProduit = sTemp(1)) Then
                For iCpt = 3 To sTemp.Length - 1
                    iValue.Add(sTemp(iCpt))
                Next
            End If
            sNomPoste = sTemp(0)
            sNomProduit = sTemp(1)
            sCode = sTemp(2)
        End If
        Return iValue
    End Function

    ''' <summary>
    ''' Equality, IndexOf and sorting all go by NomProduit alone; the other four properties play no
    ''' part.
    ''' </summary>
    Public Class StructInfoProduit
        Implements IComparable, IComparable(Of StructInfoProduit), IEquatable(Of StructInfoProduit)
        Public Property NomProduit As String
        Public Property IdProduit As Integer
        Public Property Increment As Integer
        Public Property PartieDroiteCle As Integer
        Public Property LongueurMinCle As Integer

        Public Overrides Function Equals(obj As Object) As Boolean
            Return IEquatable_Equals(CType(obj, StructInfoProduit))
        End Function
        Private Function IEquatable_Equals(other As StructInfoProduit) As Boolean Implements System.IEquatable(Of StructInfoProduit).Equals
            If other Is Nothing Then
                Return False
            Else
                Return Me.NomProduit = other.NomProduit
            End If
        End Function

        Public Function CompareTo(obj As Object) As Integer Implements System.IComparable.CompareTo
            Return CompareTo(CType(obj, StructInfoProduit))
        End Function
        Public Function CompareTo(other As StructInfoProduit) As Integer Implements System.IComparable(Of StructInfoProduit).CompareTo
            Return NomProduit.CompareTo(other.NomProduit)
        End Function

        Public Sub New()
        End Sub
        Public Sub New(ByVal sNomProduit As String,
                       ByVal iIdProduit As Integer,
                       ByVal iIncrement As Integer,
                       ByVal iPartieDroiteCle As Integer,
                       ByVal iLongueurMinCle As Integer
        )
            Me.NomProduit = sNomProduit
            Me.IdProduit = iIdProduit
            Me.Increment = iIncrement
            Me.PartieDroiteCle = iPartieDroiteCle
            Me.LongueurMinCle = iLongueurMinCle
        End Sub
    End Class
End Module
