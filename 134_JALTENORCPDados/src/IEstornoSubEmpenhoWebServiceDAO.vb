' Reads a sub-commitment reversal from the Mvto database: the header by sequence, its item lines,
' the text of history codes and a reversal number. It mirrors the commitment-reversal contract,
' with a sub-commitment sequence added to the item lookup.
Imports System
Imports System.Collections.Generic
Imports JALTENOR.CP.Dominio

Public Interface IEstornoSubEmpenhoWebServiceDAO
    Inherits IDisposable

    ''' <summary>
    ''' The header is keyed only by nrSequencia and cdunidadeGestora, the same way as the
    ''' commitment-reversal header.
    ''' </summary>
    Function ObterDadosEstornoSubEmpenho(ByVal nrSequencia As Long,
                             ByVal cdunidadeGestora As Integer,
                             ByVal parDataBaseMvto As VBLibrary.DAODatabase) As EstornoSubEmpenhoDTO

    ''' <summary>
    ''' Compared with the commitment-reversal item lookup, this adds nrSequenciaSubempenho, so items
    ''' are narrowed to one sub-commitment of the commitment.
    ''' </summary>
    Function ObterDadosItensEstornoSubEmpenho(ByVal nrSequencia As Long,
                            ByVal nrEmpenho As String,
                            ByVal nrSequenciaSubempenho As Integer,
                            ByVal dtAnoEmissao As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal idEmpenho As Integer,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ItemEmpenhoDTO)

    'Função que pega a descrição do complemento de histórico
    Function ObterDadosComplementoHistorico(ByVal nrComplHistorico As Integer,
                                           ByVal cdunidadeGestora As Integer,
                                           ByVal parDataBaseMvto As VBLibrary.DAODatabase) As String

    'Função que pega a descrição do histórico padrão
    Function ObterDadosHistoricoPadrao(ByVal cdHistoricoPadrao As Short,
                                      ByVal parDataBaseMvto As VBLibrary.DAODatabase) As String

    ''' <summary>
    ''' Same signature as in IEstornoEmpenhoWebServiceDAO, so its inputs do not include
    ''' nrSequenciaSubempenho.
    ''' </summary>
    Function ObterNumeroEstorno(ByVal nrSequencia As Long,
                            ByVal nrEmpenho As String,
                            ByVal dtAnoEmissao As Integer,
                            ByVal dtMovimento As Date,
                            ByVal cdunidadeGestora As Integer,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As Integer

End Interface
