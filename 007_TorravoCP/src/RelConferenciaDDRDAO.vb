' Builds SQL Server queries for a reconciliation report that compares, per unit and accounting
' account, signed movement totals from three sources: the Movimento table (CCDET), MovimentoCC_TCE
' by resource source and application code (TCEDET), and MovimentoCC_TCE by destination-source id
' (MSCDET). LIGACAOTCEMSC links TCE sources to destination sources. Every filter value is fixed in
' the constructor and read by the private builders, each returning one named common table
' expression. The public methods place the CTEs they need under a single WITH, format the final
' SELECT around them and map the rows to DTO lists through supEnumeraSQL.
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports SULibrary

Public Class RelConferenciaDDRDAO
    Implements IRelConferenciaDDRDAO

    ''' <summary>
    ''' Created in the constructor and used only by filtroTipoRegistro to turn TipoRegistro into a
    ''' SQL predicate.
    ''' </summary>
    Private locMovimentoDao As MovimentoDao

    ''' <summary>
    ''' Goes into "IN {n}" without added parentheses, so it must already be a parenthesized list
    ''' such as "(1,2)". The exception is "9999", which filtroUnidadeGestora wraps.
    ''' </summary>
    Private Property UnidadeGestora As String
        Get
            Return _UnidadeGestora
        End Get
        Set(value As String)
            _UnidadeGestora = value
        End Set
    End Property
    Private _UnidadeGestora As String
    ''' <summary>
    ''' Builds the '01/01/{year}' literals. With day and month both 01, the literal reads the same
    ''' under DMY or MDY date order.
    ''' </summary>
    Private Property Exercicio As Integer
        Get
            Return _Exercicio
        End Get
        Set(value As Integer)
            _Exercicio = value
        End Set
    End Property
    Private _Exercicio As Integer
    ''' <summary>
    ''' Prepended to "ppa.." to name the database that holds the PPA tables. For example, "X" gives
    ''' Xppa..PPACodigoAplicacao.
    ''' </summary>
    Private Property PrefixoPPA As String
        Get
            Return _PrefixoPPA
        End Get
        Set(value As String)
            _PrefixoPPA = value
        End Set
    End Property
    Private _PrefixoPPA As String
    Private Property PrefixoSQL As String
        Get
            Return _PrefixoSQL
        End Get
        Set(value As String)
            _PrefixoSQL = value
        End Set
    End Property
    Private _PrefixoSQL As String
    ''' <summary>
    ''' When True, application codes come from the CodigoAplicacao join and are matched against
    ''' LIGACAOTCEMSC.CD_APLICACAO. The masked display of the code also depends on it.
    ''' </summary>
    Private Property Aplicacao As Boolean
        Get
            Return _Aplicacao
        End Get
        Set(value As Boolean)
            _Aplicacao = value
        End Set
    End Property
    Private _Aplicacao As Boolean
    ''' <summary>
    ''' Inserted unquoted after "&gt;=" and "&lt;=", so both dates must arrive as complete SQL date
    ''' expressions, quotes included.
    ''' </summary>
    Private Property DataInicial As String
        Get
            Return _DataInicial
        End Get
        Set(value As String)
            _DataInicial = value
        End Set
    End Property
    Private _DataInicial As String
    Private Property DataFinal As String
        Get
            Return _DataFinal
        End Get
        Set(value As String)
            _DataFinal = value
        End Set
    End Property
    Private _DataFinal As String
    ''' <summary>
    ''' In MSCDET, the value 9999 also admits current accounts 104 and 105 besides any exact match.
    ''' </summary>
    Private Property CtaCorrente As Long
        Get
            Return _CtaCorrente
        End Get
        Set(value As Long)
            _CtaCorrente = value
        End Set
    End Property
    Private _CtaCorrente As Long
    ''' <summary>
    ''' The value 999999 makes "OR {n} = 999999" true, which drops the ContasAnaliticas restriction.
    ''' </summary>
    Private Property CtaContabil As Long
        Get
            Return _CtaContabil
        End Get
        Set(value As Long)
            _CtaContabil = value
        End Set
    End Property
    Private _CtaContabil As Long
    ''' <summary>
    ''' Placed inside "IN (...)", so it must be a non-empty comma-separated list of account codes.
    ''' An empty list yields "IN ()", which SQL Server rejects.
    ''' </summary>
    Private Property ContasAnaliticas As String
        Get
            Return _ContasAnaliticas
        End Get
        Set(value As String)
            _ContasAnaliticas = value
        End Set
    End Property
    Private _ContasAnaliticas As String
    Private Property TipoRegistro As enuFiltroTipoRegistro
        Get
            Return _TipoRegistro
        End Get
        Set(value As enuFiltroTipoRegistro)
            _TipoRegistro = value
        End Set
    End Property
    Private _TipoRegistro As enuFiltroTipoRegistro
    ''' <summary>
    ''' A mask of '#' digits with one '.' separator. AplicarMascaraCodigoAplicacaoSQL splits it at
    ''' the first dot into a prefix and a suffix.
    ''' </summary>
    Private Property MascaraAplicacao As String
        Get
            Return _MascaraAplicacao
        End Get
        Set(value As String)
            _MascaraAplicacao = value
        End Set
    End Property
    Private _MascaraAplicacao As String
    ''' <summary>
    ''' Supplies extra WHERE fragments. ObterDadosConferenciaTceMsc and ObterListaConta call it
    ''' directly, so it must not be Nothing for them.
    ''' </summary>
    Private Property FiltroGrid As clsFiltro
        Get
            Return _FiltroGrid
        End Get
        Set(value As clsFiltro)
            _FiltroGrid = value
        End Set
    End Property
    Private _FiltroGrid As clsFiltro

    ''' <summary>
    ''' Only stores the arguments and creates the MovimentoDao. No SQL runs until a public Obter
    ''' method is called.
    ''' </summary>
    Public Sub New(ByVal parUnidadeGestora As String, ByVal parExercicio As Integer, ByVal parDataInicial As String, ByVal parDataFinal As String,
                   ByVal parCtaCorrente As Long, ByVal parCtaContabil As Long, ByVal parContasAnaliticas As String, ByVal parEnumTipoRegistro As enuFiltroTipoRegistro,
                   ByVal parPrefixoPPA As String, ByVal parPrecfixoSQL As String, ByVal parAplicacao As Boolean, ByVal parMascaraAplicacao As String, ByVal parFiltroGrid As clsFiltro)
        Me.UnidadeGestora = parUnidadeGestora
        Me.Exercicio = parExercicio
        Me.PrefixoPPA = parPrefixoPPA
        Me.PrefixoSQL = parPrecfixoSQL
        Me.Aplicacao = parAplicacao
        Me.DataInicial = parDataInicial
        Me.DataFinal = parDataFinal
        Me.CtaCorrente = parCtaCorrente
        Me.CtaContabil = parCtaContabil
        Me.ContasAnaliticas = parContasAnaliticas
        Me.TipoRegistro = parEnumTipoRegistro
        Me.locMovimentoDao = New MovimentoDao()
        Me.MascaraAplicacao = parMascaraAplicacao
        Me.FiltroGrid = parFiltroGrid
    End Sub

