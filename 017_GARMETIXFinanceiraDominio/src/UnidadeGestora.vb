' Represents a unidade gestora. Its constructors fill the code, description and forma de
' contabilizacao, and one of them also fills the prestacao de contas. EhValido registers the rules
' for code, description and forma through the Validar helpers, then runs Validate on the instance
' and stores the result in ValidationResult. Only these three fields are checked, and the
' remaining fields are carried as data.
Imports GARMETIX.Financeira.Dominio.Core
Imports System.Runtime.Serialization

Public Class UnidadeGestora
    Inherits EntidadeBase(Of UnidadeGestora)


    <System.Runtime.Serialization.DataMemberAttribute(Name:="idTipoInstituicao")>
    Public Property TipoInstituicao As Integer


    <System.Runtime.Serialization.DataMemberAttribute(Name:="idTipoInstituicaoES")>
    Public Property TipoInstituicaoES As Integer


    ''' <summary>
    ''' Leaves every property at its default, so DsUnidadeGestora stays Nothing and fails the
    ''' NotEmpty rule until it is set.
    ''' </summary>
    Public Sub New()

    End Sub

    Public Sub New(cdUnidadeGestora As Integer, dsUnidadeGestora As String, idFormaContabilizacao As Integer)
        Me.CdUnidadeGestora = cdUnidadeGestora
        Me.DsUnidadeGestora = dsUnidadeGestora
        ' CType converts any integer into the enum without checking it, so a value with no
        ' matching member is stored here and is only caught later by the IsInEnum rule.
        Me.IdFormaContabilizacao = CType(idFormaContabilizacao, enuTipoBaseDados)
    End Sub

    Public Sub New(cdUnidadeGestora As Integer, dsUnidadeGestora As String, idFormaContabilizacao As Integer, idPrestacaoContas As Int16)
        Me.CdUnidadeGestora = cdUnidadeGestora
        Me.DsUnidadeGestora = dsUnidadeGestora
        Me.IdFormaContabilizacao = CType(idFormaContabilizacao, enuTipoBaseDados)
        ' The Int16 argument widens into the Integer property with no loss.
        Me.IdPrestacaoContas = idPrestacaoContas
    End Sub

    Public Property CdUnidadeGestora As Integer
    Public Property DsUnidadeGestora As String
    Public Property IdFormaContabilizacao As enuTipoBaseDados
    Public Property IdPrestacaoContas As Integer

    Public Property idRPPS As String
    Public Property idSegregacaoMassa As Integer
    Public Property idSequenciaEmpenhoUG As Integer
    Public Property nrCNPJ As Double


    Private Sub ValidarCdUnidadeGestora()
        ' A code of 0 passes this rule and -1 fails it.
        RuleFor(Function(x) x.CdUnidadeGestora).GreaterThanOrEqualTo(0).WithMessage("O código da Unidade Gestora deve ser maior ou igual zero")
    End Sub

    Private Sub ValidarDsUnidadeGestora()
        RuleFor(Function(x) x.DsUnidadeGestora).NotEmpty().WithMessage("A descrição da Unidade Gestora deve ser informado")
        ' Both rules apply to the same field: a 1-character description fails Length, and a
        ' 61-character one also fails.
        RuleFor(Function(x) x.DsUnidadeGestora).Length(2, 60).WithMessage("A descrição da Unidade Gestora precisa ter entre 2 e 60 caracteres")
    End Sub

    Private Sub ValidarIdFormaContabilizacao()
        RuleFor(Function(x) x.IdFormaContabilizacao).IsInEnum().WithMessage("A Forma de Contabilização é inválida")
    End Sub

    Private Sub Validar()
        ValidarCdUnidadeGestora()
        ValidarDsUnidadeGestora()
        ValidarIdFormaContabilizacao()

        ' Runs every rule registered by the three helpers above, so those calls must come first.
        ValidationResult = Me.Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean

        Validar()

        Return ValidationResult.IsValid

    End Function

End Class
