' Holds a managing unit's integration path, version and status, and validates them. EhValido runs
' Validar, which registers rules on status, unit, version and path, then validates this instance
' and stores the result in ValidationResult.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class ParametrosIntegracaoPP
    Inherits EntidadeBase(Of ParametrosIntegracaoPP)

    <DataMember(Name:="cdUnidadeGestora")>
    Public Property cdUnidadeGestora As Short
    <DataMember(Name:="dsCaminho")>
    Public Property dsCaminho As String

    <DataMember(Name:="nrVersao")>
    Public Property nrVersao As Integer
    <DataMember(Name:="idStatus")>
    Public Property Status As Integer

    ''' <summary>
    ''' Sets every field explicitly. With these defaults only the path rule fails, since zero meets
    ''' the status, unit and version bounds.
    ''' </summary>
    Public Sub New()
        cdUnidadeGestora = 0
        dsCaminho = ""
        Status = 0
        nrVersao = 0

    End Sub

    Public Sub New(cdUnidadeGestora As Short, dsCaminho As String, nrVersao As Integer, Status As Integer)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.dsCaminho = dsCaminho
        Me.nrVersao = nrVersao
        Me.Status = Status

    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid()
    End Function

    Private Sub Validar()
        ValidStatus()
        ValidarUnidadeGestora()
        ValidarVersao()
        ValidarCaminho()
        ValidationResult = Validate(Me)
    End Sub

    Private Sub ValidarCaminho()
        RuleFor(Function(parametro) parametro.dsCaminho).NotNull.NotEmpty().
        WithMessage("O caminho é obrigatório.")

        RuleFor(Function(parametro) parametro.dsCaminho.Trim()).MaximumLength(60).
        WithMessage("O caminho tem tamanho máximo de 60 caracteres e foi repassado com o tamanho de " & dsCaminho.Trim().Length)
    End Sub

    Private Sub ValidStatus()
        ' Status must be 0 or 1. The message attaches to LessThan, so 2 fails with it, while -1
        ' fails GreaterThanOrEqualTo with the library's default message.
        RuleFor(Function(parametro) parametro.Status).GreaterThanOrEqualTo(0).LessThan(2).
            WithMessage("A forma de integração é obrigatória.")
    End Sub

    Private Sub ValidarVersao()
        ' NotNull always passes on a value type, so only the lower bound of zero limits the
        ' version.
        RuleFor(Function(parametro) parametro.nrVersao).NotNull.GreaterThanOrEqualTo(0).
            WithMessage("O número da versão é obrigatório.")

    End Sub

    Private Sub ValidarUnidadeGestora()
        RuleFor(Function(parametro) parametro.cdUnidadeGestora).NotNull.GreaterThanOrEqualTo(CShort(0)).
        WithMessage("A Unidade gestora é obrigatória.")
    End Sub

End Class