#Region " SQLS "

    ''' <summary>
    ''' Maps each system resource-source code to its destination source valid on 1 January of
    ''' Exercicio, restricted to BASE_ORIGEM 'N'. CONJUNTO and the TCE/MSC detail query join through
    ''' it.
    ''' </summary>
    Private Function obterLigacaoTceMsc() As String
        Return String.Format(" LIGACAOTCEMSC AS (
					SELECT ID_FONTE_DESTINACAO AS ID_FONTEDESTINACAO
						,CD_FONTE_RECURSO_SISTEMA cdFonteRecurso
						,CD_APLICACAO
						,CODIGO_FONTE_DESTINACAO
						,DESCRICAO_FONTE_DESTINACAO
					FROM DATAVIEW_Fonte_Destinacao_Relacionada
					WHERE '01/01/{0}' BETWEEN DATA_INICIO_FONTE_DESTINACAO AND DATA_FINAL_FONTE_DESTINACAO
					  AND BASE_ORIGEM = 'N'
					) ", Exercicio)
    End Function

    ''' <summary>
    ''' Sums signed Movimento values per unit, account, source and application. Types 460 and 464
    ''' add and types 461 and 465 subtract; for example, a 460 of 100 and a 461 of 30 give 70. The
    ''' source comes from the PPA relation when one exists, otherwise from the account itself. A
    ''' missing application code becomes 0 so such rows group together.
    ''' </summary>
    Private Function obterCcDET() As String
        Return String.Format(" CCDET AS (
					SELECT MOV.cdunidadegestora
						,MOV.cdcontacontabil
						,MOV.cdFonteRecurso
						,COALESCE(MOV.cdAplicacao, 0) cdAplicacao
						,SUM(MOV.vlCC) AS vlCC
					FROM (
						SELECT M.cdunidadegestora
							,M.cdcontacontabil
							,COALESCE(REL.CD_FONTE_RECURSO ,CC.cdfonterecurso) AS cdfonterecurso
							,COALESCE(CA.cdAplicacao,0) AS cdAplicacao
							,CASE 
							 WHEN M.cdTipoMovimento IN (460,464)
							 THEN M.vlmovimento
							 ELSE (M.VLMOVIMENTO * - 1)
							  END AS vlCC
						FROM Movimento M
					   INNER JOIN DATAVIEW_CONTA_CONTABIL CC ON CC.cdContaContabil = M.cdContaContabil
						LEFT JOIN {0}ppa..PPAPLANOCONTAOCORRENCIA_PPAFONTERECURSO REL ON REL.ID_PLANO_CONTA_OCORRENCIA = CC.idPlanoContaOcorrencia
						LEFT JOIN {1}ppa..PPACodigoAplicacao CA ON CA.idCodigoAplicacao = CC.cdAplicacao
						WHERE (M.cdUnidadeGestora IN {2} OR 9999 IN {3})
						  AND M.dtMovimento >= {4}
						  AND M.dtMovimento <= {5}
						  AND M.idSuperavitFinanceiro <> 'P'
						  AND M.cdTipoMovimento IN (460,461,464,465)
							{6}

						) MOV
					GROUP BY MOV.cdunidadegestora
						    ,MOV.cdcontacontabil
						    ,MOV.cdFonteRecurso
						    ,COALESCE(MOV.cdAplicacao, 0)
					) ",
                             PrefixoPPA,
                             PrefixoPPA,
                             filtroUnidadeGestora(),
                             filtroUnidadeGestora(),
                             DataInicial,
                             DataFinal,
                             filtroTipoRegistro("M")
                             )


    End Function

    ''' <summary>
    ''' Same signed sum over MovimentoCC_TCE, limited to current accounts listed for the
    ''' accounting-account element on 1 January. There is no movement-type filter here, so any type
    ''' other than 460 or 464 falls into ELSE and is negated. Placeholders {0} and {1} must agree:
    ''' the field from fieldUtilizaAplicacao names the CodigoAplicacao alias that only
    ''' joinUtilizaAplicacao adds.
    ''' </summary>
    Private Function obterTceDet() As String
        Return String.Format(" TCEDET AS (
					SELECT TCE.cdunidadegestora
						,TCE.cdcontacontabil
						,TCE.cdFonteRecurso
						,COALESCE(TCE.cdAplicacaoTCE, 0) cdAplicacaoTCE
						,SUM(vltce) AS vlTCE
					FROM (
						SELECT M.cdunidadegestora
							,M.cdcontacontabil
							,M.cdContaCorrenteTCE
							,M.cdfonterecurso
							{0}
							,CASE 
							 WHEN M.cdTipoMovimento IN (460,464)
							 THEN M.vlmovimento
							 ELSE (M.VLMOVIMENTO * - 1)
							  END AS vlTCE
						FROM MovimentoCC_TCE M
							{1}
						WHERE (M.cdUnidadeGestora IN {2} OR 9999 IN {3})
						  AND M.cdContaCorrenteTCE IN (
								SELECT cdContaCorrenteTCE
								  FROM {4}ppa..PPACC_TCE_Elementos
								 WHERE dtAlteracao = '01/01/{5}'
								   AND idElementoComum = {6}
								)
						  AND M.dtMovimento >= {7}
						  AND M.dtMovimento <= {8}
						  AND M.idSuperavitFinanceiro <> 'P'
							{9}

						) TCE
					GROUP BY TCE.cdunidadegestora
						    ,TCE.cdcontacontabil
						    ,TCE.cdFonteRecurso
						    ,COALESCE(TCE.cdAplicacaoTCE, 0)
					) ",
                             fieldUtilizaAplicacao(),
                             joinUtilizaAplicacao(),
                             filtroUnidadeGestora(),
                             filtroUnidadeGestora(),
                             PrefixoPPA,
                             Exercicio,
                             enumElementoComum.CONTA_CONTABIL.GetHashCode(),
                             DataInicial,
                             DataFinal,
                             filtroTipoRegistro("M")
                             )
    End Function

    ''' <summary>
    ''' Signed sum over MovimentoCC_TCE grouped by destination-source id with no application
    ''' dimension, so one row exists per unit, account and destination.
    ''' </summary>
    Private Function obterMscDet() As String
        Return String.Format(" MSCDET AS (
					SELECT MSC.cdunidadegestora
						,MSC.cdcontacontabil
						,MSC.ID_FONTEDESTINACAO
						,SUM(vlMSC) AS vlMSC
					FROM (
						SELECT M.cdunidadegestora
							,M.cdcontacontabil
							,M.cdContaCorrenteTCE
							,M.ID_FONTEDESTINACAO
							,CASE 
							 WHEN M.cdTipoMovimento IN (460,464)
							 THEN M.vlmovimento
							 ELSE (M.VLMOVIMENTO * - 1)
							  END AS vlMSC
						FROM MovimentoCC_TCE M
						WHERE (M.cdUnidadeGestora IN {0} OR 9999 IN {1})
						  AND (M.cdContaCorrenteTCE = {2}  OR ({3} = 9999 AND cdContaCorrenteTCE IN (104, 105)))
						  AND M.dtMovimento >= {4}
						  AND M.dtMovimento <= {5}
						  AND M.idSuperavitFinanceiro <> 'P'
							{6}

						) MSC
					GROUP BY MSC.cdunidadegestora
						    ,MSC.cdcontacontabil
						    ,MSC.ID_FONTEDESTINACAO
					) ",
                             filtroUnidadeGestora(),
                             filtroUnidadeGestora(),
                             CtaCorrente,
                             CtaCorrente,
                             DataInicial,
                             DataFinal,
                             filtroTipoRegistro("M")
                             )
    End Function

    ''' <summary>
    ''' Keeps the unit/account/destination groups whose summed TCE value differs from the MSC value.
    ''' MSCDET has one row per key, and joining it to several TCEDET rows repeats that row. So
    ''' SUM(VLTCE) adds across sources while MAX(VLMSC) takes the single MSC value: TCE rows of 40
    ''' and 60 against MSC 100 are dropped, and against MSC 90 they are kept.
    ''' </summary>
    Private Function obterConjunto() As String
        Return String.Format(" CONJUNTO AS (
					SELECT TCEDET.cdUnidadeGestora
						,TCEDET.cdContaContabil
						,MSCDET.ID_FONTEDESTINACAO
						,SUM(VLTCE) vlTCE
						,LIGACAOTCEMSC.CODIGO_FONTE_DESTINACAO
						,MAX(VLMSC) vlMSC
					FROM TCEDET
					INNER JOIN LIGACAOTCEMSC ON TCEDET.cdFonteRecurso = LIGACAOTCEMSC.cdFonteRecurso
					INNER JOIN MSCDET ON LIGACAOTCEMSC.ID_FONTEDESTINACAO = MSCDET.ID_FONTEDESTINACAO
							{0}
                        AND TCEDET.cdUnidadeGestora = MSCDET.cdUnidadeGestora
						AND TCEDET.cdContaContabil = MSCDET.cdContaContabil
					WHERE (TCEDET.cdContaContabil IN ({1}) OR {2} = 999999)
					GROUP BY TCEDET.cdUnidadeGestora
						,TCEDET.cdContaContabil
						,MSCDET.ID_FONTEDESTINACAO
						,LIGACAOTCEMSC.CODIGO_FONTE_DESTINACAO
					HAVING SUM(VLTCE) <> (
							SELECT MAX(VLMSC)
							  FROM MSCDET DETALHE
							 WHERE TCEDET.cdUnidadeGestora = DETALHE.cdUnidadeGestora
							   AND TCEDET.cdContaContabil = DETALHE.cdContaContabil
							   AND MSCDET.ID_FONTEDESTINACAO = DETALHE.ID_FONTEDESTINACAO
							)
					) ",
                             filtroUtilizaAplicacao("TCEDET", "LIGACAOTCEMSC"),
                             Me.ContasAnaliticas,
                             Me.CtaContabil
                             )
    End Function

