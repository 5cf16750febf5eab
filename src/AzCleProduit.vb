' Serializable product key entry, stored under the XML element name Cle.
Imports System.Xml.Serialization
<XmlType("Cle")>
Public Class AzCleProduit
    Public Property NomProduit As String
    Public Property Activation As String
    Public Property CodeProduit As String
    Public Property CleProduit As String
    Public Property DateExpiration As DateTime
End Class
