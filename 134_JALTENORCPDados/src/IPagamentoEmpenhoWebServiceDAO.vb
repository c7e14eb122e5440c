' Reads payment rows for a commitment and the matching single-plan disbursements from the Mvto
' database. Both use the key of commitment number, sequence, sub-commitment sequence, issue year,
' unit and movement date.
Imports System
Imports System.Collections.Generic
Imports JALTENOR.CP.Dominio

Public Interface IPagamentoEmpenhoWebServiceDAO
    Inherits IDisposable

    Function ObterDadosPagamentoEmpenho(ByVal nrEmpenho As String,
                            ByVal nrSequencia As Long,
                            ByVal nrSequenciaSubempenho As Integer,
                            ByVal dtAnoEmissao As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal dtMovimento As Date,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of PagamentoEmpenhoDTO)


    ''' <summary>
    ''' Takes the same key plus dtInicial and dtFinal, so callers must also supply a period for the
    ''' disbursement query.
    ''' </summary>
    Function ObterDadosDesembolsoPlanoUnico(ByVal nrEmpenho As String,
                            ByVal nrSequencia As Long,
                            ByVal nrSequenciaSubempenho As Integer,
                            ByVal dtAnoEmissao As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal dtMovimento As Date,
                            ByVal dtInicial As Date,
                            ByVal dtFinal As Date,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of DesembolsoPlanoUnicoDTO)
End Interface
