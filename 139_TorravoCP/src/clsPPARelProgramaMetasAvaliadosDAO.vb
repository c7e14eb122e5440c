' Builds and runs the SQL queries behind a report on programmes, actions, physical goals and
' indicators together with their recorded evaluations, and returns each result set as a
' SULibrary.clsContainer. The constructor captures every report parameter once; each public obter
' method then reads those properties, splices the PPA-or-LDO view prefix and the shared filtro
' helpers into its query text, and loads the rows. No property changes after construction, so the
' methods can be called in any order and any number of times. getAnoPPA turns Chave into the four
' calendar years of the plan by running its own query on each call. Two methods then fill a
' vlRealizado column with one extra query per row against that year's movement database.
Option Strict Off
Option Explicit On

Imports PL.Aplicacao
Imports GARMETIX.Financeira.PL.Aplicacao
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary


''' <summary>
''' Most report queries share one skeleton: Def is the Query{prefix}DefinicaoProjAtividade{NmView}
''' view, rows with idOperacao 'E' are excluded, and each filtro helper returns either an empty
''' string or a clause that starts with AND, so the helpers can be appended after any WHERE in any
''' order.
''' </summary>
Public Class clsPPARelProgramaMetasAvaliadosDAO

    ''' <summary>
    ''' When True, filtroUnidadeGestora adds nothing, so rows from every management unit are
    ''' included; when False, the UnidadeGestora list restricts Def.cdUnidadeGestora.
    ''' </summary>
    Private Property Consolidado As Boolean
    ''' <summary>
    ''' Comma-separated integers or single-quoted codes, optionally wrapped in parentheses. The text
    ''' is parsed only when Consolidado is False, and an empty or malformed list then makes
    ''' ListaSQLUnidadeGestora throw while a query is being built.
    ''' </summary>
    Private Property UnidadeGestora As String
    ''' <summary>
    ''' Read only by filtroTipoRegistro, which drops the record-type condition only when this equals
    ''' enuPosicaoDados_Todos and TipoRegistro is 0.
    ''' </summary>
    Private Property PosicaoDados As enuPosicaoDados
    ''' <summary>
    ''' Compared with cdChavePrimaria, or with dtAnoReferencia in LDO mode, by most queries, and
    ''' used by getAnoPPA to find the PPA row whose dtInicioPPA gives the plan years. It is written
    ''' into the SQL as a plain integer.
    ''' </summary>
    Private Property Chave As Integer

    ''' <summary>
    ''' Orgao, Unidade and Departamento hold codes as text. An empty string, or Nothing, which VB
    ''' string comparison treats as equal to it, means no filter; any other value must parse as a
    ''' Long in CodigoSQL.
    ''' </summary>
    Private Property Orgao As String
    Private Property Unidade As String

    Private Property Departamento As String
    ''' <summary>
    ''' The value 9999 disables the year filter. In LDO mode this is also what getAnoPPA(1) returns;
    ''' for example, 2024 gives "2024".
    ''' </summary>
    Private Property Exercicio As Short

    Private Property TipoRegistro As Short
    ''' <summary>
    ''' The value "99999" means all programmes. Other values go through CodigoSQL, so "00012"
    ''' filters on cdPrograma = 12.
    ''' </summary>
    Private Property Programa As String

    ''' <summary>
    ''' Chooses the PPA or LDO view prefix in the constructor. In several methods it also chooses
    ''' whether the key column is cdChavePrimaria or dtAnoReferencia.
    ''' </summary>
    Private Property ModuloPPA As Boolean
    Private Property Portaria42 As Short
    ''' <summary>
    ''' The value 1 sorts by the organisational codes before the programme; any other value puts
    ''' cdPrograma right after the key.
    ''' </summary>
    Private Property Ordenacao As Short

    ''' <summary>
    ''' Suffix appended to every Query...{NmView} view name, so the same SQL reads a different
    ''' family of views depending on its value.
    ''' </summary>
    Private Property NmView As String
    ''' <summary>
    ''' Holds "PPA" or "LDO", set once in the constructor. It is placed into the view names and into
    ''' the DefMetas.ID_{prefix}DefinicaoProjAtividade column name.
    ''' </summary>
    Private Property dsPrefixoTabela As String

    ''' <summary>
    ''' Compared with "S" in obterValoresAcoresAnoPPA and with "N" in MontaSQLMetasEstagioSintetico.
    ''' A value that is neither therefore counts as non-analytic in the first method and still adds
    ''' the milestone union in the second.
    ''' </summary>
    Private Property ListarAnalitico As String
    ''' <summary>
    ''' Start and end of the evaluation period as month-then-year text. Each method that reads them
    ''' formats the value with the 000000 pattern and takes characters 1–2 as the month and 3–6 as
    ''' the year.
    ''' </summary>
    Private Property parPeriodoInicial As String
    Private Property parPeriodoFinal As String

    ''' <summary>
    ''' Stores the arguments unchanged; dsPrefixoTabela is the only derived value. Nothing is
    ''' validated here, so bad codes surface later, when a query method calls CodigoSQL or
    ''' ListaSQLUnidadeGestora.
    ''' </summary>
    Public Sub New(parConsolidado As Boolean,
                   parUnidadeGestora As String,
                   parPosicaoDados As enuPosicaoDados,
                   parChave As Integer,
                   parOrgao As String,
                   parUnidade As String,
                   parDepartamento As String,
                   parExercicio As Short,
                   parTipoRegistro As Short,
                   parPrograma As String,
                   parModuloPPA As Boolean,
                   parPortaria42 As Short,
                   parOrdenacao As Short,
                   parNmView As String,
                   parListarAnalitico As String,
                   parPeriodoInicial As String,
                   parPeriodoFinal As String)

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

        ' The prefix is fixed once here, so every later query reads either the PPA or the LDO
        ' family of definition views, for example QueryPPADefinicaoProjAtividade followed by
        ' NmView.
        If Me.ModuloPPA Then
            Me.dsPrefixoTabela = "PPA"
        Else
            Me.dsPrefixoTabela = "LDO"
        End If
        Me.ListarAnalitico = parListarAnalitico
        Me.parPeriodoInicial = parPeriodoInicial
        Me.parPeriodoFinal = parPeriodoFinal
    End Sub

    ''' <summary>
    ''' Returns one row per programme definition for the current key, with programme descriptions,
    ''' organisational labels and the summed item value. The institutional label is formatted with
    ''' modConstantesGerais.glbExercicio rather than the Exercicio property.
    ''' </summary>
    Public Function obterContainer() As SULibrary.clsContainer

        Dim vSQLChave As String
        Dim vSQLChave2 As String
        ' In LDO mode dtAnoReferencia is aliased as cdChavePrimaria, so the result column has the
        ' same name in both modes. vSQLChave2 holds the bare column name for the WHERE, the
        ' correlations and the ORDER BY.
        If Me.ModuloPPA Then
            vSQLChave = "Def.cdChavePrimaria"
            vSQLChave2 = "cdChavePrimaria"
        Else
            vSQLChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            vSQLChave2 = "dtAnoReferencia"
        End If

        Dim OrderBy As String
        ' Ordenacao 1 sorts by key, órgão, unidade, departamento and then programme. Any other
        ' value moves the programme right after the key.
        If Me.Ordenacao = 1 Then
            OrderBy = $"ORDER BY Def.{vSQLChave2}
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
			                       ,Def.cdPrograma"
        Else
            OrderBy = $"ORDER BY Def.{vSQLChave2}
			                       ,Def.cdPrograma
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento"
        End If

        ' DISTINCT folds duplicates produced by the joins. The Valor subquery sums the items that
        ' match the definition on key, organisation, programme, function, subfunction and record
        ' type. The same sum is repeated in the WHERE, where it also matches nrVersao, and rows
        ' where that sum is zero are dropped. The INNER JOIN to PPAMacroObjetivo through Prog
        ' removes definitions whose programme or macro objective is missing, even though Prog
        ' itself is a left join. The NOT NULL test on OrUn.cdUnidadeGestora likewise removes
        ' definitions with no organisation-unit match.
        Dim vSQL As AutoStringBuilder = $"
		SELECT DISTINCT 
               {vSQLChave}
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
				          WHERE	Def.{vSQLChave2} = DefIt.{vSQLChave2}
				            --AND Def.nrVersao = DefIt.nrVersao
   				            AND Def.cdOrgao = DefIt.cdOrgao
				            AND Def.cdUnidade = DefIt.cdUnidade
				            AND Def.cdDepartamento = DefIt.cdDepartamento
				            AND Def.cdPrograma = DefIt.cdPrograma
	                        AND Def.cdFuncao = DefIt.cdFuncao
	                        AND Def.cdSubFuncao = DefIt.cdSubFuncao
				            AND Def.idTipoRegistro = DefIt.idTipoRegistro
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
		  AND COALESCE((SELECT SUM(DefIt.Valor)
			               FROM Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt 
				          WHERE	Def.{vSQLChave2} = DefIt.{vSQLChave2}
				            AND Def.nrVersao = DefIt.nrVersao
   				            AND Def.cdOrgao = DefIt.cdOrgao
				            AND Def.cdUnidade = DefIt.cdUnidade
				            AND Def.cdDepartamento = DefIt.cdDepartamento
				            AND Def.cdPrograma = DefIt.cdPrograma
	                        AND Def.cdFuncao = DefIt.cdFuncao
	                        AND Def.cdSubFuncao = DefIt.cdSubFuncao
				            AND Def.idTipoRegistro = DefIt.idTipoRegistro
				       ),0) <> 0
		  AND Def.{vSQLChave2} = {Chave}

		  {filtroTipoRegistro()}
		  {filtroUnidadeGestora()}
		  {filtroPrograma()}
		  {filtroOrgao()}
		  {filtroUnidade()}
		  {filtroDepartamento()}
		  {filtroExercicio()}

		{OrderBy}
		"


        Dim vContainer As New SULibrary.clsContainer
        ' Every loader in this class calls LoadFromSQL against
        ' modConstantesGerais.glbDataBasePAODBC with the same 512 and False arguments.
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "Detalhe"

        Return vContainer

    End Function

    ''' <summary>
    ''' Sums vlLiquidado from SALDODESPESA joined to despesa on cdDespesa and cdUnidadeGestora, in
    ''' the database named by parNomeBaseMvto, restricted by the classification codes passed in, and
    ''' returns the total as text. COALESCE makes the total 0 rather than NULL when no expense
    ''' matches. The codes are placed into the SQL exactly as given, so each argument must already
    ''' be a bare numeric literal.
    ''' </summary>
    Private Function ObterSQLValorLiquidado(parNomeBaseMvto As String,
                                             parCdDestino As String,
                                             parCdProjetoAtividade As String,
                                             parCdSubProjetoSubAtividade As String,
                                             parCdSubprograma As String,
                                             parCdOrgao As String,
                                             parCdunidade As String,
                                             parCdDepartamento As String,
                                             parCdFuncao As String,
                                             parCdPrograma As String) As String

        Dim vSQL As AutoStringBuilder
        Dim vContainer As New SULibrary.clsContainer

        ' Table names are qualified as {name}.dbo., so the query addresses the chosen year's
        ' movement database by name.
        vSQL = "SELECT " &
               "COALESCE ( Sum(SD.vlLiquidado),0) AS vlLiquidado " &
               $"  FROM {parNomeBaseMvto}.dbo.SALDODESPESA SD " &
               $" INNER JOIN {parNomeBaseMvto}.dbo.despesa DDS " &
               "    ON DDS.cdDespesa = SD.cdDespesa " &
               "	   AND DDS.cdUnidadeGestora = SD.cdUnidadeGestora " &
               " WHERE " &
               $"    DDS.cdDestino = {parCdDestino}  " &
               $"    AND DDS.cdProjetoAtividade = {parCdProjetoAtividade} " &
               $"	AND DDS.cdSubProjetoSubAtividade =  {parCdSubProjetoSubAtividade} " &
               $"    AND DDS.cdPrograma = {parCdPrograma} " &
               $"	AND DDS.cdOrgao = {parCdOrgao} " &
               $"    AND DDS.cdunidade = {parCdunidade} " &
               $"	AND DDS.cdDepartamento = {parCdDepartamento} " &
               $"    AND DDS.cdFuncao = {parCdFuncao} " &
               $"	AND DDS.cdPrograma = {parCdPrograma}"

        ' Loaded through CarregaSQL with the enuBancoFinanceiraMvto selector, unlike the report
        ' queries, which use LoadFromSQL on the global ODBC database.
        Call CarregaSQL(vSQL,
                         vContainer,
                         GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoFinanceiraMvto,
                         False,
                         Nothing)

        ' An aggregate without GROUP BY returns exactly one row, so the field read here always
        ' holds the total, which is zero when nothing matched.
        ObterSQLValorLiquidado = vContainer.FieldByName("vlLiquidado").AsString

    End Function

    ''' <summary>
    ''' Returns one row per action item, year and evaluation inside the report period. It joins the
    ''' definition items, descriptions, planned physical goals and AVALIACAO_META_FISICA
    ''' evaluations, then fills vlRealizado with the liquidated expense for each row's year. It
    ''' always uses cdChavePrimaria, whatever ModuloPPA is, and adds no condition on Chave.
    ''' </summary>
    Public Function obterDetalhamentoValoresAcoesAnoPPA() As SULibrary.clsContainer

        Dim vSQL As AutoStringBuilder
        Dim vContainer As SULibrary.clsContainer
        Dim vSQLFiltroPPAMvto As String
        Dim vNomeBaseMvto As String
        Dim vMesInicial As String
        Dim vAnoInicial As String
        Dim vMesFinal As String
        Dim vAnoFinal As String

        vSQLFiltroPPAMvto = ""

        ' Example: "032024" gives month "03" and year "2024". Mid from position 3 with length 6
        ' simply returns the four remaining characters.
        Dim parPeriodoInicial_Big = VB6Methods.Format6(Me.parPeriodoInicial, "000000", 0, 0)
        vMesInicial = Mid(parPeriodoInicial_Big, 1, 2)
        vAnoInicial = Mid(parPeriodoInicial_Big, 3, 6)

        Dim parPeriodoFinal_Big = VB6Methods.Format6(Me.parPeriodoFinal, "000000", 0, 0)
        vMesFinal = Mid(parPeriodoFinal_Big, 1, 2)
        vAnoFinal = Mid(parPeriodoFinal_Big, 3, 6)

        ' Month and year are tested separately, so 03/2023 to 06/2024 keeps evaluations from March
        ' to June of 2023 and of 2024, and the item year must also lie in 2023–2024. These
        ' conditions test AMF columns in the WHERE, so rows whose left join found no evaluation
        ' have a NULL date and are excluded.
        vSQLFiltroPPAMvto = $" and month(AMF.DATA_AVALIACAO)  between {vMesInicial} and {vMesFinal}
								   and year(AMF.DATA_AVALIACAO)  between {vAnoInicial} and {vAnoFinal}
								   and DtAnoExercicio  between {vAnoInicial} and {vAnoFinal}"


        ' QUANTIDADEESTIMADA adds the annual goal value to the milestone value, each counted as 0
        ' when absent, and Quantidade is a constant 0. The item join ties Def to DefIt on every
        ' classification column plus the exercise year, giving one row per yearly item. The
        ' project-activity join takes the action-level record, where cdSubprojetoSubatividade is
        ' 0. Produto is limited to base rows whose cdChavePrimaria and nrVersao are 0.
        vSQL = $"SELECT Def.cdChavePrimaria,
					   Def.cdPrograma,
					   Prog.cdMacroObjetivo,
					   Concat(Prog.cdPrograma, ' - ', Prog.dsPrograma)    AS dsPrograma,
					   Cast(ProjAtividade.dsDetAcao AS VARCHAR(2000))     AS dsDetAcao,
					   Cast(ProjAtividade.dsObjetivo AS VARCHAR(2000))    AS dsObjetivoAcao,
					   Prog.dsPublicoAlvo,
					   Def.cdOrgao,
					   Def.cdUnidade,
					   Def.cdFuncao,
					   Def.cdSubFuncao,
					   Def.cdDepartamento,
					   Def.cdUnidadeGestora,
					   Def.cdDestino                                      AS cdDestino,
					   Def.cdProjetoAtividade,
					   Def.cdSubProjetoSubAtividade,
					   Def.CD_TIPO_QUANTITATIVO,
					   OrUn.dsOrgaoUnidade,
					   Concat(Def.cdFuncao, '-', QFuncao.dsFuncao)        dsFuncao,
					   Concat(Def.cdSubFuncao, '-', QPrograma.dsPrograma) dsSubfuncao,
					   ( dbo.Fc_acaocompletaformatada(Def.cdDestino, Def.cdProjetoAtividade, Def.cdSubProjetoSubAtividade)
						 + ' - ' + ProjAtividade.dsProjetoAtividade )     dsAcaoSubAcao,
					   CASE
						 WHEN Produto.unProduto IS NULL THEN ' '
						 ELSE Produto.unProduto
					   END                                                AS unProduto,
					   CASE
						 WHEN Medida.dsSimbolo IS NULL THEN ' '
						 ELSE Medida.dsSimbolo
					   END                                                AS UnMedida,
					   CASE
						 WHEN Produto.dsProduto IS NULL THEN ' '
						 ELSE Produto.dsProduto
					   END                                                AS dsProduto,
					   CASE
						 WHEN ProjAtividade.inSituacao = 0 THEN 'Nova'
						 ELSE 'Em Elaboração'
					   END                                                AS dsSituacao,
					   Defit.DtAnoExercicio,
					   0                                                  AS Quantidade,
					   DefIt.Valor                                        AS Valor,
					   COALESCE ( MF.VALOR_META_FISICA, 0 )
					   + COALESCE ( DME.VALOR_MARCO_META_FISICA, 0 )      AS QUANTIDADEESTIMADA,
					   AMF.QUANTIDADE_REALIZADA                           AS quantidadeRealizada,
					   AMF.DATA_AVALIACAO                                 AS dtAvaliacao,
					   month(AMF.DATA_AVALIACAO)						  AS dtMes,
					   AMF.JUSTIFICATIVA,
	                   AMF.PROVIDENCIA,
	                   AMF.RESTRICAO
				FROM   Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
						   INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt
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
						   LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog
										ON Def.cdPrograma = Prog.cdPrograma
						   LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn
										ON Def.cdOrgao = OrUn.cdOrgao
										   AND Def.cdUnidade = OrUn.cdUnidade
										   AND Def.cdDepartamento = OrUn.cdDepartamento
						   INNER JOIN QueryPPAProjetoAtividade{NmView} ProjAtividade
								   ON Def.cdDestino = ProjAtividade.cdDestino
									  AND DefIt.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade
									  AND ProjAtividade.cdSubprojetoSubatividade = 0
						   LEFT OUTER JOIN PPAProdutos Produto
										ON ProjAtividade.cdProduto = Produto.cdProduto
										   AND Produto.cdChavePrimaria = 0
										   AND Produto.nrVersao = 0
						   LEFT OUTER JOIN PPAUnidadesMedida Medida
										ON Medida.cdCodigo = Produto.cdUnidade
						   LEFT OUTER JOIN QueryPrograma QPrograma
										ON QPrograma.cdPrograma = Def.cdSubFuncao
										   AND QPrograma.idPortaria42 = 2
						   LEFT OUTER JOIN QueryFuncao QFuncao
										ON QFuncao.cdFuncao = Def.cdFuncao
										   AND QFuncao.idPortaria42 = 2
							LEFT JOIN DEFINICAO_METASFISICAS_VALOR MF
										ON MF.ID_PPADefinicaoProjAtividade = Def.ID
										AND MF.ANO_META_FISICA = Def.DTEXERCICIO
							LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO DME
										ON DME.ID_PPADefinicaoProjAtividade = Def.ID
							 LEFT JOIN AVALIACAO_META_FISICA AMF
										  ON AMF.EXERCICIO = Defit.DtAnoExercicio
											 AND AMF.PROGRAMA = Def.cdPrograma
											 AND AMF.DESTINO = Def.cdDestino
											 AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
											 AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
											 AND AMF.ORGAO = Def.cdOrgao
											 AND AMF.UNIDADE = Def.cdUnidade
											 AND AMF.DEPARTAMENTO = def.cdDepartamento
											 AND AMF.FUNCAO = Def.cdFuncao
											 AND AMF.SUBFUNCAO = Def.cdSubFuncao
				WHERE  Def.idOperacao <> 'E'
					   AND ( NOT OrUn.cdUnidadeGestora IS NULL )
						    {vSQLFiltroPPAMvto}
					        {filtroTipoRegistro()}
							{filtroUnidadeGestora()}
							{filtroPrograma()}
							{filtroOrgao()}
							{filtroUnidade()}
							{filtroDepartamento()}
							{filtroExercicio()}
					   
				{vSQLFiltroPPAMvto}  "


        vContainer = New SULibrary.clsContainer
        ' vlRealizado is declared before loading, so the loop below can write a value into it on
        ' every row.
        vContainer.AddField("vlRealizado", SULibrary.enuContainerDataType.cntFieldTypeNumber)
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)

        ' Each row costs one existence check and, when it passes, one more query. Rows whose year
        ' fails the check get "0.00". The loop stops at EOF and does not rewind, so the container
        ' is returned with its cursor at the end.
        While vContainer.EOF = False

            If FugExisteBancoDadosExercicioInformado(vContainer.FieldByName("DtAnoExercicio").AsShort) Then
                ' FugObterNomeBancoDados gives the movement-database name for the row's year, and
                ' ObterSQLValorLiquidado uses that name to qualify its table names.
                vNomeBaseMvto = FugObterNomeBancoDados(vContainer.FieldByName("DtAnoExercicio").AsShort, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoFinanceiraMvto)
                vContainer.FieldByName("vlRealizado").AsString = ObterSQLValorLiquidado(vNomeBaseMvto, vContainer.FieldByName("cdDestino").AsString, vContainer.FieldByName("cdProjetoAtividade").AsString, vContainer.FieldByName("cdSubProjetoSubAtividade").AsString, vContainer.FieldByName("cdPrograma").AsString, vContainer.FieldByName("cdOrgao").AsString, vContainer.FieldByName("cdUnidade").AsString, vContainer.FieldByName("cdDepartamento").AsString, vContainer.FieldByName("cdFuncao").AsString, vContainer.FieldByName("cdSubFuncao").AsString)
            Else
                vContainer.FieldByName("vlRealizado").AsString = "0.00"
            End If
            vContainer.MoveNext()
        End While


        Return vContainer

    End Function
    ''' <summary>
    ''' Returns the justification, corrective-measure and restriction texts of the latest evaluation
    ''' of each action in the report period. Produto, Medida, QPrograma, QFuncao, MF and DME add no
    ''' output column; as left joins they can only repeat rows, and DISTINCT folds those repeats
    ''' back.
    ''' </summary>
    Public Function obterJustificativasAcoes() As SULibrary.clsContainer

        Dim vSQL As AutoStringBuilder
        Dim vContainer As SULibrary.clsContainer
        Dim vSQLFiltro As String
        Dim vSQLFiltroPPAMvto As String
        Dim vMesInicial As String
        Dim vAnoInicial As String
        Dim vMesFinal As String
        Dim vAnoFinal As String

        vSQLFiltroPPAMvto = ""

        Dim parPeriodoInicial_Big = VB6Methods.Format6(Me.parPeriodoInicial, "000000", 0, 0)
        vMesInicial = Mid(parPeriodoInicial_Big, 1, 2)
        vAnoInicial = Mid(parPeriodoInicial_Big, 3, 6)

        Dim parPeriodoFinal_Big = VB6Methods.Format6(Me.parPeriodoFinal, "000000", 0, 0)
        vMesFinal = Mid(parPeriodoFinal_Big, 1, 2)
        vAnoFinal = Mid(parPeriodoFinal_Big, 3, 6)

        vSQLFiltroPPAMvto = $" and month(AMF.DATA_AVALIACAO)  between {vMesInicial} and {vMesFinal}
								   and year(AMF.DATA_AVALIACAO)  between {vAnoInicial} and {vAnoFinal}
								   and DtAnoExercicio  between {vAnoInicial} and {vAnoFinal}"


        ' The DATA_AVALIACAO = MAX(...) condition keeps only evaluations dated on the latest day
        ' recorded for the same exercise and action key, so two evaluations sharing that date both
        ' survive. Rows without any evaluation fail this test, because the compared date is NULL.
        ' The period filter is applied on top of it.
        vSQL = $"SELECT DISTINCT Def.cdChavePrimaria,
					   Def.cdPrograma,
					   Def.cdOrgao,
					   Def.cdUnidade,
					   Def.cdFuncao,
					   Def.cdSubFuncao,
					   Def.cdDepartamento,
					   Def.cdUnidadeGestora,
					   Def.cdDestino                                      AS cdDestino,
					   Def.cdProjetoAtividade,
					   Def.cdSubProjetoSubAtividade,
					   Def.CD_TIPO_QUANTITATIVO,
					   AMF.JUSTIFICATIVA,
	                   AMF.PROVIDENCIA,
	                   AMF.RESTRICAO
				FROM   Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
						   INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt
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
						   LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog
										ON Def.cdPrograma = Prog.cdPrograma
						   LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn
										ON Def.cdOrgao = OrUn.cdOrgao
										   AND Def.cdUnidade = OrUn.cdUnidade
										   AND Def.cdDepartamento = OrUn.cdDepartamento
						   INNER JOIN QueryPPAProjetoAtividade{NmView} ProjAtividade
								   ON Def.cdDestino = ProjAtividade.cdDestino
									  AND DefIt.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade
									  AND ProjAtividade.cdSubprojetoSubatividade = 0
						   LEFT OUTER JOIN PPAProdutos Produto
										ON ProjAtividade.cdProduto = Produto.cdProduto
										   AND Produto.cdChavePrimaria = 0
										   AND Produto.nrVersao = 0
						   LEFT OUTER JOIN PPAUnidadesMedida Medida
										ON Medida.cdCodigo = Produto.cdUnidade
						   LEFT OUTER JOIN QueryPrograma QPrograma
										ON QPrograma.cdPrograma = Def.cdSubFuncao
										   AND QPrograma.idPortaria42 = 2
						   LEFT OUTER JOIN QueryFuncao QFuncao
										ON QFuncao.cdFuncao = Def.cdFuncao
										   AND QFuncao.idPortaria42 = 2
							LEFT JOIN DEFINICAO_METASFISICAS_VALOR MF
										ON MF.ID_PPADefinicaoProjAtividade = Def.ID
										AND MF.ANO_META_FISICA = Def.DTEXERCICIO
							LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO DME
										ON DME.ID_PPADefinicaoProjAtividade = Def.ID
							 LEFT JOIN AVALIACAO_META_FISICA AMF
										  ON AMF.EXERCICIO = Defit.DtAnoExercicio
											 AND AMF.PROGRAMA = Def.cdPrograma
											 AND AMF.DESTINO = Def.cdDestino
											 AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
											 AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
											 AND AMF.ORGAO = Def.cdOrgao
											 AND AMF.UNIDADE = Def.cdUnidade
											 AND AMF.DEPARTAMENTO = def.cdDepartamento
											 AND AMF.FUNCAO = Def.cdFuncao
											 AND AMF.SUBFUNCAO = Def.cdSubFuncao
				WHERE  Def.idOperacao <> 'E'
					   AND ( NOT OrUn.cdUnidadeGestora IS NULL )
					   AND DATA_AVALIACAO = (SELECT MAX(DATA_AVALIACAO) FROM AVALIACAO_META_FISICA
											WHERE AVALIACAO_META_FISICA.EXERCICIO = Defit.DtAnoExercicio
											 AND AVALIACAO_META_FISICA.PROGRAMA = Def.cdPrograma
											 AND AVALIACAO_META_FISICA.DESTINO = Def.cdDestino
											 AND AVALIACAO_META_FISICA.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
											 AND AVALIACAO_META_FISICA.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
											 AND AVALIACAO_META_FISICA.ORGAO = Def.cdOrgao
											 AND AVALIACAO_META_FISICA.UNIDADE = Def.cdUnidade
											 AND AVALIACAO_META_FISICA.DEPARTAMENTO = def.cdDepartamento
											 AND AVALIACAO_META_FISICA.FUNCAO = Def.cdFuncao
											 AND AVALIACAO_META_FISICA.SUBFUNCAO = Def.cdSubFuncao)

						    {vSQLFiltroPPAMvto}
					        {filtroTipoRegistro()}
							{filtroUnidadeGestora()}
							{filtroPrograma()}
							{filtroOrgao()}
							{filtroUnidade()}
							{filtroDepartamento()}
							{filtroExercicio()}
					   
				{vSQLFiltro}  "


        vContainer = New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)

        Return vContainer

    End Function

    ''' <summary>
    ''' Returns one grouped row per action item and year for the current key, with the planned
    ''' quantity, the total realised quantity and the item value, then fills vlRealizado from the
    ''' movement database. parPeriodoPPA chooses which year receives a liquidated value when
    ''' ListarAnalitico is "S".
    ''' </summary>
    Public Function obterValoresAcoresAnoPPA(parPeriodoPPA As Integer) As SULibrary.clsContainer

        ' Pega a quantidade realizada a partir do mês
        Dim parPeriodoInicial_Big = VB6Methods.Format6(Me.parPeriodoInicial, "000000", 0, 0)
        Dim vMesInicial As String = Mid(parPeriodoInicial_Big, 1, 2)
        Dim vAnoInicial As String = Mid(parPeriodoInicial_Big, 3, 6)
        Dim parPeriodoFinal_Big = VB6Methods.Format6(Me.parPeriodoFinal, "000000", 0, 0)
        Dim vMesFinal As String = Mid(parPeriodoFinal_Big, 1, 2)
        Dim vAnoFinal As String = Mid(parPeriodoFinal_Big, 3, 6)
        Dim vSQLFiltroPPAMvto As String
        vSQLFiltroPPAMvto = $" and month(AMF.DATA_AVALIACAO)  between {vMesInicial} and {vMesFinal}
								   and year(AMF.DATA_AVALIACAO)  between {vAnoInicial} and {vAnoFinal}
								   and DtAnoExercicio  between {vAnoInicial} and {vAnoFinal}"

        Dim vSQL As AutoStringBuilder
        Dim vContainer As SULibrary.clsContainer

        Dim vNomeBaseMvto As String

        ' These column names are unqualified because they sort the grouped result. Both orders
        ' start with the key and end with the destination, project-activity and subproject codes,
        ' so each action's years stay together.
        Dim OrderBy As String
        If Me.Ordenacao = 1 Then
            OrderBy = $"ORDER BY cdChavePrimaria
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
			                       ,cdPrograma
								   ,cdDestino
								   ,cdProjetoAtividade
								   ,cdSubprojetoSubatividade"
        Else
            OrderBy = $"ORDER BY cdChavePrimaria
			                       ,cdPrograma
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
								   ,cdDestino
								   ,cdProjetoAtividade
								   ,cdSubprojetoSubatividade"
        End If


        ' QUANTIDADEESTIMADA sums the annual goal values and the milestone values inside each
        ' group. quantidadeRealizada is a correlated subquery that adds every evaluation of the
        ' action for the item year, with no period restriction, so it is NULL when there is none.
        ' The GROUP BY lists every non-aggregated column, including DefIt.Valor, so items with
        ' different values stay on separate rows.
        vSQL = $"SELECT Def.cdChavePrimaria,
						   Def.cdPrograma,
						   Prog.cdMacroObjetivo,
						   Concat(Prog.cdPrograma, ' - ', Prog.dsPrograma)    AS dsPrograma,
						   Cast(ProjAtividade.dsDetAcao AS VARCHAR(2000))     AS dsDetAcao,
						   Cast(ProjAtividade.dsObjetivo AS VARCHAR(2000))    AS dsObjetivoAcao,
						   Prog.dsPublicoAlvo,
						   Def.cdOrgao,
						   Def.cdUnidade,
						   Def.cdFuncao,
						   Def.cdSubFuncao,
						   Def.cdDepartamento,
						   Def.cdUnidadeGestora,
						   Def.cdDestino as  cdDestino,
						   Def.cdProjetoAtividade,
						   Def.cdSubProjetoSubAtividade,
						   Def.CD_TIPO_QUANTITATIVO,
						   OrUn.dsOrgaoUnidade,
						   Concat(Def.cdFuncao, '-', QFuncao.dsFuncao)        dsFuncao,
						   Concat(Def.cdSubFuncao, '-', QPrograma.dsPrograma) dsSubfuncao,
						   ( dbo.Fc_acaocompletaformatada(Def.cdDestino, Def.cdProjetoAtividade, Def.cdSubProjetoSubAtividade)
							 + ' - ' + ProjAtividade.dsProjetoAtividade )     dsAcaoSubAcao,
						   CASE
							 WHEN Produto.unProduto IS NULL THEN ' '
							 ELSE Produto.unProduto
						   END                                                AS unProduto,
						   CASE
							 WHEN Medida.dsSimbolo IS NULL THEN ' '
							 ELSE Medida.dsSimbolo
						   END                                                AS UnMedida,
						   CASE
							 WHEN Produto.dsProduto IS NULL THEN ' '
							 ELSE Produto.dsProduto
						   END                                                AS dsProduto,
						   CASE
							 WHEN ProjAtividade.inSituacao = 0 THEN 'Nova'
							 ELSE 'Em Elaboração'
						   END                                                AS dsSituacao,
						   Defit.DtAnoExercicio,
						   0                                                  AS Quantidade,
						    DefIt.Valor                                   AS Valor,
					   COALESCE ( Sum(MF.VALOR_META_FISICA), 0 )
					   + COALESCE ( Sum(DME.VALOR_MARCO_META_FISICA), 0 ) AS QUANTIDADEESTIMADA,
						   (SELECT Sum(AMF.QUANTIDADE_REALIZADA)
									FROM   AVALIACAO_META_FISICA AMF
									WHERE  AMF.EXERCICIO = Defit.DtAnoExercicio
										   AND AMF.PROGRAMA = Def.cdPrograma
										   AND AMF.DESTINO = Def.cdDestino
										   AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
										   AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
										   AND AMF.ORGAO = Def.cdOrgao
										   AND AMF.UNIDADE = Def.cdUnidade
										   AND AMF.DEPARTAMENTO = def.cdDepartamento
										   AND AMF.FUNCAO = Def.cdFuncao
										   AND AMF.SUBFUNCAO = Def.cdSubFuncao)                         AS quantidadeRealizada
					FROM   Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
						   INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt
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
						   LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog
										ON Def.cdPrograma = Prog.cdPrograma
						   LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn
										ON Def.cdOrgao = OrUn.cdOrgao
										   AND Def.cdUnidade = OrUn.cdUnidade
										   AND Def.cdDepartamento = OrUn.cdDepartamento
						   INNER JOIN QueryPPAProjetoAtividade{NmView} ProjAtividade
								   ON Def.cdDestino = ProjAtividade.cdDestino
									  AND DefIt.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade
									  AND ProjAtividade.cdSubprojetoSubatividade = 0
						   LEFT OUTER JOIN PPAProdutos Produto
										ON ProjAtividade.cdProduto = Produto.cdProduto
										   AND Produto.cdChavePrimaria = 0
										   AND Produto.nrVersao = 0
						   LEFT OUTER JOIN PPAUnidadesMedida Medida
										ON Medida.cdCodigo = Produto.cdUnidade
						   LEFT OUTER JOIN QueryPrograma QPrograma
										ON QPrograma.cdPrograma = Def.cdSubFuncao
										   AND QPrograma.idPortaria42 = 2
						   LEFT OUTER JOIN QueryFuncao QFuncao
										ON QFuncao.cdFuncao = Def.cdFuncao
										   AND QFuncao.idPortaria42 = 2
							LEFT JOIN DEFINICAO_METASFISICAS_VALOR MF
										ON MF.ID_PPADefinicaoProjAtividade = Def.ID
										AND MF.ANO_META_FISICA = Def.DTEXERCICIO
							LEFT JOIN DEFINICAO_METASFISICAS_ESTAGIO DME
										ON DME.ID_PPADefinicaoProjAtividade = Def.ID
						WHERE  Def.idOperacao <> 'E'
						   AND ( NOT OrUn.cdUnidadeGestora IS NULL )
						    AND Def.cdChavePrimaria = {Chave}

						    {filtroTipoRegistro()}
							{filtroUnidadeGestora()}
							{filtroPrograma()}
							{filtroOrgao()}
							{filtroUnidade()}
							{filtroDepartamento()}
							{filtroExercicio()}	
							

				GROUP  BY Def.cdChavePrimaria,
						  Def.cdPrograma,
						  Prog.cdMacroObjetivo,
						  Prog.cdPrograma,
						  Prog.dsPrograma,
						  Cast(ProjAtividade.dsDetAcao AS VARCHAR(2000)),
						  Cast(ProjAtividade.dsObjetivo AS VARCHAR(2000)),
						  Prog.dsPublicoAlvo,
						  Def.CD_TIPO_QUANTITATIVO,
						  OrUn.dsOrgaoUnidade,
						  Def.cdOrgao,
						  Def.cdUnidade,
						  Def.cdDepartamento,
						  Def.cdUnidadeGestora,
						  Def.cdFuncao,
						  QFuncao.dsFuncao,
						  Def.cdSubFuncao,
						  QPrograma.dsPrograma,
						  Def.cdDestino,
						  Def.cdProjetoAtividade,
						  Def.cdSubProjetoSubAtividade,
						  ProjAtividade.dsProjetoAtividade,
						  Produto.unProduto,
						  Produto.cdUnidade,
						  Produto.dsProduto,
						  Defit.DtAnoExercicio,
						  Medida.dsSimbolo,
						  ProjAtividade.inSituacao,
						  DefIt.Valor
					 {OrderBy} "

        vContainer = New SULibrary.clsContainer
        vContainer.AddField("vlRealizado", SULibrary.enuContainerDataType.cntFieldTypeNumber)
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)

        ' With "S", only rows whose DtAnoExercicio equals parPeriodoPPA are looked up; for
        ' example, parPeriodoPPA 2024 leaves the 2023 and 2025 rows at "0.00". Otherwise every row
        ' whose year passes FugExisteBancoDadosExercicioInformado is looked up.
        If ListarAnalitico = "S" Then
            While vContainer.EOF = False

                If parPeriodoPPA = vContainer.FieldByName("DtAnoExercicio").AsShort Then
                    If FugExisteBancoDadosExercicioInformado(vContainer.FieldByName("DtAnoExercicio").AsShort) Then
                        vNomeBaseMvto = FugObterNomeBancoDados(vContainer.FieldByName("DtAnoExercicio").AsShort, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoFinanceiraMvto)
                        vContainer.FieldByName("vlRealizado").AsString = ObterSQLValorLiquidado(vNomeBaseMvto, vContainer.FieldByName("cdDestino").AsString, vContainer.FieldByName("cdProjetoAtividade").AsString, vContainer.FieldByName("cdSubProjetoSubAtividade").AsString, vContainer.FieldByName("cdPrograma").AsString, vContainer.FieldByName("cdOrgao").AsString, vContainer.FieldByName("cdUnidade").AsString, vContainer.FieldByName("cdDepartamento").AsString, vContainer.FieldByName("cdFuncao").AsString, vContainer.FieldByName("cdSubFuncao").AsString)
                    Else

                        vContainer.FieldByName("vlRealizado").AsString = "0.00"

                    End If
                Else
                    vContainer.FieldByName("vlRealizado").AsString = "0.00"
                End If
                vContainer.MoveNext()
            End While

        Else
            While vContainer.EOF = False
                If FugExisteBancoDadosExercicioInformado(vContainer.FieldByName("DtAnoExercicio").AsShort) Then
                    vNomeBaseMvto = FugObterNomeBancoDados(vContainer.FieldByName("DtAnoExercicio").AsShort, GARMETIX.Financeira.Dominio.enuBancoFinanceira.enuBancoFinanceiraMvto)
                    vContainer.FieldByName("vlRealizado").AsString = ObterSQLValorLiquidado(vNomeBaseMvto, vContainer.FieldByName("cdDestino").AsString, vContainer.FieldByName("cdProjetoAtividade").AsString, vContainer.FieldByName("cdSubProjetoSubAtividade").AsString, vContainer.FieldByName("cdPrograma").AsString, vContainer.FieldByName("cdOrgao").AsString, vContainer.FieldByName("cdUnidade").AsString, vContainer.FieldByName("cdDepartamento").AsString, vContainer.FieldByName("cdFuncao").AsString, vContainer.FieldByName("cdSubFuncao").AsString)
                Else

                    vContainer.FieldByName("vlRealizado").AsString = "0.00"

                End If

                vContainer.MoveNext()

            End While

        End If


        ' As in obterDetalhamentoValoresAcoesAnoPPA, both loops leave the cursor at EOF.
        Return vContainer

    End Function

    ''' <summary>
    ''' Returns descriptive data for each action of the current key: programme, organisation,
    ''' function labels, product, unit of measure, and the text forms of the quantity type and the
    ''' stage metric. No numeric value is selected.
    ''' </summary>
    Public Function obterContainerAno() As SULibrary.clsContainer

        Dim OrderBy As String
        If Me.Ordenacao = 1 Then
            OrderBy = $"ORDER BY cdChavePrimaria
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
			                       ,cdPrograma
								   ,cdDestino
								   ,cdProjetoAtividade
								   ,cdSubprojetoSubatividade"
        Else
            OrderBy = $"ORDER BY cdChavePrimaria
			                       ,cdPrograma
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
								   ,cdDestino
								   ,cdProjetoAtividade
								   ,cdSubprojetoSubatividade"
        End If

        ' CD_TIPO_QUANTITATIVO 1 shows Acumulativa, 2 shows Pontual, and any other value, NULL
        ' included, shows Estágios ou Marcos. CD_TIPO_METRICA_ESTAGIOS 1 shows the unit-of-measure
        ' text and any other value shows the percentage text. Defit.DtAnoExercicio is grouped on
        ' but not selected, so an action with items in several years produces identical rows,
        ' which DISTINCT merges into one.
        Dim vSQL As AutoStringBuilder = $"SELECT DISTINCT Def.cdChavePrimaria,
								Def.cdPrograma,
								Prog.cdMacroObjetivo,
								Concat(Prog.cdPrograma, ' - ', Prog.dsPrograma)    AS dsPrograma,
								Cast(ProjAtividade.dsDetAcao AS VARCHAR(2000))     AS dsDetAcao,
								Cast(ProjAtividade.dsObjetivo AS VARCHAR(2000))    AS dsObjetivoAcao,
								Prog.dsPublicoAlvo,
								Def.cdOrgao,
								Def.cdUnidade,
								Def.cdFuncao,
								Def.cdSubFuncao,
								Def.cdDepartamento,
								Def.cdUnidadeGestora,
								Def.cdDestino,
								Def.cdProjetoAtividade,
								Def.cdSubProjetoSubAtividade,
								Def.CD_TIPO_QUANTITATIVO,

								CASE WHEN Def.CD_TIPO_QUANTITATIVO = 1 
									  THEN 'Acumulativa' 
									  ELSE CASE WHEN CD_TIPO_QUANTITATIVO = 2 
												THEN 'Pontual' 
												ELSE 'Estágios ou Marcos' 
												 END 
								END as DS_TIPO_QUANTITATIVO,

								CASE WHEN Def.CD_TIPO_METRICA_ESTAGIOS = 1 
									  THEN 'Pela Unidade de Medida' 
									  ELSE 'Pelo Percentual Concluído' 
								END as DS_TIPO_METRICA_ESTAGIOS,

								OrUn.dsOrgaoUnidade,
								Concat(Def.cdFuncao, '-', QFuncao.dsFuncao)        dsFuncao,
								Concat(Def.cdSubFuncao, '-', QPrograma.dsPrograma) dsSubfuncao,
								( dbo.Fc_acaocompletaformatada(Def.cdDestino, Def.cdProjetoAtividade, Def.cdSubProjetoSubAtividade)
								  + ' - ' + ProjAtividade.dsProjetoAtividade )     dsAcaoSubAcao,
								CASE
								  WHEN Produto.unProduto IS NULL THEN ' '
								  ELSE Produto.unProduto
								END                                                AS unProduto,
								CASE
								  WHEN Medida.dsSimbolo IS NULL THEN ' '
								  ELSE Medida.dsSimbolo
								END                                                AS UnMedida,
								CASE
								  WHEN Produto.dsProduto IS NULL THEN ' '
								  ELSE Produto.dsProduto
								END                                                AS dsProduto,
								CASE
								  WHEN ProjAtividade.inSituacao = 0 THEN 'Nova'
								  ELSE 'Em Elaboração'
								END                                                AS dsSituacao
				FROM   Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
					   INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt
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
					   LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog
									ON Def.cdPrograma = Prog.cdPrograma
					   LEFT OUTER JOIN QueryPPAOrgaoUnidade{NmView} OrUn
									ON Def.cdOrgao = OrUn.cdOrgao
									   AND Def.cdUnidade = OrUn.cdUnidade
									   AND Def.cdDepartamento = OrUn.cdDepartamento
					   INNER JOIN QueryPPAProjetoAtividade{NmView} ProjAtividade
							   ON Def.cdDestino = ProjAtividade.cdDestino
								  AND DefIt.cdProjetoAtividade = ProjAtividade.cdProjetoAtividade
								  AND ProjAtividade.cdSubprojetoSubatividade = 0
					   LEFT OUTER JOIN PPAProdutos Produto
									ON ProjAtividade.cdProduto = Produto.cdProduto
									   AND Produto.cdChavePrimaria = 0
									   AND Produto.nrVersao = 0
					   LEFT OUTER JOIN PPAUnidadesMedida Medida
									ON Medida.cdCodigo = Produto.cdUnidade
					   LEFT OUTER JOIN QueryPrograma QPrograma
									ON QPrograma.cdPrograma = Def.cdSubFuncao
									   AND QPrograma.idPortaria42 = 2
					   LEFT OUTER JOIN QueryFuncao QFuncao
									ON QFuncao.cdFuncao = Def.cdFuncao
									   AND QFuncao.idPortaria42 = 2
					 
				WHERE  Def.idOperacao <> 'E'
					   AND ( NOT OrUn.cdUnidadeGestora IS NULL )
					   AND Def.cdChavePrimaria = {Chave}

						    {filtroTipoRegistro()}
							{filtroUnidadeGestora()}
							{filtroPrograma()}
							{filtroOrgao()}
							{filtroUnidade()}
							{filtroDepartamento()}
							{filtroExercicio()}

				GROUP  BY Def.cdChavePrimaria,
						  Def.cdPrograma,
						  Prog.cdMacroObjetivo,
						  Prog.cdPrograma,
						  Prog.dsPrograma,
						  Cast(ProjAtividade.dsDetAcao AS VARCHAR(2000)),
						  Cast(ProjAtividade.dsObjetivo AS VARCHAR(2000)),
						  Prog.dsPublicoAlvo,
						  Def.CD_TIPO_QUANTITATIVO,
						  Def.CD_TIPO_METRICA_ESTAGIOS,
						  OrUn.dsOrgaoUnidade,
						  Def.cdOrgao,
						  Def.cdUnidade,
						  Def.cdDepartamento,
						  Def.cdUnidadeGestora,
						  Def.cdFuncao,
						  QFuncao.dsFuncao,
						  Def.cdSubFuncao,
						  QPrograma.dsPrograma,
						  Def.cdDestino,
						  Def.cdProjetoAtividade,
						  Def.cdSubProjetoSubAtividade,
						  ProjAtividade.dsProjetoAtividade,
						  Produto.unProduto,
						  Produto.cdUnidade,
						  Produto.dsProduto,
						  Defit.DtAnoExercicio,
						  Medida.dsSimbolo,
						  ProjAtividade.inSituacao 

					{OrderBy}
         "


        Dim vContainer As New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheAno"

        Return vContainer

    End Function

    ''' <summary>
    ''' Builds a per-action, per-period table of planned quantities for the four plan years with
    ''' matching realised quantities. The innermost select, Tot, yields one row per definition, year
    ''' and goal period, and MontaSQLMetasEstagioSintetico may append milestone rows with UNION ALL.
    ''' The middle level joins the macro objective and pivots Quantidade by dtExercicio into four
    ''' year columns. The outer level sums those columns again, counting NULL as 0, and adds
    ''' QTDTOTAL as the sum of the four years.
    ''' </summary>
    Public Function obterContainerAnoMetaFisica() As SULibrary.clsContainer

        Dim vSQLChave As String
        Dim vSQLChave2 As String
        ' The same PPA/LDO key choice as in obterContainer. The alias keeps the cdChavePrimaria
        ' name, which the outer levels of the query refer to.
        If Me.ModuloPPA Then
            vSQLChave = "Def.cdChavePrimaria"
            vSQLChave2 = "cdChavePrimaria"
        Else
            vSQLChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            vSQLChave2 = "dtAnoReferencia"
        End If

        Dim OrderBy As String
        If Me.Ordenacao = 1 Then
            ' A plain string with unqualified names, because it sorts the outer aggregate. It ends
            ' with the periodicity and then MES_META_FISICA, so the periods appear in order within
            ' each action.
            OrderBy = "ORDER BY cdChavePrimaria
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
            OrderBy = "ORDER BY cdChavePrimaria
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


        ' dsPeriodo maps periodicity and MES_META_FISICA: 1 gives Anual, 2 with 1 or 2 gives a
        ' semester, 3 with 1–4 gives a quarter, 4 gives the month name from FC_MesExtenso, and
        ' anything else gives a blank. Each realised subquery requires AMF.EXERCICIO to equal both
        ' Def.DTEXERCICIO and getAnoPPA(n), and the evaluation month to equal MES_META_FISICA, so
        ' on any row only the column for that row's own year can be non-NULL. The pivot columns
        ' come from getAnoPPA: dtInicioPPA 2022 gives [2022]..[2025], and a Quantidade of 10 in
        ' 2023 lands in QtdAno2.
        Dim vSQL As AutoStringBuilder = $"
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
				,SUM(COALESCE(quantidadeRealizada1,0)) quantidadeRealizada1
				,SUM(COALESCE(quantidadeRealizada2,0)) quantidadeRealizada2
				,SUM(COALESCE(quantidadeRealizada3,0)) quantidadeRealizada3
				,SUM(COALESCE(quantidadeRealizada4,0)) quantidadeRealizada4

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
				, SUM(quantidadeRealizada1) quantidadeRealizada1
				, SUM(quantidadeRealizada2) quantidadeRealizada2
				, SUM(quantidadeRealizada3) quantidadeRealizada3
				, SUM(quantidadeRealizada4) quantidadeRealizada4

        FROM (

        SELECT 
              Obj.daMacroObjetivo daMacroObjetivo
	         ,Tot.*

        FROM (
                SELECT DISTINCT 
				         {vSQLChave}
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

						,(SELECT SUM(AMF.QUANTIDADE_REALIZADA) QUANTIDADE_REALIZADA
                         FROM   AVALIACAO_META_FISICA AMF
                         WHERE  AMF.EXERCICIO = Def.DTEXERCICIO
                            AND AMF.PROGRAMA = Def.cdPrograma
							AND AMF.DESTINO = Def.cdDestino
							AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
							AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
							AND AMF.ORGAO = Def.cdOrgao
							AND AMF.UNIDADE = Def.cdUnidade
							AND AMF.DEPARTAMENTO = def.cdDepartamento
							AND AMF.FUNCAO = Def.cdFuncao
							AND AMF.SUBFUNCAO = Def.cdSubFuncao
							AND Def.ID =  DefMetas.ID_PPADefinicaoProjAtividade
							AND Def.DTEXERCICIO  = DefMetas.ANO_META_FISICA
							AND MONTH(AMF.DATA_AVALIACAO) = DefMetas.MES_META_FISICA
							AND AMF.EXERCICIO = {getAnoPPA(1)}
							) AS quantidadeRealizada1

						,(SELECT SUM(AMF.QUANTIDADE_REALIZADA) QUANTIDADE_REALIZADA
                         FROM   AVALIACAO_META_FISICA AMF
                         WHERE  AMF.EXERCICIO = Def.DTEXERCICIO
                            AND AMF.PROGRAMA = Def.cdPrograma
							AND AMF.DESTINO = Def.cdDestino
							AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
							AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
							AND AMF.ORGAO = Def.cdOrgao
							AND AMF.UNIDADE = Def.cdUnidade
							AND AMF.DEPARTAMENTO = def.cdDepartamento
							AND AMF.FUNCAO = Def.cdFuncao
							AND AMF.SUBFUNCAO = Def.cdSubFuncao
							AND Def.ID =  DefMetas.ID_PPADefinicaoProjAtividade
							AND Def.DTEXERCICIO  = DefMetas.ANO_META_FISICA
							AND MONTH(AMF.DATA_AVALIACAO) = DefMetas.MES_META_FISICA
							AND AMF.EXERCICIO = {getAnoPPA(2)}
							) AS quantidadeRealizada2

						,(SELECT SUM(AMF.QUANTIDADE_REALIZADA) QUANTIDADE_REALIZADA
                         FROM   AVALIACAO_META_FISICA AMF
                         WHERE  AMF.EXERCICIO = Def.DTEXERCICIO
                            AND AMF.PROGRAMA = Def.cdPrograma
							AND AMF.DESTINO = Def.cdDestino
							AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
							AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
							AND AMF.ORGAO = Def.cdOrgao
							AND AMF.UNIDADE = Def.cdUnidade
							AND AMF.DEPARTAMENTO = def.cdDepartamento
							AND AMF.FUNCAO = Def.cdFuncao
							AND AMF.SUBFUNCAO = Def.cdSubFuncao
							AND Def.ID =  DefMetas.ID_PPADefinicaoProjAtividade
							AND Def.DTEXERCICIO  = DefMetas.ANO_META_FISICA
							AND MONTH(AMF.DATA_AVALIACAO) = DefMetas.MES_META_FISICA
							AND AMF.EXERCICIO = {getAnoPPA(3)}
							) AS quantidadeRealizada3

						,(SELECT SUM(AMF.QUANTIDADE_REALIZADA) QUANTIDADE_REALIZADA
                         FROM   AVALIACAO_META_FISICA AMF
                         WHERE  AMF.EXERCICIO = Def.DTEXERCICIO
                            AND AMF.PROGRAMA = Def.cdPrograma
							AND AMF.DESTINO = Def.cdDestino
							AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
							AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
							AND AMF.ORGAO = Def.cdOrgao
							AND AMF.UNIDADE = Def.cdUnidade
							AND AMF.DEPARTAMENTO = def.cdDepartamento
							AND AMF.FUNCAO = Def.cdFuncao
							AND AMF.SUBFUNCAO = Def.cdSubFuncao
							AND Def.ID =  DefMetas.ID_PPADefinicaoProjAtividade
							AND Def.DTEXERCICIO  = DefMetas.ANO_META_FISICA
							AND MONTH(AMF.DATA_AVALIACAO) = DefMetas.MES_META_FISICA
							AND AMF.EXERCICIO = {getAnoPPA(4)}
							) AS quantidadeRealizada4

                FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
	                INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt 
				             ON	Def.{vSQLChave2} = DefIt.{vSQLChave2} 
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
	              AND Def.{vSQLChave2} = {Chave}

                {filtroTipoRegistro()}
                {filtroUnidadeGestora()}
                {filtroPrograma()}
                {filtroOrgao()}
                {filtroUnidade()}
                {filtroDepartamento()}
				{filtroExercicio()}

				{MontaSQLMetasEstagioSintetico()}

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

		{OrderBy}
         "

        ' Building the text above called getAnoPPA twelve times, plus four more when the milestone
        ' union is included, and each call is a separate query on the PPA table.
        Dim vContainer As New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheAnoMetaFisica"

        Return vContainer

    End Function

    ''' <summary>
    ''' Lists the milestones of each action for the current key, one row per
    ''' DEFINICAO_METASFISICAS_ESTAGIO entry whose predicted date falls in the definition's exercise
    ''' year, with its description, value and month/year.
    ''' </summary>
    Public Function obterContainerAnoMetaFisicaEstagios() As SULibrary.clsContainer

        Dim vSQLChave As String
        Dim vSQLChave2 As String


        ' The same PPA/LDO key choice as in obterContainer. The query is not wrapped, so the ORDER
        ' BY qualifies vSQLChave2 with Def.
        If Me.ModuloPPA Then
            vSQLChave = "Def.cdChavePrimaria"
            vSQLChave2 = "cdChavePrimaria"
		Else
            vSQLChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            vSQLChave2 = "dtAnoReferencia"
		End If

        Dim OrderBy As String
        ' Within each action, milestones are ordered by predicted date and then by ID, so
        ' milestones sharing a date keep a stable order.
        If Me.Ordenacao = 1 Then
            OrderBy = $"ORDER BY Def.{vSQLChave2}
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
            OrderBy = $"ORDER BY Def.{vSQLChave2}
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


		' dsCabecalho is 'Percentual Concluído' when the stage metric is 2; otherwise it is the
		' product's unit symbol, or a blank when there is none. dtMarco formats the predicted date
		' as a two-digit month, a slash and the year; for example, 2024-03-15 gives 03/2024. The
		' INNER JOIN to PPAMacroObjetivo removes actions whose programme has no macro objective.
		Dim vSQL As AutoStringBuilder = $"
        SELECT   {vSQLChave}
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
			         ON	Def.{vSQLChave2} = DefIt.{vSQLChave2} 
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
	        AND Def.{vSQLChave2} = {Chave}

        {filtroTipoRegistro()}
        {filtroUnidadeGestora()}
        {filtroPrograma()}
        {filtroOrgao()}
        {filtroUnidade()}
        {filtroDepartamento()}
		{filtroExercicio()}

		{OrderBy}
         "

        Dim vContainer As New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheAnoMetaFisicaEstagios"

        Return vContainer

    End Function

    ''' <summary>
    ''' Returns each indicator of the programmes under the current key, with its planned index for
    ''' the report's final year and its latest evaluation inside the period, including the realised
    ''' quantity and texts. The key column is always cdChavePrimaria here, whatever ModuloPPA is.
    ''' </summary>
    Public Function obterContainerDetalhamentoAvaliacoes() As SULibrary.clsContainer

        Dim vSQLChave As String
        Dim vSQLChave2 As String

        Dim vSQL As AutoStringBuilder
        Dim vContainer As SULibrary.clsContainer
        Dim vSQLFiltroPPAMvto As String
        Dim vMesInicial As String
        Dim vAnoInicial As String
        Dim vMesFinal As String
        Dim vAnoFinal As String

        vSQLFiltroPPAMvto = ""
        vSQLChave = "cdChavePrimaria"
        vSQLChave2 = "cdChavePrimaria"


        Dim parPeriodoInicial_Big = VB6Methods.Format6(Me.parPeriodoInicial, "000000", 0, 0)
        vMesInicial = Mid(parPeriodoInicial_Big, 1, 2)
        vAnoInicial = Mid(parPeriodoInicial_Big, 3, 6)

        Dim parPeriodoFinal_Big = VB6Methods.Format6(Me.parPeriodoFinal, "000000", 0, 0)
        vMesFinal = Mid(parPeriodoFinal_Big, 1, 2)
        vAnoFinal = Mid(parPeriodoFinal_Big, 3, 6)

        ' The month and year are tested separately against the evaluation date, as in the other
        ' period filters, and this query has no exercise-year test.
        vSQLFiltroPPAMvto = $" and month(AP.DATA_AVALIACAO)  between {vMesInicial} and {vMesFinal}
								   and year(AP.DATA_AVALIACAO)  between {vAnoInicial} and {vAnoFinal}"

        Dim vSQLAno As String
        ' The final year picks the indicator column. With dtInicioPPA 2022 and a period end of
        ' 122024, vAnoFinal "2024" equals getAnoPPA(3), so Ind.nrIndiceAno3 is chosen. The chain
        ' compares strings and can call getAnoPPA up to four times, running one query each time.
        If vAnoFinal = getAnoPPA(1) Then
            vSQLAno = "Ind.nrIndiceAno1"
        ElseIf vAnoFinal = getAnoPPA(2) Then
            vSQLAno = "Ind.nrIndiceAno2"
        ElseIf vAnoFinal = getAnoPPA(3) Then
            vSQLAno = "Ind.nrIndiceAno3"
        ElseIf vAnoFinal = getAnoPPA(4) Then
            vSQLAno = "Ind.nrIndiceAno4"
        End If


        ' Indicators come from the PPAIndicadores rows with the latest dtAlteracao for the
        ' programme and cdChavePrimaria 0. The INNER JOIN to AVALIACAO_PROGRAMA, together with the
        ' MAX(DATA_AVALIACAO) test per exercise, programme and indicator, keeps only each
        ' indicator's latest evaluation in each exercise, and indicators never evaluated are
        ' dropped. Several definitions of one programme join the same indicator, and DISTINCT
        ' merges those repeats.
        vSQL = $" SELECT cdChavePrimaria,
						   daMacroObjetivo,
						   cdPrograma,
						   dsPrograma,
						   cdOrgao,
						   cdUnidade,
						   cdDepartamento,
						   cdUnidadeGestora,
						   cdUnidadeGestoraDef,
						   cdIndicador,
						   dsIndicador,
						   nrIndiceAtual    AS nrIndiceAtual,
						   nrIndicePrevisto AS nrIndicePrevisto,
						   nrIndiceAno,
						   unMedida,
						   nrSequencial,
						   DATA_AVALIACAO,
						   QUANTIDADE_REALIZADA,
						   dtMes,
						   JUSTIFICATIVA,
                           PROVIDENCIA,
						   RESTRICAO
					FROM   (SELECT DISTINCT Def.cdChavePrimaria,
											Obj.daMacroObjetivo,
											Def.cdPrograma,
											Concat(Def.cdPrograma, ' - ', Prog.dsPrograma) dsPrograma,
											Def.cdOrgao,
											Def.cdUnidade,
											Def.cdDepartamento,
											OrUn.cdUnidadeGestora,
											Def.cdUnidadeGestora                           cdUnidadeGestoraDef,
											Ind.cdIndicador,
											Ind.dsIndicador,
											Ind.nrIndiceAtual,
											Ind.nrIndicePrevisto,
											{vSQLAno} as nrIndiceAno ,
											COALESCE(Medida.dsSimbolo, Ind.dsUnidade)      AS unMedida,
											Ind.nrSequencial,
											ap.DATA_AVALIACAO,
											ap.QUANTIDADE_REALIZADA,
											month(DATA_AVALIACAO) dtMes,
											AP.JUSTIFICATIVA,
										    AP.PROVIDENCIA,
											AP.RESTRICAO
								FROM   Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
								   LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog
												ON Def.cdPrograma = Prog.cdPrograma
								   LEFT OUTER JOIN  QueryPPAOrgaoUnidade{NmView}  OrUn
												ON Def.cdOrgao = OrUn.cdOrgao
												   AND Def.cdUnidade = OrUn.cdUnidade
												   AND Def.cdDepartamento = OrUn.cdDepartamento
								   INNER JOIN PPAMacroObjetivo Obj
										   ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo
								   LEFT JOIN PPAIndicadores Ind
										  ON Ind.cdPrograma = Def.cdPrograma
											 AND Ind.dtAlteracao = (SELECT Max(dtAlteracao)
																			FROM   PPAIndicadores
																			WHERE  cdPrograma = prog.cdPrograma)
											 AND Ind.cdChavePrimaria = 0
								   LEFT JOIN PPAUnidadesMedida Medida
										  ON Medida.cdCodigo = Ind.cdUnidade
								   INNER JOIN AVALIACAO_PROGRAMA AP
										   ON Ind.cdIndicador = ap.INDICADOR
											  AND ind.cdPrograma = AP.PROGRAMA
							WHERE  Def.idOperacao <> 'E'
								   AND NOT OrUn.cdUnidadeGestora IS NULL
								   AND AP.DATA_AVALIACAO = (SELECT MAX(DATA_AVALIACAO) FROM AVALIACAO_PROGRAMA
													        WHERE AP.EXERCICIO = AVALIACAO_PROGRAMA.EXERCICIO
															AND AP.PROGRAMA = AVALIACAO_PROGRAMA.PROGRAMA
															AND AP.INDICADOR = AVALIACAO_PROGRAMA.INDICADOR)
								   {vSQLFiltroPPAMvto}
								    AND Def.{vSQLChave2} = {Chave}
								   {filtroTipoRegistro()}
									{filtroUnidadeGestora()}
									{filtroPrograma()}
									{filtroOrgao()}
									{filtroUnidade()}
									{filtroDepartamento()}
									{filtroExercicio()}) AS t
					ORDER  BY cdChavePrimaria,
							  cdPrograma,
							  cdOrgao,
							  cdUnidade,
							  cdDepartamento,
							  nrSequencial "

        vContainer = New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheDetalhamentoAvaliacoes"

        Return vContainer

    End Function

    ''' <summary>
    ''' Returns the evaluations recorded for one action, together with its physical-goal rows of the
    ''' given periodicity. It reads the base PPADefinicaoProjAtividade table directly, not the Query
    ''' views, so NmView and the PPA/LDO prefix do not apply.
    ''' </summary>
    Public Function ObterValorRealizadoMetaFisica(parCdPrograma As Integer,
                                                  parCdDestino As Integer,
                                                  parCdProjetoAtividade As Integer,
                                                  parCdSubProjetoAtividade As Integer,
                                                  parCdOrgao As Integer,
                                                  parCdUnidade As Integer,
                                                  parCdDepartamento As Integer,
                                                  parCdFuncao As Integer,
                                                  parCdSubFuncao As Integer,
                                                  parTipoPeriocidade As Integer,
                                                  parDatabasePPA As DAODatabase) As SULibrary.clsContainer


        Dim vContainer = New SULibrary.clsContainer

        ' The SQL is built piece by piece with &=. Each fragment begins or ends with a space, so
        ' adjacent pieces never run together.
        Dim vSQL As AutoStringBuilder = "SELECT DISTINCT "
        vSQL &= "    cdPrograma, "
        vSQL &= "    cdOrgao, "
        vSQL &= "    cdUnidade, "
        vSQL &= "    cdDepartamento, "
        vSQL &= "    cdFuncao, "
        vSQL &= "    cdSubFuncao, "
        vSQL &= "    cdDestino, "
        vSQL &= "    cdProjetoAtividade, "
        vSQL &= "    cdSubProjetoSubAtividade, "
        vSQL &= "    DATA_AVALIACAO, "
        vSQL &= "    CD_TIPO_PERIODICIDADE, "
        vSQL &= "    QUANTIDADE_REALIZADA "
        vSQL &= " FROM DEFINICAO_METASFISICAS_VALOR "
        vSQL &= "INNER Join PPADefinicaoProjAtividade "
        vSQL &= "    On DEFINICAO_METASFISICAS_VALOR.ID_PPADefinicaoProjAtividade = PPADefinicaoProjAtividade.ID "
        vSQL &= "    And DEFINICAO_METASFISICAS_VALOR.ANO_META_FISICA = PPADefinicaoProjAtividade.DTEXERCICIO  "
        vSQL &= "INNER Join AVALIACAO_META_FISICA AMF "
        vSQL &= "    On  AMF.EXERCICIO = PPADefinicaoProjAtividade.dtExercicio "
        vSQL &= "    And AMF.PROGRAMA = PPADefinicaoProjAtividade.cdPrograma "
        vSQL &= "    And AMF.DESTINO = PPADefinicaoProjAtividade.cdDestino "
        vSQL &= "    And AMF.PROJETO_ATIVIDADE = PPADefinicaoProjAtividade.cdProjetoAtividade "
        vSQL &= "    And AMF.SUBPROJETO_SUBATIVIDADE = PPADefinicaoProjAtividade.cdSubProjetoSubAtividade "
        vSQL &= "    And AMF.ORGAO = PPADefinicaoProjAtividade.cdOrgao "
        vSQL &= "    And AMF.UNIDADE = PPADefinicaoProjAtividade.cdUnidade "
        vSQL &= "    And AMF.DEPARTAMENTO = PPADefinicaoProjAtividade.cdDepartamento "
        vSQL &= "    And AMF.FUNCAO = PPADefinicaoProjAtividade.cdFuncao "
        vSQL &= "    And AMF.SUBFUNCAO = PPADefinicaoProjAtividade.cdSubFuncao "

        ' For monthly periodicity, the evaluation month must also equal the goal's
        ' MES_META_FISICA, so each evaluation pairs only with its own month's goal. For other
        ' periodicities, every evaluation pairs with every goal row of that year. No goal column
        ' is selected, so those pairings give identical rows, which DISTINCT merges.
        If parTipoPeriocidade = enuTipoDefinicaoPeriodicidade.Mensal Then

            vSQL &= " And MONTH(AMF.DATA_AVALIACAO) = DEFINICAO_METASFISICAS_VALOR.MES_META_FISICA "


        End If


        vSQL &= "  WHERE "
        ' Every argument is an Integer, so each interpolated value is a plain number.
        vSQL &= $"    PROGRAMA = {parCdPrograma}"
        vSQL &= $"    AND DESTINO = {parCdDestino}"
        vSQL &= $"    AND PROJETO_ATIVIDADE = {parCdProjetoAtividade}"
        vSQL &= $"    AND SUBPROJETO_SUBATIVIDADE = {parCdSubProjetoAtividade}"
        vSQL &= $"    AND ORGAO = {parCdOrgao}"
        vSQL &= $"    AND UNIDADE = {parCdUnidade}"
        vSQL &= $"    AND DEPARTAMENTO = {parCdDepartamento}"
        vSQL &= $"    AND FUNCAO = {parCdFuncao}"
        vSQL &= $"    AND SUBFUNCAO = {parCdSubFuncao}"
        vSQL &= $"    AND CD_TIPO_PERIODICIDADE = {parTipoPeriocidade}"

        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)

        Return vContainer

    End Function


    ''' <summary>
    ''' Sums every realised quantity evaluated in the given calendar year for one action key. The
    ''' year is taken from DATA_AVALIACAO, not from the EXERCICIO column. With no matching
    ''' evaluation, the single result row holds NULL rather than zero.
    ''' </summary>
    Public Function ObterValorRealizadoMarcoEstagio(pardtExercicio As Integer,
                                                    parCdPrograma As Integer,
                                                    parCdDestino As Integer,
                                                    parCdProjetoAtividade As Integer,
                                                    parCdSubProjetoAtividade As Integer,
                                                    parCdOrgao As Integer,
                                                    parCdUnidade As Integer,
                                                    parCdDepartamento As Integer,
                                                    parCdFuncao As Integer,
                                                    parCdSubFuncao As Integer,
                                                    parDatabasePPA As DAODatabase) As SULibrary.clsContainer

        Dim vContainer = New SULibrary.clsContainer

        ' An aggregate without GROUP BY, so the container always holds exactly one row.
        Dim vSQL As AutoStringBuilder = "SELECT SUM(QUANTIDADE_REALIZADA) QUANTIDADE_REALIZADA"
        vSQL &= " FROM AVALIACAO_META_FISICA "
        vSQL &= "  WHERE "
        vSQL &= $"    PROGRAMA = {parCdPrograma}"
        vSQL &= $"    AND DESTINO = {parCdDestino}"
        vSQL &= $"    AND PROJETO_ATIVIDADE = {parCdProjetoAtividade}"
        vSQL &= $"    AND SUBPROJETO_SUBATIVIDADE = {parCdSubProjetoAtividade}"
        vSQL &= $"    AND ORGAO = {parCdOrgao}"
        vSQL &= $"    AND UNIDADE = {parCdUnidade}"
        vSQL &= $"    AND DEPARTAMENTO = {parCdDepartamento}"
        vSQL &= $"    AND FUNCAO = {parCdFuncao}"
        vSQL &= $"    AND SUBFUNCAO = {parCdSubFuncao}"
        vSQL &= $"    AND YEAR(DATA_AVALIACAO) = {pardtExercicio}"

        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)

        Return vContainer


    End Function


    ''' <summary>
    ''' Returns each indicator of the programmes under the current key, with the planned index for
    ''' each of the four plan years next to the quantity realised in that year. Each realised figure
    ''' is the sum of the AVALIACAO_PROGRAMA rows for the programme, indicator and year, shown as 0
    ''' when none exist.
    ''' </summary>
    Public Function obterContainerEvolucaoIndicadores() As SULibrary.clsContainer

        Dim vSQLChave As String
        Dim vSQLChave2 As String
        Dim vSQL As AutoStringBuilder
        Dim vContainer As SULibrary.clsContainer
        Dim vSQLFiltro As String
        Dim vSQLFiltroPPAMvto As String
        Dim vMesInicial As String
        Dim vAnoInicial As String
        Dim vMesFinal As String
        Dim vAnoFinal As String

        vSQLFiltro = ""
        vSQLFiltroPPAMvto = ""
        vSQLChave = "cdChavePrimaria"
        vSQLChave2 = "cdChavePrimaria"

        Dim OrderBy As String
        If Me.Ordenacao = 1 Then
            OrderBy = $"ORDER BY {vSQLChave2}
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
			                       ,cdPrograma
			                       ,nrSequencial"
        Else
            OrderBy = $"ORDER BY {vSQLChave2}
			                       ,cdPrograma
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
                                   ,nrSequencial"
        End If

        Dim parPeriodoInicial_Big = VB6Methods.Format6(Me.parPeriodoInicial, "000000", 0, 0)
        vMesInicial = Mid(parPeriodoInicial_Big, 1, 2)
        vAnoInicial = Mid(parPeriodoInicial_Big, 3, 6)

        Dim parPeriodoFinal_Big = VB6Methods.Format6(Me.parPeriodoFinal, "000000", 0, 0)
        vMesFinal = Mid(parPeriodoFinal_Big, 1, 2)
        vAnoFinal = Mid(parPeriodoFinal_Big, 3, 6)

        ' The INNER JOIN to AVALIACAO_PROGRAMA selects no column, so its only effect is to remove
        ' indicators that were never evaluated; the repeated rows it creates are identical, and
        ' DISTINCT merges them. The four sums come from correlated subqueries, one per getAnoPPA
        ' year, and they cover evaluations of every period, not only the report period.
        vSQL = $"SELECT cdChavePrimaria,
						   daMacroObjetivo,
						   cdPrograma,
						   dsPrograma,
						   cdOrgao,
						   cdUnidade,
						   cdDepartamento,
						   cdUnidadeGestora,
						   cdUnidadeGestoraDef,
						   cdIndicador,
						   dsIndicador,
						   nrIndiceAtual    AS nrIndiceAtual,
						   nrIndicePrevisto AS nrIndicePrevisto,
						   nrIndiceAno1,
						   coalesce( realizadaAno1,0) as realizadaAno1,
						   nrIndiceAno2,
						   coalesce( realizadaAno2,0) as realizadaAno2,
						   nrIndiceAno3,
						   coalesce( realizadaAno3,0) as realizadaAno3,
						   nrIndiceAno4,
						   coalesce( realizadaAno4,0) as realizadaAno4,
						   unMedida,
						   nrSequencial
					FROM   (SELECT DISTINCT Def.cdChavePrimaria,
											Obj.daMacroObjetivo,
											Def.cdPrograma,
											Concat(Def.cdPrograma, ' - ', Prog.dsPrograma) dsPrograma,
											Def.cdOrgao,
											Def.cdUnidade,
											Def.cdDepartamento,
											OrUn.cdUnidadeGestora,
											Def.cdUnidadeGestora                           cdUnidadeGestoraDef,
											Ind.cdIndicador,
											Ind.dsIndicador,
											Ind.nrIndiceAtual,
											Ind.nrIndicePrevisto,
											Ind.nrIndiceAno1,
											(select sum(QUANTIDADE_REALIZADA) from AVALIACAO_PROGRAMA APsub where APsub.PROGRAMA = Def.cdPrograma
																				 and APsub.INDICADOR = ind.cdIndicador
																				 and APsub.EXERCICIO = {getAnoPPA(1)}) as realizadaAno1,
											Ind.nrIndiceAno2,
											(select sum(QUANTIDADE_REALIZADA) from AVALIACAO_PROGRAMA APsub where APsub.PROGRAMA = Def.cdPrograma
																				 and APsub.INDICADOR = ind.cdIndicador
																				 and APsub.EXERCICIO =  {getAnoPPA(2)}) as realizadaAno2,
											Ind.nrIndiceAno3,
											(select sum(QUANTIDADE_REALIZADA) from AVALIACAO_PROGRAMA APsub where APsub.PROGRAMA = Def.cdPrograma
																				 and APsub.INDICADOR = ind.cdIndicador
																				 and APsub.EXERCICIO =  {getAnoPPA(3)}) as realizadaAno3,
											Ind.nrIndiceAno4,
											(select sum(QUANTIDADE_REALIZADA) from AVALIACAO_PROGRAMA APsub where APsub.PROGRAMA = Def.cdPrograma
																				 and APsub.INDICADOR = ind.cdIndicador
																				 and APsub.EXERCICIO =  {getAnoPPA(4)}) as realizadaAno4,
											COALESCE(Medida.dsSimbolo, Ind.dsUnidade)      AS unMedida,
											Ind.nrSequencial
							FROM   Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
								   LEFT OUTER JOIN QueryPPAPrograma{NmView} Prog
												ON Def.cdPrograma = Prog.cdPrograma
								   LEFT OUTER JOIN  QueryPPAOrgaoUnidade{NmView}  OrUn
												ON Def.cdOrgao = OrUn.cdOrgao
												   AND Def.cdUnidade = OrUn.cdUnidade
												   AND Def.cdDepartamento = OrUn.cdDepartamento
								   INNER JOIN PPAMacroObjetivo Obj
										   ON Obj.cdMacroObjetivo = Prog.cdMacroObjetivo
								   LEFT JOIN PPAIndicadores Ind
										  ON Ind.cdPrograma = Def.cdPrograma
											 AND Ind.dtAlteracao = (SELECT Max(dtAlteracao)
																			FROM   PPAIndicadores
																			WHERE  cdPrograma = prog.cdPrograma)
											 AND Ind.cdChavePrimaria = 0
								   LEFT JOIN PPAUnidadesMedida Medida
										  ON Medida.cdCodigo = Ind.cdUnidade
								   INNER JOIN AVALIACAO_PROGRAMA AP
										   ON Ind.cdIndicador = ap.INDICADOR
											  AND ind.cdPrograma = AP.PROGRAMA
							WHERE  Def.idOperacao <> 'E'
								   AND NOT OrUn.cdUnidadeGestora IS NULL
								    AND Def.{vSQLChave2} = {Chave}
								
									{filtroTipoRegistro()}
									{filtroUnidadeGestora()}
									{filtroPrograma()}
									{filtroOrgao()}
									{filtroUnidade()}
									{filtroDepartamento()}
									{filtroExercicio()}) AS t
					ORDER  BY cdChavePrimaria,
							  cdPrograma,
							  cdOrgao,
							  cdUnidade,
							  cdDepartamento,
							  nrSequencial "

        vContainer = New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheEvolucaoIndicadores"

        Return vContainer

    End Function
    ''' <summary>
    ''' Returns each indicator's planned indices and a qtRealizada total over its evaluations. The
    ''' evaluation join here is a LEFT JOIN, so indicators that were never evaluated still appear,
    ''' with a NULL total.
    ''' </summary>
    Public Function obterContainerIndicadores() As SULibrary.clsContainer

        Dim vSQLFiltro As String = ""
        Dim vSQLChave As String = "Def.cdChavePrimaria"
        Dim vSQLChave2 As String = "cdChavePrimaria"


        Dim OrderBy As String

        Dim parPeriodoInicial_Big = VB6Methods.Format6(Me.parPeriodoInicial, "000000", 0, 0)
        Dim vMesInicial As String = Mid(parPeriodoInicial_Big, 1, 2)
        Dim vAnoInicial As String = Mid(parPeriodoInicial_Big, 3, 6)

        Dim parPeriodoFinal_Big = VB6Methods.Format6(Me.parPeriodoFinal, "000000", 0, 0)
        Dim vMesFinal As String = Mid(parPeriodoFinal_Big, 1, 2)
        Dim vAnoFinal As String = Mid(parPeriodoFinal_Big, 3, 6)

        ' The value 1 places the organisational codes before the programme. Both orders end with
        ' nrSequencial, so a programme's indicators follow that column.
        If Me.Ordenacao = 1 Then
            OrderBy = $"ORDER BY {vSQLChave2}
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
			                       ,cdPrograma
			                       ,nrSequencial"
        Else
            OrderBy = $"ORDER BY {vSQLChave2}
			                       ,cdPrograma
			                       ,cdOrgao
			                       ,cdUnidade
			                       ,cdDepartamento
                                   ,nrSequencial"
        End If


        ' The inner DISTINCT yields one row per indicator and distinct evaluation quantity. The
        ' outer GROUP BY collapses these to one row per indicator and organisational key and sums
        ' qtRealizada, which stays NULL when the LEFT JOIN found no evaluation. The key test uses
        ' vSQLChave, which here is the qualified Def.cdChavePrimaria.
        Dim vSQL As AutoStringBuilder = $"
				SELECT cdChavePrimaria,
                daMacroObjetivo,
                cdPrograma,
                dsPrograma,
                cdOrgao,
                cdUnidade,
                cdDepartamento,
                cdUnidadeGestora,
                cdUnidadeGestoraDef,
                cdIndicador,
                dsIndicador,
                nrIndiceAtual,
                nrIndicePrevisto,
                nrIndiceAno1,
                nrIndiceAno2,
                nrIndiceAno3,
                nrIndiceAno4,
                unMedida,
                nrSequencial,
                sum(qtRealizada) as  qtRealizada
			FROM   (
		SELECT DISTINCT
               {vSQLChave}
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
			  ,AP.QUANTIDADE_REALIZADA AS qtRealizada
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
		     AND Ind.dtAlteracao = (select max(dtAlteracao) 
									   from PPAIndicadores  
									   where cdPrograma = prog.cdPrograma)
		     AND Ind.cdChavePrimaria = 0
		LEFT JOIN PPAUnidadesMedida Medida
 		      ON Medida.cdCodigo = Ind.cdUnidade
		LEFT JOIN AVALIACAO_PROGRAMA AP ON Ind.cdIndicador = ap.INDICADOR	
								       and ind.cdPrograma = AP.PROGRAMA
		WHERE Def.idOperacao <> 'E'
		  AND NOT OrUn.cdUnidadeGestora IS NULL
		  AND {vSQLChave} = {Chave}

		  {vSQLFiltro}
		  {filtroTipoRegistro()}
		  {filtroUnidadeGestora()}
		  {filtroPrograma()}
		  {filtroOrgao()}
		  {filtroUnidade()}
		  {filtroDepartamento()}
		  {filtroExercicio()}

		  ) AS t 
		 
			GROUP  BY cdChavePrimaria,
					  daMacroObjetivo,
					  cdPrograma,
					  dsPrograma,
					  cdOrgao,
					  cdUnidade,
					  cdDepartamento,
					  cdUnidadeGestora,
					  cdUnidadeGestora,
					  cdIndicador,
					  dsIndicador,
					  nrIndiceAtual,
				   	  nrIndicePrevisto,
					  nrIndiceAno1,
					  nrIndiceAno2,
					  nrIndiceAno3,
					  nrIndiceAno4,
					  nrSequencial,
					  unMedida,
					  cdUnidadeGestoraDef
		   {OrderBy}
		"

        Dim vContainer As New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheIndicadores"

        Return vContainer

    End Function

    ''' <summary>
    ''' Lists the regions linked to each action of the current key through
    ''' REGIAO_BAIRRO_PROJETOATIVIDADE and REGIAO_BAIRRO. Only region columns are selected, so
    ''' several neighbourhoods of the same region collapse into one DISTINCT row per action, region
    ''' and organisational key.
    ''' </summary>
    Public Function obterContainerLocalizadorGasto() As SULibrary.clsContainer

        Dim vSQLChave As String
        Dim vSQLChave2 As String

        ' Here vSQLChave2 already carries the Def. qualifier, because the WHERE uses it exactly as
        ' written.
        If Me.ModuloPPA Then
            vSQLChave = "Def.cdChavePrimaria"
            vSQLChave2 = "Def.cdChavePrimaria"
        Else
            vSQLChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            vSQLChave2 = "Def.dtAnoReferencia"
        End If

        Dim vSQL As AutoStringBuilder

        ' The dtAlteracao subquery picks, for each action, the project-activity version with the
        ' latest change date whose year is not after the definition's exercise. With versions
        ' changed in 2021 and 2023 and exercise 2022, only the 2021 version joins. Regions are
        ' reached through that version's ID, so links attached to other versions do not appear.
        vSQL = $"
		SELECT DISTINCT
               {vSQLChave}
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
		  AND {vSQLChave2} = {Chave}

		  AND ProjAtividade.dtAlteracao = (SELECT max(dtAlteracao) FROM PPAProjetoAtividade PPAProj 
										   WHERE 
										   ProjAtividade.cdDestino = PPAProj.cdDestino
										   and ProjAtividade.cdProjetoAtividade = PPAProj.cdProjetoAtividade
										   and ProjAtividade.cdSubprojetoSubatividade = PPAProj.cdSubprojetoSubatividade
										   and YEAR(PPAProj.dtAlteracao) <= Def.dtExercicio)

		  {filtroTipoRegistro()}
		  {filtroUnidadeGestora()}
		  {filtroPrograma()}
		  {filtroOrgao()}
		  {filtroUnidade()}
		  {filtroDepartamento()}
		  {filtroExercicio()}

		ORDER BY Def.cddestino
				,Def.cdprojetoatividade

		"

        Dim vContainer As New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheLocalizadorGasto"

        Return vContainer

    End Function

    ''' <summary>
    ''' The same selection as obterContainerLocalizadorGasto, extended with the neighbourhood name
    ''' from PPABairro and the macro objective. nmBairro is selected, so each linked neighbourhood
    ''' gets its own row. The INNER JOIN to PPAMacroObjetivo removes actions whose programme has no
    ''' macro objective.
    ''' </summary>
    Public Function obterContainerLocalizadorGastoBairro() As SULibrary.clsContainer

        Dim vSQLChave As String
        Dim vSQLChave2 As String

        If Me.ModuloPPA Then
            vSQLChave = "Def.cdChavePrimaria"
            vSQLChave2 = "Def.cdChavePrimaria"
        Else
            vSQLChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            vSQLChave2 = "Def.dtAnoReferencia"
        End If

        Dim vSQL As AutoStringBuilder

        ' The version rule is the same one used in obterContainerLocalizadorGasto: the latest
        ' project-activity change whose year does not pass the definition's exercise.
        vSQL = $"
		SELECT DISTINCT
               {vSQLChave}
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
		  AND {vSQLChave2} = {Chave}
  		  AND ProjAtividade.dtAlteracao = (SELECT max(dtAlteracao) FROM PPAProjetoAtividade PPAProj 
								WHERE 
								ProjAtividade.cdDestino = PPAProj.cdDestino
								and ProjAtividade.cdProjetoAtividade = PPAProj.cdProjetoAtividade
								and ProjAtividade.cdSubprojetoSubatividade = PPAProj.cdSubprojetoSubatividade
							    and YEAR(PPAProj.dtAlteracao) <= Def.dtExercicio)


		  {filtroTipoRegistro()}
		  {filtroUnidadeGestora()}
		  {filtroPrograma()}
		  {filtroOrgao()}
		  {filtroUnidade()}
		  {filtroDepartamento()}
		  {filtroExercicio()}

		ORDER BY Def.cddestino
			    ,Def.cdprojetoatividade

		"

        Dim vContainer As New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheLocalizadorGastoBairro"

        Return vContainer

    End Function

    ''' <summary>
    ''' Lists the sustainable-development goals and targets linked to each programme under the
    ''' current key through PPAPROGRAMA_OBJETIVO_META. It returns one row per organisational key and
    ''' link, ordered by link ID after the organisational codes.
    ''' </summary>
    Public Function obterContainerODS() As SULibrary.clsContainer

        Dim vSQLChave As String
        Dim vSQLChave2 As String
        If Me.ModuloPPA Then
            vSQLChave = "Def.cdChavePrimaria"
            vSQLChave2 = "Def.cdChavePrimaria"
        Else
            vSQLChave = "Def.dtAnoReferencia AS cdChavePrimaria"
            vSQLChave2 = "dtAnoReferencia"
        End If

        Dim OrderBy As String
        If Me.Ordenacao = 1 Then
            OrderBy = $"ORDER BY {vSQLChave2}
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
			                       ,Def.cdPrograma
								   ,ODS.ID"
        Else
            OrderBy = $"ORDER BY {vSQLChave2}
			                       ,Def.cdPrograma
			                       ,Def.cdOrgao
			                       ,Def.cdUnidade
			                       ,Def.cdDepartamento
								   ,ODS.ID"
        End If

        ' All three sustainable-development joins are inner joins, so programmes with no linked
        ' target do not appear. Prog.ID is the join key, so definitions whose programme is missing
        ' from QueryPPAPrograma are dropped as well.
        Dim vSQL As AutoStringBuilder = $"
		SELECT DISTINCT
               {vSQLChave}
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
		  AND {vSQLChave2} = {Chave}

		  {filtroTipoRegistro()}
		  {filtroUnidadeGestora()}
		  {filtroPrograma()}
		  {filtroOrgao()}
		  {filtroUnidade()}
		  {filtroDepartamento()}
		  {filtroExercicio()}

		{OrderBy}
		"

        Dim vContainer As New SULibrary.clsContainer
        vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)
        vContainer.Name = "DetalheODS"

        Return vContainer

    End Function

    ''' <summary>
    ''' Returns the calendar year at position pos in the plan, as text: the dtInicioPPA of the PPA
    ''' row for Chave, plus pos − 1. For example, 2022 with pos 3 gives "2024". pos is not
    ''' range-checked, so 0 gives the year before the start.
    ''' </summary>
    Public Function getAnoPPA(pos As Integer) As String

        ' In PPA mode every position runs the query. In LDO mode only position 1 takes the
        ' Exercicio shortcut, and positions 2–4 still read dtInicioPPA.
        If Me.ModuloPPA OrElse pos <> 1 Then
            Dim vSQL As String
            vSQL = $"SELECT * FROM PPA WHERE cdChavePrimaria = {Chave}"

            Dim vContainer As New SULibrary.clsContainer
            vContainer.LoadFromSQL(vSQL, modConstantesGerais.glbDataBasePAODBC, 512, False)

            ' The result is text, because callers paste it into pivot column names and compare it
            ' with the year parsed from the period strings.
            getAnoPPA = $"{vContainer.FieldByName("dtInicioPPA").AsInteger + (pos - 1)}"
        Else
            getAnoPPA = VB6Methods.CStr6(Me.Exercicio)
        End If

    End Function

    ''' <summary>
    ''' Returns an AND clause that restricts Def.cdUnidadeGestora to the parsed list, or an empty
    ''' string when the report is consolidated. Like every filtro helper, it is rebuilt at each
    ''' interpolation, so a malformed list throws from whichever query is built first.
    ''' </summary>
    Private Function filtroUnidadeGestora() As String

        If Me.Consolidado = False Then
            filtroUnidadeGestora = $"AND Def.cdUnidadeGestora IN {ListaSQLUnidadeGestora(Me.UnidadeGestora)}"
        Else
            filtroUnidadeGestora = ""
        End If

    End Function
    Private Function filtroTipoRegistro() As String

        ' Both conditions must hold to skip the filter. For example, TipoRegistro 0 with any other
        ' PosicaoDados still adds idTipoRegistro = 0.
        If Me.TipoRegistro = 0 And Me.PosicaoDados = enuPosicaoDados.enuPosicaoDados_Todos Then
            filtroTipoRegistro = ""
        Else
            filtroTipoRegistro = $"AND Def.idTipoRegistro = {Me.TipoRegistro}"
        End If

    End Function

    Private Function filtroPrograma() As String

        ' Only the exact text "99999" disables the filter. Nothing goes to CodigoSQL, where
        ' Long.Parse throws.
        If Me.Programa = "99999" Then
            filtroPrograma = ""
        Else
            filtroPrograma = $"AND Def.cdPrograma = {CodigoSQL(Me.Programa)}"
        End If

    End Function

    Private Function filtroOrgao() As String

        ' An empty code means every órgão. Any other code is normalised by CodigoSQL; for example,
        ' "02" becomes 2.
        If Me.Orgao = "" Then
            filtroOrgao = ""
        Else
            filtroOrgao = $"AND Def.cdOrgao = {CodigoSQL(Me.Orgao)}"
        End If

    End Function
    Private Function filtroUnidade() As String

        If Me.Unidade = "" Then
            filtroUnidade = ""
        Else
            filtroUnidade = $"AND Def.cdUnidade = {CodigoSQL(Me.Unidade)}"
        End If

    End Function

    Private Function filtroDepartamento() As String

        If Me.Departamento = "" Then
            filtroDepartamento = ""
        Else
            filtroDepartamento = $"AND Def.cdDepartamento = {CodigoSQL(Me.Departamento)}"
        End If

    End Function

    Private Shared Function CodigoSQL(parCodigo As String) As String
        ' Passes the code through Long, so only a plain integer reaches the SQL. Surrounding
        ' spaces and a leading sign are accepted, and leading zeros are dropped, so " 007" becomes
        ' "7". Non-numeric text throws FormatException, and out-of-range text throws
        ' OverflowException, before any query runs.
        Return Long.Parse(parCodigo, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture).ToString(Globalization.CultureInfo.InvariantCulture)
    End Function

    ''' <summary>
    ''' Rebuilds the unit list as a SQL IN list. Each item is either an integer, rewritten in
    ''' invariant form, or a single-quoted code, whose quotes are re-escaped; anything else throws
    ''' ArgumentException. Example: "(1, 02,'A''B')" becomes "(1,2,'A''B')".
    ''' </summary>
    Private Shared Function ListaSQLUnidadeGestora(parLista As String) As String
        Dim vLista As String = If(parLista, "").Trim()
        ' Only one enclosing pair of parentheses is removed, and only when both are present.
        ' "(1,2" is kept as is, and its first item, "(1", then fails both tests and throws.
        If vLista.StartsWith("(") AndAlso vLista.EndsWith(")") Then
            vLista = vLista.Substring(1, vLista.Length - 2)
        End If

        Dim vItens As New System.Collections.Generic.List(Of String)
        ' Split keeps empty entries, so an empty list, "()" or a trailing comma each produce an
        ' empty item that matches neither branch and throws. A comma inside quotes also splits the
        ' item, and the halves fail the quote test.
        For Each vItem As String In vLista.Split(","c)
            Dim vValor As String = vItem.Trim()
            Dim vNumero As Long
            If Long.TryParse(vValor, Globalization.NumberStyles.Integer, Globalization.CultureInfo.InvariantCulture, vNumero) Then
                vItens.Add(vNumero.ToString(Globalization.CultureInfo.InvariantCulture))
            ElseIf vValor.Length >= 2 AndAlso vValor.StartsWith("'") AndAlso vValor.EndsWith("'") Then
                ' Doubled quotes are first collapsed and then every quote is doubled again, so
                ' both 'A'B' and 'A''B' come out as 'A''B'.
                vItens.Add("'" & vValor.Substring(1, vValor.Length - 2).Replace("''", "'").Replace("'", "''") & "'")
            Else
                Throw New ArgumentException("Unidade gestora inválida.", NameOf(parLista))
            End If
        Next

        Return "(" & String.Join(",", vItens) & ")"
    End Function

    Private Function filtroExercicio() As String

        ' The value 9999 means all years. Any other value is a Short, so it is inserted as a plain
        ' number.
        If Me.Exercicio = 9999 Then
            filtroExercicio = ""
        Else
            filtroExercicio = $"AND Def.dtExercicio = {Me.Exercicio}"
        End If

    End Function

    ''' <summary>
    ''' Returns the UNION ALL branch that obterContainerAnoMetaFisica appends to its innermost
    ''' select, or an empty string when ListarAnalitico is "N". UNION ALL matches columns by
    ''' position, so this column list must keep the same count and order as that select.
    ''' </summary>
    Private Function MontaSQLMetasEstagioSintetico() As String

		Dim vSQLChave As String
		Dim vSQLChave2 As String
		Dim vSQL As AutoStringBuilder

		If Me.ListarAnalitico = "N" Then
			MontaSQLMetasEstagioSintetico = ""
		Else

			' The same PPA/LDO key choice as the host query, so both halves of the union produce a
			' cdChavePrimaria column.
			If Me.ModuloPPA Then
				vSQLChave = "Def.cdChavePrimaria"
				vSQLChave2 = "cdChavePrimaria"
			Else
				vSQLChave = "Def.dtAnoReferencia AS cdChavePrimaria"
				vSQLChave2 = "dtAnoReferencia"
			End If

			' Milestone rows take MES_META_FISICA 0, periodicity 1 and the label 'Anual', so they
			' group and sort as annual entries, and Quantidade is the milestone value, joined on
			' the year of its predicted date. Their realised subqueries filter by exercise and
			' getAnoPPA(n) but not by month, so each carries the year's whole realised total.
			' Building this text runs four more getAnoPPA queries.
			vSQL = $" UNION ALL
                SELECT DISTINCT 
                         {vSQLChave}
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

						,(SELECT Sum(AMF.QUANTIDADE_REALIZADA)
                         FROM   AVALIACAO_META_FISICA AMF
                         WHERE  AMF.EXERCICIO = Defit.DtAnoExercicio
                            AND AMF.PROGRAMA = Def.cdPrograma
							AND AMF.DESTINO = Def.cdDestino
							AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
							AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
							AND AMF.ORGAO = Def.cdOrgao
							AND AMF.UNIDADE = Def.cdUnidade
							AND AMF.DEPARTAMENTO = def.cdDepartamento
							AND AMF.FUNCAO = Def.cdFuncao
							AND AMF.SUBFUNCAO = Def.cdSubFuncao
							AND AMF.EXERCICIO = {getAnoPPA(1)}) AS quantidadeRealizada1

						,(SELECT Sum(AMF.QUANTIDADE_REALIZADA)
                         FROM   AVALIACAO_META_FISICA AMF
                         WHERE  AMF.EXERCICIO = Defit.DtAnoExercicio
                            AND AMF.PROGRAMA = Def.cdPrograma
							AND AMF.DESTINO = Def.cdDestino
							AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
							AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
							AND AMF.ORGAO = Def.cdOrgao
							AND AMF.UNIDADE = Def.cdUnidade
							AND AMF.DEPARTAMENTO = def.cdDepartamento
							AND AMF.FUNCAO = Def.cdFuncao
							AND AMF.SUBFUNCAO = Def.cdSubFuncao
							AND AMF.EXERCICIO = {getAnoPPA(2)}) AS quantidadeRealizada2

						,(SELECT Sum(AMF.QUANTIDADE_REALIZADA)
                         FROM   AVALIACAO_META_FISICA AMF
                         WHERE  AMF.EXERCICIO = Defit.DtAnoExercicio
                            AND AMF.PROGRAMA = Def.cdPrograma
							AND AMF.DESTINO = Def.cdDestino
							AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
							AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
							AND AMF.ORGAO = Def.cdOrgao
							AND AMF.UNIDADE = Def.cdUnidade
							AND AMF.DEPARTAMENTO = def.cdDepartamento
							AND AMF.FUNCAO = Def.cdFuncao
							AND AMF.SUBFUNCAO = Def.cdSubFuncao
							AND AMF.EXERCICIO = {getAnoPPA(3)}) AS quantidadeRealizada3

						,(SELECT Sum(AMF.QUANTIDADE_REALIZADA)
                         FROM   AVALIACAO_META_FISICA AMF
                         WHERE  AMF.EXERCICIO = Defit.DtAnoExercicio
                            AND AMF.PROGRAMA = Def.cdPrograma
							AND AMF.DESTINO = Def.cdDestino
							AND AMF.PROJETO_ATIVIDADE = Def.cdProjetoAtividade
							AND AMF.SUBPROJETO_SUBATIVIDADE = Def.cdSubProjetoSubAtividade
							AND AMF.ORGAO = Def.cdOrgao
							AND AMF.UNIDADE = Def.cdUnidade
							AND AMF.DEPARTAMENTO = def.cdDepartamento
							AND AMF.FUNCAO = Def.cdFuncao
							AND AMF.SUBFUNCAO = Def.cdSubFuncao
							AND AMF.EXERCICIO = {getAnoPPA(4)}) AS quantidadeRealizada4

                FROM Query{dsPrefixoTabela}DefinicaoProjAtividade{NmView} Def
	                INNER JOIN Query{dsPrefixoTabela}DefinicaoProjAtividadeItens{NmView} DefIt 
				             ON	Def.{vSQLChave2} = DefIt.{vSQLChave2} 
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
	              AND Def.{vSQLChave2} = {Chave}

                {filtroTipoRegistro()}
                {filtroUnidadeGestora()}
                {filtroPrograma()}
                {filtroOrgao()}
                {filtroUnidade()}
                {filtroDepartamento()}
				{filtroExercicio()}
		"

			MontaSQLMetasEstagioSintetico = vSQL
		End If

    End Function

End Class
