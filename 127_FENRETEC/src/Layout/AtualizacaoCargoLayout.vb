' Holds one cargo-update record for XmlSerializer, which writes it as an atualizacaoCargo element.
' Each public property becomes a child element of the same name, in declaration order. Integer
' properties are always written, even when they are zero.
Imports System.Xml.Serialization

Namespace Layout
''' <summary>
''' The root element name comes from this attribute, not from the class name.
''' </summary>
<XmlRoot(ElementName:="atualizacaoCargo")>
Public Class AtualizacaoCargoLayout

    Public Property idRetorno As Integer
    Public Property tipoAtualizacao As Integer
    Public Property tipoTextoJuridico As Integer
    Public Property numeroTextoJuridico As String
    Public Property tipoQuadro As Integer
    Public Property codigoCargo As String
    Public Property dataInicioVigenciaCargo As String
    Public Property nomeCargo As String
    Public Property dataFimVigenciaCargo As String
    Public Property tipoCargo As String
    Public Property descricaoCargaHoraria As String
    Public Property quantidadeCargaHoraria As Integer
    Public Property tipoCargoAcumulacao As String
End Class
End Namespace
