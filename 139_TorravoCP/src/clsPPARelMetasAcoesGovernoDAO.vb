' Builds two datasets for a PPA report of goals and government actions by composing SQL Server
' queries over a set of temporary views. The constructor only stores the selection filters. Each
' public query method first calls funCriaView, which creates the views and keeps their name suffix
' in NmView. It then fills the query with that suffix, the PPA key, PPA years from getAnoPPA and
' the optional AND fragments from the filtro functions. Finally it loads the result into a
' clsContainer and calls funExcluiView to drop the views and clear NmView, so the views exist only
' during a single query method call.
Imports VBLibrary

Public Class clsPPARelMetasAcoesGovernoDAO

    'As variáveis são feitas para carregar os dados da seleção dos parâmetros e utilizar em todas as partes do código
    Private Property Consolidado As Boolean
    ''' <summary>
    ''' Inserted verbatim right after IN, so it must already hold a parenthesised list such as (1,
    ''' 2); it is read only when Consolidado is False.
    ''' </summary>
    Private Property UnidadeGestora As String
    ''' <summary>
    ''' Passed to view creation, and when it is TipoAprovado it also limits both definition tables
    ''' to idTipoRegistro = 0.
    ''' </summary>
    Private Property PosicaoDados As enuPosicaoDados
    ''' <summary>
    ''' Read only when the views are created, so it picks the version the views expose, not a column
    ''' filtered in the SQL here.
    ''' </summary>
    Private Property Versao As Integer
    ''' <summary>
    ''' Primary key of the PPA row: it filters Def.cdChavePrimaria, selects the views and is the row
    ''' getAnoPPA reads the start year from.
    ''' </summary>
    Private Property Chave As Integer
    Private Property Orgao As String
    Private Property Unidade As String
    Private Property Departamento As String
    ''' <summary>
    ''' The text 99999 means all programs; any other value is inserted unquoted into the WHERE
    ''' clause, so it must be numeric text.
    ''' </summary>
    Private Property Programa As String
    Private Property DtReferencia As String
    Private Property AnoinicioPPA As Integer
    ''' <summary>
    ''' Suffix appended to every QueryPPA... view name; set by funCriaView, emptied by
    ''' funExcluiView, and empty between query calls.
    ''' </summary>
    Private Property NmView As String

    ''' <summary>
    ''' Only copies the filters; no database access happens until one of the obterContainer methods
    ''' runs.
    ''' </summary>
    Public Sub New(parConsolidado As Boolean, parUnidadeGestora As String, parPosicaoDados As enuPosicaoDados, parVersao As Integer, parChave As Integer,
                   parOrgao As String, parUnidade As String, parDepartamento As String, parPrograma As String, parDtReferencia As String)

        Me.Consolidado = parConsolidado
        Me.UnidadeGestora = parUnidadeGestora
        Me.PosicaoDados = parPosicaoDados
        Me.Versao = parVersao
        Me.Chave = parChave
        Me.Orgao = parOrgao
        Me.Unidade = parUnidade
        Me.Departamento = parDepartamento
        Me.Programa = parPrograma
        Me.DtReferencia = parDtReferencia

    End Sub

    ''' <summary>
    ''' Returns one row per action and indicator with the program data, a physical quantity, a
    ''' summed value and all resource sources joined into one text field. Innermost level Tot groups
    ''' definition items per program, organ, unit, department, destination and action. A middle
    ''' level adds indicators and sources, and its GROUP BY includes the source code, so each source
    ''' appears once before STRING_AGG joins them. A program with several indicators yields one row
    ''' per indicator, and each of those rows repeats the same Quantidade and Valor.
    ''' </summary>
    Public Function obterContainer() As SULibrary.clsContainer


        'Cria as views
        funCriaView()

        ' Placeholder map: {0} glbExercicio for the institutional mask function;
        ' {1},{2},{5},{6},{7},{15} NmView; {3},{4},{16} getAnoPPA(4), the last PPA year; {8}
        ' Chave; {9} to {14} the filters, each empty or starting with AND. When
        ' CD_TIPO_QUANTITATIVO = 2 the quantity uses only that last year, otherwise all years.
        ' Example: dtInicioPPA 2022 makes getAnoPPA(4) return 2025, so VALOR_META_FISICA_ANO sums
        ' only goals with ANO_META_FISICA = 2025. Each getAnoPPA call runs its own query on the
        ' ppa table.
        Dim vsql As AutoStringBuilder = String.Format("
           SELECT CONCAT(Obj.cdMacroObjetivo, ' - ', Obj.daMacroObjetivo) daMacroObjetivo
	             ,Obj.dsMacroObjetivo
		    	 ,Rel.* 
           FROM ( 
                SELECT cdIndicador, nmFonte, nrIndiceAtual, nrIndicePrevisto, dsDescricao
	                    ,cdChavePrimaria, cdPrograma, cdMacroObjetivo, dsPrograma, dsObjetivo, dsPublicoAlvo 
						,dtInicial, dtFinal, cdOrgao, cdUnidade, cdDepartamento, cdDestino, cdProjetoAtividade, dsOrgaoUnidade, dsAcaoSubAcao 
						,unProduto, cdUnidadeMedida, dsProduto
                        ,STRING_AGG(dsFonteRecurso, char(10) + char(13)) AS dsFonteRecurso
						,Quantidade, Valor
                  FROM (

					SELECT 
	                     Ind.cdIndicador, Ind.nmFonte, Ind.nrIndiceAtual, Ind.nrIndicePrevisto, IndProg.dsDescricao
	                    ,Tot.cdChavePrimaria, Tot.cdPrograma, Tot.cdMacroObjetivo, Tot.dsPrograma, Tot.dsObjetivo, Tot.dsPublicoAlvo 
						,Tot.dtInicial, Tot.dtFinal, Tot.cdOrgao, Tot.cdUnidade, Tot.cdDepartamento, Tot.cdDestino, Tot.cdProjetoAtividade, Tot.dsOrgaoUnidade, Tot.dsAcaoSubAcao 
						,Tot.unProduto, Tot.cdUnidadeMedida, Tot.dsProduto
                        ,CAST(FR.cdFonteRecurso AS VARCHAR(4)) + ' - ' + FR.dsFonteRecurso AS dsFonteRecurso
						,Tot.Quantidade, Tot.Valor 
                    FROM (

						   SELECT 
                                  Def.cdChavePrimaria
                                 ,Def.cdPrograma
	                             ,Prog.cdMacroObjetivo
	                             ,CONCAT(Prog.cdPrograma, ' - ', Prog.dsPrograma) dsPrograma
	                             ,Prog.dsObjetivo
			                     ,Prog.dsPublicoAlvo
	                             ,CASE WHEN Prog.inNatureza = 1 THEN CONCAT('01/01/', PPA.dtInicioPPA) ELSE CONCAT('01/01/', YEAR(Prog.dtInicial)) END AS dtInicial
	                             ,CASE WHEN Prog.inNatureza = 1 THEN CONCAT('31/12/', PPA.dtFinalPPA)  ELSE CONCAT('31/12/', YEAR(Prog.dtFinal))   END AS dtFinal
	                             ,Def.cdOrgao
	                             ,Def.cdUnidade
	                             ,Def.cdDepartamento
	                             ,Def.cdDestino
	                             ,Def.cdProjetoAtividade
			                     ,(dbo.FC_EditaMascaraClassificacaoInstitucional(Def.cdOrgao, Def.cdUnidade, Def.cdDepartamento, {0}) + ' - ' + OrUn.dsOrgaoUnidade) dsOrgaoUnidade 
								 ,(dbo.FC_AcaoCompletaFormatada(Def.cdDestino, ProjAtividade.cdProjetoAtividade, 0) + ' - ' + ProjAtividade.dsProjetoAtividade) dsAcaoSubAcao
	                             ,Medida.dsDescricao unProduto
	                             ,CASE WHEN Produto.cdUnidade IS NULL THEN  0  ELSE Produto.cdUnidade END AS cdUnidadeMedida
	                             ,CASE WHEN Produto.dsProduto IS NULL THEN ' ' ELSE CONCAT(Produto.cdProduto, ' - ', Produto.dsProduto) END AS dsProduto

								 ,SUM(CASE WHEN CD_TIPO_QUANTITATIVO = 2 THEN COALESCE(MFV.VALOR_META_FISICA_ANO,0) + COALESCE(MFE.VALOR_MARCO_META_FISICA_ANO,0)
                                           ELSE COALESCE(MFV.VALOR_META_FISICA,0) + COALESCE(MFE.VALOR_MARCO_META_FISICA,0)  
                                       END) AS quantidade
								 ,SUM(DefIt.Valor) Valor 

                           FROM QueryPPADefinicaoProjAtividade{1} Def
	                            INNER JOIN QueryPPADefinicaoProjAtividadeItens{2} DefIt 
				                    ON Def.cdChavePrimaria = DefIt.cdChavePrimaria 
					               AND Def.nrVersao = DefIt.nrVersao
   							       AND Def.cdOrgao = DefIt.cdOrgao
							       AND Def.cdUnidade = DefIt.cdUnidade
							       AND Def.cdDepartamento = DefIt.cdDepartamento
							       AND Def.cdPrograma = DefIt.cdPrograma
	                               AND Def.cdDestino = DefIt.cdDestino 
	                               AND Def.cdProjetoAtividade = DefIt.cdProjetoAtividade 
	                               AND Def.cdSubProjetoSubAtividade = DefIt.cdSubprojetoSubatividade
	                               AND Def.cdFuncao = DefIt.cdFuncao
	                               AND Def.cdSubFuncao = DefIt.cdSubFuncao
	                               AND Def.DTEXERCICIO = DefIt.DtAnoExercicio
							       AND Def.idTipoRegistro = DefIt.idTipoRegistro

	                            LEFT JOIN (SELECT ID_PPADefinicaoProjAtividade, SUM(VALOR_META_FISICA) VALOR_META_FISICA
                                                 ,SUM(IIF(ANO_META_FISICA = {3}, VALOR_META_FISICA, 0)) VALOR_META_FISICA_ANO 
								             FROM DEFINICAO_METASFISICAS_VALOR 
								             GROUP BY ID_PPADefinicaoProjAtividade) AS MFV
								    ON MFV.ID_PPADefinicaoProjAtividade = Def.ID
	                            LEFT JOIN (SELECT ID_PPADefinicaoProjAtividade, SUM(VALOR_MARCO_META_FISICA) VALOR_MARCO_META_FISICA 
                                                 ,SUM(IIF(YEAR(DATA_PREVISTA_META_FISICA) = {4}, VALOR_MARCO_META_FISICA, 0)) VALOR_MARCO_META_FISICA_ANO
								             FROM DEFINICAO_METASFISICAS_ESTAGIO
								             GROUP BY ID_PPADefinicaoProjAtividade) AS MFE
									ON MFE.ID_PPADefinicaoProjAtividade = Def.ID

                                LEFT OUTER JOIN QueryPPAPrograma{5} Prog 
		                            ON Def.cdPrograma = Prog.cdPrograma
                                LEFT OUTER JOIN QueryPPAOrgaoUnidade{6} OrUn 
                                    ON Def.cdOrgao = OrUn.cdOrgao 
	                               AND Def.cdUnidade = OrUn.cdUnidade 
	                               AND Def.cdDepartamento = OrUn.cdDepartamento
                                INNER JOIN QueryPPAProjetoAtividade{7} ProjAtividade 
                                    ON Def.cdDestino = ProjAtividade.cdDestino 
	                               AND DefIt.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
	                               AND ProjAtividade.cdSubprojetoSubatividade = 0
                                LEFT OUTER JOIN PPAProdutos Produto 
                                    ON ProjAtividade.cdProduto = Produto.cdProduto
	                               AND Produto.cdChavePrimaria = 0
								LEFT OUTER JOIN PPAUnidadesMedida Medida
								    ON Medida.cdCodigo = Produto.cdUnidade
			                    INNER JOIN PPA PPA
				                    ON PPA.cdChavePrimaria = Def.cdChavePrimaria
                           WHERE Def.idOperacao <> 'E'
                             AND (NOT OrUn.cdUnidadeGestora IS NULL)
	                         AND Def.cdChavePrimaria = {8}

                            {9}
                            {10}
                            {11}
                            {12}
                            {13}
                            {14}

                           GROUP BY 
	                              Def.cdChavePrimaria
	                             ,Def.cdPrograma
	                             ,Prog.cdMacroObjetivo
								 ,Prog.cdPrograma
	                             ,Prog.dsPrograma
	                             ,Prog.dsObjetivo
			                     ,Prog.inNatureza
	                             ,Prog.dtInicial
	                             ,Prog.dtFinal
			                     ,Prog.dsPublicoAlvo
			                     ,OrUn.dsOrgaoUnidade 
	                             ,Def.cdOrgao
	                             ,Def.cdUnidade
	                             ,Def.cdDepartamento
	                             ,Def.cdUnidadeGestora
	                             ,Def.cdDestino
	                             ,Def.cdProjetoAtividade
	                             ,ProjAtividade.dsProjetoAtividade
								 ,Medida.dsDescricao
	                             ,Produto.cdUnidade
	                             ,Produto.cdProduto
	                             ,Produto.dsProduto
	                             ,PPA.dtInicioPPA
	                             ,PPA.dtFinalPPA
								 ,ProjAtividade.cdProjetoAtividade

                    ) Tot 
	                    LEFT JOIN PPAIndicadores Ind on Ind.cdPrograma = Tot.cdPrograma
	                    LEFT JOIN PPAIndicadoresProg IndProg on IndProg.cdCodigo = Ind.cdIndicador
						LEFT JOIN QueryPPAValor{15} v 
							ON Tot.cdchavePrimaria = v.cdChavePrimaria 
						   AND Tot.cdOrgao = v.cdOrgao
						   AND Tot.cdUnidade = v.cdUnidade 
						   AND Tot.cdProjetoAtividade = v.cdProjetoAtividade 
						   AND Tot.cdprograma = v.cdPrograma
						   AND Tot.cdDepartamento = v.cdDepartamento
						   AND Tot.cdPrograma = v.cdPrograma 
						   AND Tot.cdDestino = v.cdDestino
						LEFT JOIN FC_PPAFonteRecurso({16}) FR ON FR.cdFonteRecurso = v.cdFonteRecurso

				GROUP BY Ind.cdIndicador, Ind.nmFonte, Ind.nrIndiceAtual, Ind.nrIndicePrevisto, IndProg.dsDescricao, Tot.cdChavePrimaria, Tot.cdPrograma
		                ,Tot.cdMacroObjetivo, Tot.dsPrograma, Tot.dsObjetivo, Tot.dsPublicoAlvo, Tot.dtInicial, Tot.dtFinal, Tot.cdOrgao, Tot.cdUnidade
		                ,Tot.cdDepartamento, Tot.cdDestino, Tot.cdProjetoAtividade, Tot.dsOrgaoUnidade, Tot.dsAcaoSubAcao, Tot.unProduto, Tot.cdUnidadeMedida
		                ,Tot.dsProduto, FR.cdFonteRecurso, FR.dsFonteRecurso, Tot.Quantidade, Tot.Valor
				) a
			GROUP BY cdIndicador, nmFonte, nrIndiceAtual, nrIndicePrevisto, dsDescricao, cdChavePrimaria 
					,cdPrograma, cdMacroObjetivo, dsPrograma, dsObjetivo, dsPublicoAlvo, dtInicial, dtFinal 
					,cdOrgao, cdUnidade, cdDepartamento, cdDestino, cdProjetoAtividade, dsOrgaoUnidade, dsAcaoSubAcao 
					,unProduto, cdUnidadeMedida, dsProduto, Quantidade, Valor

           ) Rel LEFT JOIN PPAMacroObjetivo Obj ON	Obj.cdMacroObjetivo = Rel.cdMacroObjetivo

           ORDER BY Obj.daMacroObjetivo
                   ,Rel.dsprograma
                   ,Rel.cdOrgao
				   ,Rel.cdUnidade
				   ,Rel.cdChavePrimaria
				   ,Rel.cdDestino
				   ,Rel.cdProjetoAtividade
            ", glbExercicio, NmView, NmView, getAnoPPA(4), getAnoPPA(4), NmView, NmView, NmView, Chave, filtroTipoRegistro(), filtroUnidadeGestora(), filtroPrograma(), filtroOrgao(), filtroUnidade(), filtroDepartamento(), NmView, getAnoPPA(4))

        ' New container that receives the rows; it is named below so the detail set and the
        ' per-year set can be told apart by name.
        Dim c As New SULibrary.clsContainer

        ' Runs the finished SQL on the glbDataBasePAODBC connection while the views from
        ' funCriaView still exist, so it must come before funExcluiView.
        c.LoadFromSQL(CStr(vsql), modConstantesGerais.glbDataBasePAODBC, 512, False)
        c.Name = "Detalhe"

        'Exclui as views
        funExcluiView()

        ' By now the views are dropped and NmView is empty, so the returned container holds data
        ' only and no longer depends on the views.
        Return c

    End Function

    ''' <summary>
    ''' Returns one row per macro objective, indicator, program, action, organ and unit, with value
    ''' and quantity spread across four year columns of the PPA. The inner query gives one row per
    ''' definition item with its exercise year. Its Quantidade is the total of all physical goal
    ''' values and milestones for the definition, with no year filter. The outer query pivots by
    ''' comparing DtAnoExercicio with each PPA year, so a definition's whole quantity lands in the
    ''' column of its item's year.
    ''' </summary>
    Public Function obterContainerAno() As SULibrary.clsContainer


        'Cria as views
        funCriaView()

        ' Placeholder map: {0} to {3} and {4} to {7} are getAnoPPA(1) to getAnoPPA(4) for the
        ' value and quantity columns; {8} to {13} NmView; {14} Chave; {15} to {20} the same
        ' filters in the same order as obterContainer. Example: with dtInicioPPA 2022, an item
        ' with DtAnoExercicio 2024 adds its Valor to VlrAno3 only, and years outside 2022 to 2025
        ' count in no column. These eight calls run eight lookups on the ppa table.
        Dim vsql As AutoStringBuilder = String.Format("
		                  SELECT daMacroObjetivo
		                  	,dsDescricao
		                  	,dsPrograma
		                  	,dsAcaoSubAcao
		                  	,cdOrgao
						    ,cdUnidade
						    ,SUM(IIF(DtAnoExercicio = {0}, Valor, 0)) VlrAno1
		                  	,SUM(IIF(DtAnoExercicio = {1}, Valor, 0)) VlrAno2
		                  	,SUM(IIF(DtAnoExercicio = {2}, Valor, 0)) VlrAno3
		                  	,SUM(IIF(DtAnoExercicio = {3}, Valor, 0)) VlrAno4
		                  	,SUM(IIF(DtAnoExercicio = {4}, Quantidade, 0)) QtdAno1
		                  	,SUM(IIF(DtAnoExercicio = {5}, Quantidade, 0)) QtdAno2
		                  	,SUM(IIF(DtAnoExercicio = {6}, Quantidade, 0)) QtdAno3
		                  	,SUM(IIF(DtAnoExercicio = {7}, Quantidade, 0)) QtdAno4

		                  FROM (                   

		                 SELECT CONCAT (Obj.cdMacroObjetivo, ' - ', Obj.daMacroObjetivo) daMacroObjetivo
		                       ,IndProg.dsDescricao
		                       ,Prog.cdMacroObjetivo
		                       ,Prog.cdPrograma
		                       ,CONCAT (Prog.cdPrograma, ' - ', Prog.dsPrograma) AS dsPrograma
		                       ,Def.cdOrgao
		                       ,Def.cdUnidade
		                       ,(dbo.FC_AcaoCompletaFormatada(Def.cdDestino, Def.cdProjetoAtividade, Def.cdSubProjetoSubAtividade) + ' - ' + ProjAtividade.dsProjetoAtividade + ' / ' + ProjAtividade2.dsProjetoAtividade) dsAcaoSubAcao
		                       ,Defit.DtAnoExercicio
		                       ,COALESCE((SELECT SUM(MFV.VALOR_META_FISICA)
							                FROM DEFINICAO_METASFISICAS_VALOR MFV 
				                           WHERE MFV.ID_PPADefinicaoProjAtividade = Def.ID), 0) 
							  + COALESCE((SELECT SUM(MFE.VALOR_MARCO_META_FISICA)
											FROM DEFINICAO_METASFISICAS_ESTAGIO MFE 
							               WHERE MFE.ID_PPADefinicaoProjAtividade = Def.ID), 0) AS Quantidade
		                       ,DefIt.Valor AS Valor

		                   FROM QueryPPADefinicaoProjAtividade{8} Def
		               INNER JOIN QueryPPADefinicaoProjAtividadeItens{9} DefIt 
				             ON	Def.cdChavePrimaria = DefIt.cdChavePrimaria 
					        AND Def.nrVersao = DefIt.nrVersao
   							AND Def.cdOrgao = DefIt.cdOrgao
							AND Def.cdUnidade = DefIt.cdUnidade
							AND Def.cdDepartamento = DefIt.cdDepartamento
							AND Def.cdPrograma = DefIt.cdPrograma
	                        AND Def.cdDestino = DefIt.cdDestino 
	                        AND Def.cdProjetoAtividade = DefIt.cdProjetoAtividade 
	                        AND Def.cdSubProjetoSubAtividade = DefIt.cdSubprojetoSubatividade
	                        AND Def.cdFuncao = DefIt.cdFuncao
	                        AND Def.cdSubFuncao = DefIt.cdSubFuncao
	                        AND Def.DTEXERCICIO = DefIt.DtAnoExercicio
							AND Def.idTipoRegistro = DefIt.idTipoRegistro
		                   LEFT JOIN QueryPPAPrograma{10} Prog 
							 ON Def.cdPrograma = Prog.cdPrograma
		                   LEFT JOIN QueryPPAOrgaoUnidade{11} OrUn 
							 ON Def.cdOrgao = OrUn.cdOrgao 
							AND Def.cdUnidade = OrUn.cdUnidade 
							AND Def.cdDepartamento = OrUn.cdDepartamento
		                  INNER JOIN QueryPPAProjetoAtividade{12} ProjAtividade 
							 ON Def.cdDestino = ProjAtividade.cdDestino 
							AND DefIt.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
							AND ProjAtividade.cdSubprojetoSubatividade = 0
		                   LEFT JOIN QueryPPAProjetoAtividade{13} ProjAtividade2
							 ON Def.cdDestino = ProjAtividade2.cdDestino 
							AND DefIt.cdProjetoAtividade = ProjAtividade2.cdProjetoAtividade 
							AND DefIt.cdSubProjetoSubAtividade = ProjAtividade2.cdSubprojetoSubatividade
		                   LEFT JOIN PPAMacroObjetivo Obj 
		                     ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo
		                   LEFT JOIN PPAIndicadores Ind on Ind.cdPrograma = Prog.cdPrograma
		                   LEFT JOIN PPAIndicadoresProg IndProg on IndProg.cdCodigo = Ind.cdIndicador

		                  WHERE Def.idOperacao <> 'E'
		                    AND (NOT OrUn.cdUnidadeGestora IS NULL)
		                 AND Def.cdChavePrimaria = {14}

		                          {15}
		                          {16}
		                          {17}
		                          {18}
		                          {19}
		                          {20}

		                  ) xxx

		        GROUP BY daMacroObjetivo
						,dsDescricao
						,dsPrograma
						,dsAcaoSubAcao
						,cdOrgao
						,cdUnidade
			    ORDER BY daMacroObjetivo
						,dsprograma
						,cdOrgao
						,cdUnidade
		              ", getAnoPPA(1), getAnoPPA(2), getAnoPPA(3), getAnoPPA(4), getAnoPPA(1), getAnoPPA(2), getAnoPPA(3), getAnoPPA(4), NmView, NmView, NmView, NmView, NmView, NmView, Chave, filtroTipoRegistro(), filtroUnidadeGestora(), filtroPrograma(), filtroOrgao(), filtroUnidade(), filtroDepartamento())

        ' Same load pattern as obterContainer, but the rows here are already pivoted by year.
        Dim c As New SULibrary.clsContainer

        ' Must run before funExcluiView, because the SQL reads the six view aliases built from
        ' NmView.
        c.LoadFromSQL(CStr(vsql), modConstantesGerais.glbDataBasePAODBC, 512, False)
        ' Given a different name from the detail container so the two result sets can be told
        ' apart.
        c.Name = "DetalheAno"

        'Exclui as views
        funExcluiView()

        ' Views are already dropped here, so NmView is empty again before the caller receives the
        ' data.
        Return c

    End Function

    ''' <summary>
    ''' Reads the PPA row for Chave and returns dtInicioPPA offset by pos minus one, as text ready
    ''' to embed in SQL. Example: dtInicioPPA 2022 and pos 3 give "2024". It does not use the views,
    ''' so it can run outside the create/drop cycle.
    ''' </summary>
    Public Function getAnoPPA(ByVal pos As Integer) As String
        Dim vSQL As String

        vSQL = String.Format("select * from ppa where cdChavePrimaria = {0}", Chave)

        Dim c As New SULibrary.clsContainer

        c.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)

        ' The result is formatted as plain digits with no quotes, so it compares directly with the
        ' integer year columns in the queries.
        Return String.Format("{0}", c.FieldByName("dtInicioPPA").AsInteger + (pos - 1))

    End Function

    ''' <summary>
    ''' A consolidated report covers every managing unit, so no restriction is added; otherwise the
    ''' stored list is applied to Def.cdUnidadeGestora.
    ''' </summary>
    Private Function filtroUnidadeGestora() As String
        If Consolidado = False Then
            Return String.Format("And Def.cdUnidadeGestora IN {0}", UnidadeGestora)
        Else
            Return ""
        End If
    End Function

    ''' <summary>
    ''' For approved data only type 0 records are kept, and both Def and DefIt are filtered so the
    ''' join cannot pair a type 0 row with another type.
    ''' </summary>
    Private Function filtroTipoRegistro() As String
        If Me.PosicaoDados = enuPosicaoDados.TipoAprovado Then
            Return " AND Def.idTipoRegistro = 0 AND DefIt.idTipoRegistro = 0 "
        End If
        Return ""
    End Function

    ''' <summary>
    ''' The fragment starts with AND because it is appended after the fixed conditions that end with
    ''' the Chave test.
    ''' </summary>
    Private Function filtroPrograma() As String
        If Me.Programa = "99999" Then Return ""
        Return String.Format("AND Def.cdPrograma = {0}", Me.Programa)
    End Function

    ''' <summary>
    ''' In VB an empty string and Nothing both compare equal to "", so either leaves the organ
    ''' unfiltered.
    ''' </summary>
    Private Function filtroOrgao() As String
        If Me.Orgao = "" Then Return ""
        Return String.Format("AND Def.cdOrgao = {0}", Me.Orgao)
    End Function

    ''' <summary>
    ''' Same rule as the organ filter: an empty or Nothing unit adds no condition, and other values
    ''' are inserted without quotes.
    ''' </summary>
    Private Function filtroUnidade() As String
        If Me.Unidade = "" Then Return ""
        Return String.Format("AND Def.cdUnidade = {0}", Me.Unidade)
    End Function

    ''' <summary>
    ''' Same rule as the organ filter, applied to Def.cdDepartamento.
    ''' </summary>
    Private Function filtroDepartamento() As String
        If Me.Departamento = "" Then Return ""
        Return String.Format("AND Def.cdDepartamento = {0}", Me.Departamento)
    End Function

    ''' <summary>
    ''' Asks modFuncoes.funCriaViewsPPA to build the views for this key, version and data position,
    ''' passing a fixed date and flag, and stores the returned suffix that the queries append to
    ''' each view name.
    ''' </summary>
    Private Function funCriaView() As Boolean

        'Qualquer alteração verificar talvez estará na função funCriaViews() do modFuncoes.bas

        Me.NmView = modFuncoes.funCriaViewsPPA(Me.Chave, Me.Versao, Me.PosicaoDados, #12/30/1899#, GARMETIX.Financeira.Dominio.enuBancoFinanceira.PrefeituraSP, False)

        ' True only when a suffix came back, which is the case in which the queries' view names
        ' can resolve.
        Return (Me.NmView <> "")

    End Function

    ''' <summary>
    ''' Drops the views named by NmView through modFuncoes.subExcluiViewsPPA; it must run after the
    ''' container has loaded, because the SQL reads from these views.
    ''' </summary>
    Private Function funExcluiView() As Boolean

        'Qualquer alteração verificar talvez estará na função funExcluiViews() do modFuncoes.bas

        modFuncoes.subExcluiViewsPPA(Me.NmView)

        ' Clearing the suffix keeps a later call from reusing the name of views that no longer
        ' exist; the next query call gets a fresh one from funCriaView.
        Me.NmView = ""

        ' The result is True on every path, so it does not report whether the drop succeeded.
        Return True

    End Function

End Class
