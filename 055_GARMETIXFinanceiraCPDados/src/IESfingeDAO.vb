' Declares two disposable checks of whether a transmission has already run. One checks a list of
' Movimento entries; the other checks fiscal-management data for a year and a bimester string.
Imports VBLibrary
Imports GARMETIX.Financeira.Dominio
Imports System.Collections.Generic

Public Interface IESfingeDAO
    Inherits IDisposable
    Function VerificaMovimentoTransmissaoExecutada(ByVal parListaMovimento As List(Of Movimento), parDataBaseIA As DAODatabase) As Boolean
    Function VerificaMovimentoGestaoFiscalTransmissaoExecutada(parAno As Integer, paraBimestre As String, parDataBaseIA As DAODatabase) As Boolean


End Interface
