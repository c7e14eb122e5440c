' Builds four SELECT statements over the project/activity definition views, picked by a view-name
' suffix, and hands each one with glbDataBasePAODBC to a new clsContainer through LoadFromSQL. The
' constructor fixes every setting in private properties, and each public loader fills a large
' String.Format template from them. The suffix is spliced into the view names, Portaria42 picks
' the function and subfunction descriptions, and DtAnoReferencia both filters rows and names the
' pivot column. Every loader appends the same two WHERE fragments from filtroTipoRegistro and
' filtroTipoOperacao, and obterContainerAnoMetaFisica also splices in the optional annual branch
' from MontaSQLMetasEstagioSintetico. The loaders share no state beyond the constructor settings,
' so they can be called in any order.
Imports Torravo.clsFuncoesConstantes
Imports Torravo.clsClassificacao
Imports Torravo.clsFuncoesSQL
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Keeps no connection or cached result; each loader call builds fresh SQL from the constructor
''' settings and returns a new container.
''' </summary>
Public Class clsLDOSPAnexoVIDAO

    ''' <summary>
    ''' Read only by filtroTipoRegistro, where together with TipoRegistro it decides whether the
    ''' record-type condition is dropped.
    ''' </summary>
    Private Property PosicaoDados() As enuPosicaoDados
        Get
            Return _PosicaoDados
        End Get
        Set(ByVal value As enuPosicaoDados)
            _PosicaoDados = value
        End Set
    End Property
    Dim _PosicaoDados As enuPosicaoDados

    Private Property TipoRegistro As Short
        Get
            Return _TipoRegistro
        End Get
        Set(value As Short)
            _TipoRegistro = value
        End Set
    End Property
    Dim _TipoRegistro As Short

    ''' <summary>
    ''' "T" selects every operation except 'E'; any other value is matched literally against
    ''' Def.idOperacao.
    ''' </summary>
    Private Property TipoOperacao As String
        Get
            Return _TipoOperacao
        End Get
        Set(value As String)
            _TipoOperacao = value
        End Set
    End Property
    Dim _TipoOperacao As String

    ''' <summary>
    ''' Used as the WHERE value for Def.dtAnoReferencia and, in the yearly loaders, as the bracketed
    ''' pivot column, so only items whose exercise year equals it reach the pivoted sums.
    ''' </summary>
    Private Property DtAnoReferencia As Short
        Get
            Return _DtAnoReferencia
        End Get
        Set(value As Short)
            _DtAnoReferencia = value
        End Set
    End Property
    Dim _DtAnoReferencia As Short

    ''' <summary>
    ''' Matched against idPortaria42 in the QueryPrograma and QueryFuncao joins, so it decides which
    ''' description rows fill dsSubfuncao and dsFuncao.
    ''' </summary>
    Private Property Portaria42 As Short
        Get
            Return _Portaria42
        End Get
        Set(value As Short)
            _Portaria42 = value
        End Set
    End Property
    Dim _Portaria42 As Short

    ''' <summary>
    ''' Concatenated unquoted onto every QueryLDO and QueryPPA view name, so base name plus suffix
    ''' must form an existing view.
    ''' </summary>
    Private Property NmView As String
        Get
            Return _NmView
        End Get
        Set(value As String)
            _NmView = value
        End Set
    End Property
    Dim _NmView As String

    ''' <summary>
    ''' Only the exact value "N" leaves out the annual union in obterContainerAnoMetaFisica; any
    ''' other value, Nothing included, adds it.
    ''' </summary>
    Private Property ListarSintetico As String
        Get
            Return _ListarSintetico
        End Get
        Set(value As String)
            _ListarSintetico = value
        End Set
    End Property
    Dim _ListarSintetico As String



    ''' <summary>
    ''' Watch the argument order: parTipoOperacao comes before parTipoRegistro. Nothing is validated
    ''' or queried here; errors in these values only surface when a loader runs its SQL.
    ''' </summary>
    Public Sub New(ByVal parPosicaoDados As enuPosicaoDados, ByVal parTipoOperacao As String,
                   ByVal parTipoRegistro As Short, ByVal parDtAnoReferencia As Short, ByVal parPortaria42 As Short,
                    ByVal parNmView As String, ByVal parListarSintetico As String)
        PosicaoDados = parPosicaoDados
        TipoRegistro = parTipoRegistro
        TipoOperacao = parTipoOperacao
        DtAnoReferencia = parDtAnoReferencia
        Portaria42 = parPortaria42
        NmView = parNmView
        ListarSintetico = parListarSintetico
    End Sub

    Public Function obterContainer() As clsContainer
        Dim strSQL As AutoStringBuilder

        ' Placeholders: {0} is glbExercicio passed to FC_EditaMascaraClassificacaoInstitucional,
        ' {1}-{4} the view suffix, {5}-{6} Portaria42, {7} the reference year and {8}-{9} the two
        ' AND filters. cdDestino 0 is labelled an operação especial, the odd codes 1 to 9 a
        ' projeto and every other code an atividade, so cdDestino 4 yields 'ATIVIDADE' and 'CÓDIGO
        ' DA ATIVIDADE'. Every join is LEFT, so a definition with no matching program, unit or
        ' project row still appears with NULL text. The project row is always the one with
        ' cdSubprojetoSubatividade 0.
        strSQL = String.Format("
		SELECT DISTINCT Def.dtAnoReferencia AS cdChavePrimaria
			  ,CASE WHEN Def.cdDestino = 0 THEN 'OPERAÇÃO ESPECIAL' ELSE
			   CASE WHEN Def.cdDestino IN (1,3,5,7,9) THEN 'PROJETO' ELSE 'ATIVIDADE' END END AS dsProjeto
			  ,CASE WHEN Def.cdDestino = 0 THEN 'CÓDIGO DA OPERAÇÃO ESPECIAL' ELSE
			   CASE WHEN Def.cdDestino IN (1,3,5,7,9) THEN 'CÓDIGO DO PROJETO' ELSE 'CÓDIGO DA ATIVIDADE' END END AS dsCodigoProjeto
              ,dbo.FC_EditaMascaraClassificacaoInstitucional(Def.cdOrgao, Def.cdUnidade, Def.cdDepartamento, {0}) cdOrgaoUnidade 
              ,OrUn.dsOrgaoUnidade
			  ,Def.cdOrgao
			  ,Def.cdUnidade
			  ,Def.cdDepartamento
			  ,Def.cdFuncao
			  ,Def.cdSubFuncao
			  ,Def.cdPrograma
			  ,Prog.dsPrograma
	          ,Def.cdDestino
	          ,Def.cdProjetoAtividade
			  ,QFuncao.dsFuncao
			  ,QPrograma.dsPrograma dsSubfuncao
        	  ,ProjAtividade.dsProjetoAtividade
		FROM QueryLDODefinicaoProjAtividade{1} Def
		LEFT OUTER JOIN QueryPPAPrograma{2} Prog 
		         ON Def.cdPrograma = Prog.cdPrograma
		LEFT OUTER JOIN QueryPPAOrgaoUnidade{3} OrUn 
		         ON Def.cdOrgao = OrUn.cdOrgao
			    AND Def.cdUnidade = OrUn.cdUnidade
			    AND Def.cdDepartamento = OrUn.cdDepartamento
        LEFT OUTER JOIN QueryPPAProjetoAtividade{4} ProjAtividade 
                 ON	Def.cdDestino = ProjAtividade.cdDestino 
	            AND Def.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
	            AND ProjAtividade.cdSubprojetoSubatividade = 0
        LEFT OUTER JOIN QueryPrograma QPrograma 
                 ON	QPrograma.cdPrograma = Def.cdSubFuncao 
	            AND QPrograma.idPortaria42 = {5}
        LEFT OUTER JOIN QueryFuncao QFuncao
                 ON	QFuncao.cdFuncao = Def.cdFuncao 
	            AND QFuncao.idPortaria42 = {6}
		WHERE Def.dtAnoReferencia = {7}

		  {8}
		  {9}

		 ORDER BY Def.cdOrgao
		         ,Def.cdUnidade
		         ,Def.cdDepartamento
   			     ,Def.cdFuncao
			     ,Def.cdSubFuncao
		         ,Def.cdPrograma
		         ,Def.cdDestino
		         ,Def.cdProjetoAtividade
		",
            modConstantesGerais.glbExercicio, NmView, NmView, NmView, NmView, Portaria42, Portaria42, DtAnoReferencia, filtroTipoRegistro, filtroTipoOperacao)

        ' A new container is created on every call, and the formatted text goes to LoadFromSQL
        ' together with glbDataBasePAODBC.
        obterContainer = New clsContainer
        obterContainer.LoadFromSQL(strSQL, glbDataBasePAODBC, 512, False)
        ' The four loaders name their containers Detalhe, DetalheAno, DetalheAnoMetaFisica and
        ' DetalheAnoMetaFisicaEstagios.
        obterContainer.Name = "Detalhe"

        Return obterContainer
    End Function

    ''' <summary>
    ''' Placeholders: {0}, {9}, {12}, {13}, {22} and {25} are DtAnoReferencia, {1} and {14}
    ''' glbExercicio, {2}-{6} and {15}-{19} the view suffix, {7}, {8}, {20} and {21} Portaria42, and
    ''' {10}, {11}, {23} and {24} the filters. Both branches repeat the same pattern, so the
    ''' argument list must keep this exact order.
    ''' </summary>
    Public Function obterContainerAno() As clsContainer
        ' Within each branch a missing product unit or measure symbol becomes a single space, and
        ' unMedida takes unProduto unless it is that space; unProduto NULL with dsSimbolo 'km'
        ' gives 'km'. The INNER joins drop definitions that have no items or no project/activity
        ' row, and CD_TIPO_QUANTITATIVO 1 reads 'Acumulativa', any other value 'Pontual'.
        Dim strSQL As AutoStringBuilder

        ' Two pivot branches are joined by UNION ALL and regrouped in Consolidado. The first sums
        ' item Valor into VLRLDO with QTDLDO set to 0, and the second sums physical-goal
        ' quantities into QTDLDO with VLRLDO set to 0. The outer GROUP BY then merges each pair
        ' into one row carrying both figures. Each PIVOT lists only the reference-year column, so
        ' items of other exercise years are NULL there, and COALESCE turns them into 0 in the
        ' outer sums.
        strSQL = String.Format("
        SELECT   cdPrograma   
                ,dsPrograma
				,cdOrgao
				,cdUnidade
                ,cdDepartamento
                ,cdChavePrimaria
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao 
       		    ,cdDestino
				,cdProjetoAtividade
                ,unMedida
                ,CD_TIPO_QUANTITATIVO
                ,CASE WHEN CD_TIPO_QUANTITATIVO = 1 THEN 'Acumulativa' ELSE 'Pontual' END as DS_TIPO_QUANTITATIVO
                ,SUM(COALESCE(VLRLDO,0)) VLRLDO
                ,SUM(COALESCE(QTDLDO,0)) QTDLDO
        FROM (
        SELECT   cdPrograma    
                ,dsPrograma
 				,cdOrgao
				,cdUnidade
                ,cdDepartamento  
                ,cdChavePrimaria
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao
       		    ,cdDestino
				,cdProjetoAtividade
                ,CASE WHEN unProduto = ' ' THEN unMedida ELSE unProduto END AS unMedida
                ,CD_TIPO_QUANTITATIVO
	            ,SUM([{0}]) VLRLDO
	            ,0 QtdLDO
        FROM (

        SELECT Tot.*

        FROM (
                SELECT   Def.dtAnoReferencia AS cdChavePrimaria
         				,Def.cdPrograma
						,Prog.dsPrograma
						,CASE WHEN Def.cdDestino = 0 THEN 'OPERAÇÃO ESPECIAL' ELSE
						 CASE WHEN Def.cdDestino IN (1,3,5,7,9) THEN 'PROJETO' ELSE 'ATIVIDADE' END END AS dsProjeto
						,CASE WHEN Def.cdDestino = 0 THEN 'CÓDIGO DA OPERAÇÃO ESPECIAL' ELSE
						 CASE WHEN Def.cdDestino IN (1,3,5,7,9) THEN 'CÓDIGO DO PROJETO' ELSE 'CÓDIGO DA ATIVIDADE' END END AS dsCodigoProjeto
						,dbo.FC_EditaMascaraClassificacaoInstitucional(Def.cdOrgao, Def.cdUnidade, Def.cdDepartamento, {1}) cdOrgaoUnidade 
						,OrUn.dsOrgaoUnidade
						,Def.cdOrgao
						,Def.cdUnidade
						,Def.cdDepartamento
						,Def.cdFuncao
						,Def.cdSubFuncao
						,Def.cdDestino
						,Def.cdProjetoAtividade
						,QFuncao.dsFuncao
						,QPrograma.dsPrograma dsSubfuncao
        				,ProjAtividade.dsProjetoAtividade
	                    ,CASE WHEN Produto.unProduto IS NULL THEN ' ' ELSE Produto.unProduto END AS unProduto
	                    ,CASE WHEN Medida.dsSimbolo IS NULL THEN ' ' ELSE Medida.dsSimbolo END AS unMedida
	                    ,0 as Quantidade
						,Defit.DtAnoExercicio
						,Def.CD_TIPO_QUANTITATIVO
	                    ,SUM(DefIt.Valor) AS Valor
                FROM QueryLDODefinicaoProjAtividade{2} Def
	                INNER JOIN QueryLDODefinicaoProjAtividadeItens{3} DefIt 
				             ON	Def.dtAnoReferencia = DefIt.dtAnoReferencia 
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
					        AND Def.nrVersao = DefIt.nrVersao
                    LEFT OUTER JOIN QueryPPAPrograma{4} Prog 
		                     ON	Def.cdPrograma = Prog.cdPrograma
                    LEFT OUTER JOIN QueryPPAOrgaoUnidade{5} OrUn 
                             ON	Def.cdOrgao = OrUn.cdOrgao 
	                        AND Def.cdUnidade = OrUn.cdUnidade 
	                        AND Def.cdDepartamento = OrUn.cdDepartamento
                    INNER JOIN QueryPPAProjetoAtividade{6} ProjAtividade 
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
	                        AND QPrograma.idPortaria42 = {7}
                    LEFT OUTER JOIN QueryFuncao QFuncao
                             ON	QFuncao.cdFuncao = Def.cdFuncao 
	                        AND QFuncao.idPortaria42 = {8}

                WHERE Def.dtAnoReferencia = {9}

                {10}
				{11}

                GROUP BY Def.dtAnoReferencia
	                    ,Def.cdPrograma
						,Prog.cdPrograma
	                    ,Prog.dsPrograma
				        ,Def.CD_TIPO_QUANTITATIVO
			            ,OrUn.dsOrgaoUnidade 
	                    ,Def.cdOrgao
	                    ,Def.cdUnidade
	                    ,Def.cdDepartamento
	                    ,Def.cdUnidadeGestora
						,Def.cdFuncao
				        ,QFuncao.dsFuncao
						,Def.cdSubFuncao
				        ,QPrograma.dsPrograma
						,Def.cdDestino
	                    ,Def.cdProjetoAtividade
	                    ,ProjAtividade.dsProjetoAtividade
	                    ,Produto.unProduto
	                    ,Produto.cdUnidade
		                ,Defit.DtAnoExercicio
						,Medida.dsSimbolo
				        ,ProjAtividade.inSituacao

        ) Tot 
        ) xxx
        PIVOT  
        (  
        SUM(Valor)
        FOR DtAnoExercicio IN ([{12}])    
        ) AS PivotTable 
        GROUP BY cdPrograma    
                ,dsprograma
                ,cdChavePrimaria
                ,cdDestino
		        ,cdProjetoAtividade
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao 
				,unMedida
				,unProduto
		        ,CD_TIPO_QUANTITATIVO

        UNION ALL

        SELECT   cdPrograma   
	            ,dsPrograma
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento 
                ,cdChavePrimaria
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao 
                ,cdDestino
                ,cdProjetoAtividade
				,CASE WHEN unProduto = ' ' THEN unMedida ELSE unProduto END AS unMedida
		        ,CD_TIPO_QUANTITATIVO
	            ,0 VLRLDO
	            ,SUM([{13}]) QTDLDO
        FROM (

        SELECT Tot.*

        FROM (
                SELECT   Def.dtAnoReferencia AS cdChavePrimaria
         				,Def.cdPrograma
						,Prog.dsPrograma
						,CASE WHEN Def.cdDestino = 0 THEN 'OPERAÇÃO ESPECIAL' ELSE
						 CASE WHEN Def.cdDestino IN (1,3,5,7,9) THEN 'PROJETO' ELSE 'ATIVIDADE' END END AS dsProjeto
						,CASE WHEN Def.cdDestino = 0 THEN 'CÓDIGO DA OPERAÇÃO ESPECIAL' ELSE
						 CASE WHEN Def.cdDestino IN (1,3,5,7,9) THEN 'CÓDIGO DO PROJETO' ELSE 'CÓDIGO DA ATIVIDADE' END END AS dsCodigoProjeto
						,dbo.FC_EditaMascaraClassificacaoInstitucional(Def.cdOrgao, Def.cdUnidade, Def.cdDepartamento, {14}) cdOrgaoUnidade 
						,OrUn.dsOrgaoUnidade
						,Def.cdOrgao
						,Def.cdUnidade
						,Def.cdDepartamento
						,Def.cdFuncao
						,Def.cdSubFuncao
						,Def.cdDestino
						,Def.cdProjetoAtividade
						,QFuncao.dsFuncao
						,QPrograma.dsPrograma dsSubfuncao
        				,ProjAtividade.dsProjetoAtividade
	                    ,CASE WHEN Produto.unProduto IS NULL THEN ' ' ELSE Produto.unProduto END AS unProduto
	                    ,CASE WHEN Medida.dsSimbolo IS NULL THEN ' ' ELSE Medida.dsSimbolo END AS unMedida
	                    ,COALESCE(SUM(DefMetas.VALOR_META_FISICA),0) + COALESCE(SUM(DefMetasEstagio.VALOR_MARCO_META_FISICA),0) as Quantidade
						,Defit.DtAnoExercicio
						,Def.CD_TIPO_QUANTITATIVO
	                    ,SUM(DefIt.Valor) AS Valor
                FROM QueryLDODefinicaoProjAtividade{15} Def
	                INNER JOIN QueryLDODefinicaoProjAtividadeItens{16} DefIt 
				             ON	Def.dtAnoReferencia = DefIt.dtAnoReferencia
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
					        AND Def.nrVersao = DefIt.nrVersao
                    LEFT OUTER JOIN QueryPPAPrograma{17} Prog 
		                     ON	Def.cdPrograma = Prog.cdPrograma
                    LEFT OUTER JOIN QueryPPAOrgaoUnidade{18} OrUn 
                             ON	Def.cdOrgao = OrUn.cdOrgao 
	                        AND Def.cdUnidade = OrUn.cdUnidade 
	                        AND Def.cdDepartamento = OrUn.cdDepartamento
                    INNER JOIN QueryPPAProjetoAtividade{19} ProjAtividade 
                             ON	Def.cdDestino = ProjAtividade.cdDestino 
	                        AND DefIt.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
	                        AND ProjAtividade.cdSubprojetoSubatividade = 0
                    LEFT OUTER JOIN PPAProdutos Produto 
                             ON ProjAtividade.cdProduto = Produto.cdProduto
	                        AND Produto.cdChavePrimaria = 0
					        AND Produto.nrVersao = 0
					LEFT OUTER JOIN PPAUnidadesMedida Medida
						 	 ON Medida.cdCodigo = Produto.cdUnidade
                    LEFT OUTER JOIN QueryPrograma QPrograma 
                             ON	QPrograma.cdPrograma = Def.cdSubFuncao 
	                        AND QPrograma.idPortaria42 = {20}
                    LEFT OUTER JOIN QueryFuncao QFuncao
                             ON	QFuncao.cdFuncao = Def.cdFuncao 
	                        AND QFuncao.idPortaria42 = {21}
	                LEFT JOIN DEFINICAO_METASFISICAS_VALOR DefMetas 
				             ON	DefMetas.ID_LDODefinicaoProjAtividade = Def.ID
							AND DefMetas.ANO_META_FISICA = Def.DTEXERCICIO 
	                LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO DefMetasEstagio 
				             ON	DefMetasEstagio.ID_LDODefinicaoProjAtividade = Def.ID
							AND YEAR(DefMetasEstagio.DATA_PREVISTA_META_FISICA) = Def.DTEXERCICIO 

                WHERE Def.dtAnoReferencia = {22}

                {23}
				{24}

                GROUP BY Def.dtAnoReferencia
	                    ,Def.cdPrograma
	                    ,Prog.dsPrograma
				        ,Def.CD_TIPO_QUANTITATIVO
			            ,OrUn.dsOrgaoUnidade 
	                    ,Def.cdOrgao
	                    ,Def.cdUnidade
	                    ,Def.cdDepartamento
						,Def.cdFuncao
				        ,QFuncao.dsFuncao
						,Def.cdSubFuncao
				        ,QPrograma.dsPrograma
	                    ,Def.cdDestino
	                    ,Def.cdProjetoAtividade
	                    ,ProjAtividade.dsProjetoAtividade
	                    ,Produto.unProduto
	                    ,Produto.cdUnidade
	                    ,Produto.dsProduto
		                ,Defit.DtAnoExercicio
						,Medida.dsSimbolo
				        ,ProjAtividade.inSituacao

        ) Tot 
        ) xxx
        PIVOT  
        (  
        SUM(Quantidade)
        FOR DtAnoExercicio IN ([{25}])  
        ) AS PivotTable 
        GROUP BY cdPrograma   
                ,dsPrograma
                ,cdChavePrimaria
                ,cdDestino
		        ,cdProjetoAtividade
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao 
				,unMedida
				,unProduto
		        ,CD_TIPO_QUANTITATIVO

        ) Consolidado

        GROUP BY cdPrograma   
                ,dsPrograma
                ,cdChavePrimaria
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento
                ,cdDestino
		        ,cdProjetoAtividade
				,cdFuncao
                ,dsFuncao
				,cdSubFuncao
                ,dsSubfuncao 
				,UnMedida
		        ,CD_TIPO_QUANTITATIVO

		 ORDER BY cdOrgao
		         ,cdUnidade
		         ,cdDepartamento
   			     ,cdFuncao
			     ,cdSubFuncao
		         ,cdPrograma
		         ,cdDestino
		         ,cdProjetoAtividade
         ",
          DtAnoReferencia, modConstantesGerais.glbExercicio, NmView, NmView, NmView, NmView, NmView, Portaria42, Portaria42, DtAnoReferencia, filtroTipoRegistro(), filtroTipoOperacao(),
                    DtAnoReferencia, DtAnoReferencia, modConstantesGerais.glbExercicio, NmView, NmView, NmView, NmView, NmView, Portaria42, Portaria42, DtAnoReferencia, filtroTipoRegistro(), filtroTipoOperacao(),
                    DtAnoReferencia)

        ' Each container row is one consolidated key with VLRLDO and QTDLDO, both 0 rather than
        ' NULL when nothing fell in the reference year.
        obterContainerAno = New clsContainer
        obterContainerAno.LoadFromSQL(strSQL, glbDataBasePAODBC, 512, False)
        obterContainerAno.Name = "DetalheAno"

        Return obterContainerAno
    End Function

    ''' <summary>
    ''' Placeholders: {0} and {8} are the reference year used as the pivot column, {1}-{3} the view
    ''' suffix, {4} the WHERE year, {5}-{6} the filters and {7} the text from
    ''' MontaSQLMetasEstagioSintetico. {7} follows the filters so that the first branch keeps its
    ''' own WHERE and the union brings its own.
    ''' </summary>
    Public Function obterContainerAnoMetaFisica() As clsContainer
        ' Periodicity 1 reads 'Anual', 2 maps months 1 and 2 to semesters, 3 maps 1 to 4 to
        ' trimesters, 4 passes the month to FC_MesExtenso, and anything else yields a single
        ' space. For example, CD_TIPO_PERIODICIDADE 3 with MES_META_FISICA 2 gives '2º Trimestre',
        ' while periodicity 2 with month 3 falls through to ' '.
        Dim strSQL As AutoStringBuilder

        ' The inner SELECT DISTINCT collapses rows repeated by the item join, and the INNER JOIN
        ' to DEFINICAO_METASFISICAS_VALOR keeps only definitions with a value for their exercise
        ' year. The pivot keeps only the reference-year column, the middle GROUP BY sums it per
        ' period, and the outer one merges rows that share key and period. The ordering ends with
        ' periodicity and month, so an annual row (periodicity 1, month 0) sorts before the
        ' semester, trimester or monthly rows of the same action.
        strSQL = String.Format("
        SELECT   cdPrograma   
                ,dsPrograma
				,cdOrgao
				,cdUnidade
                ,cdDepartamento
                ,cdChavePrimaria
				,cdFuncao
				,cdSubFuncao
                ,cdDestino
                ,cdProjetoAtividade
                ,dsPeriodo
                ,MES_META_FISICA
                ,CD_TIPO_PERIODICIDADE
                ,SUM(COALESCE(QTDLDO,0)) QTDLDO
        FROM (
        SELECT   cdPrograma   
	            ,dsPrograma
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento 
                ,cdChavePrimaria
                ,cdDestino
                ,cdProjetoAtividade
				,cdFuncao
				,cdSubFuncao
		        ,dsPeriodo
                ,MES_META_FISICA
                ,CD_TIPO_PERIODICIDADE
	            ,SUM([{0}]) QTDLDO
        FROM (

        SELECT Tot.*

        FROM (
                SELECT DISTINCT 
				         Def.dtAnoReferencia AS cdChavePrimaria
                        ,Def.cdPrograma
		                ,Prog.dsPrograma
	                    ,Def.cdOrgao
	                    ,Def.cdUnidade
	                    ,Def.cdDepartamento
						,Def.cdFuncao
						,Def.cdSubFuncao
						,Def.cdDestino
	                    ,Def.cdProjetoAtividade
		                ,Def.dtExercicio
					    ,CASE WHEN Def.CD_TIPO_PERIODICIDADE = 1 THEN 'Anual' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 2 AND DefMetas.MES_META_FISICA = 1 THEN '1º Semestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 2 AND DefMetas.MES_META_FISICA = 2 THEN '2º Semestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 3 AND DefMetas.MES_META_FISICA = 1 THEN '1º Trimestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 3 AND DefMetas.MES_META_FISICA = 2 THEN '2º Trimestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 3 AND DefMetas.MES_META_FISICA = 3 THEN '3º Trimestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 3 AND DefMetas.MES_META_FISICA = 4 THEN '4º Trimestre' ELSE
						 CASE WHEN Def.CD_TIPO_PERIODICIDADE = 4 THEN dbo.FC_MesExtenso(DefMetas.MES_META_FISICA) ELSE ' '
						 END END END END END END END END as dsPeriodo				        
				        ,DefMetas.MES_META_FISICA
				        ,Def.CD_TIPO_PERIODICIDADE
	                    ,DefMetas.VALOR_META_FISICA as Quantidade
                FROM QueryLDODefinicaoProjAtividade{1} Def
	                INNER JOIN QueryLDODefinicaoProjAtividadeItens{2} DefIt 
				          ON Def.dtAnoReferencia = DefIt.dtAnoReferencia 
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
					     AND Def.nrVersao = DefIt.nrVersao
					LEFT OUTER JOIN QueryPPAPrograma{3} Prog 
		                  ON Def.cdPrograma = Prog.cdPrograma
	                INNER JOIN DEFINICAO_METASFISICAS_VALOR DefMetas 
				          ON DefMetas.ID_LDODefinicaoProjAtividade = Def.ID
						 AND DefMetas.ANO_META_FISICA = Def.DTEXERCICIO 

                WHERE Def.dtAnoReferencia = {4}

                {5}
				{6}

				{7}
        ) Tot 
        ) xxx
        PIVOT  
        (  
        SUM(Quantidade)
        FOR dtExercicio IN ([{8}])    
        ) AS PivotTable 
        GROUP BY cdPrograma
		        ,dsPrograma
                ,cdChavePrimaria
                ,cdDestino
		        ,cdProjetoAtividade
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento
				,cdFuncao
				,cdSubFuncao
		        ,dsPeriodo
                ,MES_META_FISICA
                ,CD_TIPO_PERIODICIDADE

        ) Consolidado

        GROUP BY cdPrograma   
                ,dsPrograma
                ,cdChavePrimaria
				,cdOrgao
				,cdUnidade
		        ,cdDepartamento
                ,cdDestino
		        ,cdProjetoAtividade
				,cdFuncao
				,cdSubFuncao
		        ,dsPeriodo
		        ,MES_META_FISICA
                ,CD_TIPO_PERIODICIDADE

		 ORDER BY cdOrgao
		         ,cdUnidade
		         ,cdDepartamento
   			     ,cdFuncao
			     ,cdSubFuncao
		         ,cdPrograma
		         ,cdDestino
		         ,cdProjetoAtividade
                 ,CD_TIPO_PERIODICIDADE
                 ,MES_META_FISICA
         ",
            DtAnoReferencia, NmView, NmView, NmView, DtAnoReferencia, filtroTipoRegistro(), filtroTipoOperacao(), MontaSQLMetasEstagioSintetico, DtAnoReferencia)

        ' QTDLDO comes back as 0 rather than NULL when no value fell in the reference year.
        obterContainerAnoMetaFisica = New clsContainer
        obterContainerAnoMetaFisica.LoadFromSQL(strSQL, glbDataBasePAODBC, 512, False)
        obterContainerAnoMetaFisica.Name = "DetalheAnoMetaFisica"

        Return obterContainerAnoMetaFisica
    End Function

    ''' <summary>
    ''' Lists each stage milestone of the reference-year definitions without aggregation: {0}-{3}
    ''' are the view suffix, {4} the year and {5}-{6} the filters. dsCabecalho is 'Percentual
    ''' Concluído' when CD_TIPO_METRICA_ESTAGIOS is 2, otherwise the product's measure symbol, or a
    ''' single space when none joins.
    ''' </summary>
    Public Function obterContainerAnoMetaFisicaEstagios() As clsContainer
        Dim strSQL As AutoStringBuilder

        ' dtMarco formats the planned date as month/year with a two-digit month, so a milestone
        ' planned in March of year Y reads '03/Y'. Milestones join on the year of their planned
        ' date, and DISTINCT removes copies made by the item join. Two milestones with identical
        ' date, text and value therefore also come back as one row.
        strSQL = String.Format("
        SELECT DISTINCT 
                 Def.dtAnoReferencia AS cdChavePrimaria
                ,Def.cdPrograma
		        ,Prog.dsPrograma
	            ,Def.cdOrgao
	            ,Def.cdUnidade
	            ,Def.cdDepartamento
				,Def.cdFuncao
				,Def.cdSubFuncao
				,Def.cdDestino
	            ,Def.cdProjetoAtividade
		        ,Def.dtExercicio
				,CASE WHEN Def.CD_TIPO_METRICA_ESTAGIOS = 2 THEN 'Percentual Concluído' ELSE COALESCE(Medida.dsSimbolo,' ') END as dsCabecalho
				,FORMAT(Month(DefMetas.DATA_PREVISTA_META_FISICA),'00') + '/' + CAST(Year(DefMetas.DATA_PREVISTA_META_FISICA) AS VARCHAR) as dtMarco
				,DefMetas.DESCRICAO_MARCO_META_FISICA as dsMarco
	            ,DefMetas.VALOR_MARCO_META_FISICA as vlMarco
        FROM QueryLDODefinicaoProjAtividade{0} Def
	        INNER JOIN QueryLDODefinicaoProjAtividadeItens{1} DefIt 
				     ON	Def.dtAnoReferencia = DefIt.dtAnoReferencia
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
			        AND Def.nrVersao = DefIt.nrVersao
            INNER JOIN QueryPPAProjetoAtividade{2} ProjAtividade 
                     ON	Def.cdDestino = ProjAtividade.cdDestino 
	                AND Def.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade 
	                AND ProjAtividade.cdSubprojetoSubatividade = 0
            LEFT OUTER JOIN QueryPPAPrograma{3} Prog 
		             ON	Def.cdPrograma = Prog.cdPrograma
	        INNER JOIN DEFINICAO_METASFISICAS_ESTAGIO DefMetas 
				     ON	DefMetas.ID_LDODefinicaoProjAtividade = Def.ID
					AND YEAR(DefMetas.DATA_PREVISTA_META_FISICA) = Def.DTEXERCICIO 
            LEFT OUTER JOIN PPAProdutos Produto 
                     ON	Produto.cdProduto = Def.cdProduto
	                AND Produto.cdChavePrimaria = 0
			LEFT OUTER JOIN PPAUnidadesMedida Medida
					 ON Medida.cdCodigo = Produto.cdUnidade

        WHERE Def.dtAnoReferencia = {4}

        {5}
		{6}

		 ORDER BY Def.cdOrgao
		         ,Def.cdUnidade
		         ,Def.cdDepartamento
   			     ,Def.cdFuncao
			     ,Def.cdSubFuncao
		         ,Def.cdPrograma
		         ,Def.cdDestino
		         ,Def.cdProjetoAtividade
         ",
            NmView, NmView, NmView, NmView, DtAnoReferencia, filtroTipoRegistro(), filtroTipoOperacao())

        obterContainerAnoMetaFisicaEstagios = New clsContainer
        obterContainerAnoMetaFisicaEstagios.LoadFromSQL(strSQL, glbDataBasePAODBC, 512, False)
        obterContainerAnoMetaFisicaEstagios.Name = "DetalheAnoMetaFisicaEstagios"

        Return obterContainerAnoMetaFisicaEstagios
    End Function

    ''' <summary>
    ''' The fragment starts with AND, so it only fits after the fixed year condition that every
    ''' query places before it.
    ''' </summary>
    Private Function filtroTipoRegistro() As String
        Dim strSQL As String

        If TipoRegistro = 0 AndAlso PosicaoDados = enuPosicaoDados.Todos Then
            strSQL = ""
        Else
            ' The Short is appended as its decimal text, so no quoting is involved.
            strSQL = "AND Def.idTipoRegistro = " & TipoRegistro
        End If

        Return strSQL
    End Function

    ''' <summary>
    ''' Unlike the record-type filter this never returns empty text, so every query gets an
    ''' idOperacao condition.
    ''' </summary>
    Private Function filtroTipoOperacao() As String
        Dim operador As String
        Select Case TipoOperacao
            ' "T" keeps every code except 'E'. Because the result is either <> or =, rows whose
            ' idOperacao is NULL never match.
            Case "T"
                operador = " <> 'E'"
            Case Else
                ' Doubling single quotes keeps a value such as O'X inside the literal as 'O''X'.
                ' Nothing falls into this branch and concatenates as an empty literal, which
                ' matches only an empty idOperacao.
                operador = " = '" & Replace(TipoOperacao, "'", "''") & "'"
        End Select

        Return "AND Def.idOperacao " & operador

    End Function

    ''' <summary>
    ''' Fills the {7} slot of obterContainerAnoMetaFisica: empty text when ListarSintetico is "N",
    ''' otherwise a UNION ALL branch. The branch's 15 columns line up one for one with the first
    ''' branch's inner select, so a column added or moved in either place must be mirrored in the
    ''' other.
    ''' </summary>
    Private Function MontaSQLMetasEstagioSintetico() As String
        Dim strSQL As String

        If ListarSintetico = "N" Then
            strSQL = ""
        Else
            ' Each milestone becomes an 'Anual' row with month 0, periodicity 1 and its milestone
            ' value as Quantidade (0 when NULL). {0}-{2} are the view suffix and {3} the year. The
            ' branch calls both filters again because the outer query's filters cover only the
            ' first branch. Its DISTINCT also merges milestones that share every selected column.
            strSQL = CType(String.Format(" UNION ALL
                  SELECT DISTINCT
                         Def.dtAnoReferencia AS cdChavePrimaria
                        ,Def.cdPrograma
		                ,Prog.dsPrograma
	                    ,Def.cdOrgao
	                    ,Def.cdUnidade
	                    ,Def.cdDepartamento
						,Def.cdFuncao
						,Def.cdSubFuncao
						,Def.cdDestino
	                    ,Def.cdProjetoAtividade
		                ,Def.dtExercicio
					    ,'Anual' AS dsPeriodo				        
				        ,0 AS MES_META_FISICA
				        ,1 AS CD_TIPO_PERIODICIDADE
	                    ,COALESCE(DefMetas.VALOR_MARCO_META_FISICA,0) as Quantidade
                FROM QueryLDODefinicaoProjAtividade{0} Def
	                INNER JOIN QueryLDODefinicaoProjAtividadeItens{1} DefIt 
				          ON Def.dtAnoReferencia = DefIt.dtAnoReferencia 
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
					     AND Def.nrVersao = DefIt.nrVersao
                    LEFT OUTER JOIN QueryPPAPrograma{2} Prog 
						  ON Def.cdPrograma = Prog.cdPrograma
	                INNER JOIN DEFINICAO_METASFISICAS_ESTAGIO DefMetas 
						  ON DefMetas.ID_LDODefinicaoProjAtividade = Def.ID
						 AND YEAR(DefMetas.DATA_PREVISTA_META_FISICA) = Def.DTEXERCICIO 

                WHERE Def.dtAnoReferencia = {3}

                {4}
				{5}
				", NmView, NmView, NmView, DtAnoReferencia, filtroTipoRegistro(), filtroTipoOperacao()), AutoStringBuilder)
        End If

        MontaSQLMetasEstagioSintetico = strSQL

    End Function

End Class
