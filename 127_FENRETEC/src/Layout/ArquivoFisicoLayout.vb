' Carries two strings, nomeArquivo and arquivo, for XmlSerializer under the root element
' arquivoFisico. Each property reads and writes its private backing field directly, with no
' validation or conversion, so a string left as Nothing is simply left out of the XML.
Option Explicit On
Option Strict On
Imports System.Xml.Serialization

Namespace Layout
<XmlRootAttribute(ElementName:="arquivoFisico")> Public Class ArquivoFisicoLayout
   
   Private nomeArquivoField As String
   
   Private ArquivoField As String
   
    '<xs:element ref="nomeArquivo"/>
    Public Property nomeArquivo() As String
        Get
            Return Me.nomeArquivoField
        End Get
        Set(ByVal value As String)
            Me.nomeArquivoField = value
        End Set
    End Property

    '<xs:element ref="arquivo"/>
    Public Property arquivo() As String
        Get
            Return Me.ArquivoField
        End Get
        Set(ByVal value As String)
            Me.ArquivoField = value
        End Set
    End Property

End Class
End Namespace
