' Checks a typed activation key against one derived from the workstation name and a random request
' number. On success, it writes the coded number and key and today's date into the shared licence
' object. OwnerLicence must be assigned before the OK button is pressed. Callers read IsKeyValid,
' Monthcount and IntegrateAll after the dialog closes.
Option Strict On

Imports Daltatia

Public Class Formkey

    'Vraie si clé valide
    Private OK As Boolean

    'Durée valide
    Private CrvUSE As Integer

    'True si l'intégration est complète sur le 
    'poste de travail
    Private IsAll As Boolean

    Private m_oOwnerLicence As SolmeVex
    Public WriteOnly Property OwnerLicence() As SolmeVex
        Set(ByVal value As SolmeVex)
            m_oOwnerLicence = value
            Me.Text = String.Format(My.Resources.LicenceCle_FormTitle, m_oOwnerLicence.NomProduit)
        End Set
    End Property

    Private Sub OK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_OK.Click

        Dim ProvideKey As String
        Dim ComputedKey As String
        Dim i, cpt, k, IndexProd As Integer

        'Récupération de l'index de produit
        IndexProd = GetIndexProduit(m_oOwnerLicence.NomProduit)

        'Calcul de la clé
        cpt = 0
        k = Len(Me.TB_Poste.Text)
        Dim sNomPost As String = Me.TB_Poste.Text
        For i = 0 To k - 1
            ' Asc reads the first character left, and the next line drops it, so each pass adds
            ' one character code plus Increment: "AB" with Increment 1 gives 65+1+66+1 = 133.
            cpt = cpt + Asc(sNomPost) + InfoProduit(IndexProd).Increment
            sNomPost = Strings.Right(sNomPost, k - i - 1)
        Next i
        cpt = cpt + Integer.Parse(Me.TB_Numero.Text) + 10
        ' Continuing the example with number 1000000: 133+1000000+10 = 1000143, whose Hex is
        ' "F42CF".
        ComputedKey = Hex(cpt)

        'Récupère la clé fournie
        If TB_Key.Text.Length > InfoProduit(IndexProd).LongueurMinCle Then
            ' The trailing PartieDroiteCle characters hold extra data read below and are cut off
            ' before comparing. A key not longer than LongueurMinCle yields an empty string, which
            ' cannot match the non-empty hex.
            ProvideKey = Strings.Left(Me.TB_Key.Text, Me.TB_Key.Text.Length - InfoProduit(IndexProd).PartieDroiteCle)
        Else
            ' cle incomplète
            ProvideKey = ""
        End If

        'Si les 2 clés correspondent, la clé est valide
        If ProvideKey = ComputedKey Then


            'Ecriture de la licence
            m_oOwnerLicence.CodeProduit = Codifie(Me.TB_Numero.Text, 99)
            m_oOwnerLicence.CleProduit = Codifie(Me.TB_Key.Text, 101)
            ' The key's last three characters minus IDProduit give CrvUSE, exposed as Monthcount;
            ' the parse throws if they are not digits.
            m_oOwnerLicence.DateInstallation = Today()

            'Calcul de la durée d'utilisation
            CrvUSE = Integer.Parse(Strings.Right(TB_Key.Text, 3)) _
                        - m_oOwnerLicence.IDProduit

            'Intégration complète?
            If m_oOwnerLicence.NomProduit = "GOmatrice Integration" Or
                m_oOwnerLicence.NomProduit = "GOcontact" Then
                ' Only for the two products named above: IsAll is true when the first character of
                ' the right-hand part is the digit 6.
                IsAll = CBool(Integer.Parse(Me.TB_Key.Text.Substring(Me.TB_Key.Text.Length - InfoProduit(IndexProd).PartieDroiteCle, 1)) = 6)
            End If

            OK = True

            Me.Close()
        Else
            System.Windows.Forms.MessageBox.Show(My.Resources.ErreurCleInvalide, _
                                            String.Format(My.Resources.LicenceCle_FormTitle, m_oOwnerLicence.NomProduit), _
                                                 Windows.Forms.MessageBoxButtons.OK, _
                                                 Windows.Forms.MessageBoxIcon.Error)
            ' On mismatch the form stays open and focus returns to the key box for another try.
            TB_Key.Select()

        End If

    End Sub

    Private Sub Cancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles BT_Cancel.Click
        OK = False
        Me.Close()
    End Sub

    Private Sub frmkey_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        TB_Poste.Text = GetComputerName()
        Randomize()
        ' Rnd is in [0, 1), so the request number always has seven digits, from 1000000 to
        ' 9999998.
        TB_Numero.Text = Int(8999999 * Rnd() + 1000000).ToString
        TB_Key.Text = ""
    End Sub

    Public ReadOnly Property IsKeyValid() As Boolean
        Get
            Return OK
        End Get
    End Property

    Public ReadOnly Property Monthcount() As Integer
        Get
            ' Stays 0 unless a key was accepted.
            Return CrvUSE
        End Get
    End Property

    Public ReadOnly Property IntegrateAll() As Boolean
        Get
            Return IsAll
        End Get
    End Property


End Class
