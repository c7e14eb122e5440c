' Holds integration parameters for a managing unit: a path, a version and several short option
' codes, each serialized under its own property name. EhValido calls Validar, which registers
' rules on the integration id, version, path and two option codes, then validates this instance
' and stores the result in ValidationResult.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class ParametrosIntegracaoCM
    Inherits EntidadeBase(Of ParametrosIntegracaoCM)

    <DataMember(Name:="cdUnidadeGestora")>
    Public Property cdUnidadeGestora As Short
    <DataMember(Name:="idIntegracao")>
    Public Property idIntegracao As Short
    <DataMember(Name:="dsCaminho")>
    Public Property dsCaminho As String
    <DataMember(Name:="nrVersao")>
    Public Property nrVersao As Integer
    <DataMember(Name:="idFormaAtualizacao")>
    Public Property idFormaAtualizacao As Short
    <DataMember(Name:="idLancaLiquidacao")>
    Public Property idLancaLiquidacao As Short
    <DataMember(Name:="cdContaAPagar")>
    Public Property cdContaAPagar As Double

    ''' <summary>
    ''' Only the path is set, so the other fields stay zero and a freshly built instance fails every
    ''' rule Validar registers.
    ''' </summary>
    Public Sub New()
        dsCaminho = ""
    End Sub

    Public Sub New(cdUnidadeGestora As Short, idIntegracao As Short, dsCaminho As String, nrVersao As Integer, idFormaAtualizacao As Short,
                   idLancaLiquidacao As Short, cdContaAPagar As Double)
        Me.cdUnidadeGestora = cdUnidadeGestora
        Me.idIntegracao = idIntegracao
        Me.dsCaminho = dsCaminho
        Me.nrVersao = nrVersao
        Me.idFormaAtualizacao = idFormaAtualizacao
        Me.idLancaLiquidacao = idLancaLiquidacao
        Me.cdContaAPagar = cdContaAPagar
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid()
    End Function

    Private Sub Validar()
        ValidFormaIdIntegracao()
        ValidarVersao()
        ValidarCaminho()
        ValidarFormaAtualizacao()
        ValidarLiquidacao()

        ValidationResult = Validate(Me)
    End Sub

    Private Sub ValidarCaminho()
        RuleFor(Function(parametro) parametro.dsCaminho).NotNull.NotEmpty().
        WithMessage("O caminho é obrigatório.")

        ' Because of the trim, surrounding spaces don't count: a 62-character path with one space
        ' at each end trims to 60 and passes. The length in the message comes from this instance's
        ' dsCaminho when the rule is registered, so a 65-character trimmed path gives a message
        ' ending in 65.
        RuleFor(Function(parametro) parametro.dsCaminho.Trim()).MaximumLength(60).
         WithMessage(("O caminho tem tamanho máximo de 60 caracteres e foi repassado com o tamanho de " & dsCaminho.Trim().Length))
    End Sub

    Private Sub ValidFormaIdIntegracao()
        ' CShort makes the compared value a Short, matching the property's type.
        RuleFor(Function(parametro) parametro.idIntegracao).NotEqual(CShort(0)).
        WithMessage("A forma de integração é obrigatória.")
    End Sub

    Private Sub ValidarVersao()
        RuleFor(Function(parametro) parametro.nrVersao).NotEqual(0).
        WithMessage("O número da versão é obrigatório.")
    End Sub

    Private Sub ValidarFormaAtualizacao()
        RuleFor(Function(parametro) parametro.idFormaAtualizacao).NotEqual(CShort(0)).
         WithMessage("A forma de atualização é obrigatória.")

    End Sub

    Private Sub ValidarLiquidacao()
        ' Zero means the value was not informed, and any other value, negative included, passes.
        RuleFor(Function(parametro) parametro.idLancaLiquidacao).NotEqual(CShort(0)).
        WithMessage("A forma de lançamento de liquidação é obrigatória.")

    End Sub
End Class