#End Region

    ''' <summary>
    ''' Returns the detailed TCE rows, each paired with its MSC total, only for
    ''' unit/account/destination codes that CONJUNTO marks as mismatched. The CTE order matters,
    ''' because CONJUNTO references the three CTEs declared before it. The second EXISTS applies the
    ''' grid filter to the LIGACAOTCEMSC rows (alias AUX2) of the same unit and account. Placeholder
    ''' {8} sits directly after that clause and extends the WHERE.
    ''' </summary>
    Public Function ObterDadosConferenciaTceMsc(ByVal parDataBaseMvto As DAODatabase) As System.Collections.Generic.List(Of RelConferenciaMscTceDTO) Implements IRelConferenciaDDRDAO.ObterDadosConferenciaTceMsc
        Dim sqlSelect As AutoStringBuilder = String.Format(" 

				WITH 

				{0},
					
				{1},
							
				{2},
							
				{3}

				SELECT TCEDET.cdUnidadeGestora
					,TCEDET.cdContaContabil
					,CC.cdNivelContabil
					,CC.dsConta
					,TCEDET.cdFonteRecurso
					,FR.dsFonteRecurso
                    ,{4} as cdAplicacaoTCE
					,vlTCE
					,MSCDET.ID_FONTEDESTINACAO
					,LIGACAOTCEMSC.CODIGO_FONTE_DESTINACAO
					,LIGACAOTCEMSC.DESCRICAO_FONTE_DESTINACAO
					,vlMSC
				FROM TCEDET
				INNER JOIN LIGACAOTCEMSC ON TCEDET.cdFonteRecurso = LIGACAOTCEMSC.cdFonteRecurso
							{5}
				INNER JOIN MSCDET 
					 ON LIGACAOTCEMSC.ID_FONTEDESTINACAO = MSCDET.ID_FONTEDESTINACAO
				    AND TCEDET.cdunidadeGestora = MSCDET.cdunidadeGestora 
					AND TCEDET.cdContaContabil = MSCDET.cdContaContabil
				INNER JOIN DATAVIEW_CONTA_CONTABIL CC ON cc.cdContaContabil = TCEDET.cdContaContabil
				INNER JOIN QueryFonteRecurso FR ON FR.cdFonteRecurso = TCEDET.cdFonteRecurso
				WHERE EXISTS (
					   SELECT 1
						 FROM CONJUNTO
						WHERE CONJUNTO.cdUnidadeGestora = TCEDET.cdUnidadeGestora
						  AND CONJUNTO.cdContaContabil = TCEDET.cdContaContabil
						  AND CONJUNTO.CODIGO_FONTE_DESTINACAO = LIGACAOTCEMSC.CODIGO_FONTE_DESTINACAO
						)
				  AND EXISTS (
					   SELECT 1
						 FROM TCEDET AUX1
						INNER JOIN LIGACAOTCEMSC AUX2 
				              ON AUX1.cdFonteRecurso = AUX2.cdFonteRecurso
							 {6}
						WHERE AUX1.cdUnidadeGestora = TCEDET.cdUnidadeGestora
						  AND AUX1.cdContaContabil = TCEDET.cdContaContabil
						  {7}
						)

				{8}

				ORDER BY TCEDET.cdUnidadeGestora
					,CC.cdNivelContabil
					,LIGACAOTCEMSC.CODIGO_FONTE_DESTINACAO
					,TCEDET.cdFonteRecurso
					,TCEDET.cdAplicacaoTCE
            ",
                                            obterLigacaoTceMsc(),
                                            obterTceDet(),
                                            obterMscDet(),
                                            obterConjunto(),
                                            AplicarMascaraCodigoAplicacaoSQL("TCEDET.cdAplicacaoTCE"),
                                            filtroUtilizaAplicacao("TCEDET", "LIGACAOTCEMSC"),
                                            filtroUtilizaAplicacao("AUX1", "AUX2"),
                                            FiltroGrid.fugRetornaSQLFiltro("AUX2", TipoConsultaFiltro.Todos),
                                            FiltroGrid.FugRetornaSQLFiltroCampo("LIGACAOTCEMSC", enuCamposDoFiltro.FONTE_DESTINACAO))

        ' The query text is built in full before this call, and the enumerated rows are
        ' materialized into the list here.
        Return supEnumeraSQL(Of RelConferenciaMscTceDTO)(sqlSelect, 0, parDataBaseMvto).ToList

    End Function

    ''' <summary>
    ''' Returns each account present in CCDET, TCEDET and MSCDET at once, subject to the
    ''' ContasAnaliticas/999999 rule and the grid filter on AUX. The three joins use only the
    ''' account code, not the unit. GROUP BY collapses the resulting repeated rows to one per
    ''' account.
    ''' </summary>
    Public Function ObterListaConta(ByVal parDataBaseMvto As DAODatabase) As System.Collections.Generic.List(Of RelContaContabil) Implements IRelConferenciaDDRDAO.ObterListaConta
        Dim sqlSelect As AutoStringBuilder = String.Format(" 

				WITH 
					
				{0},
							
				{1},
							
				{2}

				SELECT AUX.cdContaContabil 
				  FROM (SELECT CC.cdContaContabil, 
					    	   CCDET.cdFonteRecurso, 
							   TCEDET.cdFonteRecurso AS cdFonteRecursoTCE, 
							   MSCDET.ID_FONTEDESTINACAO
					      FROM DATAVIEW_CONTA_CONTABIL CC
					INNER JOIN CCDET ON CCDET.cdContaContabil = CC.cdContaContabil
					INNER JOIN TCEDET ON TCEDET.cdContaContabil = CC.cdContaContabil
					INNER JOIN MSCDET ON MSCDET.cdContaContabil = CC.cdContaContabil
									) AUX
						WHERE (AUX.cdContaContabil IN ({3}) OR {4} = 999999)
						{5}
				GROUP BY AUX.cdContaContabil 
            ",
            obterTceDet(),
            obterMscDet(),
            obterCcDET(),
            Me.ContasAnaliticas,
            Me.CtaContabil,
            FiltroGrid.fugRetornaSQLFiltro("AUX", TipoConsultaFiltro.Todos))

        Return supEnumeraSQL(Of RelContaContabil)(sqlSelect, 0, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' Lists the CCDET totals per unit, source and application for the accounts in parListaContas.
    ''' That value is inserted raw inside "IN (...)", so it must be a non-empty comma-separated
    ''' list.
    ''' </summary>
    Public Function ObterConferenciaContaContabil(ByVal parListaContas As String, ByVal parDataBaseMvto As DAODatabase) As System.Collections.Generic.List(Of RelConferenciaContaContabilDTO) Implements IRelConferenciaDDRDAO.ObterConferenciaContaContabil
        Dim sqlSelect As AutoStringBuilder = String.Format(" 

				WITH 
							
				{0}

				SELECT CCDET.cdUnidadeGestora
	                  ,CC.cdContaContabil
	                  ,CC.cdNivelContabil
	                  ,CC.dsConta
	                  ,CCDET.cdFonteRecurso AS cdFonteRecursoCC
	                  ,CCDET.cdAplicacao AS cdAplicacaoCC
	                  ,CCDET.vlCC
				 FROM DATAVIEW_CONTA_CONTABIL CC
				INNER JOIN CCDET ON CCDET.cdContaContabil = CC.cdContaContabil
				WHERE CC.cdContaContabil IN ({1})
				ORDER BY CCDET.cdUnidadeGestora
					,CC.cdNivelContabil
            ",
            obterCcDET(),
            parListaContas)

        Return supEnumeraSQL(Of RelConferenciaContaContabilDTO)(sqlSelect, 0, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' Lists the non-zero TCEDET totals for the given accounts with the source description. The
    ''' application code is shown through the mask when Aplicacao is set.
    ''' </summary>
    Public Function ObterDadosConferenciaTce(ByVal parListaContas As String, ByVal parDataBaseMvto As DAODatabase) As System.Collections.Generic.List(Of RelConferenciaTceDTO) Implements IRelConferenciaDDRDAO.ObterDadosConferenciaTce
        Dim sqlSelect As AutoStringBuilder = String.Format(" 

				WITH 
					
				{0}
							
				SELECT TCEDET.cdUnidadeGestora
	                  ,CC.cdContaContabil
	                  ,TCEDET.cdFonteRecurso AS cdFonteRecursoTCE
	                  ,FR.dsFonteRecurso AS dsFonteRecursoTCE
	                  ,{1} as cdAplicacaoTCE
	                  ,TCEDET.VLTCE
	                  FROM DATAVIEW_CONTA_CONTABIL CC
				INNER JOIN TCEDET ON TCEDET.cdContaContabil= cc.cdContaContabil
				INNER JOIN QueryFonteRecurso FR ON FR.cdFonteRecurso = TCEDET.cdFonteRecurso
				WHERE CC.cdContaContabil IN ({2})
				  AND TCEDET.VLTCE <> 0
				ORDER BY TCEDET.cdUnidadeGestora
					,CC.cdNivelContabil
					,TCEDET.cdFonteRecurso
					,TCEDET.cdAplicacaoTCE
            ",
            obterTceDet(),
            AplicarMascaraCodigoAplicacaoSQL("TCEDET.cdAplicacaoTCE"),
            parListaContas)

        Return supEnumeraSQL(Of RelConferenciaTceDTO)(sqlSelect, 0, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' Lists the non-zero MSCDET totals for the given accounts with the destination code and
    ''' description. The occurrence table is joined on the destination id alone, so each matching
    ''' occurrence row produces its own output row.
    ''' </summary>
    Public Function ObterDadosConferenciaMsc(ByVal parListaContas As String, ByVal parDataBaseMvto As DAODatabase) As System.Collections.Generic.List(Of RelConferenciaMscDTO) Implements IRelConferenciaDDRDAO.ObterDadosConferenciaMsc
        Dim sqlSelect As AutoStringBuilder = String.Format(" 

				WITH 
					
				{0}
							
				SELECT MSCDET.cdUnidadeGestora
	                  ,CC.cdContaContabil
	                  ,MSCDET.ID_FONTEDESTINACAO
	                  ,FD.CODIGO  AS CODIGO_FONTE_DESTINACAO
	                  ,FDO.DESCRICAO AS DESCRICAO_FONTE_DESTINACAO
	                  ,MSCDET.VLMSC
				 FROM DATAVIEW_CONTA_CONTABIL CC
				INNER JOIN MSCDET ON MSCDET.cdContaContabil = CC.cdContaContabil
				INNER JOIN {1}ppa..FONTEDESTINACAO FD ON FD.ID = MSCDET.ID_FONTEDESTINACAO
				INNER JOIN {2}ppa..FONTEDESTINACAO_OCORRENCIA FDO ON FDO.ID_FONTEDESTINACAO = FD.ID
				WHERE CC.cdContaContabil IN ({3})
				  AND MSCDET.VLMSC <> 0
				ORDER BY MSCDET.cdUnidadeGestora
					,CC.cdNivelContabil
					,FD.CODIGO
            ",
            obterMscDet(),
            PrefixoPPA,
            PrefixoPPA,
            parListaContas)

        Return supEnumeraSQL(Of RelConferenciaMscDTO)(sqlSelect, 0, parDataBaseMvto).ToList
    End Function

    ''' <summary>
    ''' Returns a SQL expression that formats an application code through the mask, or the bare
    ''' column when Aplicacao is off or the mask has no dot. Trace for mask "##.###" and code 123:
    ''' the dotless mask "00000" pads the code to '00123'. The first two characters give the prefix
    ''' '00' and the last three give the suffix '123'. These are joined as '00.123' and cut to 2+3+1
    ''' = 6 characters.
    ''' </summary>
    Private Function AplicarMascaraCodigoAplicacaoSQL(ByVal parNomeCampocdCodigoAplicacao As String) As String
        If Me.Aplicacao AndAlso Me.RetornarTamanhoPrefixoMascaraCodigoAplicacao > 0 Then
            ' The +1 accounts for the literal dot placed between prefix and suffix.
            Dim tamanhoMascaraTotal As Integer = Me.RetornarTamanhoPrefixoMascaraCodigoAplicacao + Me.RetornarTamanhoSufixoMascaraCodigoAplicacao + 1

            ' Left-pads the trimmed code with zeros to the full dotless mask length, so the left
            ' and right cuts below always see a fixed-width string.
            Dim mascaraConcatenada As String = String.Format(
                "right('{0}' + rtrim({1}),{2})",
                Me.MascaraAplicacao.Replace(".", "").Replace("#", "0"),
                parNomeCampocdCodigoAplicacao,
                Me.MascaraAplicacao.Replace(".", "").Length)

            Return String.Format(
                    "left(right('{0}' + cast(left({1}, {2}) AS VARCHAR({3})), {4}) + '.' + right('{5}' + cast(right({6}, {7}) AS VARCHAR({8})), {9}), {10}) ",
                    Me.RetornarMascaraPrefixoMascaraCodigoAplicacao,
                    mascaraConcatenada,
                    tamanhoMascaraTotal,
                    Me.RetornarTamanhoPrefixoMascaraCodigoAplicacao,
                    Me.RetornarTamanhoPrefixoMascaraCodigoAplicacao,
                    Me.RetornarMascaraSufixoMascaraCodigoAplicacao,
                    mascaraConcatenada,
                    Me.RetornarTamanhoSufixoMascaraCodigoAplicacao,
                    Me.RetornarTamanhoSufixoMascaraCodigoAplicacao,
                    Me.RetornarTamanhoSufixoMascaraCodigoAplicacao,
                    tamanhoMascaraTotal)
        Else
            Return parNomeCampocdCodigoAplicacao
        End If

    End Function

    ''' <summary>
    ''' InStr gives the 1-based position of the first dot, and the text up to and including it,
    ''' minus one, is the prefix length. For "##.###" this is 3 - 1 = 2. With no dot, InStr is 0,
    ''' the length becomes -1 and is clamped to 0, which disables masking.
    ''' </summary>
    Private Function RetornarTamanhoPrefixoMascaraCodigoAplicacao() As Integer
        Dim tamanho As Integer = VB6Methods.Len6(Left6(Me.MascaraAplicacao, InStr(1, Me.MascaraAplicacao, "."))) - 1
        If tamanho >= 0 Then Return tamanho
        Return 0
    End Function

    ''' <summary>
    ''' The mask prefix with '#' turned into '0'. It serves as the zero-padding literal for the
    ''' prefix part.
    ''' </summary>
    Private Function RetornarMascaraPrefixoMascaraCodigoAplicacao() As String
        Return CStr(Left6(Me.MascaraAplicacao.Replace("#", "0"), Me.RetornarTamanhoPrefixoMascaraCodigoAplicacao))
    End Function

    ''' <summary>
    ''' Takes from the right as many characters as the dot's 1-based position and returns their
    ''' count. For "##.###" this is 3.
    ''' </summary>
    Private Function RetornarTamanhoSufixoMascaraCodigoAplicacao() As Integer
        Return VB6Methods.Len6(VB6VariantMethods.Right6(Me.MascaraAplicacao, InStr(1, Me.MascaraAplicacao, ".")))
    End Function

    ''' <summary>
    ''' The mask suffix with '#' turned into '0'. It serves as the zero-padding literal for the
    ''' suffix part.
    ''' </summary>
    Private Function RetornarMascaraSufixoMascaraCodigoAplicacao() As String
        Return CStr(VB6VariantMethods.Right6(Me.MascaraAplicacao.Replace("#", "0"), Me.RetornarTamanhoSufixoMascaraCodigoAplicacao))
    End Function

    ''' <summary>
    ''' Adds the CodigoAplicacao alias that fieldUtilizaAplicacao references. Both key on Aplicacao,
    ''' so they are either added together or omitted together.
    ''' </summary>
    Private Function joinUtilizaAplicacao() As String
        If Me.Aplicacao Then
            Return "LEFT JOIN CodigoAplicacao on (M.cdAplicacao = CodigoAplicacao.idCodigoAplicacao)"
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' The result begins with AND so it can be appended to an existing ON clause under whichever
    ''' aliases the caller uses.
    ''' </summary>
    Private Function filtroUtilizaAplicacao(ByVal parApelido1 As String, ByVal parApelido2 As String) As String
        If Me.Aplicacao Then
            Return String.Format("AND {0}.cdAplicacaoTCE = {1}.CD_APLICACAO", parApelido1, parApelido2)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' Without the join, the raw M.cdAplicacao column stands in as cdAplicacaoTCE, which keeps
    ''' TCEDET's columns the same in both modes.
    ''' </summary>
    Private Function fieldUtilizaAplicacao() As String
        If Me.Aplicacao Then
            Return ",CodigoAplicacao.cdAplicacao cdAplicacaoTCE"
        Else
            Return ",M.cdAplicacao cdAplicacaoTCE"
        End If
    End Function

    ''' <summary>
    ''' "9999" is wrapped so that "IN (9999)" parses and "9999 IN (9999)" is true, which admits
    ''' every unit. Any other value is used as given.
    ''' </summary>
    Private Function filtroUnidadeGestora() As String
        If Me.UnidadeGestora = "9999" Then
            Return "(9999)"
        Else
            Return Me.UnidadeGestora
        End If
    End Function

    ''' <summary>
    ''' VB compares a String with Nothing as if it were empty, so both an empty and a Nothing result
    ''' yield no filter. Otherwise the predicate is prefixed with AND so it can follow the existing
    ''' conditions.
    ''' </summary>
    Private Function filtroTipoRegistro(ByVal parTabela As String) As String
        Dim sqlTemp As String = Me.locMovimentoDao.fugConsulta_SQL_Tipo_Registro(Me.TipoRegistro, parTabela)
        If sqlTemp <> Nothing Then
            Return " AND " & sqlTemp
        Else
            Return ""
        End If
    End Function

End Class
