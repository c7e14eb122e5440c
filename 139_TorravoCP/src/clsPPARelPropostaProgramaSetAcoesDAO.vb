' Builds T-SQL queries for a report on program and action proposals over either the PPA or the LDO
' family of views. Each query runs through clsContainer.LoadFromSQL on the
' modConstantesGerais.glbDataBasePAODBC connection, and the filled container is returned under a
' fixed name. The constructor captures every filter once and derives the table prefix. After that,
' each obterContainer method stands alone: it chooses the key column for the module, builds an
' ORDER BY from Ordenacao, and splices in the same filtro fragments plus the shared Def-to-DefIt
' join predicate. getAnoPPA supplies the four plan years that the yearly methods turn into
' columns, running its own lookup for each call that needs one.
Imports SULibrary
Imports SULibrary.CP.clsGerenciadorConfiguracao
Imports VBLibrary


''' <summary>
''' All filter state is private and is written only in the constructor, so the query methods read a
''' fixed configuration and can be called in any order or repeatedly.
''' </summary>
Public Class clsPPARelPropostaProgramaSetAcoesDAO

    ''' <summary>
    ''' When True, filtroUnidadeGestora returns an empty fragment and every managing unit is
    ''' included.
    ''' </summary>
    Private Property Consolidado As Boolean
    ''' <summary>
    ''' Spliced verbatim after "IN", so it must already be a parenthesised list such as "(1,2)"; it
    ''' is read only when Consolidado is False.
    ''' </summary>
    Private Property UnidadeGestora As String
    ''' <summary>
    ''' Read only by filtroTipoRegistro, where it decides together with TipoRegistro whether the
    ''' record-type filter is dropped.
    ''' </summary>
    Private Property PosicaoDados As enuPosicaoDados

    ''' <summary>
    ''' Compared with Def.cdChavePrimaria in the PPA module or Def.dtAnoReferencia in the LDO
    ''' module, and used by getAnoPPA to find the PPA row holding dtInicioPPA.
    ''' </summary>
    Private Property Chave As Integer
    ''' <summary>
    ''' Orgao, Unidade and Departamento each disable their filter when empty; otherwise they are
    ''' interpolated without quotes, so they must hold numeric text.
    ''' </summary>
    Private Property Orgao As String
    Private Property Unidade As String
    Private Property Departamento As String
    ''' <summary>
    ''' The value 9999 disables the exercise-year filter; in the LDO module it is also returned by
    ''' getAnoPPA as the first plan year.
    ''' </summary>
    Private Property Exercicio As Short
    Private Property TipoRegistro As Short
    ''' <summary>
    ''' The value "99999" disables the program filter; any other value is interpolated unquoted into
    ''' "AND Def.cdPrograma = ...".
    ''' </summary>
    Private Property Programa As String
    ''' <summary>
    ''' Selects the "PPA" or "LDO" prefix and whether the key column is cdChavePrimaria or
    ''' dtAnoReferencia.
    ''' </summary>
    Private Property ModuloPPA As Boolean
    ''' <summary>
    ''' Used only in obterContainerAno, where it limits the QueryPrograma and QueryFuncao joins to
    ''' rows with that idPortaria42.
    ''' </summary>
    Private Property Portaria42 As Short
    ''' <summary>
    ''' The value 1 orders the report by organ, unit and department before program; any other value
    ''' puts program first.
    ''' </summary>
    Private Property Ordenacao As Short
    ''' <summary>
    ''' Appended to every Query* view name; with prefix "PPA" and NmView "X", for example, the
    ''' definition view becomes QueryPPADefinicaoProjAtividadeX.
    ''' </summary>
    Private Property NmView As String

    ''' <summary>
    ''' Derived in the constructor and inserted into view names and into the
    ''' ID_&lt;prefix&gt;DefinicaoProjAtividade foreign-key columns of the physical-goal tables.
    ''' </summary>
    Private Property dsPrefixoTabela As String
    ''' <summary>
    ''' Only the exact value "N" suppresses the stage-milestone UNION branch; any other value,
    ''' including an empty string, adds it.
    ''' </summary>
    Private Property ListarSintetico As String

    ''' <summary>
    ''' Only stores the arguments and derives dsPrefixoTabela; no database access happens here.
    ''' </summary>
    Public Sub New(parConsolidado As Boolean, parUnidadeGestora As String, parPosicaoDados As enuPosicaoDados, parChave As Integer, parOrgao As String, parUnidade As String, parDepartamento As String, parExercicio As Short, parTipoRegistro As Short, parPrograma As String, parModuloPPA As Boolean, parPortaria42 As Short, parOrdenacao As Short, parNmView As String, parListarSintetico As String)
        Me.Consolidado = parConsolidado
        Me.UnidadeGestora = parUnidadeGestora
        Me.PosicaoDados = parPosicaoDados
        Me.Chave = parChave
        Me.Orgao = parOrgao
        Me.Unidade = parUnidade
        Me.Departamento = parDepartamento
        Me.Exercicio = parExercicio
        Me.TipoRegistro = parTipoRegistro
        Me.Programa = parPrograma
        Me.ModuloPPA = parModuloPPA
        Me.Portaria42 = parPortaria42
        Me.Ordenacao = parOrdenacao
        Me.NmView = parNmView

        ' The prefix is computed once so that every query in the class reads the same view family.
        If ModuloPPA Then
            dsPrefixoTabela = "PPA"
        Else
            dsPrefixoTabela = "LDO"
        End If
        Me.ListarSintetico = parListarSintetico
    End Sub

    ''' <summary>
    ''' Returns one row per program and organisational unit with its total item value. The inner
    ''' query computes, for each definition row, the sum of its matching item values through a
    ''' correlated subquery (0 when none match). The outer query then groups by all descriptive
    ''' columns and sums those per-row totals. For example, two definition rows of program 10 in the
    ''' same unit with item totals 300 and 200 come out as a single row with Valor 500.
    ''' </summary>
    Public Function obterContainer() As clsContainer

        Dim CampoChave As String
        Dim CampoChavePrimaria As String
        Dim CampoChaveApelido As String

        ' In the LDO module the key column dtAnoReferencia is aliased as cdChavePrimaria, so the
        ' outer query and ORDER BY always use that alias. CampoChavePrimaria keeps the real column
        ' name for predicates inside the derived table, where the alias does not yet exist.
        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "cdChavePrimaria"
            CampoChaveApelido = CampoChavePrimaria
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "dtAnoReferencia"
            CampoChaveApelido = "cdChavePrimaria"
        End If


        Dim strOrdenar As String

        ' Both orderings start with the key; they differ only in whether organ, unit and
        ' department come before or after cdPrograma.
        If Me.Ordenacao = 1 Then
            strOrdenar = $"ORDER BY {CampoChaveApelido}
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
			                       ,cdPrograma"
        Else
            strOrdenar = $"ORDER BY {CampoChaveApelido}
			                       ,cdPrograma
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento"
        End If

        ' Used as both the outer SELECT list and the GROUP BY list, so a column added here appears
        ' in both and must also be produced by the inner select aliased A.
        Dim strGroupBy = $"{CampoChaveApelido}
			          , daMacroObjetivo
			          , cdPrograma
			          , dsPrograma
			          , dsProblema
			          , dsPublicoAlvo
			          , dsObjetivo
			          , dtInicial
			          , dtFinal
			          , dsNatureza
			          , dsSituacao
			          , dsTipo
			          , dsJustificativa
                      , dsOrgaoUnidade 
			          , dsObjetivoSetorial
			          , cdFuncao
			          , cdSubFuncao
			          , cdOrgao
			          , cdUnidade
			          , cdDepartamento
			          , cdUnidadeGestora"

        ' The INNER JOIN to PPAMacroObjetivo on Prog.cdMacroObjetivo and the NOT NULL test on
        ' OrUn.cdUnidadeGestora both discard definitions whose LEFT-joined program or organ-unit
        ' found no match. Rows with idOperacao 'E' are excluded. The justification text is cast to
        ' VARCHAR(3000), so longer text is truncated in the result.
        Dim strSQL As AutoStringBuilder = $"
        SELECT {strGroupBy}
		     , SUM(Valor) Valor
		  FROM (
		SELECT {CampoChave}
			  ,Obj.daMacroObjetivo
			  ,Def.cdPrograma
			  ,CONCAT(Def.cdPrograma, ' - ', Prog.dsPrograma) dsPrograma
			  ,Prog.dsProblema
			  ,Prog.dsPublicoAlvo
			  ,Prog.dsObjetivo
			  ,Prog.dtInicial
			  ,Prog.dtFinal
			  ,CASE WHEN Prog.inNatureza = 2 THEN 'Temporária' ELSE 'Contínua' END AS dsNatureza
			  ,CASE WHEN Prog.SITUACAO = 1 THEN 'Em andamento' ELSE
			   CASE WHEN Prog.SITUACAO = 2 THEN 'Paralisado' ELSE 'Concluído' END END AS dsSituacao
			  ,CASE WHEN Prog.cdTipoPrograma = 0 THEN 'Apoio Administrativo' ELSE
			   CASE WHEN Prog.cdTipoPrograma = 1 THEN 'Finalístico' ELSE 'Operações Especiais' END END AS dsTipo
			  ,CAST(Prog.dsJustificativa AS VARCHAR(3000)) AS dsJustificativa
              ,(dbo.FC_EditaMascaraClassificacaoInstitucional(Def.cdOrgao, Def.cdUnidade, Def.cdDepartamento, {modConstantesGerais.glbExercicio}) + ' - ' + OrUn.dsOrgaoUnidade) dsOrgaoUnidade 
			  ,Prog.dsObjetivoSetorial
			  ,Def.cdFuncao
			  ,Def.cdSubFuncao
			  ,Def.cdOrgao
			  ,Def.cdUnidade
			  ,Def.cdDepartamento
			  ,OrUn.cdUnidadeGestora
			  ,COALESCE((SELECT SUM(DefIt.Valor)
			               FROM Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt 
				          WHERE	Def.{CampoChavePrimaria} = DefIt.{CampoChavePrimaria}
						        {CamposLigacaoProjetoProjetoAtividade()}
				       ),0) as Valor
		FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
		LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		         ON Def.cdPrograma = Prog.cdPrograma
		LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn 
		         ON Def.cdOrgao = OrUn.cdOrgao
			    AND Def.cdUnidade = OrUn.cdUnidade
			    AND Def.cdDepartamento = OrUn.cdDepartamento
		INNER JOIN PPAMacroObjetivo Obj ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo
		WHERE Def.idOperacao <> 'E'
		  AND NOT OrUn.cdUnidadeGestora IS NULL
		  AND Def.{CampoChavePrimaria} = {Chave}

		  {Me.filtroTipoRegistro()}
		  {Me.filtroUnidadeGestora()}
		  {Me.filtroPrograma()}
		  {Me.filtroOrgao()}
		  {Me.filtroUnidade()}
		  {Me.filtroDepartamento()}
		  {Me.filtroExercicio()}
        ) A
		GROUP BY {strGroupBy}
		{strOrdenar}
		"

        ' The container is named only after loading; the name identifies this dataset among those
        ' the class produces.
        Dim oContainer = New clsContainer
        oContainer.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        oContainer.Name = "Detalhe"

        Return oContainer
    End Function

    ''' <summary>
    ''' Returns one row per action with values and physical quantities spread over the four plan
    ''' years. The innermost query pairs each definition with each of its items, taking Valor from
    ''' the item and Quantidade as the sum of the definition's periodic goal values plus its stage
    ''' milestone values. The middle query groups per action and pivots with conditional SUMs keyed
    ''' on DtAnoExercicio. The outer query adds the row totals and the quantity-type label.
    ''' </summary>
    Public Function obterContainerAno() As clsContainer

        Dim CampoChave As String
        Dim CampoChavePrimaria As String
        Dim CampoVlrTotal As String

        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "cdChavePrimaria"
            ' The single-year column used for QTDTOTAL when CD_TIPO_QUANTITATIVO is 2: the last
            ' plan year in the PPA module, the first in the LDO module.
            CampoVlrTotal = "QTDANO4"
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "dtAnoReferencia"
            CampoVlrTotal = "QTDANO1"
        End If


        Dim strOrdenar As String

        ' ORDER BY uses unqualified names because it applies to the outermost derived table, whose
        ' key column is always aliased cdChavePrimaria.
        If Me.Ordenacao = 1 Then
            strOrdenar = "ORDER BY cdChavePrimaria
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
			                       ,cdPrograma
								   ,cdDestino
								   ,cdProjetoAtividade
								   ,cdSubprojetoSubatividade"
        Else
            strOrdenar = "ORDER BY cdChavePrimaria
			                       ,cdPrograma
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
								   ,cdDestino
								   ,cdProjetoAtividade
								   ,cdSubprojetoSubatividade"
        End If

        ' With yearly quantities 10, 20, 30 and 40, QTDTOTAL is 100 for any type other than 2; for
        ' type 2 it is 40 in the PPA module and 10 in the LDO module. idTipo is 'O' for
        ' destination 0, 'P' for 1, 3, 5, 7 or 9, and 'A' otherwise, so destination 4 or 11 gives
        ' 'A'. unMedida prefers the product unit and falls back to the measure symbol; the inner
        ' query replaces NULLs with ' ' so the CASE can compare them. The eight getAnoPPA calls
        ' each run a lookup query, except position 1 in the LDO module.
        Dim strSQL As AutoStringBuilder = $"
        SELECT   daMacroObjetivo
                ,cdPrograma   
                ,dsPrograma
                ,cdDestino
                ,cdProjetoAtividade
                ,dsAcaoSubAcao
                ,dsDetAcao
                ,dsObjetivoAcao
				,cdOrgao
				,cdUnidade
                ,cdDepartamento
                ,cdChavePrimaria
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao 
                ,unMedida
                ,dsProduto
                ,idTipo
                ,dsSituacao
                ,CD_TIPO_QUANTITATIVO
                ,CASE WHEN CD_TIPO_QUANTITATIVO = 1 
                      THEN 'Acumulativa' 
                      ELSE CASE WHEN CD_TIPO_QUANTITATIVO = 2 
                                THEN 'Pontual' 
                                ELSE 'Estágios ou Marcos' 
                                 END 
                       END as DS_TIPO_QUANTITATIVO
                ,VLRANO1
                ,VLRANO2
                ,VLRANO3
                ,VLRANO4
				,VLRANO1 + VLRANO2 + VLRANO3 + VLRANO4 VLRTOTAL
                ,QTDANO1
                ,QTDANO2
                ,QTDANO3
                ,QTDANO4
                ,CASE WHEN CD_TIPO_QUANTITATIVO = 2 
					  THEN {CampoVlrTotal}
                      ELSE QTDANO1 + QTDANO2 + QTDANO3 + QTDANO4
                      END QTDTOTAL
        FROM (
        SELECT   daMacroObjetivo
                ,cdPrograma    
                ,dsPrograma
                ,dsAcaoSubacao
                ,dsDetAcao
                ,dsObjetivoAcao
 				,cdOrgao
				,cdUnidade
                ,cdDepartamento  
                ,cdChavePrimaria
                ,cdDestino
                ,cdProjetoAtividade
	            ,cdSubprojetoSubatividade
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao
                ,CASE WHEN unProduto = ' ' THEN unMedida ELSE unProduto END AS unMedida
                ,dsProduto
				,CASE WHEN cdDestino = 0 THEN 'O' ELSE
				 CASE WHEN cdDestino IN (1,3,5,7,9) THEN 'P' ELSE 'A' END END AS idTipo
                ,dsSituacao
                ,CD_TIPO_QUANTITATIVO
				,SUM(IIF(DtAnoExercicio = {getAnoPPA(1)}, Valor, 0)) VlrAno1
		        ,SUM(IIF(DtAnoExercicio = {getAnoPPA(2)}, Valor, 0)) VlrAno2
		        ,SUM(IIF(DtAnoExercicio = {getAnoPPA(3)}, Valor, 0)) VlrAno3
		        ,SUM(IIF(DtAnoExercicio = {getAnoPPA(4)}, Valor, 0)) VlrAno4
		        ,SUM(IIF(DtAnoExercicio = {getAnoPPA(1)}, Quantidade, 0)) QtdAno1
		        ,SUM(IIF(DtAnoExercicio = {getAnoPPA(2)}, Quantidade, 0)) QtdAno2
		        ,SUM(IIF(DtAnoExercicio = {getAnoPPA(3)}, Quantidade, 0)) QtdAno3
		        ,SUM(IIF(DtAnoExercicio = {getAnoPPA(4)}, Quantidade, 0)) QtdAno4
        FROM (
                SELECT  {CampoChave}
                        ,Def.cdPrograma
	                    ,OBJ.daMacroObjetivo
		                ,CONCAT(Prog.cdPrograma, ' - ', Prog.dsPrograma) AS dsPrograma
				        ,CAST(ProjAtividade.dsDetAcao AS VARCHAR(2000)) AS dsDetAcao
				        ,CAST(ProjAtividade.dsObjetivo AS VARCHAR(2000)) AS dsObjetivoAcao
			            ,Def.cdOrgao
	                    ,Def.cdUnidade
						,Def.cdFuncao
						,Def.cdSubFuncao
	                    ,Def.cdDepartamento
	                    ,Def.cdUnidadeGestora
	                    ,Def.cdDestino
	                    ,Def.cdProjetoAtividade
	                    ,Def.cdSubProjetoSubAtividade
				        ,Def.CD_TIPO_QUANTITATIVO
			            ,CONCAT(Def.cdFuncao,'-', QFuncao.dsFuncao) dsFuncao
						,CONCAT(Def.cdSubFuncao,'-', QPrograma.dsPrograma) dsSubfuncao
        			    ,(dbo.FC_AcaoCompletaFormatada(Def.cdDestino, Def.cdProjetoAtividade, Def.cdSubProjetoSubAtividade) + ' - ' + ProjAtividade.dsProjetoAtividade) dsAcaoSubAcao
						,CASE WHEN Produto.unProduto IS NULL THEN ' ' ELSE Produto.unProduto END AS unProduto
	                    ,CASE WHEN Medida.dsSimbolo IS NULL THEN ' '  ELSE Medida.dsSimbolo END AS UnMedida
	                    ,CASE WHEN Produto.dsProduto IS NULL THEN ' ' ELSE Produto.dsProduto END AS dsProduto
				        ,CASE WHEN ProjAtividade.inSituacao = 0 THEN 'Nova' ELSE 'Em Elaboração' END as dsSituacao
		                ,Defit.DtAnoExercicio
	                    ,COALESCE((SELECT SUM(MFV.VALOR_META_FISICA)
							         FROM DEFINICAO_METASFISICAS_VALOR MFV 
				                    WHERE MFV.ID_{dsPrefixoTabela}DefinicaoProjAtividade = Def.ID), 0) 
					   + COALESCE((SELECT SUM(MFE.VALOR_MARCO_META_FISICA)
									 FROM DEFINICAO_METASFISICAS_ESTAGIO MFE 
							        WHERE MFE.ID_{dsPrefixoTabela}DefinicaoProjAtividade = Def.ID), 0) AS Quantidade
	                    ,DefIt.Valor AS Valor
                FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
	                INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt 
				             ON	Def.{CampoChavePrimaria} = DefIt.{CampoChavePrimaria}
							 {CamposLigacaoProjetoProjetoAtividade()}
                    LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		                     ON	Def.cdPrograma = Prog.cdPrograma
                    LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn 
                             ON	Def.cdOrgao = OrUn.cdOrgao 
	                        AND Def.cdUnidade = OrUn.cdUnidade 
	                        AND Def.cdDepartamento = OrUn.cdDepartamento
                    INNER JOIN QueryPPAProjetoAtividade{NmView} ProjAtividade 
                             ON	Def.cdDestino = ProjAtividade.cdDestino 
	                        AND DefIt.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
	                        AND ProjAtividade.cdSubprojetoSubatividade = 0
                    LEFT OUTER JOIN PPAProdutos Produto 
                             ON	ProjAtividade.cdProduto = Produto.cdProduto
	                        AND Produto.cdChavePrimaria = 0
					        AND Produto.nrVersao = 0
					LEFT OUTER JOIN PPAUnidadesMedida Medida
						     ON Medida.cdCodigo = Produto.cdUnidade
                    LEFT OUTER JOIN QueryPrograma QPrograma 
                             ON	QPrograma.cdPrograma = Def.cdSubFuncao 
	                        AND QPrograma.idPortaria42 = {Portaria42}
                    LEFT OUTER JOIN QueryFuncao QFuncao
                             ON	QFuncao.cdFuncao = Def.cdFuncao 
	                        AND QFuncao.idPortaria42 = {Portaria42}
					LEFT JOIN PPAMacroObjetivo Obj ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo

                WHERE Def.idOperacao <> 'E'
                  AND (NOT OrUn.cdUnidadeGestora IS NULL)
	              AND Def.{CampoChavePrimaria} = {Chave}

                {Me.filtroTipoRegistro()}
                {Me.filtroUnidadeGestora()}
                {Me.filtroPrograma()}
                {Me.filtroOrgao()}
                {Me.filtroUnidade()}
                {Me.filtroDepartamento()}
				{Me.filtroExercicio()}

        ) xxx
        GROUP BY daMacroObjetivo
		        ,cdPrograma    
                ,dsprograma
                ,cdChavePrimaria
                ,cdDestino
		        ,cdProjetoAtividade
		        ,cdSubprojetoSubatividade
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento
                ,dsAcaoSubacao
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao 
				,unMedida
				,unProduto
				,dsProduto
		        ,dsDetAcao
		        ,dsObjetivoAcao
		        ,dsSituacao
		        ,CD_TIPO_QUANTITATIVO

        ) Consolidado

		{strOrdenar}
         "


        ' Runs the assembled text on the same connection and with the same load arguments as every
        ' other query in the class.
        Dim oContainer = New clsContainer
        oContainer.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        oContainer.Name = "DetalheAno"

        Return oContainer
    End Function

    ''' <summary>
    ''' Returns physical-goal quantities per action and period, pivoted over the four plan years.
    ''' The innermost Tot set takes one row per definition and goal month from
    ''' DEFINICAO_METASFISICAS_VALOR, restricted to the definition's exercise year, with a period
    ''' label. When ListarSintetico is not "N", stage milestones are appended as annual rows. PIVOT
    ''' turns dtExercicio into four year columns, the next level sums them per action and period,
    ''' and the outer level replaces NULL pivot cells with 0 and adds QTDTOTAL.
    ''' </summary>
    Public Function obterContainerAnoMetaFisica() As clsContainer

        Dim CampoChave As String
        Dim CampoChavePrimaria As String

        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "cdChavePrimaria"
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "dtAnoReferencia"
        End If


        Dim strOrdenar As String

        ' The trailing CD_TIPO_PERIODICIDADE and MES_META_FISICA keys keep the periods of one
        ' action in calendar order, with month 0 from the milestone branch first.
        If Me.Ordenacao = 1 Then
            strOrdenar = "ORDER BY cdChavePrimaria
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
			                       ,cdPrograma
								   ,cdDestino
								   ,cdProjetoAtividade
								   ,cdSubprojetoSubatividade
                                   ,CD_TIPO_PERIODICIDADE
			                       ,MES_META_FISICA"
        Else
            strOrdenar = "ORDER BY cdChavePrimaria
			                       ,cdPrograma
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
								   ,cdDestino
								   ,cdProjetoAtividade
								   ,cdSubprojetoSubatividade
                                   ,CD_TIPO_PERIODICIDADE
                                   ,MES_META_FISICA"
        End If

        ' PIVOT column names come from getAnoPPA. With dtInicioPPA 2022 they are [2022] to [2025],
        ' and a row with dtExercicio 2024 lands in QtdAno3; years outside those four are dropped.
        ' The period label gives, for example, '2º Trimestre' for periodicity 3 and month 2, and '
        ' ' for combinations not listed, such as periodicity 2 with month 3. No DefIt column is
        ' selected, so the item join only filters, and DISTINCT removes the repeated rows it
        ' produces. The milestone branch is spliced after the filters so that its UNION ALL
        ' follows the complete first SELECT.
        Dim strSQL As AutoStringBuilder = $"
        SELECT   daMacroObjetivo
                ,cdPrograma   
                ,dsPrograma
				,cdOrgao
				,cdUnidade
                ,cdDepartamento
                ,cdChavePrimaria
				,cdFuncao
				,cdSubFuncao
                ,dsAcaoSubAcao
                ,cdDestino
                ,cdProjetoAtividade
	            ,cdSubprojetoSubatividade
                ,dsPeriodo
                ,MES_META_FISICA
                ,CD_TIPO_PERIODICIDADE
                ,SUM(COALESCE(QTDANO1,0)) QTDANO1
                ,SUM(COALESCE(QTDANO2,0)) QTDANO2
                ,SUM(COALESCE(QTDANO3,0)) QTDANO3
                ,SUM(COALESCE(QTDANO4,0)) QTDANO4
                ,SUM(COALESCE(QTDANO1,0)) + SUM(COALESCE(QTDANO2,0)) + SUM(COALESCE(QTDANO3,0)) + SUM(COALESCE(QTDANO4,0)) QTDTOTAL
        FROM (
        SELECT   daMacroObjetivo
		        ,cdPrograma   
	            ,dsPrograma
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento 
                ,cdChavePrimaria
                ,cdDestino
                ,cdProjetoAtividade
	            ,cdSubprojetoSubatividade
				,cdFuncao
				,cdSubFuncao
                ,dsAcaoSubAcao
		        ,dsPeriodo
                ,MES_META_FISICA
                ,CD_TIPO_PERIODICIDADE
	            ,SUM([{getAnoPPA(1)}]) QtdAno1
	            ,SUM([{getAnoPPA(2)}]) QtdAno2
	            ,SUM([{getAnoPPA(3)}]) QtdAno3
	            ,SUM([{getAnoPPA(4)}]) QtdAno4
        FROM (

        SELECT 
              Obj.daMacroObjetivo daMacroObjetivo
	         ,Tot.*

        FROM (
                SELECT DISTINCT 
				         {CampoChave}
                        ,Def.cdPrograma
	                    ,Prog.cdMacroObjetivo
		                ,CONCAT(Prog.cdPrograma, ' - ', Prog.dsPrograma) AS dsPrograma
	                    ,Def.cdOrgao
	                    ,Def.cdUnidade
	                    ,Def.cdDepartamento
	                    ,Def.cdUnidadeGestora
						,Def.cdFuncao
						,Def.cdSubFuncao
						,Def.cdDestino
	                    ,Def.cdProjetoAtividade
	                    ,Def.cdSubProjetoSubAtividade
					    ,(dbo.FC_AcaoCompletaFormatada(Def.cdDestino, Def.cdProjetoAtividade, Def.cdSubProjetoSubAtividade) + ' - ' + ProjAtividade.dsProjetoAtividade) dsAcaoSubAcao
		                ,Def.dtExercicio
					    ,CASE WHEN Def.CD_TIPO_PERIODICIDADE = 1 THEN 'Anual' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 2 AND DefMetas.MES_META_FISICA = 1 THEN '1º Semestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 2 AND DefMetas.MES_META_FISICA = 2 THEN '2º Semestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 3 AND DefMetas.MES_META_FISICA = 1 THEN '1º Trimestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 3 AND DefMetas.MES_META_FISICA = 2 THEN '2º Trimestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 3 AND DefMetas.MES_META_FISICA = 3 THEN '3º Trimestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 3 AND DefMetas.MES_META_FISICA = 4 THEN '4º Trimestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 4 THEN dbo.FC_MesExtenso(DefMetas.MES_META_FISICA) ELSE ' '
						 END END END END END END END END AS dsPeriodo				        
				        ,DefMetas.MES_META_FISICA
				        ,Def.CD_TIPO_PERIODICIDADE
	                    ,DefMetas.VALOR_META_FISICA as Quantidade
                FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
	                INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt 
				             ON	Def.{CampoChavePrimaria} = DefIt.{CampoChavePrimaria} 
							 {CamposLigacaoProjetoProjetoAtividade()}
                    INNER JOIN QueryPPAProjetoAtividade{NmView} ProjAtividade 
                             ON	Def.cdDestino = ProjAtividade.cdDestino 
	                        AND Def.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
	                        AND ProjAtividade.cdSubprojetoSubatividade = 0
                    LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		                     ON	Def.cdPrograma = Prog.cdPrograma
	                INNER JOIN DEFINICAO_METASFISICAS_VALOR DefMetas 
				             ON	DefMetas.ID_{dsPrefixoTabela}DefinicaoProjAtividade = Def.ID
							AND DefMetas.ANO_META_FISICA = Def.DTEXERCICIO 

                WHERE Def.idOperacao <> 'E'
	              AND Def.{CampoChavePrimaria} = {Chave}

                {Me.filtroTipoRegistro()}
                {Me.filtroUnidadeGestora()}
                {Me.filtroPrograma()}
                {Me.filtroOrgao()}
                {Me.filtroUnidade()}
                {Me.filtroDepartamento()}
				{Me.filtroExercicio()}

				{Me.MontaSQLMetasEstagioSintetico()}

        ) Tot 
	        LEFT JOIN PPAMacroObjetivo Obj ON Obj.cdMacroObjetivo = Tot.cdMacroObjetivo
        ) xxx
        PIVOT  
        (  
        SUM(Quantidade)

        FOR dtExercicio IN ([{getAnoPPA(1)}], [{getAnoPPA(2)}], [{getAnoPPA(3)}], [{getAnoPPA(4)}])  
        ) AS PivotTable 
        GROUP BY daMacroObjetivo
		        ,cdPrograma
		        ,dsPrograma
                ,cdChavePrimaria
                ,cdDestino
		        ,cdProjetoAtividade
		        ,cdSubprojetoSubatividade
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento
				,cdFuncao
				,cdSubFuncao
		        ,dsAcaoSubAcao
		        ,dsPeriodo
                ,MES_META_FISICA
                ,CD_TIPO_PERIODICIDADE

        ) Consolidado

        GROUP BY daMacroObjetivo
		        ,cdPrograma   
                ,dsPrograma
                ,cdChavePrimaria
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento
                ,cdDestino
		        ,cdProjetoAtividade
		        ,cdSubprojetoSubatividade
				,cdFuncao
				,cdSubFuncao
		        ,dsAcaoSubAcao
		        ,dsPeriodo
		        ,MES_META_FISICA
                ,CD_TIPO_PERIODICIDADE

		{strOrdenar}
         "

        ' Named separately so this result can sit beside the other containers built by the class.
        Dim oContainer = New clsContainer
        oContainer.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        oContainer.Name = "DetalheAnoMetaFisica"

        Return oContainer
    End Function

    ''' <summary>
    ''' Returns one row per stage milestone of each action, with no aggregation. Milestones are
    ''' matched to a definition when the year of their planned date equals its exercise year.
    ''' dtMarco renders the planned date as month/year, so a milestone planned for 2024-03-15 shows
    ''' "03/2024". dsCabecalho is 'Percentual Concluído' when CD_TIPO_METRICA_ESTAGIOS is 2;
    ''' otherwise it is the product unit symbol, or ' ' when none exists.
    ''' </summary>
    Public Function obterContainerAnoMetaFisicaEstagios() As clsContainer

        Dim CampoChave As String
        Dim CampoChavePrimaria As String

        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "cdChavePrimaria"
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "dtAnoReferencia"
        End If


        Dim strOrdenar As String

        ' There is no derived table here, so ORDER BY uses table-qualified columns. DefMetas.ID
        ' gives a stable order between milestones sharing the same planned date.
        If Me.Ordenacao = 1 Then
            strOrdenar = $"ORDER BY Def.{CampoChavePrimaria}
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
			                       ,Def.cdPrograma
								   ,Def.cdDestino
								   ,Def.cdProjetoAtividade
								   ,Def.cdSubprojetoSubatividade
								   ,DefMetas.DATA_PREVISTA_META_FISICA
								   ,DefMetas.ID"
        Else
            strOrdenar = $"ORDER BY Def.{CampoChavePrimaria}
			                       ,Def.cdPrograma
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
								   ,Def.cdDestino
								   ,Def.cdProjetoAtividade
								   ,Def.cdSubprojetoSubatividade
								   ,DefMetas.DATA_PREVISTA_META_FISICA
								   ,DefMetas.ID"
        End If

        ' The INNER JOIN to PPAMacroObjetivo on the LEFT-joined Prog discards actions whose
        ' program has no matching macro-objective.
        Dim strSQL As AutoStringBuilder = $"
        SELECT   {CampoChave}
                ,Def.cdPrograma
	            ,Prog.cdMacroObjetivo
				,Obj.daMacroObjetivo
		        ,CONCAT(Prog.cdPrograma, ' - ', Prog.dsPrograma) AS dsPrograma
	            ,Def.cdOrgao
	            ,Def.cdUnidade
	            ,Def.cdDepartamento
	            ,Def.cdUnidadeGestora
				,Def.cdFuncao
				,Def.cdSubFuncao
				,Def.cdDestino
	            ,Def.cdProjetoAtividade
	            ,Def.cdSubProjetoSubAtividade
				,(dbo.FC_AcaoCompletaFormatada(Def.cdDestino, Def.cdProjetoAtividade, Def.cdSubProjetoSubAtividade) + ' - ' + ProjAtividade.dsProjetoAtividade) dsAcaoSubAcao
		        ,Def.dtExercicio
				,CASE WHEN Def.CD_TIPO_METRICA_ESTAGIOS = 2 THEN 'Percentual Concluído' ELSE COALESCE(Medida.dsSimbolo,' ') END as dsCabecalho
				,FORMAT(Month(DefMetas.DATA_PREVISTA_META_FISICA),'00') + '/' + CAST(Year(DefMetas.DATA_PREVISTA_META_FISICA) AS VARCHAR) as dtMarco
				,DefMetas.DESCRICAO_MARCO_META_FISICA as dsMarco
	            ,DefMetas.VALOR_MARCO_META_FISICA as vlMarco
        FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
	        INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt 
			         ON	Def.{CampoChavePrimaria} = DefIt.{CampoChavePrimaria} 
					 {CamposLigacaoProjetoProjetoAtividade()}
            INNER JOIN QueryPPAProjetoAtividade{NmView} ProjAtividade 
                     ON	Def.cdDestino = ProjAtividade.cdDestino 
	                AND Def.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
	                AND ProjAtividade.cdSubprojetoSubatividade = 0
            LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		             ON	Def.cdPrograma = Prog.cdPrograma
			INNER JOIN PPAMacroObjetivo Obj ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo
	        INNER JOIN DEFINICAO_METASFISICAS_ESTAGIO DefMetas 
				     ON	DefMetas.ID_{dsPrefixoTabela}DefinicaoProjAtividade = Def.ID
					AND YEAR(DefMetas.DATA_PREVISTA_META_FISICA) = Def.DTEXERCICIO 
            LEFT OUTER JOIN PPAProdutos Produto 
                     ON	Produto.cdProduto = Def.cdProduto
	                AND Produto.cdChavePrimaria = 0
			LEFT OUTER JOIN PPAUnidadesMedida Medida
					 ON Medida.cdCodigo = Produto.cdUnidade

        WHERE Def.idOperacao <> 'E'
	        AND Def.{CampoChavePrimaria} = {Chave}

        {Me.filtroTipoRegistro()}
        {Me.filtroUnidadeGestora()}
        {Me.filtroPrograma()}
        {Me.filtroOrgao()}
        {Me.filtroUnidade()}
        {Me.filtroDepartamento()}
		{Me.filtroExercicio()}

		{strOrdenar}
         "

        Dim oContainer = New clsContainer
        oContainer.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        oContainer.Name = "DetalheAnoMetaFisicaEstagios"

        Return oContainer
    End Function


    ''' <summary>
    ''' Returns the indicators of each program reached by the filtered definitions. Indicators must
    ''' share the program's dtAlteracao and have cdChavePrimaria 0. The join is LEFT, so a program
    ''' without indicators still yields one row with NULL indicator columns. DISTINCT collapses the
    ''' many definition rows of one program and unit into a single row per indicator.
    ''' </summary>
    Public Function obterContainerIndicadores() As clsContainer

        Dim CampoChave As String
        Dim CampoChavePrimaria As String

        ' Here CampoChavePrimaria is already table-qualified, because WHERE and ORDER BY run
        ' directly against Def rather than over a derived table.
        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "Def.cdChavePrimaria"
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "Def.dtAnoReferencia"
        End If


        Dim strOrdenar As String

        If Me.Ordenacao = 1 Then
            strOrdenar = $"ORDER BY {CampoChavePrimaria}
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
			                       ,Def.cdPrograma
			                       ,Ind.nrSequencial"
        Else
            strOrdenar = $"ORDER BY {CampoChavePrimaria}
			                       ,Def.cdPrograma
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
                                   ,Ind.nrSequencial"
        End If

        ' unMedida takes the measure symbol when the indicator's unit code matches one, otherwise
        ' the free-text dsUnidade.
        Dim strSQL As AutoStringBuilder = $"
		SELECT DISTINCT
               {CampoChave}
			  ,Obj.daMacroObjetivo
			  ,Def.cdPrograma
			  ,CONCAT(Def.cdPrograma, ' - ', Prog.dsPrograma) dsPrograma
			  ,Def.cdOrgao
			  ,Def.cdUnidade
			  ,Def.cdDepartamento
			  ,OrUn.cdUnidadeGestora
			  ,Def.cdUnidadeGestora cdUnidadeGestoraDef
              ,Ind.cdIndicador
			  ,Ind.dsIndicador
			  ,Ind.nrIndiceAtual
			  ,Ind.nrIndicePrevisto
			  ,Ind.nrIndiceAno1 
			  ,Ind.nrIndiceAno2
			  ,Ind.nrIndiceAno3
			  ,Ind.nrIndiceAno4
			  ,COALESCE(Medida.dsSimbolo,Ind.dsUnidade) as unMedida
			  ,Ind.nrSequencial 
		FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
		LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		      ON Def.cdPrograma = Prog.cdPrograma
		LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn 
		      ON Def.cdOrgao = OrUn.cdOrgao
			 AND Def.cdUnidade = OrUn.cdUnidade
			 AND Def.cdDepartamento = OrUn.cdDepartamento
		INNER JOIN PPAMacroObjetivo Obj ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo
		LEFT JOIN PPAIndicadores Ind 
		      ON Ind.cdPrograma = Def.cdPrograma 
		     AND Ind.dtAlteracao = Prog.dtAlteracao 
		     AND Ind.cdChavePrimaria = 0
		LEFT JOIN PPAUnidadesMedida Medida
 		      ON Medida.cdCodigo = Ind.cdUnidade
		WHERE Def.idOperacao <> 'E'
		  AND NOT OrUn.cdUnidadeGestora IS NULL
		  AND {CampoChavePrimaria} = {Chave}

		  {Me.filtroTipoRegistro()}
		  {Me.filtroUnidadeGestora()}
		  {Me.filtroPrograma()}
		  {Me.filtroOrgao()}
		  {Me.filtroUnidade()}
		  {Me.filtroDepartamento()}
		  {Me.filtroExercicio()}

		{strOrdenar}
		"

        Dim oContainer = New clsContainer
        oContainer.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        oContainer.Name = "DetalheIndicadores"

        Return oContainer
    End Function

    ''' <summary>
    ''' Returns the regions linked to each action, starting from the region-neighbourhood link table
    ''' and reaching definitions through the linked project-activity row. DISTINCT collapses several
    ''' neighbourhoods of the same region into one row per region and action.
    ''' </summary>
    Public Function obterContainerLocalizadorGasto() As clsContainer

        Dim CampoChave As String
        Dim CampoChavePrimaria As String

        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "Def.cdChavePrimaria"
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "Def.dtAnoReferencia"
        End If


        ' The max(dtAlteracao) subquery keeps a link only when its project-activity row is the
        ' latest version altered in or before the definition's exercise year. With versions from
        ' 2021 and 2023 and dtExercicio 2022, only links on the 2021 version survive. The result
        ' is ordered by destination and project, independent of Ordenacao.
        Dim strSQL As AutoStringBuilder = $"
		SELECT DISTINCT
               {CampoChave}
			  ,Def.cdPrograma
			  ,CONCAT(Def.cdPrograma, ' - ', Prog.dsPrograma) dsPrograma
   			  ,Def.cddestino
			  ,Def.cdprojetoatividade
			  ,Def.cdOrgao
			  ,Def.cdUnidade
			  ,Def.cdDepartamento
			  ,OrUn.cdUnidadeGestora
			  ,Def.cdUnidadeGestora cdUnidadeGestoraDef
			  ,R.ID 
              ,R.NOME nmRegiao

		FROM REGIAO_BAIRRO_PROJETOATIVIDADE A

		INNER JOIN REGIAO_BAIRRO RB ON RB.ID = A.ID_REGIAO_BAIRRO
		
	   INNER JOIN PPAProjetoAtividade ProjAtividade 
			   ON a.ID_PROJETOATIVIDADE = ProjAtividade.ID

		INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
			ON Def.cdDestino = ProjAtividade.cdDestino
			AND Def.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade
			AND ProjAtividade.cdSubprojetoSubatividade = 0
		
		INNER JOIN REGIAO R ON R.ID = RB.ID_REGIAO

		LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		      ON Def.cdPrograma = Prog.cdPrograma
		
		LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn 
		      ON Def.cdOrgao = OrUn.cdOrgao
			 AND Def.cdUnidade = OrUn.cdUnidade
			 AND Def.cdDepartamento = OrUn.cdDepartamento
		
		WHERE Def.idOperacao <> 'E'
		  AND NOT OrUn.cdUnidadeGestora IS NULL
		  AND {CampoChavePrimaria} = {Chave}

		  AND ProjAtividade.dtAlteracao = (SELECT max(dtAlteracao) FROM PPAProjetoAtividade PPAProj 
										   WHERE 
										   ProjAtividade.cdDestino = PPAProj.cdDestino
										   and ProjAtividade.cdProjetoAtividade = PPAProj.cdProjetoAtividade
										   and ProjAtividade.cdSubprojetoSubatividade = PPAProj.cdSubprojetoSubatividade
										   and YEAR(PPAProj.dtAlteracao) <= Def.dtExercicio)

		  {Me.filtroTipoRegistro()}
		  {Me.filtroUnidadeGestora()}
		  {Me.filtroPrograma()}
		  {Me.filtroOrgao()}
		  {Me.filtroUnidade()}
		  {Me.filtroDepartamento()}
		  {Me.filtroExercicio()}

		ORDER BY Def.cddestino
				,Def.cdprojetoatividade

		"

        Dim oContainer = New clsContainer
        oContainer.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        oContainer.Name = "DetalheLocalizadorGasto"

        Return oContainer
    End Function

    ''' <summary>
    ''' Same region lookup as obterContainerLocalizadorGasto, with the same latest-version rule, but
    ''' it also returns the neighbourhood name, so each neighbourhood gets its own row. The INNER
    ''' JOINs to PPABairro and PPAMacroObjetivo drop links whose neighbourhood, or whose program's
    ''' macro-objective, has no match.
    ''' </summary>
    Public Function obterContainerLocalizadorGastoBairro() As clsContainer

        Dim CampoChave As String
        Dim CampoChavePrimaria As String

        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "Def.cdChavePrimaria"
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "Def.dtAnoReferencia"
        End If


        Dim strSQL As AutoStringBuilder = $"
		SELECT DISTINCT
               {CampoChave}
			  ,Obj.daMacroObjetivo
			  ,Def.cdPrograma
			  ,CONCAT(Def.cdPrograma, ' - ', Prog.dsPrograma) dsPrograma
  			  ,Def.cddestino
			  ,Def.cdprojetoatividade
			  ,Def.cdOrgao
			  ,Def.cdUnidade
			  ,Def.cdDepartamento
			  ,OrUn.cdUnidadeGestora
			  ,Def.cdUnidadeGestora cdUnidadeGestoraDef
			  ,R.ID 
              ,R.NOME nmRegiao
			  ,Bairro.nmBairro

		FROM REGIAO_BAIRRO_PROJETOATIVIDADE A
		
		INNER JOIN REGIAO_BAIRRO RB ON RB.ID = A.ID_REGIAO_BAIRRO
		
 	    INNER JOIN PPAProjetoAtividade ProjAtividade 
			ON a.ID_PROJETOATIVIDADE = ProjAtividade.ID

		INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
			ON Def.cdDestino = ProjAtividade.cdDestino
			AND Def.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade
			AND ProjAtividade.cdSubprojetoSubatividade = 0

		INNER JOIN REGIAO R 
			ON R.ID = RB.ID_REGIAO

		INNER JOIN PPABairro Bairro
			ON Bairro.cdBairro = RB.ID_BAIRRO

		LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		      ON Def.cdPrograma = Prog.cdPrograma
		
		LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn 
		      ON Def.cdOrgao = OrUn.cdOrgao
			 AND Def.cdUnidade = OrUn.cdUnidade
			 AND Def.cdDepartamento = OrUn.cdDepartamento
		
		INNER JOIN PPAMacroObjetivo Obj ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo

		WHERE Def.idOperacao <> 'E'
		  AND NOT OrUn.cdUnidadeGestora IS NULL
		  AND {CampoChavePrimaria} = {Chave}

  		  AND ProjAtividade.dtAlteracao = (SELECT max(dtAlteracao) FROM PPAProjetoAtividade PPAProj 
								WHERE 
								ProjAtividade.cdDestino = PPAProj.cdDestino
								and ProjAtividade.cdProjetoAtividade = PPAProj.cdProjetoAtividade
								and ProjAtividade.cdSubprojetoSubatividade = PPAProj.cdSubprojetoSubatividade
								and YEAR(PPAProj.dtAlteracao) <= Def.dtExercicio)


		  {Me.filtroTipoRegistro()}
		  {Me.filtroUnidadeGestora()}
		  {Me.filtroPrograma()}
		  {Me.filtroOrgao()}
		  {Me.filtroUnidade()}
		  {Me.filtroDepartamento()}
		  {Me.filtroExercicio()}

		ORDER BY Def.cddestino
			    ,Def.cdprojetoatividade

		"

        Dim oContainer = New clsContainer
        oContainer.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        oContainer.Name = "DetalheLocalizadorGastoBairro"

        Return oContainer
    End Function

    ''' <summary>
    ''' Returns the sustainable-development targets and goals linked to each program. Every link
    ''' table is INNER joined, so programs with no linked target are absent from the result.
    ''' DISTINCT collapses repeated definition rows, and ODS.ID orders the targets within a program.
    ''' </summary>
    Public Function obterContainerODS() As clsContainer

        Dim CampoChave As String
        Dim CampoChavePrimaria As String

        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "Def.cdChavePrimaria"
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "Def.dtAnoReferencia"
        End If

        Dim strOrdenar As String

        If Me.Ordenacao = 1 Then
            strOrdenar = $"ORDER BY {CampoChavePrimaria}
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
			                       ,Def.cdPrograma
								   ,ODS.ID"
        Else
            strOrdenar = $"ORDER BY {CampoChavePrimaria}
			                       ,Def.cdPrograma
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
								   ,ODS.ID"
        End If

        Dim strSQL As AutoStringBuilder = $"
		SELECT DISTINCT
               {CampoChave}
			  ,Obj.daMacroObjetivo
			  ,Def.cdPrograma
			  ,CONCAT(Def.cdPrograma, ' - ', Prog.dsPrograma) dsPrograma
			  ,Def.cdOrgao
			  ,Def.cdUnidade
			  ,Def.cdDepartamento
			  ,OrUn.cdUnidadeGestora
			  ,Def.cdUnidadeGestora cdUnidadeGestoraDef
              ,Meta_ODS.DESCRICAO dsMeta
			  ,Objetivo_ODS.DESCRICAO dsObjetivo
              ,ODS.ID
		FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
		LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		     ON Def.cdPrograma = Prog.cdPrograma
		LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn 
		     ON Def.cdOrgao = OrUn.cdOrgao
			AND Def.cdUnidade = OrUn.cdUnidade
			AND Def.cdDepartamento = OrUn.cdDepartamento
		INNER JOIN PPAMacroObjetivo Obj ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo
		INNER JOIN PPAPROGRAMA_OBJETIVO_META ODS
			 ON ODS.ID_PPAPROGRAMA = Prog.ID
		INNER JOIN META_DESENVOLVIMENTO_SUSTENTAVEL Meta_ODS
			 ON Meta_ODS.ID = ODS.ID_META_DESENVOLVIMENTO_SUSTENTAVEL  
		INNER JOIN OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL Objetivo_ODS
			 ON Objetivo_ODS.ID = Meta_ODS.ID_OBJETIVO_DESENVOLVIMENTO_SUSTENTAVEL
		WHERE Def.idOperacao <> 'E'
		  AND NOT OrUn.cdUnidadeGestora IS NULL
		  AND {CampoChavePrimaria} = {Chave}

		  {Me.filtroTipoRegistro()}
		  {Me.filtroUnidadeGestora()}
		  {Me.filtroPrograma()}
		  {Me.filtroOrgao()}
		  {Me.filtroUnidade()}
		  {Me.filtroDepartamento()}
		  {Me.filtroExercicio()}

		{strOrdenar}
		"

        Dim oContainer = New clsContainer
        oContainer.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        oContainer.Name = "DetalheODS"

        Return oContainer
    End Function
    ''' <summary>
    ''' Returns, as text, the calendar year for plan column pos, with positions 1 to 4 used by the
    ''' callers. In the PPA module, and for positions other than 1, it loads the PPA row for Chave
    ''' and adds pos - 1 to dtInicioPPA, so 2022 with pos 3 gives "2024". In the LDO module,
    ''' position 1 returns Exercicio without querying. pos is not range-checked, and every call that
    ''' queries opens a new container.
    ''' </summary>
    Public Function getAnoPPA(pos As Integer) As String

        Dim iniPPA As String

        If ModuloPPA OrElse pos <> 1 Then
            Dim strSQL = $"SELECT * FROM PPA WHERE cdChavePrimaria = {Chave}"
            Dim oConjuntoRegistros As New clsContainer
            oConjuntoRegistros.LoadFromSQL(strSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)

            iniPPA = $"{oConjuntoRegistros.FieldByName("dtInicioPPA").AsInteger + (pos - 1)}"
        Else
            iniPPA = CStr(Exercicio)
        End If
        Return iniPPA

    End Function
    ''' <summary>
    ''' Yields "AND Def.cdUnidadeGestora IN &lt;list&gt;" unless Consolidado is set; the caller must
    ''' place it after a WHERE condition.
    ''' </summary>
    Private Function filtroUnidadeGestora() As String
        Dim strUnidadeGestora As String

        If Not Consolidado Then
            strUnidadeGestora = $"AND Def.cdUnidadeGestora IN {UnidadeGestora}"
        Else
            strUnidadeGestora = ""
        End If

        Return strUnidadeGestora
    End Function

    ''' <summary>
    ''' The fragment starts with " AND" and uses the aliases Def and DefIt, so it can only follow an
    ''' existing ON condition in a query that defines both aliases. It pairs a definition with its
    ''' items on every identifying column, and on the definition's exercise year against the item
    ''' year.
    ''' </summary>
    Private Function CamposLigacaoProjetoProjetoAtividade() As String
        Return " AND Def.nrVersao = DefIt.nrVersao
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
				 AND Def.idTipoRegistro = DefIt.idTipoRegistro"
    End Function

    ''' <summary>
    ''' The filter is dropped only when TipoRegistro is 0 and PosicaoDados is Ascendente.
    ''' TipoRegistro 0 with any other position still yields "AND Def.idTipoRegistro = 0".
    ''' </summary>
    Private Function filtroTipoRegistro() As String
        Dim strTipoRegistro As String

        If TipoRegistro = 0 And PosicaoDados = enuPosicaoDados.Ascendente Then
            strTipoRegistro = ""
        Else
            strTipoRegistro = $"AND Def.idTipoRegistro = {TipoRegistro}"
        End If

        Return strTipoRegistro
    End Function
    ''' <summary>
    ''' This and the following filtro helpers each return either an empty string or a fragment
    ''' starting with "AND", so they can be stacked after the fixed WHERE conditions in any order.
    ''' </summary>
    Private Function filtroPrograma() As String

        Dim strPrograma As String

        If Programa = "99999" Then
            strPrograma = ""
        Else
            strPrograma = $"AND Def.cdPrograma = {Programa}"
        End If

        Return strPrograma
    End Function
    ''' <summary>
    ''' Empty Orgao means no organ restriction; any other value is compared unquoted with
    ''' Def.cdOrgao.
    ''' </summary>
    Private Function filtroOrgao() As String

        Dim strOrgao As String

        If Orgao = "" Then
            strOrgao = ""
        Else
            strOrgao = $"AND Def.cdOrgao = {Orgao}"
        End If

        Return strOrgao
    End Function
    ''' <summary>
    ''' Empty Unidade means no unit restriction; any other value is compared unquoted with
    ''' Def.cdUnidade.
    ''' </summary>
    Private Function filtroUnidade() As String

        Dim strUnidade As String

        If Unidade = "" Then
            strUnidade = ""
        Else
            strUnidade = $"AND Def.cdUnidade = {Unidade}"
        End If

        Return strUnidade
    End Function
    ''' <summary>
    ''' Empty Departamento means no department restriction; any other value is compared unquoted
    ''' with Def.cdDepartamento.
    ''' </summary>
    Private Function filtroDepartamento() As String

        Dim strDepartamento As String

        If Departamento = "" Then
            strDepartamento = ""
        Else
            strDepartamento = $"AND Def.cdDepartamento = {Departamento}"
        End If

        Return strDepartamento
    End Function
    ''' <summary>
    ''' Exercicio 9999 returns no filter, so rows of all exercise years are included; otherwise the
    ''' filter compares Exercicio with Def.dtExercicio.
    ''' </summary>
    Private Function filtroExercicio() As String

        Dim strExercicio As String

        If Exercicio = 9999 Then
            strExercicio = ""
        Else
            strExercicio = $"AND Def.dtExercicio = {Exercicio}"
        End If

        Return strExercicio
    End Function

    ''' <summary>
    ''' Builds the UNION ALL branch used only inside obterContainerAnoMetaFisica's Tot set. Each
    ''' stage milestone whose planned year equals the exercise year becomes an 'Anual' row with
    ''' month 0 and periodicity 1. The PIVOT then sums its value with the periodic goal quantities
    ''' of that year.
    ''' </summary>
    Private Function MontaSQLMetasEstagioSintetico() As String

        If ListarSintetico = "N" Then
            Return ""
        End If

        ' The key column is chosen exactly as in the calling method, so both UNION branches expose
        ' cdChavePrimaria.
        Dim CampoChave As String
        Dim CampoChavePrimaria As String

        If ModuloPPA Then
            CampoChave = "Def.cdChavePrimaria"
            CampoChavePrimaria = "cdChavePrimaria"
        Else
            CampoChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            CampoChavePrimaria = "dtAnoReferencia"
        End If

        ' This SELECT must list the same columns in the same order as the first SELECT of the Tot
        ' set in obterContainerAnoMetaFisica, because UNION ALL matches columns by position. It
        ' repeats all the filtro fragments so both branches cover the same definitions.
        Dim strSQL As AutoStringBuilder = $" UNION ALL
                SELECT DISTINCT 
                         {CampoChave}
                        ,Def.cdPrograma
	                    ,Prog.cdMacroObjetivo
		                ,CONCAT(Prog.cdPrograma, ' - ', Prog.dsPrograma) AS dsPrograma
	                    ,Def.cdOrgao
	                    ,Def.cdUnidade
	                    ,Def.cdDepartamento
	                    ,Def.cdUnidadeGestora
						,Def.cdFuncao
						,Def.cdSubFuncao
						,Def.cdDestino
	                    ,Def.cdProjetoAtividade
	                    ,Def.cdSubProjetoSubAtividade
					    ,(dbo.FC_AcaoCompletaFormatada(Def.cdDestino, Def.cdProjetoAtividade, Def.cdSubProjetoSubAtividade) + ' - ' + ProjAtividade.dsProjetoAtividade) dsAcaoSubAcao
		                ,Def.dtExercicio
					    ,'Anual' AS dsPeriodo
				        ,0 AS MES_META_FISICA
				        ,1 AS CD_TIPO_PERIODICIDADE
	                    ,DefMetas.VALOR_MARCO_META_FISICA as Quantidade
                FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
	                INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt 
				             ON	Def.{CampoChavePrimaria} = DefIt.{CampoChavePrimaria} 
							 {CamposLigacaoProjetoProjetoAtividade()}
                    INNER JOIN QueryPPAProjetoAtividade{NmView} ProjAtividade 
                             ON	Def.cdDestino = ProjAtividade.cdDestino 
	                        AND Def.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
	                        AND ProjAtividade.cdSubprojetoSubatividade = 0
                    LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog 
		                     ON	Def.cdPrograma = Prog.cdPrograma
	                INNER JOIN DEFINICAO_METASFISICAS_ESTAGIO DefMetas 
				             ON	DefMetas.ID_{dsPrefixoTabela}DefinicaoProjAtividade = Def.ID
							AND YEAR(DefMetas.DATA_PREVISTA_META_FISICA) = Def.DTEXERCICIO 

                WHERE Def.idOperacao <> 'E'
	              AND Def.{CampoChavePrimaria} = {Chave}

                {Me.filtroTipoRegistro()}
                {Me.filtroUnidadeGestora()}
                {Me.filtroPrograma()}
                {Me.filtroOrgao()}
                {Me.filtroUnidade()}
                {Me.filtroDepartamento()}
				{Me.filtroExercicio()}
		"

        ' The returned text begins with " UNION ALL", so it is valid only when appended directly
        ' after a complete SELECT.
        Return strSQL

    End Function

End Class
