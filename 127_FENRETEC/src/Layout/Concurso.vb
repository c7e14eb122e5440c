' Holds one concurso record, written as a concurso element. Dates and the percentage are plain
' strings, so their text is written exactly as assigned.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="concurso")>
Public Class Concurso

    Public Property idRetorno As Integer


    Public Property numeroEdital As String

    Public Property tipoEdital As Integer

    Public Property dataHomologacaoResultado As String

    Public Property dataValidadeConcurso As String

    Public Property dataProrrogavelConcurso As String

    Public Property valorPercentualVagasPortadorDeficiencia As String
End Class
End Namespace
