' Reads the data for the web-service message of an empenho estorno, starting from one movement
' identified by its sequence number and managing unit. ObterDadosEstornoEmpenho returns that
' movement's empenho number, issue year, date, idEmpenho, standard-history code and
' history-complement number. These are the arguments the items, history and estorno-number lookups
' take. Every method receives the database per call, and the class stores nothing between calls.
Imports JALTENOR.CP.Dominio
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Utils.FormatacaoStrings

Public Class EstornoEmpenhoWebServiceDAO : Implements IEstornoEmpenhoWebServiceDAO : Implements IDisposable

#Region "consultas para utilização na geração webservice de estorno"

    ''' <summary>
    ''' Obter dados para geraação webservice de estorno empenho
    ''' </summary>
    Public Function ObterDadosEstornoEmpenho(nrSequencia As Long, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As EstornoEmpenhoDTO _
        Implements IEstornoEmpenhoWebServiceDAO.ObterDadosEstornoEmpenho

        ' Matches the movement to its empenho on the unit, number and year key. Organ and unit
        ' come from DESPESA through the empenho's cdDespesa alone, with no secondary-expense
        ' choice. FirstOrDefault returns the type's default when the sequence number does not
        ' exist for that unit or when the empenho or expense row is missing.
        Return (From r In supEnumeraSQL(Of EstornoEmpenhoDTO)("  SELECT DE.cdOrgao as CODIGO_ORGAO " & _
                                           "        ,DE.cdUnidade as CODIGO_UNIDADE " & _
                                           "        ,EM.nrEmpenho AS NUMERO_EMPENHO " & _
                                           "        ,MV.dtMovimento as DATA_MOVIMENTO " & _
                                           "        ,MV.vlMovimento as VALOR_MOVIMENTO " & _
                                           "        ,EM.dtAnoEmissao as DATA_ANO_EMISSAO " & _
                                           "        ,MV.idEmpenho as ID_EMPENHO " & _
                                           "        ,MV.cdHistoricoPadrao as CODIGO_HISTORICO_PADRAO " & _
                                           "        ,MV.nrComplHistorico as NUMERO_COMPLEMENTO_HISTORICO " & _
                                           "        ,EM.cdUnidadeGestora as CODIGO_UNIDADE_GESTORA " & _
                                           "    FROM Movimento MV " & _
                                           "   INNER JOIN EMPENHO EM ON EM.cdUnidadeGestora = MV.cdUnidadeGestora " & _
                                           "                        AND EM.nrEmpenho = MV.nrEmpenho " & _
                                           "                        AND EM.dtAnoEmissao = MV.dtAnoEmissao " & _
                                           "   INNER JOIN DESPESA DE ON DE.cdUnidadeGestora = EM.cdUnidadeGestora " & _
                                           "                        AND DE.cdDespesa = EM.cdDespesa " & _
                                           String.Format("  WHERE MV.nrSequencia = {0}" & vbTab & "AND EM.cdUnidadeGestora = {1} ", nrSequencia, cdunidadeGestora), 512, parDataBaseMvto)).FirstOrDefault
    End Function

    ''' <summary>
    ''' Obter dados para geraação webservice de estorno empenho
    ''' </summary>
    Public Function ObterDadosItensEstornoEmpenho(nrSequencia As Long, nrEmpenho As String, dtAnoEmissao As Integer,
                                                  cdunidadeGestora As Integer, idEmpenho As Integer,
                                                  parDataBaseMvto As VBLibrary.DAODatabase) As List(Of ItemEmpenhoDTO) Implements IEstornoEmpenhoWebServiceDAO.ObterDadosItensEstornoEmpenho
        ' Reads the same ItensEmpenho table as the empenho items, but with idItem 2 or 3 and the
        ' caller's idEmpenho instead of a fixed 1. It also requires nrSequenciaMovimento to equal
        ' the movement's sequence, so only items tied to this movement are returned. Item 100000
        ' is excluded here as well. idItem and nrSequenciaMovimento are unqualified but resolve to
        ' ItensEmpenho, the only table in the FROM.
        Return (From i In supEnumeraSQL(Of ItemEmpenhoDTO)("   SELECT dsItem AS DESCRICAO_ITEM " & _
                                              "    FROM ItensEmpenho IE " & _
                                              String.Format("  WHERE IE.nrEmpenho = '{0}' AND IE.cdUnidadeGestora = {1} AND IE.dtAnoEmissao = {2} ", Replace(nrEmpenho, "'", "''"), cdunidadeGestora, dtAnoEmissao) & _
                                              "    AND IE.nrSequenciaSubempenho = 0 " & _
                                              String.Format("    AND IE.idEmpenho = {0} ", idEmpenho) & _
                                              "    AND (idItem = 2 or idItem = 3) " & _
                                              String.Format("    AND IE.nrItem <> {0} ", 100000) & _
                                              String.Format("    AND nrSequenciaMovimento = {0} ", nrSequencia), 512, parDataBaseMvto)).ToList
    End Function

    ''' <summary>
    ''' Obter dados adicionais para geração webservice de estorno empenho
    ''' </summary>
    Public Function ObterDadosComplementoHistorico(nrComplHistorico As Integer, cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As String _
        Implements IEstornoEmpenhoWebServiceDAO.ObterDadosComplementoHistorico

        ' Reads dsComplHistorico for one complement number, and the number is scoped by managing
        ' unit because the same number can exist under different units.
        Return supValorSQL("  SELECT dsComplHistorico FROM ComplementoHistorico " & _
                           String.Format(" WHERE nrComplHistorico = {0} ", nrComplHistorico) & _
                           String.Format("   AND cdUnidadeGestora = {0} ", cdunidadeGestora), 512, parDataBaseMvto, "dsComplHistorico", "")

    End Function
    ''' <summary>
    ''' Obter dados adicionais para geração webservice de estorno empenho
    ''' </summary>
    Public Function ObterDadosHistoricoPadrao(cdHistoricoPadrao As Short, parDataBaseMvto As VBLibrary.DAODatabase) As String _
        Implements IEstornoEmpenhoWebServiceDAO.ObterDadosHistoricoPadrao

        ' The standard-history query has no unit filter, so a given code yields the same
        ' dsHistoricoRelato text for every managing unit.
        Return supValorSQL("  SELECT dsHistoricoRelato FROM HistoricoPadrao " & _
                           String.Format(" WHERE cdHistoricoPadrao = {0} ", cdHistoricoPadrao), 512, parDataBaseMvto, "dsHistoricoRelato", "")

    End Function

    ''' <summary>
    ''' Obter o próximo número de estorno
    ''' </summary>
    ''' <param name="nrEmpenho">Número do empenho a ser estornado</param>
    Public Function ObterNumeroEstorno(nrSequencia As Long, nrEmpenho As String, dtAnoEmissao As Integer, dtMovimento As Date,
                                       cdunidadeGestora As Integer, parDataBaseMvto As VBLibrary.DAODatabase) As Integer Implements IEstornoEmpenhoWebServiceDAO.ObterNumeroEstorno
        ' Numbers the estorno by counting earlier movements of types 433, 441 and 826 with
        ' idEmpenho 1 for the same empenho number, year and unit, then adding 1. A movement counts
        ' only if it is dated on or before dtMovimento and has a sequence below nrSequencia. For
        ' example, two such movements give 3 and none gives 1. A movement on the same date with a
        ' higher sequence is not counted, so estornos on one day are numbered in sequence order.
        ' fugAjustaConsultaSQLComData formats the date for the SQL text.
        Return CInt(supValorSQL("  SELECT Count(1) as NrAnulacao " & _
                           "   FROM Movimento MV " & _
                           String.Format(" WHERE MV.dtAnoEmissao = {0} ", dtAnoEmissao) & _
                           String.Format("   AND MV.dtMovimento <= {0} ", fugAjustaConsultaSQLComData(dtMovimento)) & _
                           String.Format("   AND MV.nrEmpenho = '{0}' ", Replace(nrEmpenho, "'", "''")) & _
                           String.Format("   AND MV.nrSequencia < '{0}' ", nrSequencia) & _
                           "    AND MV.idEmpenho = 1 " & _
                           String.Format("   AND MV.cdUnidadeGestora = {0} ", cdunidadeGestora) & _
                           "    AND MV.cdTipoMovimento in (433,441,826) ", 512, parDataBaseMvto, "NrAnulacao", 0)) + 1

    End Function

#End Region

    ''' <summary>
    ''' Nothing is held that needs releasing, so Dispose only suppresses finalization, and the
    ''' IDisposable implementation lets callers scope the DAO with Using.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

End Class
