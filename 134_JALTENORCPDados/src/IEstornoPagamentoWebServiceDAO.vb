' Reads payment reversals as a list from the Mvto database, keyed by commitment number,
' sub-commitment sequence, issue year, managing unit and movement date.
Imports System
Imports System.Collections.Generic
Imports JALTENOR.CP.Dominio

Public Interface IEstornoPagamentoWebServiceDAO
    Inherits IDisposable

    ''' <summary>
    ''' Takes the same key shape as ObterDadosEstornoLiquidacao, but returns EstornoPagamentoDTO
    ''' rows.
    ''' </summary>
    Function ObterDadosEstornoPagamento(ByVal nrEmpenho As String,
                            ByVal nrSequenciaSubempenho As Integer,
                            ByVal dtAnoEmissao As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal dtMovimento As Date,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of EstornoPagamentoDTO)

End Interface
