' Stand-in for the outside VB6-migration runtime (VBLibrary), which is not to be had here.
Imports System.Runtime.CompilerServices
Imports System.Xml

''' <summary>The migration's helpers on .NET types.</summary>
Public Module VB6Extensoes
    ''' <summary>Loads the XML text into the document (MSXML's loadXML): True when it loaded; False,
    ''' the document left as it was, when the text is empty or not XML.</summary>
    <Extension>
    Public Function TryLoadXml(ByVal Documento As XmlDocument, ByVal Texto As String) As Boolean
        If String.IsNullOrEmpty(Texto) Then Return False
        Try
            Dim novo As New XmlDocument
            novo.LoadXml(Texto)
            Documento.LoadXml(Texto)
            Return True
        Catch ex As XmlException
            Return False
        End Try
    End Function
End Module
