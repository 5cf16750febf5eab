' Licence manager for one named product, exposed to COM. The key, code, install date and version
' are kept either under a per-product HKLM registry key or, when InMemory is set, in private
' fields. ValidKey decodes the stored key, rebuilds a checksum from the computer name and the
' decoded code, and falls back to a key-entry form. VerifierLicence runs ValidKey, then compares
' the days since installation with the month count from the key to show expiry or warning dialogs.
' ValidKey, DateExpiration and the key form all write m_iMthUSE, and VerifierLicence reads it
' afterwards, so ValidKey must run first.
Imports System.Runtime.InteropServices
Imports System.Security.Permissions
Imports Microsoft.Win32
Imports System.IO
<ComClass(SolmeVex.ClassId, SolmeVex.InterfaceId, SolmeVex.EventsId)> _
Public Class SolmeVex

    ''' <summary>
    ''' These identifiers are what COM clients register against through ComClass, so changing any of
    ''' them breaks existing registrations.
    ''' </summary>
    Public Const ClassId As String = "00da82cc-732a-4bdb-b3fb-214f27b86cf1"
    Public Const InterfaceId As String = "a396d403-cfe4-405a-9597-e555b28ae748"
    Public Const EventsId As String = "ef0448a4-5b76-4d1d-848d-a669868078d3"

    Private m_sNomProduit As String
    Private m_iIDProduit As Integer
    Private m_iPeriodeEvaluation As Integer
    Private m_iMaxMoisLicence As Integer
    Private m_sVersion As String
    Private m_bIntegreAll As Boolean
    Private m_LicenceTerritoires As AzLicTerritoire
    ''' <summary>
    ''' Month count taken from the last decoded key; VerifierLicence reads the value left here by
    ''' ValidKey, DateExpiration or the key form.
    ''' </summary>
    Private m_iMthUSE As Integer
    Private m_dEvalUSE As Date
    ''' <summary>
    ''' These flags record whether the caller set the period or maximum, so that VerifierLicence
    ''' applies its defaults only to values never set.
    ''' </summary>
    Private m_bPeriodeSpecifie As Boolean = False
    Private m_bMaxMoisSpecifie As Boolean = False
    ''' <summary>
    ''' Force le paramétrage des versions à être conservés
    ''' dans la mémoire de la session en cours au lieu des 
    ''' les registres window
    ''' </summary>    
    Public Property InMemory As Boolean = False
    ''' <summary>
    ''' Backing fields used only while InMemory is True; in registry mode they are ignored.
    ''' </summary>
    Private _cleProduit As String = ""
    Private _codeProduit As String = ""
    Private _dateInstallation As Date
    Private _version As String = ""

    Public Property NomProduit() As String
        Get
            NomProduit = m_sNomProduit
        End Get
        Set(ByVal Value As String)
            m_sNomProduit = Value
        End Set
    End Property
    Public Property IDProduit() As Integer
        Get
            IDProduit = m_iIDProduit
        End Get
        Set(ByVal Value As Integer)
            m_iIDProduit = Value
        End Set
    End Property
    Public Property CleProduit() As String
        Get
            ' The registry path ends with m_sNomProduit, so NomProduit must be set before any
            ' registry-backed property is used; a missing value reads back as an empty string
            ' through Convert.ToString.
            If Me.InMemory Then
                CleProduit = _cleProduit
            Else
                CleProduit = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\GOazimut\" & m_sNomProduit, "key", Nothing))
            End If
        End Get
        Set(ByVal Value As String)
            If Me.InMemory Then
                _cleProduit = Value
            Else
                ' SetValue creates the product key when it does not exist yet; writing under
                ' HKEY_LOCAL_MACHINE normally needs administrative rights.
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\GOazimut\" & m_sNomProduit, "key", Value)
            End If
        End Set
    End Property
    Public Property CodeProduit() As String
        Get
            If Me.InMemory Then
                CodeProduit = _codeProduit
            Else
                CodeProduit = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\GOazimut\" & m_sNomProduit, "code", Nothing))
            End If
        End Get
        Set(ByVal Value As String)
            If Me.InMemory Then
                _codeProduit = Value
            Else
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\GOazimut\" & m_sNomProduit, "code", Value)
            End If
        End Set
    End Property
    Public Property DateInstallation() As Date
        Get
            If Me.InMemory Then
                Return _dateInstallation
            Else
                ' The date was written by SetValue as text, so it is read back as a string and
                ' converted with CType; an empty value means no installation was recorded.
                Dim s As String = Convert.ToString(My.Computer.Registry.GetValue("HKEY_LOCAL_MACHINE\Software\GOazimut\" & m_sNomProduit, "InstallDate", Nothing))
                If s = "" Then
                    Return Date.MinValue
                Else
                    ' Text that CType cannot read as a date raises an exception here instead of
                    ' returning a default.
                    Return CType(s, Date)
                End If
            End If
        End Get
        Set(ByVal Value As Date)
            If Me.InMemory Then
                _dateInstallation = Value
            Else
                My.Computer.Registry.SetValue("HKEY_LOCAL_MACHINE\Software\GOazimut\" & m_sNomProduit, "InstallDate", Value)
            End If
        End Set
    End Property
    Public ReadOnly Property LicenceTerritoires() As AzLicTerritoire
        Get
            ' Built once and cached, so later calls reuse the same AzLicTerritoire.
            If m_LicenceTerritoires Is Nothing Then
                Dim parentFolder As String = System.Environment.GetFolderPath(Environment.SpecialFolder.CommonApplicationData) & "\GOazimut\" & NomProduit
                If Not Directory.Exists(parentFolder) Then Directory.CreateDirectory(parentFolder)

                Dim lLicTerritoire As String
                Dim strTerrIni As String = My.Application.Info.DirectoryPath & "\territoires.lic"
                lLicTerritoire = parentFolder & "\territoires.lic"
                'si le fichier territoires.lic n'existe pas
                If Not File.Exists(lLicTerritoire) Then
                    'verifie si le fichier existe dans le répertoire de l'application
                    If System.IO.File.Exists(strTerrIni) Then
                        System.IO.File.Copy(strTerrIni, lLicTerritoire)
                    End If
                End If
                m_LicenceTerritoires = New AzLicTerritoire(NomProduit, lLicTerritoire)
            End If
            Return m_LicenceTerritoires
        End Get
    End Property
    Public ReadOnly Property DateExpiration() As Date
        Get
            ' Returns MinValue when there is no key, the decoded key is too short or no install
            ' date is stored, and MaxValue when the month suffix cannot be parsed.
            If CleProduit <> "" Then
                Dim sTmp As String
                Dim dEval As Date
                Dim IndexP As Integer = GetIndexProduit(NomProduit)
                sTmp = Decode(CleProduit, 101)
                If Len(sTmp) > InfoProduit(IndexP).LongueurMinCle Then
                    Try
                        ' The month count is the last three characters minus the product's
                        ' IdProduit; for example, if they parse to IdProduit + 12, the result is
                        ' DateInstallation.AddMonths(12). As a side effect, m_iMthUSE is updated.
                        m_iMthUSE = Integer.Parse(Right(sTmp, 3)) - InfoProduit(IndexP).IdProduit
                        If DateInstallation = Date.MinValue Then Return Date.MinValue
                        dEval = DateInstallation.AddMonths(m_iMthUSE)
                        Return dEval
                    Catch ex As Exception
                        Return Date.MaxValue
                    End Try
                End If
            End If
            Return Date.MinValue
        End Get
    End Property
    Public Property Version() As String
        Get
            If Me.InMemory Then
                Version = _version
            Else
                Version = Convert.ToString(My.Computer.Registry.GetValue(HKEY_LOCAL_GOAZIMUT & m_sNomProduit, "Version", Nothing))
            End If
        End Get
        Set(ByVal Value As String)
            If Me.InMemory Then
                _version = Value
            Else
                My.Computer.Registry.SetValue(HKEY_LOCAL_GOAZIMUT & m_sNomProduit, "Version", Value)
            End If
        End Set
    End Property
    Public ReadOnly Property LicenceLimitee() As Boolean
        Get
            ' m_bIntegreAll is set only inside VerifierLicence and only for two product names, so
            ' this stays True until such a verification has run.
            LicenceLimitee = Not m_bIntegreAll
        End Get
    End Property
    Public Property PeriodeEvaluation() As Integer
        Get
            PeriodeEvaluation = m_iPeriodeEvaluation
        End Get
        Set(ByVal value As Integer)
            m_iPeriodeEvaluation = value
            m_bPeriodeSpecifie = True
        End Set
    End Property
    Public Property MaxMoisLicence() As Integer
        Get
            MaxMoisLicence = m_iMaxMoisLicence
        End Get
        Set(ByVal value As Integer)
            m_iMaxMoisLicence = value
            m_bMaxMoisSpecifie = True
        End Set
    End Property
    Public Function ClePartage(ByVal sSeed As String) As String
        ClePartage = GenereClePartage(sSeed)
    End Function
    Public Function VerifierTerritoire(ByVal pCodeTerr As String) As Boolean
        ' The territory licence is accepted only when the station name recorded in it matches this
        ' computer's name.
        If LicenceTerritoires.NomPoste <> My.Computer.Name Then
            Return False
        Else
            Return LicenceTerritoires.VerifierTerritoire(pCodeTerr)
        End If
    End Function
    Public Function VerifierLicence(ByVal Change As Boolean, Optional ByVal bAfficheEval As Boolean = False) As Boolean
        Dim iThisMth As Integer
        Dim iDiffDate As Integer
        ' Defaults of 30 and 3 are reapplied on every call unless the matching property setter has
        ' run.
        If Not m_bPeriodeSpecifie Then
            m_iPeriodeEvaluation = 30
        End If
        If Not m_bMaxMoisSpecifie Then
            m_iMaxMoisLicence = 3
        End If
        If Change Then
            Change = False

            ' ValidKey may show the key form, and it leaves m_iMthUSE set for the checks below.
            If Me.ValidKey Then

                Dim jj As Integer = GetIndexProduit(NomProduit)
                Dim sTmp As String = Decode(CleProduit, 101)
                If NomProduit = "GOmatrice Integration" Or NomProduit = "GOcontact" Then
                    ' Reads the single digit at index Length − PartieDroiteCle; for example, with
                    ' a 20-character decoded key and PartieDroiteCle 4 it reads index 16, and a
                    ' value of 6 sets m_bIntegreAll.
                    m_bIntegreAll = (Integer.Parse(sTmp.Substring(sTmp.Length - InfoProduit(jj).PartieDroiteCle, 1)) = 6)
                End If
                m_dEvalUSE = DateInstallation

                If m_iMthUSE <> 0 And IsDate(m_dEvalUSE) Then
                    iThisMth = Convert.ToInt32(DateDiff("d", m_dEvalUSE, Today)) 'Trouve le nombre de jours depuis l'installation
                    ' Months are counted as 30 days each. For example, with m_iMthUSE 3, 75 days
                    ' since installation give 15 and lead to the warning branch, while 95 days
                    ' give −5 and lead to the expiry branch.
                    iDiffDate = (30 * m_iMthUSE) - iThisMth
                    If iDiffDate <= 0 Then
                        Dim msg = ""
                        Dim ownerFrm As FormDialog = New FormDialog
                        ownerFrm.OwnerLicence = Me
                        ' A month count at or above m_iMaxMoisLicence is treated as a full licence
                        ' and gets the licence message; a lower count gets the evaluation message.
                        If (m_iMthUSE >= m_iMaxMoisLicence) Then
                            msg = String.Format(My.Resources.MsgLicExpire, m_sNomProduit, My.Application.Info.Copyright)
                        Else
                            msg = String.Format(My.Resources.MsgLicEvalExpire, m_sNomProduit, My.Application.Info.Copyright)
                        End If
                        ownerFrm.LblMsg.Text = msg
                        ownerFrm.ShowDialog()
                        Change = ownerFrm.Ok


                        ownerFrm = Nothing

                        ' The stored key is replaced with "0", so the next ValidKey fails and asks
                        ' for a key; the function returns False whatever the user chose.
                        CleProduit = "0"
                        Return False
                    ElseIf iDiffDate <= 30 Then
                        Dim msg = ""
                        Dim ownerFrm As FormDialog = New FormDialog
                        ownerFrm.OwnerLicence = Me
                        If (m_iMthUSE >= m_iMaxMoisLicence) Then
                            msg = String.Format(My.Resources.MsgAvisLicExpire, m_sNomProduit, DateAdd("m", m_iMthUSE, m_dEvalUSE).ToString("dd MMM yyyy"), My.Application.Info.Copyright, iDiffDate)
                        Else
                            msg = String.Format(My.Resources.MsgAvisLicEvalExpire, m_sNomProduit, DateAdd("m", m_iMthUSE, m_dEvalUSE).ToString("dd MMM yyyy"), My.Application.Info.Copyright, iDiffDate)
                        End If
                        ownerFrm.LblMsg.Text = msg
                        ownerFrm.ShowDialog()
                        Change = ownerFrm.Ok

                        ownerFrm = Nothing
                    Else
                        If bAfficheEval Then
                            ' The evaluation suffix set here lasts only until the next ValidKey
                            ' call, which clears it.
                            m_sVersion = " (Version d'évaluation)"
                            Dim msg = ""
                            Dim ownerFrm As FormDialog = New FormDialog
                            ownerFrm.OwnerLicence = Me
                            msg = String.Format(My.Resources.MsgAvisLicEvalExpire, m_sNomProduit, DateAdd("m", m_iMthUSE, m_dEvalUSE).ToString("dd MMM yyyy"), My.Application.Info.Copyright, iDiffDate)
                            ownerFrm.LblMsg.Text = msg
                            ownerFrm.ShowDialog()
                            Change = ownerFrm.Ok

                            ownerFrm = Nothing
                        End If
                    End If

                ElseIf m_iMthUSE < m_iMaxMoisLicence And m_iMthUSE <> 0 Then
                    ' Reached only when m_iMthUSE is non-zero and below m_iMaxMoisLicence and the
                    ' install-date branch was skipped.
                    Dim ownerFrm As FormDialog = New FormDialog
                    ownerFrm.OwnerLicence = Me
                    ownerFrm.LblMsg.Text = String.Format(My.Resources.MsgLicEvalExpire, m_sNomProduit, My.Application.Info.Copyright)
                    ownerFrm.ShowDialog()
                    Change = ownerFrm.Ok

                    ownerFrm = Nothing

                    ' Here CodeProduit is reset instead of CleProduit, which likewise makes the
                    ' next ValidKey fail because the decoded code no longer matches the checksum.
                    CodeProduit = "0"
                    Return False
                End If
                If Change Then
                    ' When the user confirmed a dialog, the whole check runs again with Change
                    ' True, which calls ValidKey again on the possibly new key.
                    Return (VerifierLicence(Change, bAfficheEval))
                Else
                    Return True
                End If
            Else
                Return False
            End If
        End If
    End Function
    ''' <summary>
    ''' Returns True without any dialog only when the key's checksum matches this machine;
    ''' otherwise, or when bForce is set, the key form's answer is returned.
    ''' </summary>
    Public Function ValidKey(Optional ByVal bForce As Boolean = False) As Boolean
        Dim i As Integer
        Dim sTmp As String
        Dim sTmpVerif As String
        Dim lCleCalcule As Long
        Dim iLen As Integer
        Dim sTmpCompteur As String
        Dim iIndex As Integer = GetIndexProduit(NomProduit)
        Dim bValid As Boolean
        bValid = False

        sTmp = Decode(CleProduit, 101)
        If Len(sTmp) > InfoProduit(iIndex).LongueurMinCle Then
            ' The part left of the last PartieDroiteCle characters is the checksum, compared below
            ' with the computed hexadecimal value.
            sTmpVerif = Left(sTmp, Len(sTmp) - InfoProduit(iIndex).PartieDroiteCle)
            ' Unlike DateExpiration, this subtracts m_iIDProduit; non-numeric characters make
            ' Integer.Parse throw, and nothing here catches it.
            m_iMthUSE = Integer.Parse(Right(sTmp, 3)) - m_iIDProduit
            sTmpCompteur = Decode(CodeProduit, 99)

            ' An empty decoded code leaves bValid False, so the key form is shown.
            If sTmpCompteur <> "" Then
                Dim Machine As String = GetComputerName()
                lCleCalcule = 0
                iLen = Len(Machine)
                sTmp = Machine
                ' Each pass adds the code of the first remaining character plus Increment, then
                ' drops that character. For example, "AB" with Increment 1 gives 66 + 67 = 133; a
                ' decoded code of "7" adds 17 to make 150, which is hexadecimal "96".
                For i = 0 To iLen - 1
                    If Asc(sTmp) <> 0 Then
                        lCleCalcule += Asc(sTmp) + InfoProduit(iIndex).Increment
                        sTmp = Right(sTmp, iLen - i - 1)
                    End If
                Next i
                lCleCalcule += Long.Parse(sTmpCompteur) + 10

                If sTmpVerif = Hex(lCleCalcule) Then
                    bValid = True
                End If
            End If
        End If
        ' Clears any evaluation suffix left by an earlier VerifierLicence call.
        m_sVersion = ""
        If bValid = False Or bForce = True Then
            Dim FrmKey As New Formkey
            FrmKey.OwnerLicence = Me
            FrmKey.ShowDialog()
            ' The form's month count and validity replace the values computed above.
            m_iMthUSE = FrmKey.Monthcount
            bValid = FrmKey.IsKeyValid
        Else
            bValid = True
        End If
        Return bValid
    End Function
End Class
