' Reads the data of one LDO record from SQL tables for a web service. Each public function builds
' one SELECT from ParametrosLdoDTO values and runs it through supEnumeraSQL against the
' DAODatabase the caller passes. It returns the rows as DTOs, either as a list or as the first
' row. Most queries start from the PPAVERSAO rows whose ID_FUNDAMENTO_LEI_LDO equals
' parametros.idLdo and reach the detail tables by version number and reference year. The class has
' no fields, so the calls share no state and can be made in any order. ObterDadosAcao returns the
' idDPA, cdDestino and cdProjetoAtividade keys that ObterDadosMetaPrioridade filters on.
Imports JALTENOR.CP.Dominio
Imports SULibrary
Imports Torravo.CP

''' <summary>
''' Implements ILeiDiretrizesOrcamentariasWebServiceDAO for every function except ObterVersaoLdo,
''' which has no Implements clause and so can only be called through this class type.
''' </summary>
Public Class LeiDiretrizOrcamentarioWebServiceDAO
    Implements IDisposable, ILeiDiretrizesOrcamentariasWebServiceDAO
#Region "Public Functions"
    ''' <summary>
    ''' Only suppresses finalization. The class declares no fields and no finalizer, and the
    ''' DAODatabase comes in with each call, so disposing closes nothing and the connection is never
    ''' released here.
    ''' </summary>
    Public Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    ''' <summary>
    ''' Returns the header data of one LDO: its law number, reference year, version, legislative
    ''' protocol, send and return dates, and the ementa description. Returns Nothing when no row
    ''' matches, because FirstOrDefault is applied to a list that may be empty.
    ''' </summary>
    Public Function ObterDadosLeiDiretrizesOrcamentariasPrincipal(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As LeiDiretrizOrcamentariaDTO Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosLeiDiretrizesOrcamentariasPrincipal
        Dim queryLdo As String = String.Empty
        ' Each fragment ends in a space so the pieces join into valid SQL. Without it, words would
        ' fuse, as in NrVersaoFROM.
        queryLdo += "SELECT "
        queryLdo += "       PV.NrFundamentoLegalLeiLDO    numeroTextoJuridico, "
        queryLdo += "       PV.dtAnoReferencia            anoLDO, "
        queryLdo += "       SC.NR_PROTOCOLO_LEGISLATIVO   numeroProtocoloLegislativo, "
        queryLdo += "       SC.DT_ENVIO_LEGISLATIVO       dataEnvioLegislativo, "
        queryLdo += "       SC.DT_DEVOLUCAO_LEGISLATIVO   dataDevolucaoLegislativo, "
        queryLdo += "       fl.DESCRICAO                  descricaoEmenta, "
        queryLdo += "       PV.NrVersao                   NrVersao "
        queryLdo += "FROM PPAVERSAO PV "
        ' This is an INNER JOIN, so a PPAVERSAO row whose ID_FUNDAMENTO_LEI_LDO has no
        ' FUNDAMENTO_LEGAL row yields no result, and the function returns Nothing.
        queryLdo += "INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO "
        ' The LEFT JOIN keeps the LDO row when SC_ORCAMENTO_TCE has no match, and the protocol
        ' number and dates then come back null. If several SC rows match, several rows come back,
        ' and only the first is returned in an order the query does not fix, since there is no
        ' ORDER BY.
        queryLdo += "LEFT JOIN SC_ORCAMENTO_TCE SC On SC.ID_FUNDAMENTO_LEGAL = PV.ID_FUNDAMENTO_LEI_LDO "
        ' idLdo is formatted into the text as it is. For idLdo = 15 the clause reads WHERE
        ' PV.ID_FUNDAMENTO_LEI_LDO = 15.
        queryLdo += String.Format("WHERE PV.ID_FUNDAMENTO_LEI_LDO = {0}", parametros.idLdo)

        ' supEnumeraSQL runs the text on parDataBasePA and gives back a list of the requested DTO
        ' type. Every call in this class passes 512 as its second argument.
        Dim daoResultLdo As List(Of LeiDiretrizOrcamentariaDTO) = supEnumeraSQL(Of LeiDiretrizOrcamentariaDTO)(queryLdo, 512, parDataBasePA)

        Return daoResultLdo.FirstOrDefault()
    End Function


    ''' <summary>
    ''' Lists the public hearings for the LDO's reference year. Hearings are matched to PPAVERSAO by
    ''' year, not by LDO id, and only rows with TipoAudiencia = 2 are kept. That condition sits in
    ''' the ON clause of an inner join, so it removes rows just as a WHERE condition would. If
    ''' several PPAVERSAO rows carry the same idLdo, each hearing appears once per such row.
    ''' </summary>
    Public Function ObterDadosAudiencia(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of AudienciaLdoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosAudiencia
        ' glbPrefixoSql is placed directly before IACETIL in the three-part name, so the hearings
        ' table is read from a database whose name begins with that prefix. The other tables are
        ' read from the connection's current database.
        Dim queryAudiencia As String = String.Format("SELECT 
                               dataAudiencia,
                               dataPrimeiraConvocacao,
                               local as localAudiencia,
	                           TipoAudiencia as tipoAudiencia, 
	                           veiculoComunicacao as nomeVeiculoComunicacao,
	                           MeioComunicacao tipoMeioComunicacao
                        FROM  {0}IACETIL.dbo.AudienciasPublicas AP 
                        INNER JOIN PPAVERSAO PV on pv.dtAnoReferencia = ap.AnoReferencia and AP.TipoAudiencia=2
                        INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                        WHERE PV.ID_FUNDAMENTO_LEI_LDO = {1}", glbPrefixoSql, parametros.idLdo)
        Dim daoResult As List(Of AudienciaLdoDTO) = supEnumeraSQL(Of AudienciaLdoDTO)(queryAudiencia, 512, parDataBasePA)
        ' ToList builds a new List, so the caller does not receive the same instance that
        ' supEnumeraSQL returned.
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Lists the LDO's actions: the LDODefinicaoProjAtividade rows that share the version number
    ''' and reference year of the PPAVERSAO rows for idLdo. They are limited to exercise dtExercicio
    ''' and idTipoRegistro = 5. Each row carries idDPA, cdDestino and cdProjetoAtividade, the three
    ''' keys that ObterDadosMetaPrioridade filters on.
    ''' </summary>
    Public Function ObterDadosAcao(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of AcaoLdoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosAcao
        Dim queryAcao As String = String.Format(" SELECT 
	                          PV.ID_FUNDAMENTO_LEI_LDO IdFundamentoLeiLdo,
	                          DPA.cdDestino,
	                          DPA.cdProjetoAtividade,
                              DPA.ID idDPA
                        FROM PPAVersao PV 
                        INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO 
                        INNER JOIN LDODefinicaoProjAtividade DPA ON PV.nrVersao = dpa.nrVersao 
									                            AND DPA.DtAnoReferencia = PV.dtAnoReferencia 
                        WHERE DPA.dtExercicio = {0}
                              AND idTipoRegistro = 5
                              AND PV.ID_FUNDAMENTO_LEI_LDO = {1}", parametros.dtExercicio, parametros.idLdo)
        Dim daoResult As List(Of AcaoLdoDTO) = supEnumeraSQL(Of AcaoLdoDTO)(queryAcao, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Returns the physical goals of one action as unit descriptions with summed quantities. The
    ''' action is fixed by idDPA together with cdDestino, cdProjetoAtividade, the exercise and
    ''' idLdo, and only products with cdChavePrimaria = 0 count. COALESCE turns a missing value row
    ''' or estágio row into 0, so a goal of 10 with no estágio row sums to 10 instead of null. The
    ''' grouping also uses the product's unProduto and dsProduto, so two products with the same unit
    ''' description give two rows with the same descricaoUnidadeMedida.
    ''' </summary>
    Public Function ObterDadosMetaPrioridade(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaPrioridadeDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosMetaPrioridade
        Dim queryMetaPrioridade As String = String.Format("SELECT
	                         PUM.dsDescricao descricaoUnidadeMedida, 
	                         SUM(COALESCE(MFV.VALOR_META_FISICA,0) + COALESCE(MFE.VALOR_MARCO_META_FISICA,0)) quantidadeUnidadeMedida
                    FROM PPAVersao PV
                    INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                    INNER JOIN LDODefinicaoProjAtividade DPA on dpa.NrVersao  = pv.nrVersao
                    INNER JOIN PPAProdutos Prod on Prod.cdProduto = dpa.CdProduto
                    INNER JOIN PPAUnidadesMedida PUM ON PUM.cdCodigo = Prod.cdUnidade 
                    LEFT JOIN DEFINICAO_METASFISICAS_VALOR MFV on MFV.ID_LDODefinicaoProjAtividade = DPA.ID  
					LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO MFE ON MFE.ID_PPADefinicaoProjAtividade = dpa.ID
                    WHERE DPA.dtExercicio = {0}
                    AND Prod.cdChavePrimaria = 0
                    AND DPA.idTipoRegistro = 5
                    AND DPA.ID = {1}
                    AND PV.ID_FUNDAMENTO_LEI_LDO = {2}
                    AND DPA.cdDestino = {3}
                    AND DPA.cdProjetoAtividade = {4}
                    GROUP BY  
                          DPA.DtExercicio, 
                          DPA.CdDestino,
	                      DPA.CdProjetoAtividade,  
                          Prod.unProduto,
	                      Prod.dsProduto, PUM.dsDescricao", parametros.dtExercicio, parametros.idDPA, parametros.idLdo, parametros.cdDestino, parametros.cdProjetoAtividade)
        Dim daoResult As List(Of MetaPrioridadeDTO) = supEnumeraSQL(Of MetaPrioridadeDTO)(queryMetaPrioridade, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Reads the fiscal goal values of one LDOTabelaResultado line, chosen by all eight cdNivel
    ''' codes, for reference year anoMovimeto and version nrVersaoLdo. The year window keeps the
    ''' reference year, the two years after it and the year two before it. For anoMovimeto = Y it
    ''' keeps dtAno Y-2, Y, Y+1 and Y+2, but not Y-1. valorConstanteMetaFiscal and vlConstante are
    ''' returned as the literal 0.
    ''' </summary>
    Public Function ObterDadosMetaFiscal(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaFiscalDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosMetaFiscal
        Dim queryAno As String = String.Empty

        ' The CASE maps the first two level codes to a type number: (1,0) gives 1, (3,0) gives 2,
        ' (5,0) gives 3, (6,0) gives 4, (6,3) gives 5, and anything else gives 0. These are the
        ' code pairs that ObterDadosTabelaDescricao selects. Because the WHERE fixes cdNivel1 and
        ' cdNivel2, every row of one call has the same tipoMetaFiscal.
        Dim queryMetaFiscal As String = String.Format(" SELECT  dtAno anoMetaFiscal,
                            CASE 
			                    WHEN cdnivel1 = 1 AND cdNivel2=0 THEN 1
			                    WHEN cdNivel1 = 3 AND cdnivel2=0 THEN 2
			                    WHEN cdNivel1 = 5 AND cdnivel2=0 THEN 3
			                    WHEN cdNivel1 = 6 AND cdnivel2=0 THEN 4
			                    WHEN cdNivel1 = 6 AND cdnivel2=3 THEN 5
			                    ELSE 0
	                       END tipoMetaFiscal,
	                       vlPrevisto valorMetaFiscal,
                           0 valorConstanteMetaFiscal, 
	                       vlRealizado valorRealizadoAnosAnteriores,
	                       0 vlConstante 
                    FROM LDOTabelaResultado 
                    WHERE dtAnoReferencia = {0}
                            AND ((dtAno BETWEEN {1} AND {2} + 2 ) OR dtAno ={3} - 2  )
                            AND nrVersao = {4}
                            AND cdNivel1 = {5}
                            AND cdNivel2 = {6}
                            AND cdNivel3 = {7}

                            AND cdNivel4 = {8}
                            AND cdNivel5 = {9}
                            AND cdNivel6 = {10}
                            AND cdNivel7 = {11}
                            AND cdNivel8 = {12}
                            AND LDOTabelaResultado.sqApuracao = (
                                                                SELECT 
                                                                       TOP 1 LDOFonte.sqApuracao as UltimaSqApuracao 
                                                                FROM LDOFonte 
									                            WHERE LDOFonte.dtAnoReferencia = LDOTabelaResultado.dtAnoReferencia 
										                                AND LDOFonte.NrVersao = LDOTabelaResultado.NrVersao 
										                                AND LDOFonte.cdRelatorio = {13}
									                            ORDER BY LDOFonte.dtApuracao DESC
									                            )", parametros.anoMovimeto, parametros.anoMovimeto, parametros.anoMovimeto, parametros.anoMovimeto, parametros.nrVersaoLdo, parametros.cdNivel1, parametros.cdNivel2, parametros.cdNivel3, parametros.cdNivel4, parametros.cdNivel5, parametros.cdNivel6, parametros.cdNivel7, parametros.cdNivel8, parametros.cdRelatorio)
        ' The sqApuracao condition keeps only the latest apuração. The correlated subquery takes
        ' the LDOFonte row with the newest dtApuracao for the same reference year, version and
        ' cdRelatorio. When no such LDOFonte row exists, the subquery yields null, the equality is
        ' never true, and the list comes back empty.
        Dim daoResult As List(Of MetaFiscalDTO) = supEnumeraSQL(Of MetaFiscalDTO)(queryMetaFiscal, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Lists the description lines of report 6 for reference year anoMovimeto, limited to the five
    ''' code pairs that ObterDadosMetaFiscal's CASE numbers 1 to 5. The (6,3) pair also requires
    ''' cdNivel3 = 0, so it returns only that one line. The other four pairs return lines with any
    ''' cdNivel3.
    ''' </summary>
    Public Function ObterDadosTabelaDescricao(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of TabelaDescricaoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosTabelaDescricao
        Dim queryAno As String = String.Empty
        Dim queryMetaFiscal As String = String.Format(" SELECT  dtAnoReferencia,	
                            cdRelatorio,
                            cdNivel1,	
                            cdNivel2,	
                            cdNivel3,	
                            cdNivel4,	
                            cdNivel5,	
                            cdNivel6,	
                            cdNivel7,	
                            cdNivel8,	
                            dsNivel,	
                            inContaFinanceira,	
                            inContaSintetica,	
                            cdCategoriaEconomica 
                    FROM LDOTabelaDescricao
                    WHERE dtAnoReferencia = {0}
	                        AND cdRelatorio = 6
	                        AND ((cdNivel1 = 1 and cdNivel2 = 0)
	                        OR	 (cdNivel1 = 3 and cdNivel2 = 0)
	                        OR	 (cdNivel1 = 5 and cdNivel2 = 0)
	                        OR	 (cdNivel1 = 6 and cdNivel2 = 0)
	                        OR	 (cdNivel1 = 6 and cdNivel2 = 3 and cdNivel3 = 0)
	                          )", parametros.anoMovimeto)

        Dim daoResult As List(Of TabelaDescricaoDTO) = supEnumeraSQL(Of TabelaDescricaoDTO)(queryMetaFiscal, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Returns the yearly values of index 2 from LDOIndicesValores for reference year anoMovimeto
    ''' and version nrVersaoLdo, with dtAno from anoInicial to anoFinal inclusive. Rows are ordered
    ''' by dtAno, so with anoInicial = Y and anoFinal = Y+4 and every year present, the list holds
    ''' five values from Y upward. The column is aliased valorConstante and read into MetaFiscalDTO,
    ''' the same type that ObterDadosMetaFiscal returns.
    ''' </summary>
    Public Function ObterDadosValorConstante(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of MetaFiscalDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosValorConstante
        Dim queryAno As String = String.Empty
        Dim queryMetaFiscal As String = String.Format(" SELECT 
                            vlPrevisto  valorConstante
                    FROM LDOIndicesValores
                    WHERE dtAnoReferencia = {0}
                          AND nrVersao = {1} 
                          AND cdIndice = 2 
                          AND dtAno BETWEEN {2} AND {3}
                    ORDER BY dtAnoReferencia, nrVersao, cdIndice, dtAno", parametros.anoMovimeto, parametros.nrVersaoLdo, parametros.anoInicial, parametros.anoFinal)
        Dim daoResult As List(Of MetaFiscalDTO) = supEnumeraSQL(Of MetaFiscalDTO)(queryMetaFiscal, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Lists the asset sales for the LDO's reference year by matching LDOAlienacaoBem.dtAnoLDO to
    ''' PPAVERSAO.dtAnoReferencia. A plain JOIN is an inner join, so missing FUNDAMENTO_LEGAL or
    ''' sale rows give an empty list. There is one row per PPAVERSAO row with the same idLdo.
    ''' </summary>
    Public Function ObterDadosAlienacaoAtivo(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of AlienacaoBemDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosAlienacaoAtivo
        Dim queryAno As String = String.Empty
        Dim queryMetaFiscal As String = String.Format("SELECT 
	                    AL.dtAnoAlienacao as anoAlienacao,
	                    AL.nrSequenciaBem as numeroSequencial,
	                    AL.dsBemAlienado as descricaoAlienacao,
                        AL.nrLaudoAvaliacao as numeroLaudoAlienacao,
	                    AL.vlAlienacao as valorAlienacao
                   FROM PPAVERSAO PV
                   JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                   INNER JOIN LDOAlienacaoBem AL on pv.dtAnoReferencia = AL.dtAnoLDO 
                   WHERE PV.ID_FUNDAMENTO_LEI_LDO = {0}", parametros.idLdo)
        Dim daoResult As List(Of AlienacaoBemDTO) = supEnumeraSQL(Of AlienacaoBemDTO)(queryMetaFiscal, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Lists how sale proceeds were applied, using the same year match as ObterDadosAlienacaoAtivo.
    ''' numeroSequencial carries nrSequenciaBem, the same number that the sales list exposes, so
    ''' each application can be paired with its asset by that value.
    ''' </summary>
    Public Function ObterDadosAplicacaoAlienacaoAtivo(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of AplicacaoAlienacaoAtivoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosAplicacaoAlienacaoAtivo
        Dim queryAplicacao As String = String.Format("SELECT 
	                          AAL.dtAnoAplicacao anoAplicacaoAlienacao ,
	                          AAL.nrSequenciaBem numeroSequencial ,
	                          AAL.dsAplicacao descricaoAplicacao,
	                          AAL.vlAplicacao valorAplicacao
                       FROM PPAVERSAO PV 
                       INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                       INNER JOIN LDOAplicacaoAlienacaoBem AAL  on pv.dtAnoReferencia = AAL.dtAnoLDO
                       WHERE PV.ID_FUNDAMENTO_LEI_LDO = {0}", parametros.idLdo)
        Dim daoResult As List(Of AplicacaoAlienacaoAtivoDTO) = supEnumeraSQL(Of AplicacaoAlienacaoAtivoDTO)(queryAplicacao, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Lists the revenue waivers of the LDO's version and reference year whose dtAno equals
    ''' anoMovimeto. The CASE turns inModalidade 1 to 8 into a fixed label. It has no ELSE branch,
    ''' so any other value gives a null descricaoRenunciaAumentoDespesa.
    ''' </summary>
    Public Function ObterDadosRenunciaReceita(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of RenunciaReceitaDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosRenunciaReceita
        Dim queryAno As String = String.Empty
        Dim queryRenuncia As String = String.Format("SELECT sqSequencia numeroSequencial,
	                      CASE LDOTabRenuncia.inModalidade
			                    WHEN 1 THEN 'Anistia'
			                    WHEN 2 THEN 'Remissão'
			                    WHEN 3 THEN 'Subsídio'
			                    WHEN 4 THEN 'Crédito presumido'
			                    WHEN 5 THEN 'Concessão de isenção caráter não geral'
			                    WHEN 6 THEN 'Alteração de alíquota'
			                    WHEN 7 THEN 'Modificação de base'
			                    WHEN 8 THEN 'Outros benefícios'
		                    END AS descricaoRenunciaAumentoDespesa,
		                    vlPrevisto valorRenunciaAumentoDespesa 
                    FROM PPAVERSAO PV 
                    INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                    INNER JOIN  LDOTabRenuncia ON LDOTabRenuncia.nrVersao = PV.nrVersao 
                                              AND PV.dtAnoReferencia = LDOTabRenuncia.dtAnoReferencia
                    WHERE PV.ID_FUNDAMENTO_LEI_LDO ={0}
                    AND LDOTabRenuncia.dtAno = {1}", parametros.idLdo, parametros.anoMovimeto)
        Dim daoResult As List(Of RenunciaReceitaDTO) = supEnumeraSQL(Of RenunciaReceitaDTO)(queryRenuncia, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Lists each waiver with its compensation text. LDOTabCompensacao must match the waiver on
    ''' version, sequence, apuração and reference year, and the inner join drops waivers with no
    ''' compensation row. The year filter uses dtExercicio, while ObterDadosRenunciaReceita uses
    ''' anoMovimeto, so the two lists cover the same year only when those values are equal.
    ''' </summary>
    Public Function ObterDadosCompensacaoRenunciaReceita(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of CompensacaoRenunciaReceitaDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosCompensacaoRenunciaReceita
        Dim queryAno As String = String.Empty
        Dim queryRenuncia As String = String.Format(" SELECT  
                            LDOTabRenuncia.sqSequencia numeroSequencial, 
	                        LDOTabCompensacao.dsCompensacao AS descricaoCompensacao,
		                    LDOTabRenuncia.vlPrevisto AS valorCompensacao
                    FROM PPAVERSAO PV 
                    INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                    INNER JOIN LDOTabRenuncia on LDOTabRenuncia.nrVersao = pv.nrVersao AND LDOTabRenuncia.DtAnoReferencia = PV.dtAnoReferencia 
                    INNER JOIN LDOTabCompensacao ON LDOTabCompensacao.nrVersao = LDOTabRenuncia.nrVersao
							                    AND LDOTabCompensacao.sqSequencia = LDOTabRenuncia.sqSequencia
							                    AND LDOTabCompensacao.SqApuracao = LDOTabRenuncia.SqApuracao
							                    AND LDOTabCompensacao.DtAnoReferencia = LDOTabRenuncia.DtAnoReferencia
                    WHERE PV.ID_FUNDAMENTO_LEI_LDO = {0}
                    AND LDOTabRenuncia.dtAno = {1}", parametros.idLdo, parametros.dtExercicio)
        Dim daoResult As List(Of CompensacaoRenunciaReceitaDTO) = supEnumeraSQL(Of CompensacaoRenunciaReceitaDTO)(queryRenuncia, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Lists contingent liabilities with their risk description and amount from LDOTabRiscos,
    ''' matched to the LDO by version number and reference year.
    ''' </summary>
    Public Function ObterDadosPassivoContingente(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of PassivoContingenteDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosPassivoContingente
        Dim queryAno As String = String.Empty
        Dim queryPassivo As String = String.Format(" SELECT tpPassivoContingente tipoPassivoContingente,
                          dsRisco descricaoPassivoContingente,
	                      vlRisco valorPassivoContingente
                    FROM PPAVERSAO PV
                    INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                    INNER JOIN LDOTabRiscos LTR ON LTR.nrVersao = PV.nrVersao and PV.DtAnoReferencia = LTR.DtAnoReferencia
                    WHERE PV.ID_FUNDAMENTO_LEI_LDO  ={0}", parametros.idLdo)
        Dim daoResult As List(Of PassivoContingenteDTO) = supEnumeraSQL(Of PassivoContingenteDTO)(queryPassivo, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Returns the files attached to the LDO fundamento's legal texts with NATUREZA = 2: one row
    ''' per attached file, with its ID, the link's NOME and the ARQUIVO column. A text with no file,
    ''' or a fundamento with no such text, adds no rows.
    ''' </summary>
    Public Function ObterDadosDocumento(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of ArquivoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosDocumento
        Dim queryAno As String = String.Empty
        Dim queryDocumento As String = String.Format("SELECT AA.ID, 
	                      TJA.NOME,
	                      AA.ARQUIVO 
                   FROM PPAVERSAO PV
                   INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                   INNER JOIN TEXTO_JURIDICO TJ ON TJ.ID_FUNDAMENTO_LEGAL = PV.ID_FUNDAMENTO_LEI_LDO 
		                                       AND TJ.NATUREZA = 2
                   INNER JOIN TEXTO_JURIDICO_ARQUIVO TJA ON TJA.ID_TEXTO_JURIDICO = TJ.ID 
                   INNER JOIN ARQUIVO_ANEXADO AA ON AA.ID = TJA.ID_ARQUIVO_ANEXADO 
                   WHERE PV.ID_FUNDAMENTO_LEI_LDO  = {0}", parametros.idLdo)
        Dim daoResult As List(Of ArquivoDTO) = supEnumeraSQL(Of ArquivoDTO)(queryDocumento, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Lists the publications of the same NATUREZA = 2 legal texts that ObterDadosDocumento reads:
    ''' date, sequence number, medium type, outlet name and URL, one row per publication record.
    ''' </summary>
    Public Function ObterDadosPublicidade(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As List(Of PublicidadeLdoDTO) Implements ILeiDiretrizesOrcamentariasWebServiceDAO.ObterDadosPublicidade
        Dim queryPublicidade As String = String.Empty
        queryPublicidade += String.Format("SELECT 
	                        TJP.DATA_PUBLICACAO dataPublicacao, 
	                        TJP.NUMERO_SEQUENCIAL as numeroSequencial,
	                        TJP.TIPO_MEIO_COMUNICACAO tipoMeioComunicacao,
	                        TJP.NOME_VEICULO_COMUNICACAO nomeVeiculoComunicacao,
	                        TJP.URL urlPublicidade
                    FROM PPAVERSAO PV
                    INNER JOIN FUNDAMENTO_LEGAL FL ON FL.ID = PV.ID_FUNDAMENTO_LEI_LDO
                    INNER JOIN TEXTO_JURIDICO TJ ON TJ.ID_FUNDAMENTO_LEGAL = PV.ID_FUNDAMENTO_LEI_LDO 
		                                                      AND TJ.NATUREZA = 2
                    INNER JOIN TEXTO_JURIDICO_PUBLICIDADE TJP ON TJP.ID_TEXTO_JURIDICO = TJ.ID 
                    WHERE PV.ID_FUNDAMENTO_LEI_LDO = {0}", parametros.idLdo)
        Dim daoResult As List(Of PublicidadeLdoDTO) = supEnumeraSQL(Of PublicidadeLdoDTO)(queryPublicidade, 512, parDataBasePA)
        Return daoResult.ToList()
    End Function

    ''' <summary>
    ''' Returns the version number of the PPAVERSAO row whose ID_FUNDAMENTO_LDO equals idLdo and
    ''' whose CDCHAVEPRIMARIA is 0. The comma join plus the WHERE condition on FL.ID acts as an
    ''' inner join. The other lookups here match ID_FUNDAMENTO_LEI_LDO, while this one matches
    ''' ID_FUNDAMENTO_LDO. Only NrVersao is selected, and the result is Nothing when no row matches.
    ''' </summary>
    Public Function ObterVersaoLdo(parametros As ParametrosLdoDTO, parDataBasePA As VBLibrary.DAODatabase) As LeiDiretrizOrcamentariaDTO
        Dim queryVersao As String = String.Empty
        queryVersao = String.Format("SELECT PV.NRVERSAO as NrVersao
                       FROM PPAVERSAO PV
                        , FUNDAMENTO_LEGAL FL
                       WHERE PV.ID_FUNDAMENTO_LDO = FL.ID
                       AND PV.CDCHAVEPRIMARIA = 0 
                       AND PV.ID_FUNDAMENTO_LDO={0}", parametros.idLdo)
        Dim daoResultVersao As List(Of LeiDiretrizOrcamentariaDTO) = supEnumeraSQL(Of LeiDiretrizOrcamentariaDTO)(queryVersao, 512, parDataBasePA)
        Return daoResultVersao.FirstOrDefault()
    End Function

#End Region

End Class
