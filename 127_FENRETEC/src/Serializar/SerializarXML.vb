' Converts objects to XML text with XmlSerializer, then strips namespace declarations from the
' result. The list overload serializes each item separately and concatenates the outputs. A list
' therefore yields several XML documents back to back, not one wrapped document. Each item's text
' is reloaded as an XDocument, where unqualified descendants take their parent's namespace.
Imports System.IO
Imports System.Text
Imports System.Xml
Imports System.Xml.Serialization
Imports System.Xml.Linq

Namespace Serializar
Public Class SerializarXML

  Public Function SerializarLayout(Of T)(ByVal lstLayout As List(Of T)) As String
    Dim saida As StringBuilder = New StringBuilder

    For Each layout As T In lstLayout
      saida.Append(SerializarLayout(layout))
    Next

    Return saida.ToString()

  End Function

  Public Function SerializarLayout(Of T)(ByVal layout As T) As String

    Dim saida As String = String.Empty

    Using sw As StringWriter = New StringWriter()

      Dim xml As XmlSerializer = New XmlSerializer(GetType(T))

      xml.Serialize(sw, layout)

      Try
        saida = sw.ToString()
      Catch ex As Exception
        Throw New InvalidOperationException("Criação do arquivo XML: ", ex)
      End Try

    End Using

    Dim _leitor As StringReader = New StringReader(saida)

    Return RemoverXMLNS(_leitor)

  End Function

  Private Function RemoverXMLNS(ByVal xml As StringReader) As String
    Dim documento = XDocument.Load(xml)

    For Each e In documento.Root.Descendants().Where(Function(n) n.Name.NamespaceName = "")
      e.Attributes("xmlns").Remove()
      e.Name = e.Parent.Name.Namespace + e.Name.LocalName
    Next

    ' Requires the root to carry at least two attributes, or the second removal finds Nothing; by
    ' default XmlSerializer writes the xsi and xsd declarations there.
    documento.Root.FirstAttribute.Remove()
    documento.Root.LastAttribute.Remove()

    Return documento.ToString()
  End Function

End Class
End Namespace
