' Holds one legal text, written as a textoJuridico element. It gives the type, number, nature and
' ementa, plus whether it is the original law and which authorising law applies.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="textoJuridico")>
Public Class TextoJuridicoLayout

    Public Property idRetorno As Integer
    Public Property tipoTextoJuridico As Integer
    Public Property numeroTextoJuridico As String
    Public Property naturezaTextoJuridico As Integer
    Public Property descricaoEmenta As String
    Public Property indicativoLeiOriginal As String
    Public Property numeroLeiAutorizativa As String
    Public Property dataLeiAutorizativa As String
End Class
End Namespace
