''' <summary>
''' Conta contábil a converter em produto financeiro, com os dados bancários da conta corrente:
''' uma linha da consulta ObterContasContabeis.
''' </summary>
Public Class ConversorProdutoFinanceiroDTO

    ''' <summary>
    ''' Plain Integer members such as this one read 0 when a row leaves them unset, not Nothing.
    ''' </summary>
    Public Property cdContaContabil As Integer
    Public Property cdNivelContabil As String
    Public Property cdGrupoAssunto As Integer
    Public Property idBanco As Integer
    Public Property idAgencia As Integer
    ''' <summary>
    ''' The account number and its check digit are strings, so leading zeros and non-numeric digits
    ''' can be kept as they come.
    ''' </summary>
    Public Property cdContaCorrente As String
    Public Property dgContaCorrente As String
    Public Property cdAgenciaTC As String
    Public Property cdContaCorrenteTC As String
    Public Property cdFormularioCheque As Integer
    Public Property idNumCheque As Short
    Public Property nrProximoCheque As Integer
    Public Property idContaConvenio As Integer
    Public Property nrConvenio As String
    Public Property ehContaRecursoFederal As Boolean
    Public Property idTipoContaCorrente As Short
    Public Property ID_TIPO_COMPLEMENTO_BANCARIO As Integer
    Public Property ID_TIPO_APLICACAO_FINANCEIRA As Integer
    Public Property ID_FUNDO_INVESTIMENTO As Integer
    ''' <summary>
    ''' A Boolean that defaults to False, so an unset row reads as not active.
    ''' </summary>
    Public Property Ativada As Boolean
    Public Property dtInicial As Date
    Public Property dtFinal As Date
    Public Property idOrigemConta As Integer
    Public Property cdFonteRecurso As Integer
    Public Property cdAplicacao As Integer
    Public Property dsConta As String
    ''' <summary>
    ''' This is the only nullable date. A missing opening date stays Nothing, while dtInicial and
    ''' dtFinal fall back to Date.MinValue.
    ''' </summary>
    Public Property dtAberturaContaBancaria As Date?
    Public Property idTipoContaBancariaTCE As Integer
    Public Property idTipoContaTC As Integer

End Class
