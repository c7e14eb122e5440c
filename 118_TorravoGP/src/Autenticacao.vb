' Carries the fields of an authentication payload, each mapped by JsonProperty to an explicit
' camelCase name for Newtonsoft.Json.
Imports Newtonsoft.Json

Public Class Autenticacao
    <JsonProperty("codigoAcesso")>
    Public Property CodigoAcesso As String

    <JsonProperty("codigoUg")>
    Public Property CodigoUg As Integer

    <JsonProperty("descricaoEmpresaTI")>
    Public Property DescricaoEmpresaTI As String

    <JsonProperty("descritivoSoftware")>
    Public Property DescritivoSoftware As String

    <JsonProperty("senha")>
    Public Property Senha As String

End Class
