' Carries one bank statement import's period, closing balance, product and user data, plus a
' FluentValidation result and cascade mode. Clone builds a new instance and copies values one at a
' time. Every copied member is a value type or an immutable String, so the copy shares no mutable
' state with the source.
Imports FluentValidation

Public Class ExtratoBancarioViewModel
    Implements ICloneable
    Public Property Id As Int32
    Public Property DataInicial As DateTime
    Public Property DataFinal As DateTime
    Public Property DataImportacao As DateTime
    Public Property ValorSaldoFinal As Decimal

    Public Property CodigoUsuario As Int32

    Public Property IdProdutoFinanceiro As Int32

    Public Property DataInicialMovimentacao As DateTime

    Public Property DataFinalMovimentacao As DateTime


    Public Property CodigoContaContabil As Int32

    Public Property CodigoUnidadeGestora As Int16
    Public Property NomeUsuario As String

    Public Property DescricaoProdutoFinanceiro As String
    Public Property TipoProdutoFinanceiro As Int16
    Public Property ValidationResult As Results.ValidationResult
    Public Property CascadeMode As FluentValidation.CascadeMode


    ''' <summary>
    ''' Assigns twelve properties; DescricaoProdutoFinanceiro, TipoProdutoFinanceiro,
    ''' ValidationResult and CascadeMode are not assigned and keep their defaults in the copy.
    ''' Callers receive Object and must cast it back.
    ''' </summary>
    Public Function Clone() As Object Implements ICloneable.Clone
        Dim Copy = New ExtratoBancarioViewModel
        With Copy
            .Id = Id
            .DataInicial = DataInicial
            .DataFinal = DataFinal
            .DataImportacao = DataImportacao
            .ValorSaldoFinal = ValorSaldoFinal
            .CodigoUsuario = CodigoUsuario
            .IdProdutoFinanceiro = IdProdutoFinanceiro
            .DataInicialMovimentacao = DataInicialMovimentacao
            .DataFinalMovimentacao = DataFinalMovimentacao
            .CodigoContaContabil = CodigoContaContabil
            .CodigoUnidadeGestora = CodigoUnidadeGestora
            .NomeUsuario = NomeUsuario
        End With
        Return Copy
    End Function
End Class
