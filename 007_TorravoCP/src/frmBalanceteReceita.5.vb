' Exports the revenue balance with deductions from gross collection to an Excel sheet through the
' supXLS helpers. ImprimeDeducaoXLS first resets the form-level accumulators. It then runs one
' grouped query per receita into snpAcumulado and writes a title block and a two-row column
' header. Next it walks snpAcumulado alongside snpRelatorio, a recordset of natureza codes that
' the method reads and rewinds but does not open, matching rows on cdNaturezaReceita. Category
' lines come from ImprimeLinhaTituloXLS, and subtotal and total lines from
' ListaSubTotaisAplicacaoXLS, ListaSubtotaisXLS and ListaTotalGeralXLS, which read the loc sums
' kept here. Control moves through GoTo labels, and breaks by fonte or aplicação depend on the
' query's ORDER BY.
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SULibrary.modSULIB
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUSQL
Imports SUControls
Imports VBLibrary
Imports VisualBasic6_Support

Partial Public Class frmBalanceteReceita
    Inherits SUForm

    ''' <summary>
    ''' Builds the whole sheet in a single pass over snpAcumulado. The columns are: 1 receita or
    ''' natureza code, 2 description, 3 previsão líquida, 4 arrecadação bruta, 5 to 11 the seven
    ''' deductions (renúncia, restituição, desconto concedido, FUNDEB, compensação, retificação,
    ''' outras), 12 the sum of those deductions and 13 the net collection. Detail, subtotal and
    ''' total rows are written only after FugPublicarAssinantesRelatorio returns True and
    ''' supXLSInicializaRelatorio succeeds.
    ''' </summary>
    Private Sub ImprimeDeducaoXLS()
        Dim lcCabec As String

        ' -1 means no fonte de recurso has been read yet. When the data ends under fonte-only
        ' grouping, the closing fonte subtotal is printed only if this holds zero or more.
        locFonteRecurso = -1
        ' Set True each time a detail row is written, so it stays False on a run that writes none.
        locImprimiuAnalitica = False

        ' locExercicio is printed in column 3 of the second title row, under the report title.
        locExercicio = locMesExtenso

        ' The grand totals, per-row values, aplicação subtotals and fonte subtotals live outside
        ' this method, so each run zeroes them first and no sums carry over from an earlier
        ' export.
        TotalPrevisto = 0
        TotalArrecadadoMes = 0
        locTotalRenuncia = 0
        locTotalRestituicao = 0
        locTotalDescConcedido = 0
        locTotalCompensacao = 0
        locTotalOutrasDeducoes = 0
        locTotalFUNDEB = 0
        locTotalRetificacao = 0

        ' The per-row deduction values are overwritten from each snpAcumulado row before they are
        ' printed and added into locvlCalculo.
        locVlRenuncia = 0
        locVlRestituicao = 0
        locVlDescConcedido = 0
        locVlCompensacao = 0
        locVlOutrasDeducoes = 0
        locVlFUNDEB = 0
        locVlRetificacao = 0

        locAplicRenuncia = 0               ' Variaveis utilizadas para imprimir os subtotais por aplicação
        locAplicRestituicao = 0
        locAplicDescConcedido = 0
        locAplicPrevisto = 0
        locAplicArrecadado = 0
        locAplicCompensacao = 0
        locAplicOutrasDeducoes = 0
        locAplicFUNDEB = 0
        locAplicRetificacao = 0

        locFRRenuncia = 0                  ' Variaveis utilizadas para imprimir os subtotais por Fonte de Recurso
        locFRRestituicao = 0
        locFRDescConcedido = 0
        locFRPrevisto = 0
        locFRArrecadado = 0
        locFRCompensacao = 0
        locFROutrasDeducoes = 0
        locFRFUNDEB = 0
        locFRRetificacao = 0

        ' locNivel8 turns True when supTiraMascara of the revenue mask is longer than 10
        ' characters. locCategoriaFaltante starts False and is cleared again every time the
        ' fallback print uses it.
        locNivel8 = False
        locCategoriaFaltante = False

        If VB6Methods.Len6(SULibrary.modSULIB.supTiraMascara(modConstantesGerais.glbMascaraReceita)) > 10 Then
            locNivel8 = True
        End If

        ' The hourglass stays on until the query fails or the sheet is finalised, and both of
        ' those paths restore the default pointer.
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

'       Recuperando o Executado
        glbSQL = "SELECT receita.cdFonteRecurso  "
        ' Returns one row for each combination of natureza, receita, aplicação (when chosen),
        ' fonte and idContaRedutora. ContaRedutora is the constant 1. With PorCodigoAplicacao the
        ' readable cdAplicacao comes from a TOP 1 subquery on the PPA database named by
        ' glbPrefixoPPA, matching its idCodigoAplicacao against Receita.cdaplicacao.
        glbSQL = glbSQL & "   ,Receita.cdReceita  "
        glbSQL = glbSQL & "   ,1 AS ContaRedutora  "
        If PorCodigoAplicacao Then
            glbSQL = glbSQL & "   ,(  "
            glbSQL = glbSQL & "     SELECT TOP 1 cdAplicacao  "
            glbSQL = glbSQL & "     FROM " & glbPrefixoPPA & "PPA.dbo.PPACodigoAplicacao  "
            glbSQL = glbSQL & "     WHERE idCodigoAplicacao = Receita.cdaplicacao  "
            glbSQL = glbSQL & "     ) AS cdAplicacao  "
        End If
        glbSQL = glbSQL & "   ,QCE.cdNaturezaReceita, "


        ' ReceitaPrevista is not limited to the chosen months; it sums every joined saldo row that
        ' the WHERE keeps, which means every month up to the end month plus rows with no movement.
        ' COALESCE turns a receita with no saldo into 0 instead of NULL.
        glbSQL = glbSQL & " COALESCE(SUM(SaldoReceita.vlReceitaPrevistaLiquida),0) as ReceitaPrevista,"
        ' vlArrecadada adds the net collection and all seven deductions for months from mskdtMes
        ' to mskdtDia inclusive, so it is the gross amount. For example, with months 3 to 5, a net
        ' of 1000, renúncia of 50 and FUNDEB of 200 give 1250.
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlReceitaArrecadadaLiquida ,0)) + "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) + "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) + "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) + "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) + "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) + "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) + "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) AS vlArrecadada, "
        ' Each deduction is also returned on its own with the same month filter. Columns 5 to 11
        ' therefore add up to vlArrecadada minus the net collection.
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRenuncia,0)) AS vlRenuncia, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRestituicao,0)) AS vlRestituicao, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedDescontoConcedido,0)) AS vlDescConcedido, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedCompensacao,0)) AS vlCompensacao, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedOutrasDeducoes,0)) AS vlOutrasDeducoes, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedFUNDEB,0)) AS vlFUNDEB, "
        glbSQL = glbSQL & " SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMes.Text) & " AND " & Val(mskdtDia.Text) & ", vlDedRetificacao,0)) AS vlRetificacao "

        ' The LEFT JOIN keeps receitas that have no saldo rows. Their dtMovimento is NULL and
        ' passes the WHERE, so they show up with every amount at 0.
        glbSQL = glbSQL & " FROM Receita  "
        glbSQL = glbSQL & " INNER JOIN DATAVIEW_NATUREZA_RECEITA QCE ON QCE.idNaturezaReceita = Receita.idNaturezaReceita  "
        glbSQL = glbSQL & " LEFT JOIN DATAVIEW_SALDO_RECEITA SaldoReceita ON Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora  "
        glbSQL = glbSQL & "   AND Receita.cdReceita = SaldoReceita.cdReceita  "
        ' Movements after the end month are dropped here. A receita whose only movements come
        ' after that month disappears from the report entirely, because its joined rows are
        ' neither NULL nor early enough.
        glbSQL = glbSQL & " WHERE (MONTH(SaldoReceita.dtmovimento) <= " & Val(mskdtDia.Text) & " OR SaldoReceita.dtMovimento IS NULL) "

        ' When the unit group is not consolidated, the IN list from inGrupoUnidadeGestora is
        ' appended as it stands.
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If
        ' The fonte filter applies only when the report is grouped by fonte and the typed code
        ' differs from locTodasFonteRecurso. Val turns a blank box into 0.
        If PorFonteRecurso And Val(mskcdFonteRecurso.Text) <> locTodasFonteRecurso Then
            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)
        End If

        ' The aplicação filter compares glfIdCodigoAplicacao with Receita.cdAplicacao. It applies
        ' only when grouping by aplicação and a specific one, not locTodosCodigoAplicacao, is
        ' selected.
        If PorCodigoAplicacao And locCodigoAplicacao <> locTodosCodigoAplicacao Then
            glbSQL = glbSQL & " AND Receita.cdAplicacao = " & glfIdCodigoAplicacao
        End If

        ' With chkIntra unchecked, naturezas whose first level, as returned by funRetornaNivel, is
        ' 7 or 8 are left out.
        If chkIntra.Value = 0 Then
        glbSQL = glbSQL & "   AND (" & glbPrefixoPPA & "PPA.dbo.funRetornaNivel(QCE.cdNaturezaReceita,1) NOT IN (7,8))  "
        End If

        ' idContaRedutora is grouped on but not selected, so two rows that differ only in it come
        ' back as separate snpAcumulado rows and are printed separately.
        glbSQL = glbSQL & " GROUP BY  "
        glbSQL = glbSQL & "    QCE.cdNaturezaReceita  "
        glbSQL = glbSQL & "   ,Receita.cdReceita  "
        If PorCodigoAplicacao Then
            glbSQL = glbSQL & ", Receita.cdAplicacao"
        End If
        glbSQL = glbSQL & "   ,receita.cdFonteRecurso  "
        glbSQL = glbSQL & "   ,idContaRedutora  "
        ' The break logic depends on this order. Fonte, then aplicação, then natureza and receita
        ' make each fonte and each aplicação one contiguous run. Within a run, ascending natureza
        ' codes let the forward walk over snpRelatorio meet each receita's natureza at most once
        ' before moving past it.
        If PorFonteRecurso Then
            glbSQL = glbSQL & " ORDER BY receita.cdFonteRecurso"
            If PorCodigoAplicacao Then
            glbSQL = glbSQL & " ,Receita.cdAplicacao"
            End If
            glbSQL = glbSQL & " ,QCE.cdNaturezaReceita  "
            glbSQL = glbSQL & " ,Receita.cdReceita"
        Else
            ' Without fonte grouping the rows are sorted by natureza only, so different fontes of
            ' the same natureza sit next to each other; the detail row then shows the fonte next
            ' to the receita.
            glbSQL = glbSQL & " ORDER BY QCE.cdNaturezaReceita, Receita.cdReceita"
        End If

        ' snpAcumulado is opened as a snapshot on the movement database. If that fails, the
        ' pointer is restored and nothing is written.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.SnapShot, glbPlataforma, snpAcumulado) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Layout string passed first to FugPublicarAssinantesRelatorio and then to
        ' supXLSInicializaRelatorio. It holds the page, date and time placeholders and the footer
        ' text from ObterInformacoesRodape.
        lcCabec = "<ME:01,00><MD:01,00><MS:01,00><MI:01,00><CS:00,00><CI:00,00><ORIENT:2><logo><REPETE:07>"
        lcCabec = lcCabec & "<CABECALHODIREITO=Página: <@PaginaAtual@>" & vbCr
        lcCabec = lcCabec & "<@Data@> <@Hora@>>"
        lcCabec = lcCabec & "<RODAPEESQUERDO=" & ObterInformacoesRodape() & ">>"

        'Faz a publicação de informações adicionais nos relatórios
        If FugPublicarAssinantesRelatorio(loccdRelatorio, Val(mskcdUG.Text), enuTipoSaidaRelatorio.enuExcel, lcCabec) Then
            ' The method leaves at once if the workbook cannot be initialised.
            If Not supXLSInicializaRelatorio(loccdRelatorio, lcCabec, True) Then
                Exit Sub
            End If

            ' locXLS is the current sheet row and starts at 1. supXLSPulaLinha moves it down, and
            ' the border calls below depend on this when they address locXLS - 2 and locXLS - 1.
            ' The font size is 8 for text and 7 for monetary values.
            locXLS = 1
            locFonteXLS = 8
            locFonteValorXLS = 7

            ' Column 1 is as wide as the full revenue mask so a whole code fits. Columns 5 to 11
            ' hold the seven deductions at width 9, and the two sum columns get 11.
            supXLSAjustaColuna(1, VB6Methods.Len6(glbMascaraReceita))
            supXLSAjustaColuna(2, 30)
            supXLSAjustaColuna(3, 12)
            supXLSAjustaColuna(4, 11)
            supXLSAjustaColuna(5, 9)
            supXLSAjustaColuna(6, 9)
            supXLSAjustaColuna(7, 9)
            supXLSAjustaColuna(8, 9)
            supXLSAjustaColuna(9, 9)
            supXLSAjustaColuna(10, 9)
            supXLSAjustaColuna(11, 9)
            supXLSAjustaColuna(12, 11)
            supXLSAjustaColuna(13, 11)

            ' Title block: the state name spans columns 1 and 2 and the report title spans 3 to 7
            ' on row 1. supXLSAgrupaCelulas merges each pair of cells on the same row.
            supXLSImprimeCelula(glbnmEstado, 1, locXLS, "E", 0, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSAgrupaCelulas(locXLS, 1, locXLS, 2, 0, False)
            supXLSImprimeCelula("Balancete da Receita", locXLS, 3, "C", 0, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSAgrupaCelulas(locXLS, 3, locXLS, 7, 0, False)

            supXLSPulaLinha(1, locXLS)

            ' Second title row: the prefeitura name over columns 1 and 2, and locExercicio centred
            ' over columns 3 to 7.
            supXLSImprimeCelula(glbnmPrefeitura, locXLS, 1, "E", 0, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSAgrupaCelulas(locXLS, 1, locXLS, 2, 0, False)
            supXLSImprimeCelula(locExercicio, locXLS, 3, "C", 0, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSAgrupaCelulas(locXLS, 3, locXLS, 7, 0, False)

            ' Skipping two rows leaves one blank row before the unit line. The unit description
            ' then spans columns 1 to 6 on row 4.
            supXLSPulaLinha(2, locXLS)

            supXLSImprimeCelula("Unidade Gestora:  " & clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, locXLS, 1, "E", 0, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSAgrupaCelulas(locXLS, 1, locXLS, 6, 0, False)

            supXLSPulaLinha(1, locXLS)

            ' Group caption on row 5, centred over the deduction columns 5 to 11.
            supXLSImprimeCelula("Deduções da Arrecadação Bruta", locXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSAgrupaCelulas(locXLS, 5, locXLS, 11, 0, False)

            ' The caption row gets a top border across all 13 columns and a bottom border under
            ' its own span 5 to 11 only, so the caption sits visually on top of the deduction
            ' columns.
            supXLSPoeBordas(locXLS, 1, locXLS, 13, XL_BORDAEXTERNA.XL_BORDACIMA, -4138, 0, XL_BORDAINTERNA.XL_SEMBORDA, 0, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
            supXLSPoeBordas(locXLS, 5, locXLS, 11, XL_BORDAEXTERNA.XL_BORDABAIXO, -4138, 0, XL_BORDAINTERNA.XL_SEMBORDA, 0, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
            supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)

            ' The header takes two rows: the first holds the upper word of each caption and the
            ' second the lower word. For example, Previsão sits over Líquida in column 3 and Soma
            ' over Deduções in column 12.
            supXLSPulaLinha(1, locXLS)
            supXLSImprimeCelula("Receita", locXLS, 1, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Descrição", locXLS, 2, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Previsão", locXLS, 3, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Arrecadação", locXLS, 4, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Desconto", locXLS, 7, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Outras", locXLS, 11, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Soma", locXLS, 12, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Arredacação", locXLS, 13, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSPulaLinha(1, locXLS)
            supXLSImprimeCelula("Líquida", locXLS, 3, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Bruta", locXLS, 4, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Renúncia", locXLS, 5, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Restituição", locXLS, 6, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Concedido", locXLS, 7, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("FUNDEB", locXLS, 8, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Compensação", locXLS, 9, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Retificação", locXLS, 10, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Deduções", locXLS, 11, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Deduções", locXLS, 12, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
            supXLSImprimeCelula("Líquida", locXLS, 13, "C", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)

            supXLSPulaLinha(1, locXLS)

            ' After the second header row the pointer has already moved on, so locXLS - 2 and
            ' locXLS - 1 are the two header rows. Following the skips above, the headers are on
            ' rows 6 and 7 and locXLS is 8 here.
            supXLSPoeBordas(locXLS - 2, 1, locXLS - 1, 13, XL_BORDAEXTERNA.XL_BORDABAIXO, -4138, 0, XL_BORDAINTERNA.XL_SEMBORDA, 0, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
            supXLSPoeBordas(locXLS - 2, 2, locXLS - 1, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)

            ' Everything below, including the subtotals and totals, runs only when the query
            ' returned rows. An empty result writes no detail, subtotal or total lines, but the
            ' closing information and page setup still run.
            If Not snpAcumulado.EOF Then

                ' The first row sets the current aplicação (a NULL cdAplicacao counts as 0) and
                ' the current fonte. Later rows are compared with these values to detect a break.
                AplicacaoAnterior = 0

                If PorCodigoAplicacao Then AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value), 0, snpAcumulado("cdAplicacao").Value)

                locFonteRecurso = snpAcumulado("cdFonteRecurso").Value

                ' Opening group headings in bold: the fonte code formatted with
                ' glfMascaraFonteRecurso and the fonte name from funBuscaFonteRecurso. When
                ' grouping also by aplicação, the aplicação code and name follow on the next row.
                If PorFonteRecurso Then
                    supXLSImprimeCelula(VB6Methods.Format6(locFonteRecurso, glfMascaraFonteRecurso, 0, 0), locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                    supXLSImprimeCelula(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), locXLS, 2, "J", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                    supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                    supXLSPulaLinha(1, locXLS)

                    'Se tambem for por Aplicacao
                    If PorCodigoAplicacao Then
                        supXLSImprimeCelula(AplicacaoAnterior, locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                        supXLSImprimeCelula(funBuscaCodigoAplicacao(AplicacaoAnterior, False, 0, 0, 0), locXLS, 2, "J", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                        supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                        supXLSPulaLinha(1, locXLS)

                    End If

                End If

                ' Enters the loop through its EOF test on snpRelatorio rather than directly at
                ' Proximo01, so an exhausted snpRelatorio goes straight to Imprime.
                GoTo VerificaRelatorio

' Each pass from Proximo01 handles one snpAcumulado row. A cancelled report jumps to Imprime to
' close the groups.
Proximo01:

                If glbRelatorioCancelado Then
                    GoTo Imprime
                End If

                ' locCategoriaPrincipal follows the current snpRelatorio natureza and locCategoria
                ' the receita's natureza. The loop moves snpRelatorio forward until the two are
                ' equal, and the body is skipped when they already match.
                locDiferenca = 0
                locCategoriaPrincipal = snpRelatorio!cdNaturezaReceita.Value
                locCategoria = snpAcumulado("cdNaturezaReceita").Value

                Do Until snpAcumulado!cdNaturezaReceita.Value = snpRelatorio!cdNaturezaReceita.Value

                    ' A snpRelatorio natureza counts as an ancestor when locCategoria, cut to as
                    ' many levels as locCategoriaPrincipal has, equals it. Only ancestors are
                    ' totalled and printed; for example, a natureza one level above the receita's
                    ' passes and an unrelated branch is skipped without output.
                    If fugRetornaCdNaturezaReceitaDespesaAteNivel(locCategoria, fugRetornaQtdNiveisNatureza(locCategoriaPrincipal), True) = locCategoriaPrincipal Then
                        'Totaliza a Categoria
                        totalizaNivelMensal(locCategoriaPrincipal)
                        'Imprime o Total da categoria
                        locImprimeValores = True
                        ImprimeLinhaTituloXLS()

                    End If

                    snpRelatorio.MoveNext()

                    ' Running off the end of snpRelatorio stops the search. The row is then
                    ' printed by the fallback below.
                    If snpRelatorio.EOF Then Exit Do

                    locCategoriaPrincipal = snpRelatorio!cdNaturezaReceita.Value

                    ' Once snpRelatorio has passed the receita's natureza, ascending order means
                    ' that natureza cannot appear further on. The receita is flagged as having a
                    ' missing category and the search stops.
                    If locCategoriaPrincipal > locCategoria Then
                        locCategoriaFaltante = True
                        Exit Do
                    End If

                Loop

                ' Fallback for a receita whose natureza was not found in snpRelatorio. If
                ' snpRelatorio ran out it is rewound so later receitas search from the start;
                ' otherwise it stays at the first code past this natureza.
                If snpRelatorio.EOF Or locCategoriaFaltante = True Then
                    locCategoriaFaltante = False
                    If snpRelatorio.EOF Then snpRelatorio.MoveFirst()
                    ' Column 1 first gets the natureza code and column 2 the first 26 characters
                    ' of its description. cdReceita is then written to column 1 of the same row.
                    supXLSImprimeCelula(snpAcumulado!cdNaturezaReceita, locXLS, 1, "E", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                    supXLSImprimeCelula(Mid(funRetornaDescricaoNatureza(snpAcumulado!cdNaturezaReceita.Value), 1, 26), locXLS, 2, "E", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                    supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_SEMBORDA, 0, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                    supXLSImprimeCelula(snpAcumulado!cdReceita, locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                    ' NULL amounts are read as 0 so the sums and the net figure below stay
                    ' numeric.
                    locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                    locvlArrecadado = If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                    locVlRenuncia = If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                    locVlDescConcedido = If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                    locVlCompensacao = If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                    locVlOutrasDeducoes = If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                    locVlFUNDEB = If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                    locVlRetificacao = If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                    locVlRestituicao = If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)

                    supXLSImprimeCelula(locvlPrevisto, locXLS, 3, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locvlArrecadado, locXLS, 4, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locVlRenuncia, locXLS, 5, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locVlRestituicao, locXLS, 6, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locVlDescConcedido, locXLS, 7, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locVlFUNDEB, locXLS, 8, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locVlCompensacao, locXLS, 9, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locVlRetificacao, locXLS, 10, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locVlOutrasDeducoes, locXLS, 11, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    ' Column 12 adds the seven deductions, and column 13 is vlArrecadada minus
                    ' that sum. Because vlArrecadada already includes the deductions, column 13
                    ' gives back the net collection, for example 1250 - 250 = 1000.
                    locvlCalculo = locVlRenuncia + locVlRestituicao + locVlDescConcedido + locVlFUNDEB + locVlCompensacao + locVlRetificacao + locVlOutrasDeducoes
                    supXLSImprimeCelula(locvlCalculo, locXLS, 12, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSImprimeCelula(locvlArrecadado - locvlCalculo, locXLS, 13, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                    supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                    supXLSPulaLinha(1, locXLS)
                    ' Every detail row adds into the fonte subtotals (locFR). The aplicação
                    ' subtotals (locAplic) grow only when grouping by aplicação. No snpRelatorio
                    ' move happens in this fallback.
                    locImprimiuAnalitica = True
                    locFRPrevisto = locFRPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                    locFRArrecadado = locFRArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                    locFRRenuncia = locFRRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                    locFRDescConcedido = locFRDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                    locFRCompensacao = locFRCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                    locFROutrasDeducoes = locFROutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                    locFRFUNDEB = locFRFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                    locFRRetificacao = locFRRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                    locFRRestituicao = locFRRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)

                    'Se tambem for por Aplicacao
                    If PorCodigoAplicacao Then
                        locAplicPrevisto = locAplicPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                        locAplicArrecadado = locAplicArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                        locAplicRenuncia = locAplicRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                        locAplicDescConcedido = locAplicDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                        locAplicCompensacao = locAplicCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                        locAplicOutrasDeducoes = locAplicOutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                        locAplicFUNDEB = locAplicFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                        locAplicRetificacao = locAplicRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                        locAplicRestituicao = locAplicRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)

                    End If

                ElseIf PorFonteRecurso Then

                    'Se tambem for por Aplicacao
                    If PorCodigoAplicacao Then
                        ' Grouped by fonte and aplicação: the row prints only if its natureza
                        ' equals the current snpRelatorio code and it still belongs to the current
                        ' fonte and aplicação. Otherwise nothing is written, and snpRelatorio
                        ' stays where it is.
                        If snpAcumulado("cdNaturezaReceita").Value = snpRelatorio!cdNaturezaReceita.Value And snpAcumulado("cdFonteRecurso").Value = locFonteRecurso And snpAcumulado("cdAplicacao").Value = AplicacaoAnterior Then

                            ' The natureza title line is written before the detail row.
                            ' locImprimeValores keeps whatever value it was last given.
                            ImprimeLinhaTituloXLS()
                            supXLSImprimeCelula(snpAcumulado!cdReceita, locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                            locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                            locvlArrecadado = If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                            locVlRenuncia = If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                            locVlDescConcedido = If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                            locVlCompensacao = If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                            locVlOutrasDeducoes = If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                            locVlFUNDEB = If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                            locVlRetificacao = If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                            locVlRestituicao = If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)

                            supXLSImprimeCelula(locvlPrevisto, locXLS, 3, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locvlArrecadado, locXLS, 4, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlRenuncia, locXLS, 5, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlRestituicao, locXLS, 6, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlDescConcedido, locXLS, 7, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlFUNDEB, locXLS, 8, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlCompensacao, locXLS, 9, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlRetificacao, locXLS, 10, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlOutrasDeducoes, locXLS, 11, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            ' Same rule as elsewhere: column 12 is the sum of the seven deductions
                            ' and column 13 the gross amount minus that sum.
                            locvlCalculo = locVlRenuncia + locVlRestituicao + locVlDescConcedido + locVlFUNDEB + locVlCompensacao + locVlRetificacao + locVlOutrasDeducoes
                            supXLSImprimeCelula(locvlCalculo, locXLS, 12, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locvlArrecadado - locvlCalculo, locXLS, 13, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                            supXLSPulaLinha(1, locXLS)
                            locImprimiuAnalitica = True
                            ' Both the fonte and the aplicação subtotals grow here, since this
                            ' branch runs only under aplicação grouping.
                            locFRPrevisto = locFRPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                            locFRArrecadado = locFRArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                            locFRRenuncia = locFRRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                            locFRDescConcedido = locFRDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                            locFRCompensacao = locFRCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                            locFROutrasDeducoes = locFROutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                            locFRFUNDEB = locFRFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                            locFRRetificacao = locFRRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                            locFRRestituicao = locFRRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)

                            'Se tambem for por Aplicacao
                            If PorCodigoAplicacao Then
                                locAplicPrevisto = locAplicPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                                locAplicArrecadado = locAplicArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                                locAplicRenuncia = locAplicRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                                locAplicDescConcedido = locAplicDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                                locAplicCompensacao = locAplicCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                                locAplicOutrasDeducoes = locAplicOutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                                locAplicFUNDEB = locAplicFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                                locAplicRetificacao = locAplicRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                                locAplicRestituicao = locAplicRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)

                            End If
                            ' After a match snpRelatorio moves on. The next receita with the same
                            ' natureza is therefore compared against the following natureza code
                            ' in the search loop.
                            snpRelatorio.MoveNext()
                        End If
                    Else
                        ' Grouped by fonte only: same test without the aplicação match. Only the
                        ' fonte subtotals accumulate, and the aplicação sums stay untouched.
                        If snpAcumulado("cdNaturezaReceita").Value = snpRelatorio!cdNaturezaReceita.Value And snpAcumulado("cdFonteRecurso").Value = locFonteRecurso Then

                            ImprimeLinhaTituloXLS()
                            supXLSImprimeCelula(snpAcumulado!cdReceita, locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                            locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                            locvlArrecadado = If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                            locVlRenuncia = If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                            locVlDescConcedido = If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                            locVlCompensacao = If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                            locVlOutrasDeducoes = If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                            locVlFUNDEB = If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                            locVlRetificacao = If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                            locVlRestituicao = If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)

                            supXLSImprimeCelula(locvlPrevisto, locXLS, 3, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locvlArrecadado, locXLS, 4, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlRenuncia, locXLS, 5, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlRestituicao, locXLS, 6, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlDescConcedido, locXLS, 7, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlFUNDEB, locXLS, 8, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlCompensacao, locXLS, 9, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlRetificacao, locXLS, 10, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locVlOutrasDeducoes, locXLS, 11, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            locvlCalculo = locVlRenuncia + locVlRestituicao + locVlDescConcedido + locVlFUNDEB + locVlCompensacao + locVlRetificacao + locVlOutrasDeducoes
                            supXLSImprimeCelula(locvlCalculo, locXLS, 12, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSImprimeCelula(locvlArrecadado - locvlCalculo, locXLS, 13, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                            supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                            supXLSPulaLinha(1, locXLS)
                            locImprimiuAnalitica = True
                            locFRPrevisto = locFRPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                            locFRArrecadado = locFRArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                            locFRRenuncia = locFRRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                            locFRDescConcedido = locFRDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                            locFRCompensacao = locFRCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                            locFROutrasDeducoes = locFROutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                            locFRFUNDEB = locFRFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                            locFRRetificacao = locFRRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                            locFRRestituicao = locFRRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)
                            snpRelatorio.MoveNext()

                        End If
                    End If
                Else

                    ' Without fonte grouping, a receita is printed when its natureza equals the
                    ' current snpRelatorio code.
                    If snpAcumulado("cdNaturezaReceita").Value = snpRelatorio!cdNaturezaReceita.Value Then

                        ImprimeLinhaTituloXLS()
                        ' Because fontes are mixed in one listing, column 1 shows the receita
                        ' followed by its formatted fonte code. Column 2 shows the first 30
                        ' characters of the fonte name instead of a natureza description.
                        supXLSImprimeCelula(snpAcumulado!cdReceita.Value & "  Fonte: " & VB6Methods.Format6(snpAcumulado("cdFonteRecurso").Value, glfMascaraFonteRecurso, 0, 0), locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                        supXLSImprimeCelula(Mid(funBuscaFonteRecurso(snpAcumulado("cdFonteRecurso").Value, False, False, 0, ""), 1, 30), locXLS, 2, "E", locFonteXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                        locvlPrevisto = If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                        locvlArrecadado = If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                        locVlRenuncia = If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                        locVlDescConcedido = If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                        locVlCompensacao = If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                        locVlOutrasDeducoes = If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                        locVlFUNDEB = If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                        locVlRetificacao = If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                        locVlRestituicao = If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)

                        supXLSImprimeCelula(locvlPrevisto, locXLS, 3, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locvlArrecadado, locXLS, 4, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locVlRenuncia, locXLS, 5, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locVlRestituicao, locXLS, 6, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locVlDescConcedido, locXLS, 7, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locVlFUNDEB, locXLS, 8, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locVlCompensacao, locXLS, 9, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locVlRetificacao, locXLS, 10, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locVlOutrasDeducoes, locXLS, 11, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        locvlCalculo = locVlRenuncia + locVlRestituicao + locVlDescConcedido + locVlFUNDEB + locVlCompensacao + locVlRetificacao + locVlOutrasDeducoes
                        supXLSImprimeCelula(locvlCalculo, locXLS, 12, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSImprimeCelula(locvlArrecadado - locvlCalculo, locXLS, 13, "D", locFonteValorXLS, XL_ESTILO.XL_NAOESTILO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "", XL_FORMATO.XL_MONETARIO, "", False, 0)
                        supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                        supXLSPulaLinha(1, locXLS)
                        locImprimiuAnalitica = True
                        ' The locFR sums still accumulate here even though no fonte subtotal is
                        ' printed in this mode; only the grand total follows.
                        locFRPrevisto = locFRPrevisto + If(IsNull(snpAcumulado("ReceitaPrevista").Value), 0, snpAcumulado("ReceitaPrevista").Value)
                        locFRArrecadado = locFRArrecadado + If(IsNull(snpAcumulado("vlArrecadada").Value), 0, snpAcumulado("vlArrecadada").Value)
                        locFRRenuncia = locFRRenuncia + If(IsNull(snpAcumulado("VlRenuncia").Value), 0, snpAcumulado("VlRenuncia").Value)
                        locFRDescConcedido = locFRDescConcedido + If(IsNull(snpAcumulado("VlDescConcedido").Value), 0, snpAcumulado("VlDescConcedido").Value)
                        locFRCompensacao = locFRCompensacao + If(IsNull(snpAcumulado("VlCompensacao").Value), 0, snpAcumulado("VlCompensacao").Value)
                        locFROutrasDeducoes = locFROutrasDeducoes + If(IsNull(snpAcumulado("VlOutrasDeducoes").Value), 0, snpAcumulado("VlOutrasDeducoes").Value)
                        locFRFUNDEB = locFRFUNDEB + If(IsNull(snpAcumulado("VlFUNDEB").Value), 0, snpAcumulado("VlFUNDEB").Value)
                        locFRRetificacao = locFRRetificacao + If(IsNull(snpAcumulado("VlRetificacao").Value), 0, snpAcumulado("VlRetificacao").Value)
                        locFRRestituicao = locFRRestituicao + If(IsNull(snpAcumulado("vlRestituicao").Value), 0, snpAcumulado("vlRestituicao").Value)
                        snpRelatorio.MoveNext()
                    End If
                End If

                ' Moves to the next receita. Reaching EOF ends the detail and goes to the closing
                ' totals.
                snpAcumulado.MoveNext()

                If snpAcumulado.EOF Then
                    GoTo Imprime
                End If

                ' locCategoria is refreshed for the next search before any break test, so the new
                ' group starts from the new row's natureza.
                locCategoria = snpAcumulado!cdNaturezaReceita.Value

                ' A change of fonte, or of aplicação when grouping by it, jumps to Imprime to
                ' close the open group before the new row is printed. For example, a row with
                ' fonte 2 after rows of fonte 1 triggers the fonte subtotal.
                If PorFonteRecurso Then
                    If PorCodigoAplicacao Then
                        If locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Or AplicacaoAnterior <> snpAcumulado("cdAplicacao").Value Then GoTo Imprime
                    Else
                        If locFonteRecurso <> snpAcumulado("cdFonteRecurso").Value Then GoTo Imprime
                    End If

                End If

' Loop test: while snpRelatorio has rows, the next snpAcumulado row is processed. When it runs
' out, control falls through to Imprime.
VerificaRelatorio:
                If Not snpRelatorio.EOF Then GoTo Proximo01

' Imprime closes groups. It is reached after a break, at the end of snpAcumulado, or when
' snpRelatorio runs out. With rows still left in snpAcumulado, it opens a new group and resumes at
' VerificaRelatorio; otherwise it prints the final subtotals and the grand total.
Imprime:

                If PorFonteRecurso Then
                    If PorCodigoAplicacao Then

                        If Not snpAcumulado.EOF Then
                            locQuebroufonte = 0
                            locQuebrouAplicacao = 0
                            'Se mudou a Fonte
                            If snpAcumulado("cdFonteRecurso").Value <> locFonteRecurso Then
                                ' Fonte changed: the open aplicação subtotal is printed, then the
                                ' fonte subtotal, in that order, so the inner group closes first.
                                ' The new fonte and its first aplicação get headings.
                                ListaSubTotaisAplicacaoXLS()                  ' Imprime o Subtotal da Aplicacao
                                ListaSubtotaisXLS()
                                supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                                supXLSPulaLinha(1, locXLS)

                                locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
                                supXLSImprimeCelula(VB6Methods.Format6(locFonteRecurso, glfMascaraFonteRecurso, 0, 0), locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                                supXLSImprimeCelula(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), locXLS, 2, "J", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                                supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                                supXLSPulaLinha(1, locXLS)
                                ' snpRelatorio is rewound because natureza codes start again from
                                ' the lowest inside the new group.
                                snpRelatorio.MoveFirst()

                                ' A NULL cdAplicacao in the new group's first row is shown and
                                ' compared as 0, matching how the first row of the run was seeded.
                                AplicacaoAnterior = If(IsNull(snpAcumulado("cdAplicacao").Value), 0, snpAcumulado("cdAplicacao").Value)

                                supXLSImprimeCelula(AplicacaoAnterior, locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                                supXLSImprimeCelula(funBuscaCodigoAplicacao(AplicacaoAnterior, False, 0, 0, 0), locXLS, 2, "J", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                                supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                                supXLSPulaLinha(1, locXLS)

                                GoTo VerificaRelatorio
                            Else
                                ' Same fonte with rows left: only the aplicação subtotal is
                                ' closed, snpRelatorio is rewound, and a heading for the next
                                ' aplicação is written before resuming.
                                ListaSubTotaisAplicacaoXLS()                  ' Imprime o Subtotal da Aplicacao

                                snpRelatorio.MoveFirst()

                                supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                                supXLSPulaLinha(1, locXLS)

                                AplicacaoAnterior = snpAcumulado("cdAplicacao").Value

                                supXLSImprimeCelula(AplicacaoAnterior, locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                                supXLSImprimeCelula(funBuscaCodigoAplicacao(AplicacaoAnterior, False, 0, 0, 0), locXLS, 2, "J", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                                supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                                supXLSPulaLinha(1, locXLS)

                                GoTo VerificaRelatorio

                            End If
                        End If

                        ' End of data under both groupings: last aplicação subtotal, last fonte
                        ' subtotal, then the grand total.
                        ListaSubTotaisAplicacaoXLS()
                        ListaSubtotaisXLS()
                        ListaTotalGeralXLS()
                    Else

                        ' Fonte-only grouping with rows left: the previous fonte subtotal is
                        ' printed, snpRelatorio is rewound, the current fonte is taken from the
                        ' new row and given a heading, and the loop resumes.
                        If Not snpAcumulado.EOF Then
                            ListaSubtotaisXLS()
                            snpRelatorio.MoveFirst()
                            locFonteRecurso = snpAcumulado("cdFonteRecurso").Value
                            supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                            supXLSPulaLinha(1, locXLS)
                            supXLSImprimeCelula(VB6Methods.Format6(locFonteRecurso, glfMascaraFonteRecurso, 0, 0), locXLS, 1, "D", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                            supXLSImprimeCelula(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), locXLS, 2, "J", locFonteXLS, XL_ESTILO.XL_NEGRITO, "", enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor, "C", XL_FORMATO.XL_SEMFORMATO, "", False, 0)
                            supXLSPoeBordas(locXLS, 2, locXLS, 13, XL_BORDAEXTERNA.XL_SEMBORDA, 0, 0, XL_BORDAINTERNA.XL_BORDAHORIZONTAL, -4138, 0, enuIndiceCores.enuSemCor, enuIndiceCores.enuSemCor)
                            supXLSPulaLinha(1, locXLS)
                            GoTo VerificaRelatorio

                        Else
                            ' End of data: the fonte subtotal is printed only if locFonteRecurso
                            ' is no longer the -1 start value, followed by the grand total.
                            If locFonteRecurso >= 0 Then ListaSubtotaisXLS()
                            ListaTotalGeralXLS()
                        End If
                    End If

                Else
                    ' Without fonte grouping there are no subtotals, only the grand total.
                    ListaTotalGeralXLS()
                End If

            End If

            ' Faz a publicação de informações adicionais nos relatórios

            If Not fugImprimeInformacaoAdicionalRelatorio(mskcdUG.Text, loccdRelatorio, enuTipoSaidaRelatorio.enuExcel, fugRetornaPrimeiroDiaMes(VB6Methods.CDate6("01/" & mskdtMes.Text & "/" & glbExercicio)), fugRetornaUltimoDiaMes(VB6Methods.CDate6("01/" & mskdtDia.Text & "/" & glbExercicio)), locXLS, 13, Nothing, 0, enuOrientacao.enuRetrato, False, 0, 0, #12/30/1899#) Then
                ' Runs only when fugImprimeInformacaoAdicionalRelatorio returns False. That call
                ' receives the period from the first day of the start month to the last day of the
                ' end month, both built as day/month/year text in glbExercicio, plus locXLS and
                ' 13. For example, months 3 and 5 give the first of month 3 and the last day of
                ' month 5.
                ImprimeComentarioFinalExcel()
            End If

            ' Page setup uses the global margins, header margins and orientation before the
            ' workbook is finalised.
            Call supXLSAjustaPagina(glbnrMargemEsquerda, _
                glbnrMargemDireita, _
                glbnrMargemSuperior, _
                glbnrMargemInferior, _
                glbnrMargemCabecSuperior, _
                glbnrMargemCabecInferior, _
                glbnrOrientacao, _
                80)

            ' supXLSFinalizaRelatorio ends the export using glbQuebraPagina. This, and restoring
            ' the pointer, happens only in the branch where publication was confirmed.
            supXLSFinalizaRelatorio(glbQuebraPagina, "", "", False, True)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End If

    End Sub

End Class
