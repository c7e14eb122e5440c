Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' The contract of ESfingeServico, as its members implement it.
''' </summary>
Public Interface IESfingeServico
    Inherits IDisposable

    Function VerificaMovimentoTransmissaoExecutada(parListaMovimento As List(Of MovimentoViewModel), parDataBaseIA As DAODatabase) As Boolean
    Function VerificaMovimentoGestaoFiscalTransmissaoExecutada(parAno As Integer, parBimestre As String, parDataBaseIA As DAODatabase) As Boolean

End Interface
