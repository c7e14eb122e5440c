' Reads a commitment reversal and the data needed to describe it: the header by sequence number,
' its item lines, the text of history codes and a reversal number. Every method queries the Mvto
' database.
Imports System
Imports System.Collections.Generic
Imports JALTENOR.CP.Dominio


Public Interface IEstornoEmpenhoWebServiceDAO
    Inherits IDisposable

    ''' <summary>
    ''' Keyed only by nrSequencia and cdunidadeGestora, while the item and number methods also need
    ''' the commitment key.
    ''' </summary>
    Function ObterDadosEstornoEmpenho(ByVal nrSequencia As Long, _
                             ByVal cdunidadeGestora As Integer, _
                             ByVal parDataBaseMvto As VBLibrary.DAODatabase) As EstornoEmpenhoDTO

    ''' <summary>
    ''' Needs the reversal sequence plus the commitment's nrEmpenho, dtAnoEmissao, cdunidadeGestora
    ''' and idEmpenho, and returns the same ItemEmpenhoDTO type that commitment items use.
    ''' </summary>
    Function ObterDadosItensEstornoEmpenho(ByVal nrSequencia As Long,
                            ByVal nrEmpenho As String,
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
    ''' dtMovimento is one of its inputs, so callers must pass the reversal's movement date together
    ''' with the sequence and the commitment key to get the Integer number.
    ''' </summary>
    Function ObterNumeroEstorno(ByVal nrSequencia As Long,
                            ByVal nrEmpenho As String,
                            ByVal dtAnoEmissao As Integer,
                            ByVal dtMovimento As Date,
                            ByVal cdunidadeGestora As Integer,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As Integer

End Interface
