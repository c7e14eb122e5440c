' Reads settlement reversals for one commitment and movement date as a list, plus the text of
' complementary and standard history codes, all from the Mvto database.
Imports System
Imports System.Collections.Generic
Imports JALTENOR.CP.Dominio

Public Interface IEstornoLiquidacaoWebServiceDAO
    Inherits IDisposable

    ''' <summary>
    ''' Returns a list rather than a single DTO, so one call brings back every reversal row that
    ''' matches the commitment, sub-commitment sequence, year, unit and movement date.
    ''' </summary>
    Function ObterDadosEstornoLiquidacao(ByVal nrEmpenho As String,
                            ByVal nrSequenciaSubempenho As Integer,
                            ByVal dtAnoEmissao As Integer,
                            ByVal cdunidadeGestora As Integer,
                            ByVal dtMovimento As Date,
                            ByVal parDataBaseMvto As VBLibrary.DAODatabase) As List(Of EstornoLiquidacaoDTO)

    'Função que pega a descrição do complemento de histórico
    Function ObterDadosComplementoHistorico(ByVal nrComplHistorico As Integer,
                                           ByVal cdunidadeGestora As Integer,
                                           ByVal parDataBaseMvto As VBLibrary.DAODatabase) As String

    'Função que pega a descrição do histórico padrão
    Function ObterDadosHistoricoPadrao(ByVal cdHistoricoPadrao As Short,
                                      ByVal parDataBaseMvto As VBLibrary.DAODatabase) As String
End Interface
