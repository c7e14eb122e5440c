' Builds and prints the budget expense summary when the print button is pressed. The handler
' validates either a date range (option 5) or a month field (every other option), sets the source
' and application flags, and writes a consultation log entry; SQL is built only after that entry
' succeeds. Each optOpcao block assembles the main query in the global glbSQL and, for options 2
' to 5, first opens one or two side recordsets (snpMovimento, snpDespesa, snpCatEconomica). The
' main query is then opened into snpRelatorio, ImprimeRelatorio runs if it has rows while every
' recordset is still open, and afterwards each recordset is closed according to the option that
' opened it before the form is cleared.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dados
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Imports GARMETIX.Financeira.Aplicacao.PL

Partial Public Class frmResumoDespesaOrcam
    Inherits SUControls.SUForm

#Region "Reports"
    ''' <summary>
    ''' Handles the Imprime event. Validation failures return before any state changes. After the
    ''' log gate, any Exit Sub on a failed recordset open leaves the hourglass cursor showing,
    ''' because only the final block resets it. The option blocks are separate If statements rather
    ''' than ElseIf. Each block starts glbSQL with a plain assignment, so if several options were
    ''' set, only the query from the last one would be opened.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        'permite o vb externo, outro computador ter acesso ou não...
        VBLibrary.VB6Methods.DoEvents6()

        ' Option 5 is the only mode driven by a start and end date. Every other mode reads one
        ' month number from mskdtMesInicial, so each path checks only the fields its own queries
        ' use. locdtInicial and locdtFinal, passed along with the masks, are the values later
        ' written into the log text and into the period query's date bounds.
        If optOpcao(5).Value Then
            If Not SULibrary.modSULIB.supValidaData(mskdtInicial, locdtInicial) Then
                ' The failing mask is passed to supVoltaCampo, and the method returns before any
                ' flag, log entry, button state or cursor change, so nothing set later has to be
                ' undone.
                Call SULibrary.modSULIB.supVoltaCampo(mskdtInicial)
                Exit Sub
            End If

            ' The end date is checked only after the start date has passed. A user with two bad
            ' dates is therefore sent back to the start field first.
            If Not SULibrary.modSULIB.supValidaData(mskdtFinal, locdtFinal) Then
                Call SULibrary.modSULIB.supVoltaCampo(mskdtFinal)
                Exit Sub
            End If
        Else
            'validar os campos .text
            If Not supCampoPreenchido(mskdtMesInicial) Then Exit Sub
        End If

        'se for consolidado
        If mskcdUG.Text = "" Then

            'carrega o titulos e traz a UG
            mskcdUG.Text = glbCdUgCriacao
        End If

        'impressora...
        sbbButtonBar.ButtonEnabled("Imprime") = False

        'seleciona as Fonte de Recurso
        PorFonteRecurso = 0

        ' PorFonteRecurso and PorCodigoAplicacao are reset to 0 on every print and set to -1 only
        ' when their boxes are ticked. -1 is the all-bits-set value VB uses for True. Later tests
        ' written as (PorFonteRecurso And locInFonteRecurso <> "") are evaluated bitwise: -1 And
        ' True gives -1, a true condition, while 0 And anything gives 0, so the filter is skipped.
        ' Both operands are evaluated, because And does not short-circuit.
        If chkListaFonteRecurso.Value = 1 Then

            PorFonteRecurso = -1
            ' locQtdeFonte keeps 999 only when the source grid has no row past index 0. Otherwise
            ' it is zeroed immediately before subSelecionaFonte runs, so that routine starts from
            ' 0 rather than from 999.
            locQtdeFonte = 999
            If trgFonteRecurso.RowIndex > 0 Then

                locQtdeFonte = 0

                ' The source filter text locInFonteRecurso is appended to the queries below only
                ' when it is non-empty. When this call is skipped, the flag still adds the source
                ' columns to SELECT, GROUP BY and ORDER BY, but the rows are not narrowed by
                ' source.
                Call subSelecionaFonte()
            End If
        End If

        'seleciona Aplicação
        PorCodigoAplicacao = 0

        ' No selection routine runs for applications; locInAplicacao is used as it stands. In
        ' every query below, the application column is added only inside the PorFonteRecurso <> 0
        ' branch. Ticking applications without sources therefore filters rows by application but
        ' never groups or sorts by it.
        If chkListaCodigoAplicacao.Value = 1 Then PorCodigoAplicacao = -1

        'grava operação de log de consulta...
        glbFuncao = Me.Caption

        'grava operação de log de consulta...
        If optOpcao(5).Value Then
            ' glbFuncao and glbServico describe this request for funIncluiLogConsulta. The text
            ' names the validated date range in period mode and the raw month field otherwise; a
            ' month field of 04, for example, gives "Relatório: mês 04".
            glbServico = "Relatório: período " & locdtInicial & " a " & locdtFinal
        Else
            glbServico = "Relatório: mês " & mskdtMesInicial.Text
        End If


        ' All query and print work sits inside this test. If funIncluiLogConsulta returns False,
        ' no SQL is built or opened, and the method ends with the print button still in the
        ' disabled state set just above.
        If modFuncoesGerais.funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then

            ' The hourglass is set here and put back to the default cursor only inside the block
            ' that runs after snpRelatorio opens successfully.
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            ' The report configuration for loccdRelatorio is loaded through the ODBC connection
            ' before any recordset is opened, so it is in place whichever option block runs next.
            Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

            'Primeira previa Por UG
            If optOpcao(1).Value Then

                ' Mode 1 totals by organ and unit. When sources are requested, the source code
                ' and, nested inside it, the application code lead the column list. The GROUP BY
                ' and ORDER BY built further down put them first in the same order, so output is
                ' sorted source, application, organ, unit.
                If PorFonteRecurso <> 0 Then
                    glbSQL = "SELECT Despesa.cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        ' The application code is returned by funRetornacdAplicacao through a
                        ' three-part name made of glbPrefixoPPA followed by "PPA.dbo.", so the
                        ' prefix selects which database hosts the function. GROUP BY later lists
                        ' the raw Despesa.cdAplicacao; this is valid because the selected
                        ' expression depends only on that grouped column.
                        glbSQL = glbSQL & _
                        "" & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdAplicacao) AS cdAplicacao, "
                    End If

                    ' With departments in use, the unit is a real grouping key. Without them, a
                    ' literal 0 fills the cdUnidade column, so the recordset has the same column
                    ' names either way and the constant needs no GROUP BY entry.
                    If glbUsaDepartamento Then
                        glbSQL = glbSQL & _
                        " Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade,"
                    Else
                        glbSQL = glbSQL & _
                        " Despesa.cdOrgao, 0 cdUnidade, dsOrgaoUnidade,"
                    End If
                Else
                    ' Assigning rather than appending discards whatever an earlier use of the
                    ' global glbSQL left in it. Each mode's first glbSQL line works this way.
                    If glbUsaDepartamento Then
                        glbSQL = "SELECT Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade,"
                    Else
                        glbSQL = "SELECT Despesa.cdOrgao, 0 cdUnidade, dsOrgaoUnidade,"
                    End If
                End If

                ' Every SUM below covers all rows that pass the WHERE clause, which in this mode
                ' is months 1 through the chosen month. The unsuffixed columns are therefore
                ' year-to-date totals, and only the ...Mes columns isolate the chosen month.
                glbSQL = glbSQL & _
                " SUM(vlOrcado) AS Orcado, "

                glbSQL = glbSQL & _
                " SUM(vlReservaDeDotacaoMenosEstorno) AS Reserva,"

                ' Suplementado adds the three credit kinds. For example, 200 supplementary, 50
                ' special and 0 extraordinary give 250.
                glbSQL = glbSQL & _
                " SUM(vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno) AS Suplementado,"

                glbSQL = glbSQL & _
                " SUM(vlReducaoOrcamentariaMenosEstorno) AS Reducao,"

                ' Creditos is the budget plus all credits minus reductions. With 1000 budgeted,
                ' 250 of credits and 100 reduced, it is 1000 + 250 - 100 = 1150.
                glbSQL = glbSQL & _
                " SUM(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) AS Creditos,"

                ' Disponivel is Creditos minus the reserve minus the committed amount. The same
                ' checkbox picks gross or net commitment for both Disponivel and Empenhado, so the
                ' two columns stay consistent. Continuing the example, 1150 - 150 reserved - 600
                ' committed = 400.
                If chkListaEmpenhadoBruto.Value = 1 Then
                    glbSQL = glbSQL & _
                    " SUM(vlOrcadoMenosEstorno  + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno - vlReservaDeDotacaoMenosEstorno - vlempenhadobruto) AS Disponivel,"

                    glbSQL = glbSQL & _
                    " SUM(vlEmpenhadoBruto) AS Empenhado,"
                Else
                    glbSQL = glbSQL & _
                    " SUM(vlOrcadoMenosEstorno  + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno - vlReservaDeDotacaoMenosEstorno - vlempenhadoliquido) AS Disponivel,"

                    glbSQL = glbSQL & _
                    " SUM(vlEmpenhadoLiquido) AS Empenhado,"
                End If

                glbSQL = glbSQL & _
                " SUM(vlLiquidadoMenosEstorno) as Liquidado,"

                glbSQL = glbSQL & _
                " SUM(vlPagoMenosEstorno) AS Pago,"

                ' AEfetuar always uses net commitment, whatever the checkbox says. For example,
                ' 600 net committed with 450 paid gives 150.
                glbSQL = glbSQL & _
                " SUM(vlempenhadoliquido - vlPagoMenosEstorno) AS AEfetuar,"

                ' The year-to-date annulled total is read here. Mode 1 also has the per-month
                ' AnuladoMes column below, so no separate annulment recordset is needed.
                glbSQL = glbSQL & _
                " SUM(vlAnuladoMenosEstorno) AS ValorAnuladoAno,"

                ' APagar is liquidated but not yet paid. For example, 500 liquidated and 450 paid
                ' leave 50.
                glbSQL = glbSQL & _
                " SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) as APagar, "

                'incluindo a quadricima do empenhado
                If chkListaEmpenhadoBruto.Value = 1 Then
                    ' Val turns the month text into a number, so "04" becomes 4. The WHERE clause
                    ' keeps months 1 to 4, while this CASE adds only rows whose dtMovimento falls
                    ' in month 4; a March row contributes 0 here but still counts in the
                    ' year-to-date Empenhado.
                    glbSQL = glbSQL & _
                    " SUM(CASE WHEN MONTH(dtMovimento) = " & Val(mskdtMesInicial.Text) & " THEN vlEmpenhadoBruto   ELSE 0 END) EmpenhadoMes, "
                Else
                    'na ausencia do comando chkListaEmpenhadoBruto o padrao eh liquido...
                    glbSQL = glbSQL & _
                    " SUM(CASE WHEN MONTH(dtMovimento) = " & Val(mskdtMesInicial.Text) & " THEN vlEmpenhadoLiquido ELSE 0 END) EmpenhadoMes, "
                End If

                glbSQL = glbSQL & _
                " SUM(CASE WHEN MONTH(dtMovimento) = " & Val(mskdtMesInicial.Text) & " THEN vlLiquidadoMenosEstorno ELSE 0 END) LiquidadoMes, "

                glbSQL = glbSQL & _
                " SUM(CASE WHEN MONTH(dtMovimento) = " & Val(mskdtMesInicial.Text) & " THEN vlPagoMenosEstorno      ELSE 0 END) PagoMes, "

                ' AnuladoMes is the last selected column, so it has no trailing comma; the FROM
                ' clause follows directly.
                glbSQL = glbSQL & _
                " SUM(CASE WHEN MONTH(dtMovimento) = " & Val(mskdtMesInicial.Text) & " THEN vlAnuladoMenosEstorno   ELSE 0 END) AnuladoMes "

                ' This is a comma join with no ON clause. The link between Despesa and
                ' OrgaoUnidade is made by the conditions in the WHERE clause that follows.
                glbSQL = glbSQL & _
                " FROM dataview_saldo_despesa Despesa, OrgaoUnidade"

                glbSQL = glbSQL & _
                " WHERE Despesa.cdOrgao = OrgaoUnidade.cdOrgao"

                ' The joined descriptions are limited to unit-level rows (cdDepartamento = 0) or,
                ' without departments, to organ-level rows (cdUnidade = 0). Any other OrgaoUnidade
                ' row sharing the same codes would repeat each Despesa row in the join and inflate
                ' every SUM.
                If glbUsaDepartamento Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdUnidade = OrgaoUnidade.cdUnidade"

                    glbSQL = glbSQL & _
                    " AND OrgaoUnidade.cdDepartamento = 0 "
                Else
                    glbSQL = glbSQL & _
                    " AND OrgaoUnidade.cdUnidade = 0"
                End If

                'volta com a comparação de Unidades Gestoras
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    ' inGrupoUnidadeGestora follows " IN " directly, so it must already carry its
                    ' own parentheses, as in "(1,2)". When the group is consolidated, no
                    ' unit-manager filter is added and all of them are summed.
                    glbSQL = glbSQL & _
                    " AND Despesa.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ' Val reads only leading digits and returns 0 when there are none. BETWEEN 1 AND 0
                ' matches no row, which leads to the no-records message rather than an error.
                glbSQL = glbSQL & _
                " AND month(dtMovimento) Between 1 AND " & Val(mskdtMesInicial.Text)

                ' The source filter is added only when the flag is set and the list text is
                ' non-empty. Like the unit-manager list, locInFonteRecurso must already be
                ' parenthesised.
                If (PorFonteRecurso And locInFonteRecurso <> "") Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                End If

                ' The application filter depends only on its own flag and list. Unlike the
                ' application column, it is applied even when sources are not requested.
                If (PorCodigoAplicacao And locInAplicacao <> "") Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdAplicacao IN " & locInAplicacao
                End If

                ' GROUP BY must name every non-aggregated column that is not a constant. The keys
                ' are appended with trailing commas in the same order as the SELECT, and the
                ' organ/unit part ends without a comma.
                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " GROUP BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then

                        'seleciona Aplicação
                        glbSQL = glbSQL & _
                        " Despesa.cdAplicacao,"
                    End If

                    If glbUsaDepartamento Then
                        glbSQL = glbSQL & _
                        " Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade"
                    Else
                        glbSQL = glbSQL & _
                        " Despesa.cdOrgao, dsOrgaoUnidade"
                    End If

                    ' ORDER BY repeats the grouping keys in the same order, so the grouped rows
                    ' come out sorted the way the SELECT lists them.
                    glbSQL = glbSQL & _
                    " ORDER BY Despesa.cdFonteRecurso,"
                    If PorCodigoAplicacao <> 0 Then

                        'seleciona Aplicação
                        glbSQL = glbSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                    If glbUsaDepartamento Then
                        glbSQL = glbSQL & _
                        " Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade"
                    Else
                        glbSQL = glbSQL & _
                        " Despesa.cdOrgao, dsOrgaoUnidade"
                    End If
                Else
                    ' Without sources, only organ, unit (when departments are used) and
                    ' description form the key. The literal 0 unit column is again left out of
                    ' both clauses.
                    If glbUsaDepartamento Then
                        glbSQL = glbSQL & _
                        " GROUP BY Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade"

                        glbSQL = glbSQL & _
                        " ORDER BY Despesa.cdOrgao, Despesa.cdUnidade, dsOrgaoUnidade"
                    Else
                        glbSQL = glbSQL & _
                        " GROUP BY Despesa.cdOrgao, dsOrgaoUnidade"

                        glbSQL = glbSQL & _
                        " ORDER BY Despesa.cdOrgao, dsOrgaoUnidade"
                    End If
                End If

            End If

            'Primeira previa Por Cat.Economica + Part.Despesa
            If optOpcao(2).Value Then

                'chkListaFonteRecurso de Fonte de Recurso
                If PorFonteRecurso <> 0 Then
                    ' Mode 2 groups by the eight levels of the expense-nature code instead of by
                    ' organ and unit. The optional source and application columns end in commas
                    ' because the level columns always follow.
                    glbSQL = "SELECT Despesa.cdFonteRecurso,"

                    'seleciona Aplicação

                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        "" & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdAplicacao) AS cdAplicacao, "
                    End If
                Else
                    ' A bare SELECT lets the level list be appended directly, with no leading
                    ' source column.
                    glbSQL = "SELECT "
                End If

                ' funRetornaNivel is called on cdnaturezadespesa for levels 1 to 8, and each
                ' result is aliased cdcategorianivelN. ORDER BY can use these aliases, but GROUP
                ' BY must repeat the full calls, because SQL does not let GROUP BY refer to
                ' select-list aliases.
                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,1) as cdcategorianivel1," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,2) as cdcategorianivel2," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,3) as cdcategorianivel3," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,4) as cdcategorianivel4," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,5) as cdcategorianivel5," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,6) as cdcategorianivel6," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,7) as cdcategorianivel7," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,8) as cdcategorianivel8,"

                ' Unlike mode 1, Orcado here sums vlOrcadoMenosEstorno.
                glbSQL = glbSQL & _
                " SUM(vlOrcadoMenosEstorno) AS Orcado,"

                glbSQL = glbSQL & _
                " SUM(vlReservaDeDotacaoMenosEstorno) AS Reserva,"

                glbSQL = glbSQL & _
                " SUM(vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno) AS Suplementado,"

                glbSQL = glbSQL & _
                " SUM(vlReducaoOrcamentariaMenosEstorno) AS Reducao,"

                glbSQL = glbSQL & _
                " SUM(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) AS Creditos,"

                ' Empenhado and Disponivel come in the opposite order from mode 1. They still
                ' share one checkbox choice, so Disponivel subtracts the same commitment figure
                ' that Empenhado shows.
                If chkListaEmpenhadoBruto.Value = 1 Then
                    glbSQL = glbSQL & _
                    " SUM(vlEmpenhadoBruto) AS Empenhado,"

                    glbSQL = glbSQL & _
                    " SUM(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno - vlReservaDeDotacaoMenosEstorno - vlEmpenhadoBruto) AS Disponivel,"
                Else
                    glbSQL = glbSQL & _
                    " SUM(vlEmpenhadoLiquido) AS Empenhado,"

                    glbSQL = glbSQL & _
                    " SUM(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno - vlReservaDeDotacaoMenosEstorno - vlEmpenhadoLiquido) AS Disponivel,"
                End If

                glbSQL = glbSQL & _
                " SUM(vlLiquidadoMenosEstorno) as Liquidado,"

                glbSQL = glbSQL & _
                " SUM(vlPagoMenosEstorno) AS Pago,"

                glbSQL = glbSQL & _
                " SUM(vlAnuladoMenosEstorno) AS ValorAnuladoAno,"

                ' AEfetuar and APagar are computed as in mode 1: net commitment minus payment, and
                ' liquidation minus payment.
                glbSQL = glbSQL & _
                " SUM(vlEmpenhadoLiquido - vlPagoMenosEstorno) AS AEfetuar,"

                glbSQL = glbSQL & _
                " SUM(vlLiquidadoMenosEstorno - vlPagoMenosEstorno) as APagar,"

                'inclundo o mes
                'montando a quadrimensal
                If chkListaEmpenhadoBruto.Value = 1 Then
                    ' The IIF form does the same month isolation as mode 1's CASE. With month 4,
                    ' only rows where MONTH(dtmovimento) = 4 add their amount, and every other row
                    ' in months 1 to 3 adds 0.
                    glbSQL = glbSQL & _
                    " SUM(IIF(MONTH(dtmovimento) = " & Val(mskdtMesInicial.Text) & ", vlEmpenhadoBruto,0)) As EmpenhadoMes,"
                Else
                    glbSQL = glbSQL & _
                    " SUM(IIF(MONTH(dtmovimento) = " & Val(mskdtMesInicial.Text) & ", vlEmpenhadoLiquido,0)) As EmpenhadoMes,"
                End If

                glbSQL = glbSQL & _
                " SUM(IIF(MONTH(dtmovimento) = " & Val(mskdtMesInicial.Text) & ", vlLiquidadoMenosEstorno,0)) As LiquidadoMes,"

                ' PagoMes is the last month column in this mode, with no AnuladoMes. The chosen
                ' month's annulments come from the separate snpMovimento query built below.
                glbSQL = glbSQL & _
                " SUM(IIF(MONTH(dtmovimento) = " & Val(mskdtMesInicial.Text) & ", vlPagoMenosEstorno,0)) As PagoMes"

                glbSQL = glbSQL & _
                " FROM DATAVIEW_SALDO_DESPESA Despesa "

                ' Months 1 through the chosen month are kept, as in mode 1, but no organ table is
                ' joined. The only row filters are nature, unit manager, source and application.
                glbSQL = glbSQL & _
                " WHERE MONTH(dtmovimento) Between 1 And " & Val(mskdtMesInicial.Text)

                ' Rows without a nature code are left out, since every grouping key here is
                ' derived from that code.
                glbSQL = glbSQL & _
                " and cdNaturezaDespesa is not null "

                'volta com a comparação de Unidades Gestoras
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & _
                    " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If


                'tirou Cronograma

                If (PorFonteRecurso And locInFonteRecurso <> "") Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                End If

                If (PorCodigoAplicacao And locInAplicacao <> "") Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdAplicacao IN " & locInAplicacao
                End If

                ' The optional source and application keys precede the level calls and end in
                ' commas so the first funRetornaNivel call can follow.
                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " GROUP BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                Else
                    glbSQL = glbSQL & _
                    " GROUP BY "
                End If

                ' The same eight calls as in the SELECT are repeated verbatim. Any change to a
                ' level expression in the SELECT must be mirrored here, or the query will no
                ' longer group on the selected expression.
                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,1) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,2) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,3) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,4) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,5) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,6) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,7) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,8) "

                ' Sorting by source, application, then levels 1 to 8 (using the aliases) keeps
                ' rows of the same nature branch adjacent.
                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " ORDER BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                    glbSQL = glbSQL & _
                    " cdCategoriaNivel1, cdCategoriaNivel2,"
                Else
                    glbSQL = glbSQL & _
                    " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2,"
                End If

                glbSQL = glbSQL & _
                " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"

                glbSQL = glbSQL & _
                " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"

                ' The second mode 2 query sums annulments per nature, with the same optional
                ' source and application prefix and the same grouping and sort keys as the main
                ' query. The two result sets therefore follow the same key order.
                If PorFonteRecurso <> 0 Then
                    locSQL = " SELECT Despesa.cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        locSQL = locSQL & _
                        "" & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdAplicacao) AS cdAplicacao,"
                    End If
                Else
                    locSQL = " SELECT "
                End If

                locSQL = locSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,1) as cdcategorianivel1," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,2) as cdcategorianivel2," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,3) as cdcategorianivel3," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,4) as cdcategorianivel4," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,5) as cdcategorianivel5," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,6) as cdcategorianivel6," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,7) as cdcategorianivel7," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,8) as cdcategorianivel8,"

                locSQL = locSQL & _
                " SUM(vlAnuladoMenosEstorno) As Valor"

                locSQL = locSQL & _
                " FROM DATAVIEW_SALDO_DESPESA Despesa "

                ' An equals test rather than BETWEEN restricts this query to the chosen month
                ' alone. For month 4, January to March annulments are excluded.
                locSQL = locSQL & _
                " WHERE Month(dtMovimento) = " & Val(mskdtMesInicial.Text)

                locSQL = locSQL & _
                " and cdNaturezaDespesa is not null "

                ' Rows whose annulment is zero are dropped before grouping, so only natures with
                ' an actual annulment in the month appear.
                locSQL = locSQL & _
                " and vlAnuladoMenosEstorno <> 0 "

                'volta com a comparação de Unidades Gestoras
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    locSQL = locSQL & _
                    " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If (PorFonteRecurso And locInFonteRecurso <> "") Then
                    locSQL = locSQL & _
                    " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                End If

                If (PorCodigoAplicacao And locInAplicacao <> "") Then
                    locSQL = locSQL & _
                    " AND Despesa.cdAplicacao IN " & locInAplicacao
                End If

                If PorFonteRecurso <> 0 Then
                    locSQL = locSQL & _
                    " GROUP BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        locSQL = locSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                Else
                    locSQL = locSQL & _
                    " GROUP BY "
                End If

                locSQL = locSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,1) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,2) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,3) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,4) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,5) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,6) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,7) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,8) "

                If PorFonteRecurso <> 0 Then
                    locSQL = locSQL & _
                    " ORDER BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then

                        'seleciona Aplicação
                        locSQL = locSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                    locSQL = locSQL & _
                    " cdCategoriaNivel1, cdCategoriaNivel2,"
                Else
                    locSQL = locSQL & _
                    " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2,"
                End If

                locSQL = locSQL & _
                " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"

                ' This is the last ORDER BY piece. The finished locSQL is opened into snpMovimento
                ' next, and a failed open ends the method with the hourglass still showing.
                locSQL = locSQL & _
                " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"

                'Trazendo somente um mes, pois eh a previa do Demonstrativo
                'Usado no Demonstrativo
                If Not supCreateRecordset(locSQL, enumServidor.In_PrincipalDatabase, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpMovimento) Then Exit Sub

                'recordset Rubrica...
                locSQL = "SELECT DISTINCT dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) Nivel1,"

                ' The rubric query calls dbo.funRetornaNivel without the glbPrefixoPPA database,
                ' so the name resolves in the database this connection uses. It produces levels 1
                ' to 7 plus the full code and its description.
                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) Nivel2,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) Nivel3,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4) Nivel4,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5) Nivel5,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,6) Nivel6,"


                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,7) Nivel7, cdNaturezaDespesa, "

                locSQL = locSQL & _
                " dsNaturezaDespesa dsCategoria"

                ' The LEFT JOIN keeps every nature, even those with no Despesa row. DISTINCT
                ' removes the repeats a nature gets when several Despesa rows match it.
                locSQL = locSQL & _
                " FROM DATAVIEW_NATUREZA_DESPESA Natureza LEFT JOIN Despesa"


                locSQL = locSQL & _
                " ON Natureza.idNaturezaDespesa = Despesa.idNaturezaDespesa"

                ' 1 = 1 filters nothing. The rubric list covers all natures regardless of month,
                ' unit manager, source or application.
                locSQL = locSQL & _
                " WHERE 1 = 1"

                locSQL = locSQL & _
                " ORDER BY Natureza.cdNaturezaDespesa"

                ' Mode 2 opens two side recordsets, snpMovimento and snpCatEconomica. The final
                ' block closes both only when optOpcao(2) is still set.
                If Not supCreateRecordset(locSQL, enumServidor.In_PrincipalDatabase, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpCatEconomica) Then Exit Sub

            End If

            'd)  Primeira previa Por Cat.Economica
            If optOpcao(3).Value Then

                'chkListaFonteRecurso de Fonte de Recurso
                If PorFonteRecurso <> 0 Then
                    ' Mode 3 groups by nature level with the nature description joined in. Its
                    ' main query has a narrower set of totals, and its second query gives the
                    ' chosen month's commitments.
                    glbSQL = "SELECT Despesa.cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        "" & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdAplicacao) AS cdAplicacao,"
                    End If
                Else
                    glbSQL = "SELECT "
                End If

                ' The nature column is qualified with Despesa because the joined ND view also has
                ' cdNaturezaDespesa; an unqualified name would be ambiguous after the join.
                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) as cdCategoriaNivel1, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,2) as cdCategoriaNivel2," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) as cdCategoriaNivel3," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,4) as cdCategoriaNivel4," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,5) as cdCategoriaNivel5," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,6) as cdCategoriaNivel6," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,7) as cdCategoriaNivel7," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,8) as cdCategoriaNivel8,"

                ' The description comes from ND, so nd.dsNaturezaDespesa must appear in the GROUP
                ' BY as well.
                glbSQL = glbSQL & _
                " nd.dsNaturezaDespesa as dsCatEconomica,"

                glbSQL = glbSQL & _
                " Sum(vlOrcadoMenosEstorno + vlCreditoSuplementarMenosEstorno " & _
                " + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno - vlReducaoOrcamentariaMenosEstorno) AS Creditos,"

                ' In this mode Disponivel starts from vlorcado and does not subtract the reserve.
                ' Taking 1000 as that value, with 250 of credits, 100 reduced and 600 committed,
                ' it gives 550, where mode 1 with a 150 reserve would show 400.
                If chkListaEmpenhadoBruto.Value = 1 Then
                    glbSQL = glbSQL & _
                    " Sum(vlEmpenhadoBruto) AS Empenhado,"

                    glbSQL = glbSQL & _
                    " Sum(vlorcado + vlCreditoSuplementarMenosEstorno" & _
                    " + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno" & _
                    " - vlReducaoOrcamentariaMenosEstorno - vlEmpenhadoBruto) AS Disponivel"
                Else
                    glbSQL = glbSQL & _
                    " Sum(vlEmpenhadoLiquido) AS Empenhado,"

                    glbSQL = glbSQL & _
                    " Sum(vlorcado + vlCreditoSuplementarMenosEstorno" & _
                    " + vlCreditoEspecialMenosEstorno + vlCreditoExtraordinarioMenosEstorno" & _
                    " - vlReducaoOrcamentariaMenosEstorno - vlEmpenhadoLiquido) AS Disponivel"
                End If

                glbSQL = glbSQL & _
                " FROM DATAVIEW_SALDO_DESPESA Despesa "

                ' The INNER JOIN drops Despesa rows whose nature code has no match in
                ' DATAVIEW_NATUREZA_DESPESA, including null codes. This is why no explicit IS NOT
                ' NULL test appears here.
                glbSQL = glbSQL & _
                " INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON "

                glbSQL = glbSQL & _
                "  ND.cdNaturezaDespesa = despesa.cdNaturezaDespesa "


                ' The main mode 3 totals cover months 1 through the chosen month. The month-only
                ' commitment figure comes from the second query opened into snpDespesa.
                glbSQL = glbSQL & _
                " WHERE month(dtmovimento) between 1 and " & Val(mskdtMesInicial.Text)

                'tirou cronograma
                'volta com a comparação de Unidades Gestoras
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & _
                    " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If (PorFonteRecurso And locInFonteRecurso <> "") Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                End If

                If (PorCodigoAplicacao And locInAplicacao <> "") Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdAplicacao IN " & locInAplicacao
                End If

                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " GROUP BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                Else
                    glbSQL = glbSQL & _
                    " GROUP BY "
                End If

                ' The grouping repeats the eight level calls and adds the description. Two natures
                ' with identical levels but different descriptions would stay separate rows.
                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) , " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,2) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,4) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,5) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,6) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,7) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,8) , " & _
                " nd.dsNaturezaDespesa  "

                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " ORDER BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                Else
                    glbSQL = glbSQL & _
                    " ORDER BY "
                End If

                glbSQL = glbSQL & _
                " cdCategoriaNivel1, cdCategoriaNivel2,"

                glbSQL = glbSQL & _
                " cdCategoriaNivel3, cdCategoriaNivel4,"

                glbSQL = glbSQL & _
                " cdCategoriaNivel5, cdCategoriaNivel6,"

                ' The sort ends with dsCatEconomica, an alias of nd.dsNaturezaDespesa, which ORDER
                ' BY may reference.
                glbSQL = glbSQL & _
                " cdCategoriaNivel7, cdCategoriaNivel8, dsCatEconomica"

                'empenhado do mes
                If PorFonteRecurso <> 0 Then
                    ' The second mode 3 query returns the chosen month's commitment per nature
                    ' level, gross or net per the checkbox, keyed and sorted like the main query
                    ' but without the description.
                    locSQL = "SELECT Despesa.cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        locSQL = locSQL & _
                        "" & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdAplicacao) AS cdAplicacao,"
                    End If
                Else
                    locSQL = "SELECT "
                End If

                locSQL = locSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,1) as cdcategorianivel1," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,2) as cdcategorianivel2," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,3) as cdcategorianivel3," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,4) as cdcategorianivel4," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,5) as cdcategorianivel5," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,6) as cdcategorianivel6," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,7) as cdcategorianivel7," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,8) as cdcategorianivel8,"

                If chkListaEmpenhadoBruto.Value = 1 Then
                    locSQL = locSQL & _
                    " Sum(vlEmpenhadoBruto) As Empenhado"
                Else
                    locSQL = locSQL & _
                    " Sum(vlEmpenhadoLiquido) As Empenhado"
                End If

                locSQL = locSQL & _
                " FROM dataview_saldo_despesa Despesa "

                locSQL = locSQL & _
                " WHERE MONTH(dtmovimento) = " & Val(mskdtMesInicial.Text)

                ' Only rows with a positive cdDespesa are counted here, a condition the main mode
                ' 3 query does not apply.
                locSQL = locSQL & _
                "   AND Despesa.cdDespesa > 0"

                'volta com a comparação de Unidades Gestoras
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    locSQL = locSQL & _
                    " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If (PorFonteRecurso And locInFonteRecurso <> "") Then
                    locSQL = locSQL & _
                    " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                End If

                If (PorCodigoAplicacao And locInAplicacao <> "") Then
                    locSQL = locSQL & _
                    " AND Despesa.cdAplicacao IN " & locInAplicacao
                End If

                If PorFonteRecurso <> 0 Then
                    locSQL = locSQL & _
                    " GROUP BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        locSQL = locSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                Else
                    locSQL = locSQL & _
                    " GROUP BY "
                End If

                locSQL = locSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,1) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,2) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,3) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,4) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,5) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,6) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,7) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,8)"

                If PorFonteRecurso <> 0 Then
                    locSQL = locSQL & _
                    " ORDER BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        locSQL = locSQL & _
                        " Despesa.cdAplicacao, "
                    End If
                Else
                    locSQL = locSQL & _
                    " ORDER BY "
                End If

                locSQL = locSQL & _
                " cdCategoriaNivel1, cdCategoriaNivel2,"

                locSQL = locSQL & _
                " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"

                locSQL = locSQL & _
                " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"

                ' For mode 3, snpDespesa holds the month commitments. A failed open ends the
                ' method before the main query runs.
                If Not supCreateRecordset(locSQL, enumServidor.In_PrincipalDatabase, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpDespesa) Then Exit Sub

            End If

            'Primeira previa Por Categoria Economica"
            If optOpcao(4).Value Then
                'chkListaFonteRecurso de Fonte de Recurso
                If PorFonteRecurso <> 0 Then
                    ' Mode 4 uses the same columns and joins as mode 3 but different measures, so
                    ' the field names reaching ImprimeRelatorio are identical while their contents
                    ' differ.
                    glbSQL = "SELECT Despesa.cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        "" & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdAplicacao) AS cdAplicacao,"
                    End If
                Else
                    glbSQL = "SELECT "
                End If

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) as cdCategoriaNivel1, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,2) as cdCategoriaNivel2,"

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) as cdCategoriaNivel3,"

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,4) as cdCategoriaNivel4,"

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,5) as cdCategoriaNivel5,"

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,6) as cdCategoriaNivel6,"

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,7) as cdCategoriaNivel7,"

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,8) as cdCategoriaNivel8,"

                glbSQL = glbSQL & _
                " nd.dsNaturezaDespesa as dsCatEconomica,"

                ' In this mode the column named Empenhado holds the year-to-date paid amount.
                glbSQL = glbSQL & _
                " Sum(vlPagoMenosEstorno) AS Empenhado,"

                'trazer empenhadoso
                If chkListaEmpenhadoBruto.Value = 1 Then

                    glbSQL = glbSQL & _
                    " Sum(vlEmpenhadoBruto) AS Creditos,"

                    ' Creditos holds the commitment (gross or net per the checkbox), and
                    ' Disponivel is commitment minus payment. For example, 600 committed and 450
                    ' paid give 150.
                    glbSQL = glbSQL & _
                    " Sum(vlEmpenhadoBruto - vlPagoMenosEstorno) AS Disponivel"
                Else
                    'com a ausencia do comando vale o liquido

                    glbSQL = glbSQL & _
                    " Sum(vlEmpenhadoLiquido) AS Creditos,"

                    glbSQL = glbSQL & _
                    " Sum(vlEmpenhadoLiquido - vlPagoMenosEstorno) AS Disponivel"
                End If


                glbSQL = glbSQL & _
                " FROM DATAVIEW_SALDO_DESPESA Despesa "

                glbSQL = glbSQL & _
                " INNER JOIN DATAVIEW_NATUREZA_DESPESA ND ON  "

                glbSQL = glbSQL & _
                "    ND.cdNaturezaDespesa = despesa.cdNaturezaDespesa "

                ' The main mode 4 query covers months 1 through the chosen month, with the same
                ' unit-manager, source and application filters as the other modes.
                glbSQL = glbSQL & _
                " WHERE MONTH(dtmovimento) between 1 and " & Val(mskdtMesInicial.Text)

                'volta com a comparação de Unidades Gestoras
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & _
                    " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If


                If (PorFonteRecurso And locInFonteRecurso <> "") Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                End If

                If (PorCodigoAplicacao And locInAplicacao <> "") Then
                    glbSQL = glbSQL & _
                    " AND Despesa.cdAplicacao IN " & locInAplicacao
                End If

                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " GROUP BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                Else
                    glbSQL = glbSQL & _
                    " GROUP BY "
                End If

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,1) , " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,2) , "

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,3) , "

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,4) , "

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,5) , "

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,6) , "

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,7) , "

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(Despesa.cdNaturezaDespesa,8) , "

                glbSQL = glbSQL & _
                " nd.dsNaturezaDespesa "

                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " ORDER BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                Else
                    glbSQL = glbSQL & _
                    " ORDER BY "
                End If

                glbSQL = glbSQL & _
                " cdCategoriaNivel1, cdCategoriaNivel2,"

                glbSQL = glbSQL & _
                " cdCategoriaNivel3, cdCategoriaNivel4,"

                glbSQL = glbSQL & _
                " cdCategoriaNivel5, cdCategoriaNivel6,"

                glbSQL = glbSQL & _
                " cdCategoriaNivel7, cdCategoriaNivel8, dsCatEconomica"

                'pago do mes
                If PorFonteRecurso <> 0 Then
                    ' The mode 4 side query returns the chosen month's payments per nature level,
                    ' again under the alias Empenhado, and opens into the same snpDespesa
                    ' recordset that mode 3 uses.
                    locSQL = "SELECT Despesa.cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        locSQL = locSQL & _
                        "" & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(Despesa.cdAplicacao) AS cdAplicacao,"
                    End If
                Else
                    locSQL = "SELECT "
                End If

                locSQL = locSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,1) as cdcategorianivel1," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,2) as cdcategorianivel2," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,3) as cdcategorianivel3," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,4) as cdcategorianivel4," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,5) as cdcategorianivel5," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,6) as cdcategorianivel6," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,7) as cdcategorianivel7," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,8) as cdcategorianivel8,"

                locSQL = locSQL & _
                " Sum(vlPagoMenosEstorno) As Empenhado"

                locSQL = locSQL & _
                " FROM dataview_saldo_despesa Despesa "

                ' The equals test keeps only the chosen month, and the positive cdDespesa
                ' condition that follows matches mode 3's side query.
                locSQL = locSQL & _
                " WHERE MONTH(dtmovimento) = " & Val(mskdtMesInicial.Text)

                locSQL = locSQL & _
                "   AND Despesa.cdDespesa > 0"

                'volta com a comparação de Unidades Gestoras
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    locSQL = locSQL & _
                    " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                If (PorFonteRecurso And locInFonteRecurso <> "") Then
                    locSQL = locSQL & _
                    " AND Despesa.cdFonteRecurso IN " & locInFonteRecurso
                End If

                If (PorCodigoAplicacao And locInAplicacao <> "") Then
                    locSQL = locSQL & _
                    " AND Despesa.cdAplicacao IN " & locInAplicacao
                End If

                If PorFonteRecurso <> 0 Then
                    locSQL = locSQL & _
                    " GROUP BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        locSQL = locSQL & _
                        " Despesa.cdAplicacao,"
                    End If
                Else
                    locSQL = locSQL & _
                    " GROUP BY "
                End If

                locSQL = locSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,1) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,2) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,3) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,4) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,5) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,6) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,7) ," & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdnaturezadespesa,8)"

                If PorFonteRecurso <> 0 Then
                    locSQL = locSQL & _
                    " ORDER BY Despesa.cdFonteRecurso,"

                    If PorCodigoAplicacao <> 0 Then
                        locSQL = locSQL & _
                        " Despesa.cdAplicacao, "
                    End If
                Else
                    locSQL = locSQL & _
                    " ORDER BY "
                End If

                locSQL = locSQL & _
                " cdCategoriaNivel1, cdCategoriaNivel2,"

                locSQL = locSQL & _
                " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"

                locSQL = locSQL & _
                " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"

                ' snpDespesa is opened here for mode 4. The final block closes it because neither
                ' 1, 2 nor 5 is set.
                If Not supCreateRecordset(locSQL, enumServidor.In_PrincipalDatabase, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpDespesa) Then Exit Sub

            End If

            ' Mode 5 reads a different view and filters by the validated date range rather than by
            ' a month number. Its ...Mes aliases therefore hold totals for the whole range.
            If optOpcao(5).Value Then 'Previa Demonstrativo

                'chkListaFonteRecurso de Fonte de Recurso
                If PorFonteRecurso <> 0 Then
                    ' COALESCE shows rows with no source as 0. GROUP BY uses the raw
                    ' cdFonteRecurso, so all null-source rows still form a single group, displayed
                    ' with source 0.
                    glbSQL = "SELECT COALESCE(cdFonteRecurso,0) cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        "" & glbPrefixoPPA & "PPA.dbo.funRetornacdAplicacao(cdAplicacao) AS cdAplicacao, "
                    End If
                Else
                    glbSQL = "SELECT  "
                End If

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,1) as cdcategorianivel1, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,2) as cdcategorianivel2, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,3) as cdcategorianivel3, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,4) as cdcategorianivel4, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,5) as cdcategorianivel5, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,6) as cdcategorianivel6, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,7) as cdcategorianivel7, " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,8) as cdcategorianivel8, "

                ' Despite the Mes suffix, these sums cover every row between locdtInicial and
                ' locdtFinal. For a three-month range, EmpenhadoMes is the three-month commitment.
                If chkListaEmpenhadoBruto.Value = 1 Then
                    glbSQL = glbSQL & _
                    " Sum ( vlempenhadoBruto ) AS EmpenhadoMes ,"
                Else
                    glbSQL = glbSQL & _
                    " Sum ( vlempenhadoLiquido ) AS EmpenhadoMes ,"
                End If


                'somente saldos não abertos por conta POR MES ou acumulados...

                glbSQL = glbSQL & _
                " Sum ( vlLiquidadoMenosEstorno ) AS LiquidadoMes ,"

                ' AnuladoMes comes from the same view and range here, so mode 5 needs no separate
                ' annulment recordset.
                glbSQL = glbSQL & _
                " Sum ( vlAnuladoMenosEstorno) AS AnuladoMes ,"

                glbSQL = glbSQL & _
                " Sum ( vlPagoMenosEstorno ) AS PagoMes"

                ' The WHERE that follows writes both bounds between # delimiters in month/day/year
                ' form through Format6, so day 5 of month 3 is written 03/05 followed by the year.
                ' BETWEEN includes both ends.
                glbSQL = glbSQL & _
                " FROM DATAVIEW_SALDO_DESPESA_DESPESA_SECUNDARIA "

                'as tabelas destinadas pela base secundária não possui mais o cronograma, então deixamos somente o saldo acumulado
                glbSQL = glbSQL & _
                " WHERE dtMovimento" & _
                " Between #" & VBLibrary.VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & _
                VBLibrary.VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"

                'volta com a comparação de Unidades Gestoras
                If Not clsGrupoUnidadeGestora.Consolidado Then
                    glbSQL = glbSQL & _
                    " AND cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ' The filters are unqualified here because the single view has no alias. The list
                ' texts follow the same parenthesised IN form as in the other modes.
                If (PorFonteRecurso And locInFonteRecurso <> "") Then
                    glbSQL = glbSQL & _
                    " AND cdFonteRecurso IN " & locInFonteRecurso
                End If

                'seleciona Aplicação
                If (PorCodigoAplicacao And locInAplicacao <> "") Then
                    glbSQL = glbSQL & _
                    " AND cdAplicacao IN " & locInAplicacao
                End If

                ' GROUP BY is written once. The optional source and application keys carry
                ' trailing commas so the level calls can follow in either case.
                glbSQL = glbSQL & _
                " GROUP BY "

                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        " cdAplicacao,"
                    End If

                End If 'group by alterado

                glbSQL = glbSQL & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,1), " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,2), " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,3), " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,4), " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,5), " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,6), " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,7), " & _
                "" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(cdNaturezaDespesa,8) "

                ' HAVING drops groups whose four sums are all zero. A nature with 0 committed, 0
                ' liquidated, 0 paid and -50 annulled is kept, while one with all four at 0
                ' disappears.
                glbSQL = glbSQL & _
                " HAVING       "

                If chkListaEmpenhadoBruto.Value = 1 Then
                    glbSQL = glbSQL & _
                    " Sum ( vlempenhadoBruto ) <> 0 OR "
                Else
                    glbSQL = glbSQL & _
                    " Sum ( vlempenhadoLiquido ) <> 0 OR "
                End If

                'somente saldos não abertos por conta POR MES ou acumulados...
                glbSQL = glbSQL & _
                " Sum ( vlLiquidadoMenosEstorno ) <> 0 OR "

                glbSQL = glbSQL & _
                " Sum ( vlAnuladoMenosEstorno) <> 0 OR "

                glbSQL = glbSQL & _
                " Sum ( vlPagoMenosEstorno ) <> 0"

                glbSQL = glbSQL & _
                " ORDER BY   "

                ' The ORDER BY keeps the same optional prefix as the GROUP BY, followed by the
                ' level aliases.
                If PorFonteRecurso <> 0 Then
                    glbSQL = glbSQL & _
                    " cdFonteRecurso,"

                    'seleciona Aplicação
                    If PorCodigoAplicacao <> 0 Then
                        glbSQL = glbSQL & _
                        " cdAplicacao,"
                    End If

                End If 'order by alterado

                glbSQL = glbSQL & _
                " cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, "

                glbSQL = glbSQL & _
                " cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"

                'recordset Rubrica...
                locSQL = "SELECT DISTINCT dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,1) Nivel1,"

                ' The mode 5 rubric query is mode 2's list plus nrNivelDespesa.
                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,2) Nivel2,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,3) Nivel3,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,4) Nivel4,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,5) Nivel5,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,6) Nivel6,"

                locSQL = locSQL & _
                " dbo.funRetornaNivel(Natureza.cdNaturezaDespesa,7) Nivel7, cdNaturezaDespesa, nrNivelDespesa, "

                locSQL = locSQL & _
                " dsNaturezaDespesa dsCategoria"

                locSQL = locSQL & _
                " FROM DATAVIEW_NATUREZA_DESPESA Natureza "


                ' The LEFT JOIN with DISTINCT again yields one row per nature, including natures
                ' with no Despesa rows.
                locSQL = locSQL & _
                "  LEFT JOIN Despesa ON Natureza.idNaturezaDespesa = Despesa.idNaturezaDespesa"

                locSQL = locSQL & _
                " WHERE 1 = 1"

                locSQL = locSQL & _
                " ORDER BY Natureza.cdNaturezaDespesa"

                ' snpCatEconomica is opened for mode 5. A failure returns before the main query is
                ' opened.
                If Not supCreateRecordset(locSQL, enumServidor.In_PrincipalDatabase, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpCatEconomica) Then Exit Sub

            End If

            ' The result is negated and compared with 0 under Option Strict Off. A successful
            ' (True) result gives Not True = False, which converts to 0, so the block runs. A
            ' False result gives True (-1), which is not 0, so nothing is printed or closed and
            ' the cursor stays as the hourglass.
            If (Not supCreateRecordset(glbSQL, enumServidor.In_PrincipalDatabase, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, snpRelatorio)) = 0 Then

                ' An empty result shows the message without printing, but the cleanup below still
                ' runs.
                If snpRelatorio.EOF Then
                    supSMsgBox("Não possui registros a serem impressos!", vbExclamation)
                Else
                    'Imprime o relatorio...
                    ImprimeRelatorio()
                End If

                'Reconfigura o cursor padrao de trabalho
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                ' The main recordset is closed whether or not anything was printed, after the
                ' cursor has been reset.
                snpRelatorio.Close()
                ' snpMovimento is opened only by mode 2, so it is closed only in that mode.
                If optOpcao(2).Value Then
                    snpMovimento.Close()
                End If

                ' snpDespesa is opened only by modes 3 and 4, so it is closed whenever none of 1,
                ' 2 or 5 is set.
                If Not (optOpcao(1).Value) And Not (optOpcao(2).Value) And Not (optOpcao(5).Value) Then
                    snpDespesa.Close()
                End If

                ' snpCatEconomica is opened by modes 2 and 5, which are exactly the modes tested
                ' here.
                If optOpcao(2).Value Or optOpcao(5).Value Then
                    snpCatEconomica.Close()
                End If

                ' supLimpaForm runs after all recordsets are closed, and only on the path where
                ' the main query opened.
                supLimpaForm(Me)
            End If
        End If

    End Sub
#End Region

End Class
