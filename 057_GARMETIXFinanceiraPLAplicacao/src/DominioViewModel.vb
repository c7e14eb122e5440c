' Holds view models for a finance screen, and only the first one has behavior. In
' DotacaoProvisoriaViewModel, setting DataMovimento or CdUnidadeGestora to a different value runs
' only that property's rule set on its own validator, while EhValido runs the validator in full.
' Either path replaces ValidationResult, which Erros then turns into message text. IdFatoContabil
' maps the Operacao code to a numeric id. The other classes are plain holders, and their
' ValidationResult and CascadeMode are left for outside code to fill.
Imports FluentValidation
Imports FluentValidation.Results

Public Class DotacaoProvisoriaViewModel
    Inherits AbstractValidator(Of DotacaoProvisoriaViewModel)

    ''' <summary>
    ''' The per-property checks and EhValido both use this one instance, which belongs to this view
    ''' model.
    ''' </summary>
    Private ReadOnly _validador As New DotacaoProvisoriaValidador

    Property Operacao As String
    Property DataExpiracao As Date
    Property DataMovimentoContabil As Date
    Property PermissaoUG As Integer
    Property DescricaoPermissaoUG As String
    Property CdUGCriacao As String
    Property DescricaoUGCriacao As String
    Property CdGrupoDespesa As Double
    Property CdDespesa As Integer
    Property DsDespesa As String
    Property CdProgramaTrabalho As Integer
    Property DsProgramaTrabalho As String
    Property CdFonteRecurso As Integer
    Property DsFonteRecurso As String
    Property CdAplicacao As Integer
    Property DsAplicacao As String
    Property CdOrgaoCronograma As Integer
    Property CdUnidadeCronograma As Integer
    Property CdDepartamentoCronograma As Integer
    Property Categoria As String
    Property SaldoOrcado As Decimal
    Property SaldoDisponivel As Decimal
    Property TextoTooltip As String
    Property UsaCronograma As Boolean
    Property TipoInstituicao As Short
    Property IdFormaContabilizacao As Short
    Property SaldoCotas As Decimal
    Property NrSequencia As Integer
    Property NrControleFatoContabil As String
    Property DescricaoLog As String

    Private _dataMovimento As Date
    Public Property DataMovimento As Date
        Get
            Return _dataMovimento
        End Get
        Set(value As Date)
            ' Setting the same date again is skipped, so no validation runs and ValidationResult
            ' keeps its previous outcome.
            If value <> _dataMovimento Then
                _dataMovimento = value
                NotificaAlteracaoPropriedade("DataMovimento")
            End If
        End Set
    End Property

    Private _cdUnidadeGestora As String
    Public Property CdUnidadeGestora As String
        Get
            Return _cdUnidadeGestora
        End Get
        Set(value As String)
            ' Uses the same skip rule as DataMovimento, but with Visual Basic string comparison
            ' deciding what counts as a change.
            If value <> _cdUnidadeGestora Then
                _cdUnidadeGestora = value
                NotificaAlteracaoPropriedade("CdUnidadeGestora")
            End If
        End Set
    End Property

    Private Const DOTACAO As String = "D"
    Private Const ESTORNO_DOTACAO As String = "ED"

    Public ReadOnly Property IdFatoContabil As Integer
        Get
            ' Operacao "D" yields 39 and "ED" yields 40. Any other code, including Nothing, falls
            ' to 0.
            Select Case Operacao
                Case DOTACAO
                    Return 39
                Case ESTORNO_DOTACAO
                    Return 40
                Case Else
                    Return 0
            End Select
        End Get
    End Property

    Public ReadOnly Property Erros As String
        Get
            ' Gives empty text both when no validation has run yet and when the last run passed.
            If _ValidationResult Is Nothing OrElse _ValidationResult.IsValid Then
                Return String.Empty
            End If

            ' For example, two failed rules give their two messages on separate lines, in the
            ' order the result lists them.
            Return String.Join(Environment.NewLine, _ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray())
        End Get
    End Property

    Public Property ValidationResult As ValidationResult

    ''' <summary>
    ''' Chooses the rule set by property name, and any name other than these two does nothing.
    ''' </summary>
    Private Sub NotificaAlteracaoPropriedade(ByVal nomePropriedade As String)
        Select Case nomePropriedade
            Case "DataMovimento" : ValidarDataMovimento()
            Case "CdUnidadeGestora" : ValidarCdUnidadeGestora()
        End Select
    End Sub

    Private Sub ValidarDataMovimento()
        ' Overwrites ValidationResult, so errors from an earlier check of CdUnidadeGestora or from
        ' EhValido are no longer reported.
        ValidationResult = _validador.Validate(Me, ruleSet:="DataMovimento")
    End Sub

    Private Sub ValidarCdUnidadeGestora()
        ValidationResult = _validador.Validate(Me, ruleSet:="CdUnidadeGestora")
    End Sub

    Public Function EhValido() As Boolean
        ' No rule set is named here, so FluentValidation runs the rules that sit outside named
        ' rule sets. The result also replaces any per-property outcome.
        ValidationResult = _validador.Validate(Me)
        Return ValidationResult.IsValid
    End Function
End Class

''' <summary>
''' Holds values only; nothing here sets ValidationResult or CascadeMode.
''' </summary>
Public Class NaturezaReceitaViewModel
    Property IdNaturezaReceita As Integer
    Property Codigo As String
    Property Descricao As String
    Property ValidationResult As ValidationResult
    Property CascadeMode As CascadeMode
End Class

''' <summary>
''' Holds values only; nothing here checks whether DataInicio comes before DataFim.
''' </summary>
Public Class NaturezaReceitaRestricaoFonteRecursoViewModel
    Property Id As Integer
    Property IdNaturezaReceita As Integer
    Property CodigoFonteRecurso As Short
    Property DataInicio As Date
    Property DataFim As Date
    Property ValidationResult As ValidationResult
    Property CascadeMode As CascadeMode
End Class

Public Class TipoFundamentoLegalViewModel
    Property Id As Integer
    Property Codigo As Integer
    Property Descricao As String
End Class

Public Class EmentaViewModel
    Property Id As Integer
    Property CdEmenta As Short
    Property Descricao As String
    Property DtInicioVigencia As Date
    Property DtFinalVigencia As Date
    Property Estado As String
    Property ValidationResult As ValidationResult
    Property CascadeMode As CascadeMode
End Class
