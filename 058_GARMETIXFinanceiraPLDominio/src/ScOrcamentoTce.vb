' Holds the legal-basis id and the dates and protocol number for sending to and returning from the
' legislature, but validates only IdFundamentoLegal. EhValido calls Validar, which registers the
' id rules and then runs Validate(Me), storing the result in ValidationResult. EhValido then reads
' IsValid from that result.
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class ScOrcamentoTce
    Inherits EntidadeBase(Of ScOrcamentoTce)

#Region "Construtores"
    ''' <summary>
    ''' Construtor padrão
    ''' </summary>
    Public Sub New()
    End Sub
#End Region

#Region "Propriedades"
    <DataMember(Name:="ID_FUNDAMENTO_LEGAL")>
    Public Property IdFundamentoLegal() As Integer

    <DataMember(Name:="DT_ENVIO_LEGISLATIVO")>
    Public Property DataEnvioLegislativo() As Date

    <DataMember(Name:="NR_PROTOCOLO_LEGISLATIVO")>
    Public Property NumeroProtocoloLegislativo() As String

    <DataMember(Name:="DT_DEVOLUCAO_LEGISLATIVO")>
    Public Property DataDevolucaoLegislativo() As Date

#End Region

#Region "Validação"

    ''' <summary>
    ''' Validação do Id Fundamento Legal
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub ValidaridFundamentoLegal()
        ' Taken together, 0 fails NotEmpty because it is the Integer default, and a negative fails
        ' GreaterThanOrEqualTo(0), so only 1 or more passes. For example, 5 passes while 0 and -3
        ' fail, all with the same message.
        RuleFor(Function(x) x.IdFundamentoLegal).NotNull().WithMessage("O id do fundamento legal deve ser informado.")
        RuleFor(Function(x) x.IdFundamentoLegal).NotEmpty().WithMessage("O id do fundamento legal deve ser informado.")
        RuleFor(Function(x) x.IdFundamentoLegal).GreaterThanOrEqualTo(0).WithMessage("O id do fundamento legal deve ser informado.")

    End Sub

    ''' <summary>
    ''' Valida o Id Fundamento Legal
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub Validar()
        ' The rules must be registered before Validate(Me) runs, or they would not count in this
        ' result.
        ValidaridFundamentoLegal()
        Me.ValidationResult = Me.Validate(Me)
    End Sub
    Public Overrides Function EhValido() As Boolean
        Validar()
        Return Me.ValidationResult.IsValid
    End Function

#End Region

End Class
