' Holds one pensioner-link record, written as a dadosVinculoPensionista element. It carries both
' the pensioner's CPF and the CPF and name of the pension's instituidor.
Imports System.Xml.Serialization

Namespace Layout
<XmlRoot(ElementName:="dadosVinculoPensionista")>
Public Class DadosVinculoPensionistaLayout

    Public Property idRetorno As Integer
    Public Property numeroMatricula As String
    Public Property numeroCPF As String
    Public Property dataInicioVigenciaSituacaoVinculo As String
    Public Property especificacaoVinculo As Integer
    Public Property numeroCPFInstituidorPensao As String
    Public Property nomeInstituidorPensao As String
End Class
End Namespace
