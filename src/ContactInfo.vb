' Contact details serialized as XML element Contact inside the key file.
Imports System.Xml.Serialization
<XmlType("Contact")>
Public Class ContactInfo
    Public Nom As String
    Public Courriel As String
    Public Telephone As String
    Public Fonction As String
End Class
