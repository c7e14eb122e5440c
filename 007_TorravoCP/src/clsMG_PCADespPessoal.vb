' Produces a landscape PDF report, code 763, that sets a unit group's gross revenue against its
' deductions and exclusions to reach a net figure. subChamaRelatorio drives the flow. It first
' turns the unit group into IN-list text kept in glfGrupoUg. It then calls the SQL builders, each
' of which writes its statement into the shared global glbSQL, and loads each result into a
' container before the next builder overwrites it. The gross revenue query also reuses glbSQL, and
' the containers and computed totals go to the report before it is rendered.
Imports System.Runtime.InteropServices
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=true),
ProgId("CPRel.clsMG_PCADespPessoal"),VBLibrary.VB6ObjectAttribute("CPRel.clsMG_PCADespPessoal")> _
Public Class clsMG_PCADespPessoal

    Private objIAGlobals As New clsIAGlobals

    ''' <summary>
    ''' Loaded by code in subChamaRelatorio; its Consolidado flag decides how glfGrupoUg is built.
    ''' </summary>
    Private clsGrupoUnidadeGestora As New objGrupoUnidadeGestora

    ''' <summary>
    ''' Parenthesised unit list placed straight after "IN " in the gross revenue and deduction
    ''' queries, so it must be set before those builders run.
    ''' </summary>
    Private glfGrupoUg As String = ""
    Private locRel As clsRelatorioDesenvolvimento
    ''' <summary>
    ''' Used both to create the report layout and to publish its signers, so both calls refer to the
    ''' same report.
    ''' </summary>
    Const CodigoRelatorio As Short = 763


    Public Function InitDatabase(ByVal parINI As String)

        'Chama a rotina de inicialização dos dados
        Call objIAGlobals.InitDatabaseGlobal(parINI,, ,True)

    End Function
    ''' <summary>
    ''' Produces nothing when FugPublicarAssinantesRelatorio returns False, though the containers
    ''' and report object are still created.
    ''' </summary>
    Public Sub subChamaRelatorio(ByVal parCaminho As String, ByVal parCdUG As String, _
                                 Optional ByVal parDiretorioExecutavel As String = Nothing)

        ' CL11 ends up with the exclusion rows and CL14 with the deduction rows; the layout sees
        ' them as XML_Exclusoes and XML_Deducoes.
        Dim CL11 As clsContainer
        Dim CL14 As clsContainer

        CL11 = New clsContainer
        CL14 = New clsContainer

        locRel = fugCreateDevReport(CodigoRelatorio, "cpre763.mrt",,,, parDiretorioExecutavel, enuOrientacao.Landscape)


        If FugPublicarAssinantesRelatorio(locRel, CodigoRelatorio) Then
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = parCdUG
            clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glfGrupoUg = clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                ' Wraps a bare list only, e.g. "1,2" becomes "(1,2)" while "(1,2)" is kept, so the
                ' text always fits after "IN ".
                glfGrupoUg = If(InStr(1, glfGrupoUg, "(") <> 0, glfGrupoUg, "(" & glfGrupoUg & ")")
            Else
                ' A consolidated group takes every unit coded below 9998, as a subquery that also
                ' fits after "IN ".
                glfGrupoUg = "(SELECT cdUnidadeGestora FROM UNIDADEGESTORA WHERE cdUnidadeGestora < 9998)"
            End If

            ' Each builder overwrites glbSQL, so each load has to follow its own builder before
            ' the next one runs.
            Call fugMontaSQLDeducoes()

            CL14.Name = "Deducoes"
            CL14.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC)

            Call fugMontaSQLExclusoes()

            CL11.Name = "Exclusoes"
            CL11.LoadFromSQL(glbSQL, glbDatabaseMvtoODBC)

            locRel.ConfiguraVariavel("inUG", glfGrupoUg)
            locRel.ConfiguraVariavel("dtExercicio", glbExercicio)

            ' A Nothing result from an unread query converts to 0 here.
            Dim mvlReceitaBruta As Decimal = fugRetornaReceitaArrecadadaBruta()
            locRel.ConfiguraVariavel("vlReceitaArrecadadaBruta", mvlReceitaBruta)

            Dim mvlReceitaLiquida As Decimal

            ' Only rows with positive valor are subtracted. E.g. gross 1000, deduction rows 120
            ' and -5, exclusion rows 30, 0 and 10 give 1000 - 120 - 40 = 840.
            mvlReceitaLiquida = mvlReceitaBruta - CL14.SumWhere("valor", "valor > 0") - CL11.SumWhere("valor", "valor > 0")

            locRel.ConfiguraVariavel("vlReceitaArrecadadaLiquida", mvlReceitaLiquida)

            locRel.ConfiguraVariavel("dsFonte", ObterInformacoesRodape)

            locRel.AdicionaContainer("XML_Exclusoes", CL11)
            locRel.AdicionaContainer("XML_Deducoes", CL14)


            ' Writes parCaminho & "\DESP_PESSOAL_" & exercise & ".PDF", so a later run for the
            ' same exercise and folder targets the same file name.
            locRel.GeraRelatorio(parCaminho & "\DESP_PESSOAL_" & glbExercicio & ".PDF", "PDF")
        End If
    End Sub
    ''' <summary>
    ''' Returns the gross revenue of the units in glfGrupoUg, counting only revenues whose level-1
    ''' nature code is 1, or Nothing when the query is not read.
    ''' </summary>
    Private Function fugRetornaReceitaArrecadadaBruta()

        Dim mvlRetorno

        ' Month <= 12 admits every month. Grouping by a level already fixed to 1 leaves at most
        ' one group, and COALESCE turns "no rows" into 0.
        glbSQL = "SELECT COALESCE((SELECT SUM(vlreceitaarrecadadabruta)"
        glbSQL = glbSQL & "                 from dataview_saldo_receita"
        glbSQL = glbSQL & "               Where Month(dtMovimento) <= 12"
        glbSQL = glbSQL & "             AND cdUnidadeGestora IN " & glfGrupoUg
        glbSQL = glbSQL & "                 AND dbo.funRetornaNivel(cdNaturezaReceita, 1) = 1"
        glbSQL = glbSQL & "               GROUP BY dbo.funRetornaNivel(cdNaturezaReceita,"
        glbSQL = glbSQL & "                                            1)),0) as vlReceitaArrecadaBruta"

        ' The value is read only when Not applied to the call's result equals 0, which is when the
        ' call returns True.
        If (Not supCreateRecordset(glbSQL, 0,
                              glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Snapshot, glbPlataforma)) = 0 Then
            mvlRetorno = glbSnapShot!vlReceitaArrecadaBruta.Value

        End If

        Return mvlRetorno
    End Function

    ''' <summary>
    ''' Leaves in glbSQL a query with two rows (description, valor): the current-revenue deductions
    ''' other than FUNDEB, and the FUNDEB deduction. Each uses the same unit and level-1 filters as
    ''' the gross revenue query.
    ''' </summary>
    Private Function fugMontaSQLDeducoes()

        glbSQL = "SELECT '(-) Deduções da Receita Corrente (Exceto FUNDEB)' AS descricao"
        ' Adds the six deduction columns per row before summing, so the first row is their
        ' combined total.
        glbSQL = glbSQL & " ,coalesce((select SUM (vlDedRenuncia + vlDedRestituicao + vlDedDescontoConcedido + vlDedCompensacao"
        glbSQL = glbSQL & " + vlDedOutrasDeducoes + vlDedRetificacao)"
        glbSQL = glbSQL & " from dataview_saldo_receita"
        glbSQL = glbSQL & " Where Month(dtMovimento) <= 12"
        glbSQL = glbSQL & " and cdunidadegestora in " & glfGrupoUg
        glbSQL = glbSQL & " AND dbo.funRetornaNivel(cdNaturezaReceita,1) = 1"
        glbSQL = glbSQL & " GROUP BY dbo.funRetornaNivel(cdNaturezaReceita,1)),0) as valor"

        ' Each branch is a scalar subquery wrapped in coalesce, so each branch gives exactly one
        ' row, 0 when nothing matches.
        glbSQL = glbSQL & " Union All"

        glbSQL = glbSQL & " SELECT '(-) Deduções de Receita para formação do FUNDEB' AS descricao"
        glbSQL = glbSQL & " ,coalesce((select SUM(vlDedFUNDEB)"
        glbSQL = glbSQL & " from dataview_saldo_receita"
        glbSQL = glbSQL & " Where Month(dtMovimento) <= 12"
        glbSQL = glbSQL & " and cdunidadegestora in " & glfGrupoUg
        glbSQL = glbSQL & " AND dbo.funRetornaNivel(cdNaturezaReceita,1) = 1"
        glbSQL = glbSQL & " GROUP BY dbo.funRetornaNivel(cdNaturezaReceita, 1) ),0) as valor"


    End Function

    ''' <summary>
    ''' Leaves in glbSQL a query with three rows (description, valor, indice): intra-budget current
    ''' revenue, servant contributions to the own pension scheme, and compensation between pension
    ''' regimes.
    ''' </summary>
    Private Function fugMontaSQLExclusoes()


        Dim mbExist As Boolean = False
        ' The RPPS unit list goes into the SQL only when it is non-empty, so an empty list never
        ' produces "IN ()".
        Dim mvUgsRPPS = "0"
        If VBLibrary.VB6Methods.Len6(funRetornaUGsRPPS()) > 0 Then
            mvUgsRPPS = funRetornaUGsRPPS()
            mbExist = True
        End If

        ' Row 1 uses level 1 = 7 and level 2 = 1 and has no unit filter, so it does not depend on
        ' glfGrupoUg.
        glbSQL = "SELECT 'Receitas Corrente Intraorçamentária' AS descricao"
        glbSQL = glbSQL & " ,COALESCE((SELECT SUM(vlreceitaarrecadadabruta)"
        glbSQL = glbSQL & "                  from dataview_saldo_receita"
        glbSQL = glbSQL & "                 Where Month(dtMovimento) <= 12"
        glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(cdNaturezaReceita,"
        glbSQL = glbSQL & "                                           1) = 7"
        glbSQL = glbSQL & "                   AND dbo.funRetornaNivel(cdNaturezaReceita,2) = 1"
        glbSQL = glbSQL & "                 GROUP BY dbo.funRetornaNivel(cdNaturezaReceita,1)"
        glbSQL = glbSQL & "                          ,dbo.funRetornaNivel(cdNaturezaReceita,2)),0) AS valor,"
        glbSQL = glbSQL & " 1 as indice"
        ' Row 2 sums the vlArrecadada rows of the derived table Exclusoes, built from up to three
        ' subqueries for cdConta 2. coalesce turns an empty table into 0.
        glbSQL = glbSQL & " UNION SELECT 'Contribuição dos Servidores para o Sistema Próprio de Previdência' as descricao,"
        glbSQL = glbSQL & " coalesce(SUM(vlArrecadada),0) as valor, 2 as indice "
        glbSQL = glbSQL & " FROM ("
        ' Adds Receita/SaldoReceita revenue of the RPPS units, matched by nature code to
        ' RelLRFRCLDeducao rows of the movement date's year.
        If mbExist Then
            glbSQL = glbSQL & " SELECT SUM(vlReceitaArrecadada) AS vlArrecadada "
            glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelLRFRCLDeducao, dataview_natureza_receita dnr "
            glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
            glbSQL = glbSQL & " AND dtMesMovimento <= 12"
            glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtMes = SaldoReceita.dtMesMovimento"
            glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtAno = " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & " AND cdCategoriaEconomica > 0 "
            glbSQL = glbSQL & " AND Receita.idNaturezareceita = dnr.idNaturezareceita "
            glbSQL = glbSQL & " AND dnr.idnaturezareceita = RelLRFRCLDeducao.idnaturezareceita"
            ' Contribuição dos servidores para o Sistema Próprio de Previdência do Servidor
            glbSQL = glbSQL & " AND cdConta IN(2)"
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN  (" & mvUgsRPPS & ") "
            glbSQL = glbSQL & " GROUP BY cdConta, dtMesMovimento, cdCategoriaEconomica"
            ' With UNION instead of UNION ALL, identical vlArrecadada values from different
            ' subquery rows are merged before the outer SUM.
            glbSQL = glbSQL & " UNION "
        End If
        ' Balance-sheet amounts net of reductions for entity 300, matched to deduction rows of the
        ' same month, year and nature.
        glbSQL = glbSQL & " SELECT SUM(RelLRFBalancoOrcamentario.vlRealizado - RelLRFBalancoOrcamentario.vlReducao) AS vlArrecadada "
        glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLDeducao "
        glbSQL = glbSQL & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "
        ' The window takes the exercise year from month 12 on, or months up to 12 of the movement
        ' date's year. When both years are the same, the second branch alone covers every month.
        glbSQL = glbSQL & " AND ((RelLRFBalancoOrcamentario.dtAno = " & glbExercicio
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.dtMes >= 12)"
        glbSQL = glbSQL & " OR (RelLRFBalancoOrcamentario.dtAno = " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.dtMes <= 12))"
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 AND RelLRFBalancoOrcamentario.dtMes > 0"
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.cdCategoriaEconomica > 0"
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.idnaturezareceita = RelLRFRCLDeducao.idnaturezareceita"
        glbSQL = glbSQL & " AND cdConta IN(2)"
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = 300 "
        glbSQL = glbSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica"
        ' Deduction rows with category 0 are summed directly, with no join, under the same year
        ' window.
        glbSQL = glbSQL & " UNION SELECT SUM(vlRealizado) AS vlArrecadada "
        glbSQL = glbSQL & " FROM RelLRFRCLDeducao "
        glbSQL = glbSQL & " WHERE ((RelLRFRCLDeducao.dtAno = " & glbExercicio
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtMes >= 12)"
        glbSQL = glbSQL & " OR (RelLRFRCLDeducao.dtAno = " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtMes <= 12))"
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.cdCategoriaEconomica = 0 "
        glbSQL = glbSQL & " AND cdConta = 2"
        glbSQL = glbSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica) Exclusoes"

        glbSQL = glbSQL & " UNION "

        ' Row 3 repeats row 2's structure for cdConta 4.
        glbSQL = glbSQL & "SELECT 'Compensação entre Regimes de Previdência' as descricao,"
        glbSQL = glbSQL & " coalesce(SUM(vlArrecadada),0) as valor, 3 as indice "
        glbSQL = glbSQL & " FROM ("
        If mbExist Then
            glbSQL = glbSQL & " SELECT SUM(vlReceitaArrecadada) AS vlArrecadada "
            glbSQL = glbSQL & " FROM Receita, SaldoReceita, RelLRFRCLDeducao, dataview_natureza_receita dnr "
            glbSQL = glbSQL & " WHERE Receita.cdReceita = SaldoReceita.cdReceita "
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"
            glbSQL = glbSQL & " AND dtMesMovimento <= 12"
            glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtMes = SaldoReceita.dtMesMovimento"
            glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtAno = " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
            glbSQL = glbSQL & " AND cdCategoriaEconomica > 0 "
            glbSQL = glbSQL & " AND dnr.idNaturezaReceita = Receita.idNaturezaReceita"
            glbSQL = glbSQL & " AND RelLRFRCLDeducao.idnaturezareceita = dnr.idnaturezareceita"
            glbSQL = glbSQL & " AND cdConta IN (4)"
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN (" & mvUgsRPPS & ") "
            glbSQL = glbSQL & " GROUP BY cdConta, dtMesMovimento, cdCategoriaEconomica"
            glbSQL = glbSQL & " UNION "
        End If
        glbSQL = glbSQL & " SELECT SUM(RelLRFBalancoOrcamentario.vlRealizado - RelLRFBalancoOrcamentario.vlReducao) AS vlArrecadada "
        glbSQL = glbSQL & " FROM RelLRFBalancoOrcamentario, RelLRFRCLDeducao "
        glbSQL = glbSQL & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "
        glbSQL = glbSQL & " AND ((RelLRFBalancoOrcamentario.dtAno = " & glbExercicio
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.dtMes >= 12)"
        glbSQL = glbSQL & " OR (RelLRFBalancoOrcamentario.dtAno = " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.dtMes <= 12))"
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdCategoriaEconomica > 0 AND RelLRFBalancoOrcamentario.dtMes > 0"
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.cdCategoriaEconomica > 0"
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.idnaturezareceita = RelLRFRCLDeducao.idnaturezareceita "
        glbSQL = glbSQL & " AND cdConta IN (4)"
        glbSQL = glbSQL & " AND RelLRFBalancoOrcamentario.cdEntidade = 300 "
        glbSQL = glbSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica"
        glbSQL = glbSQL & " UNION SELECT SUM(vlRealizado) AS vlArrecadada "
        glbSQL = glbSQL & " FROM RelLRFRCLDeducao "
        glbSQL = glbSQL & " WHERE ((RelLRFRCLDeducao.dtAno = " & glbExercicio
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtMes >= 12)"
        glbSQL = glbSQL & " OR (RelLRFRCLDeducao.dtAno = " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento)
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.dtMes <= 12))"
        glbSQL = glbSQL & " AND RelLRFRCLDeducao.cdCategoriaEconomica = 0 "
        glbSQL = glbSQL & " AND cdConta = 4"
        glbSQL = glbSQL & " GROUP BY cdConta, RelLRFRCLDeducao.dtMes, RelLRFRCLDeducao.dtAno, RelLRFRCLDeducao.cdCategoriaEconomica) Exclusoes"

        ' indice puts the rows in the order 1, 2, 3 for the report.
        glbSQL = glbSQL & " ORDER BY indice"

    End Function
End Class
