Imports FiltroOrdem = GARMETIX.Financeira.Dominio.FiltroOrdemAscDesc
Imports VBLibrary
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' The contract of RateioReceitaPRServico, as its members implement it.
''' </summary>
Public Interface IRateioReceitaPRServico
    Inherits IDisposable

    Function VerificaReceitaEhTransferenciaFundeb(parCodigoUnidadeGestora As Integer, parCodigoReceita As Integer, parDataBaseMovto As DAODatabase) As Boolean
    Function ObterPercentualFonte101() As Integer
    Function ObterPercentualFonte102() As Integer

End Interface
