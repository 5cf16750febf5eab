Option Strict On

Imports System.IO
Imports System.Security.Cryptography


'''-----------------------------------------------------------------------------
''' CLASS       : AzLicTerritoire
''' 
''' Description : Classe comprenant les attributs et méthodes génériques aux fichiers
'''               licences "territoire".
'''-----------------------------------------------------------------------------
'''
Public Class AzLicTerritoire

    'Nom du poste 
    Private m_NomPoste As String = ""

    'liste des codes territoire décodés autorisés
    Private m_TerrArray As New ArrayList

    'Nom du fichier licence "Territoire"
    Private m_TerrFile As String

    'Nom du produit ( indice pour le déchiffrage du cc )
    Private m_NomProduit As String

    '''-----------------------------------------------------------------------------
    ''' PROCEDURE   : AzLicTerritoire.New
    ''' Description : Constructeur
    ''' <param name="pNomProduit">Nom du produit</param>
    ''' <param name="pTerrFile">Path du fichier licence "Territoire"</param>
    '''-----------------------------------------------------------------------------
    ''' 
    Public Sub New(ByVal pNomProduit As String, ByVal pTerrFile As String)

        m_NomProduit = pNomProduit
        m_TerrFile = pTerrFile

        'Chargement des codes territoires
        If System.IO.File.Exists(pTerrFile) Then Me.Recharge()

    End Sub

    '-----------------------------------------------------------------------------
    ''' <summary>
    ''' Path du fichier licence "Territoire"
    ''' </summary>
    '-----------------------------------------------------------------------------
    ''' 
    Public ReadOnly Property TerritoireLicPath() As String
        Get

            Return m_TerrFile

        End Get
    End Property

    '-----------------------------------------------------------------------------
    ''' <summary>
    ''' Retourne TRUE si le code spécifié est spécifié dans le fichier
    ''' </summary>
    ''' <param name="sCodeTerr">Code du territoire</param>
    ''' <returns>TRUE/FALSE</returns>
    '-----------------------------------------------------------------------------
    ''' 
    Public Function VerifierTerritoire(ByVal sCodeTerr As String) As Boolean
        If m_TerrArray.Count = 0 Then
            Return False
        End If

        'Vérifie si le code est dans la liste
        If m_TerrArray.IndexOf(sCodeTerr) = -1 Then
            Return False
        End If

        Return True

    End Function
    '-----------------------------------------------------------------------------
    ''' <summary>
    ''' Retourne la liste des codes territoire autorisés dans le fichier
    ''' licence.
    ''' </summary>
    ''' <returns>array de string</returns>
    '-----------------------------------------------------------------------------
    ''' 
    Public ReadOnly Property Territoires() As ArrayList
        Get
            Return m_TerrArray
        End Get
    End Property

    '-----------------------------------------------------------------------------
    ''' <summary>
    ''' Retourne le nom du poste obtenu du dernier encodage.
    ''' </summary>
    ''' <remarks>
    ''' Le nom du poste est obtenu lors de l'encodage des codes territoire.
    ''' </remarks>
    '-----------------------------------------------------------------------------
    ''' 
    Public ReadOnly Property NomPoste() As String
        Get
            Return m_NomPoste
        End Get

    End Property

    '-----------------------------------------------------------------------------
    ''' PROCEDURE   : AzLicTerritoire.Recharge
    ''' Description : lecture du fichier de territoire et décodage du CC obtenu
    '''-----------------------------------------------------------------------------
    ''' 
    Public Sub Recharge()

        Dim input As New StreamReader(m_TerrFile)
        m_TerrArray.Clear()

        'Lecture du CC
        Dim sCc As String = input.ReadToEnd

        m_NomPoste = My.Computer.Name

        'Décodage du CC
        If Not String.IsNullOrEmpty(sCc) Then
            m_TerrArray = DecodeTerritoire(m_NomProduit, m_NomPoste, sCc)
        End If

        input.Close()

    End Sub


End Class
