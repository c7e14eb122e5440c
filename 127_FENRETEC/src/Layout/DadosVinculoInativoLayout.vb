' Holds one inactive-link record, written as a dadosVinculoInativo element. Matricula, CPF and the
' date are strings that are written as given.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="dadosVinculoInativo")>
Public Class DadosVinculoInativoLayout

    Public Property idRetorno As Integer
    Public Property numeroMatricula As String
    Public Property numeroCPF As String
    Public Property dataInicioVigenciaSituacaoVinculo As String
    Public Property nomeCargoOrigem As String
    Public Property especificacaoVinculo As Integer
End Class
End Namespace
