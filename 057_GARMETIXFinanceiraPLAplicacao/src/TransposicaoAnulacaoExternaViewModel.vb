' Holds the fields of one operation and validates them through a
' TransposicaoAnulacaoExternaValidador created in the constructor. Assigning a different value to
' DataMovimento or CdUnidadeGestora runs a validation limited to that property and overwrites
' ValidationResult. EhValido runs the full validation, and Erros reads whichever result came last.
' IdFatoContabil maps the Operacao code to a transaction type.
Imports GARMETIX.Financeira.PL.Dados
Imports GARMETIX.Financeira.PL.Dominio
Imports FluentValidation
Imports FluentValidation.Results
Imports System.ComponentModel
Imports GARMETIX.Financeira.Aplicacao
Imports VBLibrary
Imports GARMETIX.Financeira.Infraestrutura
Imports GARMETIX.Financeira.Utils

Public Class TransposicaoAnulacaoExternaViewModel
    Inherits FluentValidation.AbstractValidator(Of TransposicaoAnulacaoExternaViewModel)

    ''' <summary>
    ''' Created once per instance and reused by every validation below.
    ''' </summary>
    Private ReadOnly _validador As TransposicaoAnulacaoExternaValidador
    Public Sub New()
        _validador = New TransposicaoAnulacaoExternaValidador
    End Sub
    ''' <summary>
    ''' IdFatoContabil recognizes only T, ET, A and EA; any other value, including Nothing, yields
    ''' 0.
    ''' </summary>
    Public Property Operacao As String
    Public Property DataExpiracao As Date
    Public Property DataMovimentoContabil As Date
    Public Property PermissaoUG As Integer
    Public Property DescricaoPermissaoUG As String
    Public Property CdUFPrefeitura As String
    Public Property CdUGCriacao As String
    Public Property DescricaoUGCriacao As String
    Public Property NrSequencia As Integer
    Public Property DescricaoLog As String

#Region "Propriedades com notificação de alteração"

    Private _dataMovimento As Date

    Public Property DataMovimento() As Date
        Get
            Return _dataMovimento
        End Get
        Set(ByVal value As Date)
            ' Only a real change triggers validation, so assigning the same date leaves
            ' ValidationResult as it was.
            If value <> _dataMovimento Then
                _dataMovimento = value
                NotificaAlteracaoPropriedade("DataMovimento")
            End If
        End Set
    End Property

    Private _cdUnidadeGestora As String

    Public Property CdUnidadeGestora() As String
        Get
            Return _cdUnidadeGestora
        End Get
        Set(ByVal value As String)
            ' VB's <> treats Nothing and "" as equal, so on a fresh instance setting "" neither
            ' stores the value nor validates it.
            If value <> _cdUnidadeGestora Then
                _cdUnidadeGestora = value
                NotificaAlteracaoPropriedade("CdUnidadeGestora")
            End If
        End Set
    End Property

#End Region

#Region "Propriedades com apenas leitura"

    Private Const TRANSPOSICAO As String = "T"
    Private Const ESTORNO_TRANSPOSICAO As String = "ET"
    Private Const ANULACAO As String = "A"
    Private Const ESTORNO_ANULACAO As String = "EA"

    Public ReadOnly Property IdFatoContabil As Integer
        Get
            ' Example: "ET" returns TranscricaoPPATransposicaoEstorno and "A" returns
            ' TranscricaoPPAAnulacao, each as its Integer value.
            Select Case Me.Operacao
                Case ANULACAO
                    Return ENUM_TIPO_TRANSACAO.TranscricaoPPAAnulacao
                Case ESTORNO_ANULACAO
                    Return ENUM_TIPO_TRANSACAO.TranscricaoPPAAnulacaoEstorno

                Case TRANSPOSICAO
                    Return ENUM_TIPO_TRANSACAO.TranscricaoPPATransposicao

                Case ESTORNO_TRANSPOSICAO
                    Return ENUM_TIPO_TRANSACAO.TranscricaoPPATransposicaoEstorno

                Case Else
                    Return 0
            End Select
        End Get
    End Property


#End Region

#Region "Métodos privados"

    ''' <summary>
    ''' Dispatches on the property name as a string literal, so renaming a property without updating
    ''' its literal here silently stops its validation.
    ''' </summary>
    Private Sub NotificaAlteracaoPropriedade(nomePropriedade As String)
        Select Case nomePropriedade
            Case "DataMovimento"
                ValidarDataMovimento()
            Case "CdUnidadeGestora"
                ValidarCdUnidadeGestora()
        End Select
    End Sub

#End Region

#Region "Métodos de validação"

    Private Sub ValidarDataMovimento()
        ' Passes "DataMovimento" as the third argument to narrow the run, then replaces
        ' ValidationResult. Messages from an earlier check of another property are therefore no
        ' longer reported by Erros.
        ValidationResult = _validador.Validate(Me,, "DataMovimento")
    End Sub

    Private Sub ValidarCdUnidadeGestora()
        ValidationResult = _validador.Validate(Me,, "CdUnidadeGestora")
    End Sub

    Public Function EhValido() As Boolean
        ' Runs every rule and refreshes ValidationResult, so Erros reflects this call.
        ValidationResult = _validador.Validate(Me)
        Return ValidationResult.IsValid
    End Function

    Public ReadOnly Property Erros() As String
        Get
            ' ValidationResult is Nothing until some validation runs, hence the check.
            If ValidationResult IsNot Nothing AndAlso Not ValidationResult.IsValid Then
                ' Example: two failures return their two messages separated by one
                ' Environment.NewLine, with no trailing break.
                Return String.Join(Environment.NewLine, ValidationResult.Errors.Select(Function(x) x.ErrorMessage).ToArray)
            End If
            Return String.Empty
        End Get
    End Property

#End Region

#Region "Métodos de validação do FluentValidation"
    Public Property ValidationResult As ValidationResult
#End Region

End Class
