' Holds one payroll component line, written as a folhaPagamento element. These are public fields,
' not properties, and XmlSerializer serializes them the same way, in declaration order.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="folhaPagamento")>
Public Class FolhaPagamentoLayout

    Public idRetorno As Integer
    Public numeroCPFServidor As String
    Public numeroMatriculaServidor As String
    Public anoMes As String
    Public codigoTipoFolhaPagamento As String
    Public numeroSequencial As Integer
    Public codigoComponenteFolhaPagamento As String
    Public indicativoProventoDesconto As String
    Public valorComponenteFolhaPagamento As String

End Class
End Namespace
