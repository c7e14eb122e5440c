' Checks a legal text record's serializable fields with FluentValidation rules that the record
' registers on itself. EhValido calls Validar, which adds one rule chain per field through the
' helper subs. Validar then runs Validate on the same instance and keeps the outcome in
' ValidationResult, which EhValido reads.
Imports System.Runtime.Serialization
Imports FluentValidation
Imports GARMETIX.Financeira.Dominio.Core

Public Class TextoJuridico
    Inherits EntidadeBase(Of TextoJuridico)

    ''' <summary>
    ''' DataMember names set the serialized keys independently of the property names.
    ''' </summary>
    <DataMember(Name:="ID_FUNDAMENTO_LEGAL")>
    Public Property IdFundamentoLegal() As Integer

    <DataMember(Name:="TIPO")>
    Public Property Tipo() As TipoTextoJuridicoEnum

    <DataMember(Name:="NATUREZA")>
    Public Property Natureza() As NaturezaTextoJuridicoEnum

    <DataMember(Name:="CONTROLE_INTERNO")>
    Public Property ControleInterno() As String

    <DataMember(Name:="INDICADOR_TEXTO_ORIGINAL")>
    Public Property IndicadorTextoOriginal() As String

    Private Sub ValidaridFundamentoLegal()
        ' NotEmpty rejects an Integer's default, so an id of 0 fails here even though
        ' GreaterThanOrEqualTo(0) accepts it; -1 fails only the last rule.
        RuleFor(Function(x) Me.IdFundamentoLegal) _
            .NotNull().WithMessage("O id do fundamento legal deve ser informado.") _
            .NotEmpty().WithMessage("O id do fundamento legal deve ser informado.") _
            .GreaterThanOrEqualTo(0).WithMessage("O id do fundamento legal deve ser informado.")
    End Sub
    Private Sub ValidarTipo()
        ' For an enum, NotEmpty rejects the value 0, so a Tipo left at its default counts as not
        ' informed.
        RuleFor(Function(x) Me.Tipo) _
            .NotEmpty().WithMessage("O Tipo deve ser informado.") _
            .NotNull().WithMessage("O Tipo deve ser informado.")
    End Sub
    Private Sub ValidarNatureza()
        RuleFor(Function(x) Me.Natureza) _
            .NotEmpty().WithMessage("A Natureza deve ser informada.") _
            .NotNull().WithMessage("A Natureza deve ser informada.")
    End Sub
    Private Sub ValidarControleInterno()
        RuleFor(Function(x) Me.ControleInterno) _
            .NotEmpty().WithMessage("O Controle Interno deve ser informado.") _
            .NotNull().WithMessage("O Controle Interno deve ser informado.")
    End Sub
    Private Sub ValidarIndicadorTextoOriginal()
        RuleFor(Function(x) Me.IndicadorTextoOriginal) _
            .NotEmpty().WithMessage("O Indicador de Texto Original deve ser informado.") _
            .NotNull().WithMessage("O Indicador de Texto Original deve ser informado.")
    End Sub

    Private Sub Validar()
        ValidaridFundamentoLegal()
        ValidarTipo()
        ValidarNatureza()
        ValidarControleInterno()
        ValidarIndicadorTextoOriginal()
        ' Runs after every rule is added; the lambdas read Me instead of x, which gives the same
        ' values because Validate receives Me itself.
        ValidationResult = Validate(Me)
    End Sub

    Public Overrides Function EhValido() As Boolean
        Validar()
        Return ValidationResult.IsValid
    End Function
End Class
