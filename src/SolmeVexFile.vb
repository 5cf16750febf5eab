' XML key file holding an organisation, a station, a contact and a list of product keys. Load
' deserializes into a temporary instance, copies its fields, then decrypts the Activation,
' CleProduit and CodeProduit of each key with TripleDES. Save encrypts those fields in place,
' serializes, then decrypts them again, so the object holds plain values while the file holds
' encrypted ones. During Save the in-memory keys are briefly encrypted.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization
Imports Daltatia.Common.Utilities
<XmlType("DaltatiaCle")>
Public Class SolmeVexFile
    Public Property Organisation As String
    Public Property DateCreation As DateTime
    Public Property Poste As String

    Private _contact As ContactInfo
    Private _cles As List(Of AzCleProduit)
    Private Const EncryptionKey As String = "ENCRYPTION_KEY_PLACEHOLDER"

    ''' <summary>
    ''' Created on first access, so callers never receive Nothing.
    ''' </summary>
    Public Property Contact As ContactInfo
        Get
            If _contact Is Nothing Then
                _contact = New ContactInfo
            End If
            Return _contact
        End Get
        Set(ByVal value As ContactInfo)
            _contact = value
        End Set
    End Property

    Public Property Cles As List(Of AzCleProduit)
        Get
            ' Created on first access, so the loops in DecriptCles and Save can iterate even when
            ' no keys were loaded.
            If _cles Is Nothing Then
                _cles = New List(Of AzCleProduit)
            End If
            Return _cles
        End Get
        Set(ByVal value As List(Of AzCleProduit))
            _cles = value
        End Set
    End Property

    Public Sub New()
    End Sub

    Public Sub New(ByVal xmlPath As String)
        ' Loads at construction; file, XML or decryption errors propagate to the caller.
        Load(xmlPath)
    End Sub

    Public Sub Load(ByVal xmlPath As String)
        Dim lic As SolmeVexFile
        Using fs As New FileStream(xmlPath, FileMode.Open, FileAccess.Read)
            Dim serializer As New XmlSerializer(GetType(SolmeVexFile))
            ' XmlSerializer builds the instance through the parameterless constructor, so it does
            ' not load recursively.
            lic = CType(serializer.Deserialize(fs), SolmeVexFile)
            With lic
                Cles = .Cles
                Contact = .Contact
                DateCreation = .DateCreation
                Organisation = .Organisation
                Poste = .Poste
            End With
            ' Decryption runs on the copied list, leaving this instance with plain values.
            DecriptCles()
            fs.Close()
        End Using
    End Sub

    Private Sub DecriptCles()
        For Each cle As AzCleProduit In Cles
            With cle
                .Activation = Decript(cle.Activation)
                .CleProduit = Decript(cle.CleProduit)
                .CodeProduit = Decript(cle.CodeProduit)
            End With
        Next
    End Sub

    ''' <summary>
    ''' Reverses Encript: the Base64 text is decrypted with the class's constant key.
    ''' </summary>
    Friend Function Decript(ByVal value As String) As String
        Dim sym As New Encryption.Symmetric(Encryption.Symmetric.Provider.TripleDES, True)
        Dim encryptedData As New Encryption.Data
        encryptedData.Base64 = value
        Return sym.Decrypt(encryptedData, New Encryption.Data(EncryptionKey)).ToString()
    End Function

    Friend Function Encript(ByVal value As String) As String
        Dim sym As New Encryption.Symmetric(Encryption.Symmetric.Provider.TripleDES, True)
        Return sym.Encrypt(New Encryption.Data(value), New Encryption.Data(EncryptionKey)).ToBase64()
    End Function

    Public Sub Save(ByVal xmlPath As String)
        Dim serializer As XmlSerializer
        For Each cle As AzCleProduit In Cles
            With cle
                .Activation = Encript(cle.Activation)
                .CleProduit = Encript(cle.CleProduit)
                .CodeProduit = Encript(cle.CodeProduit)
            End With
        Next
        serializer = New XmlSerializer(GetType(SolmeVexFile))
        ' The old file is deleted first because OpenOrCreate does not truncate, and a shorter
        ' output would otherwise leave stale trailing bytes.
        If File.Exists(xmlPath) Then
            File.Delete(xmlPath)
        End If
        Using fs As New FileStream(xmlPath, FileMode.OpenOrCreate)
            Dim settings As New XmlWriterSettings
            settings.Indent = True
            Dim writer As XmlWriter = XmlWriter.Create(fs, settings)
            serializer.Serialize(writer, Me)
            fs.Flush()
            fs.Close()
        End Using
        ' Only the file holds the encrypted keys: the object gets its plain values back.
        DecriptCles()
    End Sub
End Class
