' Holds one accounting account's attributes, filled field by field by
' ContaContabilDAO.ObterDadosContaContabil. That method leaves vlSaldo, ContaReduzidaOrigem,
' idNaturezaSaldoValor and idNaturezaLancamento unset.
Option Strict Off
Option Explicit On


Public Class ContaContabilDTO
    Public cdConta As Integer
    Public dsConta As String = ""
    ''' <summary>
    ''' Receives the dotted cdNivelContabil text, not a numeric level.
    ''' </summary>
    Public nrNivelConta As String = ""
    Public idIndicadorSuperavit As Short
    Public idNaturezaSaldo As String = ""
    Public idNaturezaSaldoValor As String = ""
    Public idTipoConta As String = ""
    Public idSistemaConta As Short
    Public vlSaldo As Decimal
    Public cdContaReduzida As Integer
    Public ContaReduzidaOrigem As Integer
    Public FonteRecurso As FonteRecursoDTO
    Public cdContaPassivoFinanceiro As Integer
    Public dtAlteracao As Date
    Public idContaTransito As String = ""
    Public idOrigemConta As Short
    Public idPlanoContaVigencia As Short
    Public cdContaContabilPai As Integer
    Public CodigoAplicacao As CodigoAplicacaoDTO
    Public cdFonteRecurso As Integer
    Public idNaturezaLancamento As Short

End Class
