' Holds integration parameters: id, status, path, unit, movement date, user and log text, plus
' FluentValidation result slots that callers fill.
Imports FluentValidation
Imports FluentValidation.Results
Imports GARMETIX.Financeira.Dominio

Public Class ParametrosIntegracaoPMViewModel

    Public Property Id() As Int32
    Public Property Integracao() As StatusIntegracao
    Public Property Caminho() As String
    Public Property CodigoUnidade() As Int32
    Public Property DataMovimento() As Date
    Public Property CodigoUsuario() As Int32
    Public Property DescricaoLog() As String
    Public Property ValidationResult() As ValidationResult
    Public Property CascadeMode() As CascadeMode

    Public Sub New()

    End Sub

    Public Sub New(parId As Int32, parIntegracao As Int16, parCaminho As String)
        Me.Id = parId
        ' The Int16 is cast straight to StatusIntegracao, so any number is accepted, even one that
        ' matches no named member.
        Me.Integracao = CType(parIntegracao, StatusIntegracao)
        Me.Caminho = parCaminho
    End Sub

End Class
