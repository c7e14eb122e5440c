' Whatever its name says, its five members have the same names, parameters and return types as
' IEstornoEmpenhoWebServiceDAO. It reads commitment reversals, their items, history descriptions
' and reversal numbers, all from the Mvto database.
Imports System
Imports JALTENOR.CP.Dominio
Imports System.Collections.Generic

Public Interface ILDOLeiDiretrizesOrcamentariasWebServiceDAO
    Inherits IDisposable

    ''' <summary>
    ''' Looks the header up by sequence and managing unit only; the item and number methods also
    ''' need the commitment key.
    ''' </summary>
    Function ObterDadosEstornoEmpenho(ByVal nrSequencia As Long, _
                         ByVal cdunidadeGestora As Integer, _
                         ByVal parDataBaseMvto As VBLibrary.DAODatabase) As EstornoEmpenhoDTO

    ''' <summary>
    ''' Items require the reversal sequence, the commitment's number, year and unit, and idEmpenho,
    ''' and they come back as ItemEmpenhoDTO.
    ''' </summary>
    Function ObterDadosItensEstornoEmpenho(ByVal nrSequencia As Long, _
                            ByVal nrEmpenho As String, _
                            ByVal dtAnoEmissao As Integer, _
                            ByVal cdunidadeGestora As Integer, _
                            ByVal idEmpenho As Integer, _
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ItemEmpenhoDTO)

    'Função que pega a descrição do complemento de histórico
    Function ObterDadosComplementoHistorico(ByVal nrComplHistorico As Integer, _
                                           ByVal cdunidadeGestora As Integer, _
                                           ByVal parDataBaseMvto As VBLibrary.DAODatabase) As String

    'Função que pega a descrição do histórico padrão
    Function ObterDadosHistoricoPadrao(ByVal cdHistoricoPadrao As Short, _
                                      ByVal parDataBaseMvto As VBLibrary.DAODatabase) As String
    ''' <summary>
    ''' Returns an Integer computed from the reversal sequence, the commitment key and the movement
    ''' date, so the caller must supply dtMovimento as well.
    ''' </summary>
    Function ObterNumeroEstorno(ByVal nrSequencia As Long, _
                                ByVal nrEmpenho As String, _
                                ByVal dtAnoEmissao As Integer, _
                                ByVal dtMovimento As Date, _
                                ByVal cdunidadeGestora As Integer, _
                                ByVal parDataBaseMvto As VBLibrary.DAODatabase) As Integer


End Interface
