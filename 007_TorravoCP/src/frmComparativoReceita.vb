' Prints a report comparing forecast and collected revenue for each revenue nature, over a chosen
' month range and managing unit group, with optional breaks by resource source and optional
' revenue deductions. sbbButtonBar_Imprime validates the inputs, builds the main query into
' snpValores and calls ImprimeAnexo10. ImprimeAnexo10 walks the rows, prints each one through
' ImprimeLinha, and emits subtotals, deduction sections and totals. Deductions come from one of
' three paths: ListaDeducaoReceitaNova prints them as a section grouped by kind; when chkDeducoes
' is checked it only opens snpValoresDeducaoNova, so that ListaDeducaoLinhaReceita can interleave
' them under each revenue row; the older ListaDeducoesReceita covers the remaining case. All these
' routines share the line buffer locLinha and the running totals, so the call order inside
' ImprimeAnexo10 decides which figures each total line shows.
Option Explicit On
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmComparativoReceita
    Inherits SUControls.SUForm


    ''' <summary>
    ''' Main result set. sbbButtonBar_Imprime opens it and closes it after printing. ImprimeAnexo10,
    ''' ImprimeLinha, ImprimeCabecalho and ListaDeducaoLinhaReceita all read its current row, so the
    ''' header contents and the deduction matching depend on where the cursor stands.
    ''' </summary>
    Private snpValores As DAORecordset
    ''' <summary>
    ''' Deduction rows built by ListaDeducaoReceitaNova. In interleaved mode it stays open after
    ''' that call so ListaDeducaoLinhaReceita can rescan it for every revenue row. In section mode
    ''' it is closed at the end of the listing.
    ''' </summary>
    Private snpValoresDeducaoNova As DAORecordset
    ''' <summary>
    ''' Selected managing unit group, loaded by mskcdUG_Leave. Every query adds its IN list unless
    ''' the group reports itself as consolidated.
    ''' </summary>
    Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora


    ''' <summary>
    ''' Year of the movement date as text, set in Form_Load and used in the printed period title.
    ''' </summary>
    Dim locAnoMvto
    ''' <summary>
    ''' Set from chkFonteRecurso when printing. Assigning True stores -1, and every test only checks
    ''' for nonzero. When set, the main query is grouped by source, and ImprimeAnexo10 breaks pages
    ''' and subtotals on each source change.
    ''' </summary>
    Dim PorFonteRecurso As Short
    ''' <summary>
    ''' Source of the block being printed. It is updated only after the finished source's deductions
    ''' are listed, so ListaDeducaoReceitaNova filters on the source that just ended.
    ''' </summary>
    Dim locFonteRecurso As Integer
    ''' <summary>
    ''' Amounts of the current main row. ImprimeLinha reads them, and they are added to the report
    ''' totals after the row prints.
    ''' </summary>
    Dim locvlPrevisto As Decimal
    Dim locvlArrecadado As Decimal
    ''' <summary>
    ''' Running sum of level 1 rows for the current source. The deduction routines reuse it for
    ''' their own running totals, so it is zeroed before and after each of those uses.
    ''' </summary>
    Dim SubTotalPrevisto As Decimal
    Dim SubTotalArrecadado As Decimal
    ''' <summary>
    ''' Whole-report sums. In source mode the deduction section subtracts its deductions from them,
    ''' so the final net line can print them directly.
    ''' </summary>
    Dim TotalPrevisto As Decimal
    Dim TotalArrecadado As Decimal
    ''' <summary>
    ''' Shared 132-character print buffer. supMontaLinha writes fields into it at given columns and
    ''' supImprimeLinha sends it out, so any routine starting a new row resets it to spaces first.
    ''' </summary>
    Dim locLinha As String = ""
    ''' <summary>
    ''' Starting column of the description, chosen from the nature's mask level in ImprimeLinha;
    ''' deeper levels start one column further right.
    ''' </summary>
    Dim locColCategoria As Short
    Dim locTituloRelatorio As String = ""
    ''' <summary>
    ''' Whether the interleaved deduction query returned any row. ImprimeAnexo10 calls
    ''' ListaDeducaoLinhaReceita only when this is set.
    ''' </summary>
    Dim locTemDeducaoReceita As Boolean
    ''' <summary>
    ''' Per-kind deduction sums. TotalizaDeducao prints them and resets them each time the kind
    ''' changes.
    ''' </summary>
    Dim locVlPrevistoDed As Decimal
    Dim locVlArrecadadoDed As Decimal
    ''' <summary>
    ''' Sum of the source subtotals, filled by listaSubTotais only in deduction mode with source
    ''' breaks. ListaDeducaoReceitaNova subtracts the deductions from it for the per-source net
    ''' line, and ImprimeAnexo10 zeroes it after each source's deductions.
    ''' </summary>
    Dim SubTotalPrevistoFR As Decimal
    Dim SubTotalArrecadadoFR As Decimal
    ''' <summary>
    ''' Net amounts of one revenue row. ImprimeAnexo10 seeds them with the row's gross values, and
    ''' ListaDeducaoLinhaReceita subtracts each matching deduction before printing the net line.
    ''' </summary>
    Dim locvlRecLiqPrevista As Decimal
    Dim locvlRecLiqArrecadada As Decimal

    ''' <summary>
    ''' Report code and titles set by sbbButtonBar_Limpa. The code selects the stored configuration,
    ''' the signers and the report initialization; cmdConfigura_Click hands the titles to the
    ''' configuration screen.
    ''' </summary>
    Dim loccdRelatorio As Short
    Dim locdsTitulo1 As String = ""
    Dim locdsTitulo2 As String = ""
    Dim locnrSaltoLinhas As Short

    ''' <summary>
    ''' Runs the designer setup through InitializeComponents, so the base form's initializing flag
    ''' is on while the controls are built.
    ''' </summary>
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        Me.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Clears the shared report globals with supLimpaVariaveisRelatorio, then copies this report's
    ''' code and two titles into them, with the numbers 50 and 80 paired with the titles. It then
    ''' opens the configuration screen modally with monthly period selection.
    ''' </summary>
    Private Sub cmdConfigura_Click()

        supLimpaVariaveisRelatorio()

        glbcdRelatorio = loccdRelatorio
        glbdsTitulo1.Value = locdsTitulo1
        glbnrTitulo1 = 50
        glbdsTitulo2.Value = locdsTitulo2
        glbnrTitulo2 = 80

        Dim frm As clrConfiguracaoRelatorio
        frm = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
        frm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensal
        supAbreFormModal(frm, "", True)

    End Sub

    ''' <summary>
    ''' Prints, under the current snpValores row, every deduction whose nature code matches that
    ''' row, then a net revenue line for the row. It rewinds snpValoresDeducaoNova and scans it end
    ''' to end, so each revenue row costs a full pass. Example: a row with 1,000.00 forecast and
    ''' matching deductions of 100.00 and 50.00 prints those two lines, then a net line of 850.00,
    ''' and also takes 150.00 off SubTotalPrevisto. When no row matches, nothing after the loop
    ''' prints.
    ''' </summary>
    Private Sub ListaDeducaoLinhaReceita()
        Dim locContaRedutora As Short
        ' These locals hide the fields of the same name. The gross amounts that ImprimeAnexo10
        ' adds to its totals after this call are therefore not changed here.
        Dim locvlPrevisto As Decimal = 0
        Dim locvlArrecadado As Decimal = 0
        Dim temDeducao As Boolean = False

        snpValoresDeducaoNova.MoveFirst()

        Do While Not snpValoresDeducaoNova.EOF

            If snpValoresDeducaoNova("cdNaturezaReceita").Value = snpValores("cdNaturezaReceita").Value Then

                ' A cancelled report leaves at once, without the net line.
                If glbRelatorioCancelado Then Exit Sub

                locLinha = String6(132, " ")

                If glbSaltouPagina Then
                    Call ImprimeCabecalho()
                End If

                ' Each code from the query's ContaRedutora column selects its label. Codes 592 and
                ' 593 print no label, and any other code leaves the label area blank.
                locContaRedutora = CType(snpValoresDeducaoNova("ContaRedutora").Value, Short)
                Select Case locContaRedutora
                    Case 2
                        'FUNDEB
                        Call supMontaLinha(locLinha, "(-) Ded. Receita p/formação do FUNDEB", 39, "E", 20)
                    Case 582, 583
                        'renuncia
                        Call supMontaLinha(locLinha, "(-) Dedução da Receita por Renúncia", 39, "E", 20)
                    Case 584, 585
                        'restituicao
                        Call supMontaLinha(locLinha, "(-) Dedução da Receita por Restituição", 39, "E", 20)
                    Case 586, 587
                        'desconto concedido
                        Call supMontaLinha(locLinha, "(-) Ded. Receita por Desconto Concedido", 39, "E", 20)
                    Case 588, 589
                        'compensacao
                        Call supMontaLinha(locLinha, "(-) Dedução da Receita por Compensação", 39, "E", 20)
                    Case 590, 591
                        'outras
                        Call supMontaLinha(locLinha, "(-) Outras Deduções da Receita", 39, "E", 20)
                    Case 594
                        'retificação
                        Call supMontaLinha(locLinha, "(-) Dedução por Retificação", 39, "E", 20)
                    Case 592
                        'fim decreto 10
                    Case 593
                        'fim retificação
                End Select


                ' Null amounts count as zero.
                locvlPrevisto = CType(If(IsNull(snpValoresDeducaoNova("ReceitaPrevista").Value), 0, snpValoresDeducaoNova("ReceitaPrevista").Value), Decimal)
                locvlArrecadado = CType(If(IsNull(snpValoresDeducaoNova("ReceitaArrecadada").Value), 0, snpValoresDeducaoNova("ReceitaArrecadada").Value), Decimal)
                ' Positive amounts are shown in parentheses and start one column further right
                ' than the plain form. Example: 150.00 prints as (150.00) starting at column 61
                ' instead of 60.
                If locvlPrevisto > 0 Then
                    Call supMontaLinha(locLinha, "(" & Format6(locvlPrevisto, "#######,###,##0.00", 0, 0) & ")", 18, "D", 61)
                Else
                    Call supMontaLinha(locLinha, Format6(locvlPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
                End If


                If locvlArrecadado > 0 Then
                    Call supMontaLinha(locLinha, "(" & Format6(locvlArrecadado, "######,###,##0.00", 0, 0) & ")", 17, "D", 80)
                Else
                    Call supMontaLinha(locLinha, Format6(locvlArrecadado, "######,###,##0.00", 0, 0), 17, "D", 79)
                End If


                ' The difference columns compare the deduction's own forecast and collected
                ' amounts through funRetornaValorParaMaisParaMenos.
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, locvlPrevisto, locvlArrecadado), 17, "D", 97)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, locvlPrevisto, locvlArrecadado), 18, "D", 114)

                ' Each deduction reduces both this row's net figures and the running subtotal, so
                ' later subtotal and total lines show net values.
                locvlRecLiqPrevista -= locvlPrevisto
                locvlRecLiqArrecadada -= locvlArrecadado

                SubTotalPrevisto -= locvlPrevisto
                SubTotalArrecadado -= locvlArrecadado

                Call supImprimeLinha(locLinha, "")

                temDeducao = True
            End If

            snpValoresDeducaoNova.MoveNext()

        Loop

        ' The net line is printed only if at least one deduction matched, and only when the report
        ' was not cancelled.
        If temDeducao = True Then
            If Not glbRelatorioCancelado Then

                locLinha = String6(132, " ")

                If glbSaltouPagina Then
                    Call ImprimeCabecalho()
                End If

                ' The net line shows the row's gross figures less every deduction printed above
                ' it, in the same four value columns as the revenue rows.
                Call supMontaLinha(locLinha, "Receita Líquida", 15, "E", 44)

                Call supMontaLinha(locLinha, Format6(locvlRecLiqPrevista, "#######,###,##0.00", 0, 0), 18, "D", 60)
                Call supMontaLinha(locLinha, Format6(locvlRecLiqArrecadada, "#######,###,##0.00", 0, 0), 18, "D", 78)

                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, locvlRecLiqPrevista, locvlRecLiqArrecadada), 18, "D", 96)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, locvlRecLiqPrevista, locvlRecLiqArrecadada), 18, "D", 114)

                Call supImprimeLinha(locLinha, "")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Builds one query as a UNION of seven grouped SELECTs, one per deduction kind, each tagging
    ''' its rows with a fixed ContaRedutora code. In interleaved mode it only opens
    ''' snpValoresDeducaoNova and records whether any rows exist. Otherwise it prints a deduction
    ''' section grouped by kind, with a total per kind from TotalizaDeducao, a total of all
    ''' deductions and a net revenue line, then closes the recordset.
    ''' </summary>
    Private Sub ListaDeducaoReceitaNova()
        Dim locVlNaturezaMovto As Decimal
        Dim locCDNaturezaRedutora As Short = 0

        ' The subtotal fields are reused as the grand total of deductions for this section.
        ' ImprimeAnexo10 has already printed and cleared the source subtotal before calling here.
        SubTotalPrevisto = 0
        SubTotalArrecadado = 0

        locVlPrevistoDed = 0
        locVlArrecadadoDed = 0


        ' In each branch the forecast sums every month up to the final month, while the collected
        ' amount sums only the months between the first and last selected month. The IIF gives the
        ' kind's code for rows with any nonzero value and 0 otherwise. The HAVING clause drops
        ' every group whose two sums are zero, which removes every code 0 group, so each returned
        ' row carries its kind's code.
        glbSQL = "         SELECT sr.cdNaturezaReceita, " _
                        & "substring( DNR.dsdetalhadanaturezareceita,1, 200) as dsdetalhadanaturezareceita, " _
                        & "       IIF(vlPrevDedRenuncia <> 0 OR vlDedRenuncia <> 0, 582,0) AS ContaRedutora," _
                        & "       SUM(vlPrevDedRenuncia) AS ReceitaPrevista, " _
                        & "       SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRenuncia,0)) AS ReceitaArrecadada "

        glbSQL = glbSQL & "  FROM DATAVIEW_SALDO_RECEITA SR ,Receita, DATAVIEW_NATUREZA_RECEITA DNR" _
                        & " WHERE Receita.cdReceita = SR.cdReceita AND month(dtmovimento) <= " & Val(mskDtMesFinal.Text) _
                        & "   AND Receita.cdUnidadeGestora = SR.cdUnidadeGestora " _
                        & "   AND DNR.idNaturezaReceita = receita.idNaturezaReceita"

        ' The same source and unit group filters are repeated in every branch of the union, so any
        ' change to the filtering has to be made in all seven.
        If PorFonteRecurso Then
            glbSQL = glbSQL & " AND Receita.cdFonteRecurso = " & locFonteRecurso
        End If
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & "  GROUP BY sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200)," _
                        & "        IIF(vlPrevDedRenuncia <> 0 OR vlDedRenuncia <> 0, 582,0)"

        glbSQL = glbSQL & " HAVING SUM(vlPrevDedRenuncia) <> 0 " _
                        & "     OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRenuncia,0)) <> 0"

        ' UNION merges identical rows. Each branch carries its own nonzero ContaRedutora code, so
        ' rows from different kinds never collapse into one.
        glbSQL = glbSQL & " UNION SELECT sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200) as dsdetalhadanaturezareceita, " _
                        & "              IIF(vlPrevDedRestituicao <> 0 OR vlDedRestituicao <> 0, 584,0) AS ContaRedutora," _
                        & "              SUM(vlPrevDedRestituicao) AS ReceitaPrevista, " _
                        & "              SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRestituicao,0)) AS ReceitaArrecadada "


        glbSQL = glbSQL & "         FROM DATAVIEW_SALDO_RECEITA SR ,Receita, DATAVIEW_NATUREZA_RECEITA DNR" _
                        & "        WHERE Receita.cdReceita = SR.cdReceita AND month(dtmovimento) <= " & Val(mskDtMesFinal.Text) _
                        & "          AND Receita.cdUnidadeGestora = SR.cdUnidadeGestora " _
                        & "          AND DNR.idNaturezaReceita = receita.idNaturezaReceita"


        If PorFonteRecurso Then
            glbSQL = glbSQL & "       AND Receita.cdFonteRecurso = " & locFonteRecurso
        End If
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & "       AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & "     GROUP BY sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200)," _
                        & "              IIF(vlPrevDedRestituicao <> 0 OR vlDedRestituicao <> 0, 584,0)"
        glbSQL = glbSQL & "       HAVING SUM(vlPrevDedRestituicao) <> 0 " _
                        & "           OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRestituicao,0)) <> 0 "

        glbSQL = glbSQL & " UNION SELECT sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200) as dsdetalhadanaturezareceita," _
                        & "              IIF(vlPrevDedDescontoConcedido <> 0 OR vlDedDescontoConcedido <> 0, 586,0) AS ContaRedutora," _
                        & "              SUM(vlPrevDedDescontoConcedido) AS ReceitaPrevista, " _
                        & "              SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedDescontoConcedido,0)) AS ReceitaArrecadada "

        glbSQL = glbSQL & "         FROM DATAVIEW_SALDO_RECEITA SR ,Receita, DATAVIEW_NATUREZA_RECEITA DNR" _
                        & "        WHERE Receita.cdReceita = SR.cdReceita AND month(dtmovimento) <= " & Val(mskDtMesFinal.Text) _
                        & "          AND Receita.cdUnidadeGestora = SR.cdUnidadeGestora " _
                        & "          AND DNR.idNaturezaReceita = receita.idNaturezaReceita"

        If PorFonteRecurso Then
            glbSQL = glbSQL & "       AND Receita.cdFonteRecurso = " & locFonteRecurso
        End If
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & "       AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & "     GROUP BY sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200), " _
                        & "              IIF(vlPrevDedDescontoConcedido <> 0 OR vlDedDescontoConcedido <> 0, 586,0)"

        glbSQL = glbSQL & "       HAVING SUM(vlPrevDedDescontoConcedido) <> 0 " _
                        & "           OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedDescontoConcedido,0)) <> 0 "

        glbSQL = glbSQL & " UNION SELECT sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200) as dsdetalhadanaturezareceita, " _
                        & "              IIF(vlPrevDedCompensacao <> 0 OR vlDedCompensacao <> 0, 588,0) AS ContaRedutora," _
                        & "              SUM(vlPrevDedCompensacao) AS ReceitaPrevista, " _
                        & "              SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedCompensacao,0)) AS ReceitaArrecadada "

        glbSQL = glbSQL & "         FROM DATAVIEW_SALDO_RECEITA SR,Receita , DATAVIEW_NATUREZA_RECEITA DNR" _
                        & "        WHERE Receita.cdReceita = SR.cdReceita AND month(dtmovimento) <= " & Val(mskDtMesFinal.Text) _
                        & "          AND Receita.cdUnidadeGestora = SR.cdUnidadeGestora " _
                        & "          AND DNR.idNaturezaReceita = receita.idNaturezaReceita"

        If PorFonteRecurso Then
            glbSQL = glbSQL & "       AND Receita.cdFonteRecurso = " & locFonteRecurso
        End If
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & "       AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & "     GROUP BY sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200), " _
                        & "              IIF(vlPrevDedCompensacao <> 0 OR vlDedCompensacao <> 0, 588,0)"

        glbSQL = glbSQL & "       HAVING SUM(vlPrevDedCompensacao) <> 0 " _
                        & "           OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedCompensacao,0)) <> 0 "

        glbSQL = glbSQL & " UNION SELECT sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200) as dsdetalhadanaturezareceita," _
                        & "              IIF(vlPrevDedOutrasDeducoes <> 0 OR vlDedOutrasDeducoes <> 0, 590,0) AS ContaRedutora," _
                        & "              SUM(vlPrevDedOutrasDeducoes) AS ReceitaPrevista, " _
                        & "              SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedOutrasDeducoes,0)) AS ReceitaArrecadada "

        glbSQL = glbSQL & "         FROM DATAVIEW_SALDO_RECEITA SR,Receita , DATAVIEW_NATUREZA_RECEITA DNR" _
                        & "        WHERE Receita.cdReceita = SR.cdReceita AND month(dtmovimento) <= " & Val(mskDtMesFinal.Text) _
                        & "          AND Receita.cdUnidadeGestora = SR.cdUnidadeGestora " _
                        & "          AND DNR.idNaturezaReceita = receita.idNaturezaReceita"

        If PorFonteRecurso Then
            glbSQL = glbSQL & "       AND Receita.cdFonteRecurso = " & locFonteRecurso
        End If
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & "       AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & "     GROUP BY sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200), " _
                        & "              IIF(vlPrevDedOutrasDeducoes <> 0 OR vlDedOutrasDeducoes <> 0, 590,0)"

        glbSQL = glbSQL & "       HAVING SUM(vlPrevDedOutrasDeducoes) <> 0 " _
                        & "           OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedOutrasDeducoes,0)) <> 0 "

        glbSQL = glbSQL & " UNION SELECT sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200) as dsdetalhadanaturezareceita, " _
                        & "              IIF(vlPrevDedRetificacao <> 0 OR vlDedRetificacao <> 0, 594,0) AS ContaRedutora," _
                        & "              SUM(vlPrevDedRetificacao) AS ReceitaPrevista, " _
                        & "              SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRetificacao,0)) AS ReceitaArrecadada "

        glbSQL = glbSQL & "         FROM DATAVIEW_SALDO_RECEITA SR ,Receita , DATAVIEW_NATUREZA_RECEITA DNR" _
                        & "        WHERE Receita.cdReceita = SR.cdReceita AND month(dtmovimento) <= " & Val(mskDtMesFinal.Text) _
                        & "          AND Receita.cdUnidadeGestora = SR.cdUnidadeGestora " _
                        & "          AND DNR.idNaturezaReceita = receita.idNaturezaReceita"

        If PorFonteRecurso Then
            glbSQL = glbSQL & "       AND Receita.cdFonteRecurso = " & locFonteRecurso
        End If
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & "       AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & "     GROUP BY sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200), " _
                        & "              IIF(vlPrevDedRetificacao <> 0 OR vlDedRetificacao <> 0, 594,0)"

        glbSQL = glbSQL & "       HAVING SUM(vlPrevDedRetificacao) <> 0 " _
                        & "           OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRetificacao,0)) <> 0 "

        glbSQL = glbSQL & " UNION SELECT sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200) as dsdetalhadanaturezareceita," _
                        & "              IIF(vlPrevDedFUNDEB <> 0 OR vlDedFUNDEB <> 0, 2,0) AS ContaRedutora," _
                        & "              SUM(vlPrevDedFUNDEB) AS ReceitaPrevista, " _
                        & "              SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedFUNDEB,0)) AS ReceitaArrecadada "

        glbSQL = glbSQL & "         FROM DATAVIEW_SALDO_RECEITA SR ,Receita , DATAVIEW_NATUREZA_RECEITA DNR" _
                        & "        WHERE Receita.cdReceita = SR.cdReceita AND month(dtmovimento) <= " & Val(mskDtMesFinal.Text) _
                        & "          AND Receita.cdUnidadeGestora = SR.cdUnidadeGestora " _
                        & "          AND DNR.idNaturezaReceita = receita.idNaturezaReceita"

        If PorFonteRecurso Then
            glbSQL = glbSQL & "       AND Receita.cdFonteRecurso = " & locFonteRecurso
        End If
        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & "       AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & "     GROUP BY sr.cdNaturezaReceita, substring( DNR.dsdetalhadanaturezareceita,1, 200), " _
                        & "              IIF(vlPrevDedFUNDEB <> 0 OR vlDedFUNDEB <> 0, 2,0)"

        glbSQL = glbSQL & "       HAVING SUM(vlPrevDedFUNDEB) <> 0 " _
                        & "           OR SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedFUNDEB,0)) <> 0 "

        ' The sort order matches the consumer. Interleaved mode sorts by nature, then kind, for
        ' the per-row lookup. Section mode sorts by kind, then nature, so each kind can be
        ' totalled when its code changes.
        If chkDeducoes.Value = VBRUN.CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & "  ORDER BY sr.cdNaturezaReceita, ContaRedutora"
        Else
            glbSQL = glbSQL & "  ORDER BY ContaRedutora, sr.cdNaturezaReceita"
        End If

        ' In interleaved mode the recordset is left open and the routine returns before printing
        ' anything.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Avanca, glbPlataforma, snpValoresDeducaoNova) Then
            If chkDeducoes.Value = VBRUN.CheckBoxConstants.vbChecked Then
                If Not snpValoresDeducaoNova.EOF Then
                    locTemDeducaoReceita = True
                Else
                    locTemDeducaoReceita = False
                End If
                Exit Sub
            Else
                ' An empty result in section mode prints nothing, not even the heading.
                If snpValoresDeducaoNova.EOF Then
                    snpValoresDeducaoNova.Close()
                    Exit Sub
                Else
                    ' The section heading is printed here only when no page break is pending.
                    ' After a break, ImprimeCabecalhoReducao prints its own heading.
                    If Not glbSaltouPagina Then
                        supImprimeLinha(locLinha, "")
                        supMontaLinha(locLinha, "DEDUÇÃO DA RECEITA", 46, "E", 17)
                        supImprimeLinha(locLinha, "")
                    End If
                End If
            End If

            Dim locCdNatureza As String

            Do While Not snpValoresDeducaoNova.EOF

                If glbRelatorioCancelado Then Exit Do

                locLinha = String6(132, " ")

                If glbSaltouPagina Then
                    Call ImprimeCabecalhoReducao()
                End If

                locCdNatureza = snpValoresDeducaoNova("cdNaturezaReceita").Value
                supTiraMascara(locCdNatureza, 1)

                ' A change of ContaRedutora closes the previous kind with TotalizaDeducao and
                ' prints the new kind's label. locCDNaturezaRedutora starts at 0, which no
                ' returned row carries, so the first row prints a label with no total before it.
                If snpValoresDeducaoNova("ContaRedutora").Value <> locCDNaturezaRedutora Then

                    If locCDNaturezaRedutora <> 0 Then
                        Call TotalizaDeducao()
                    End If

                    locCDNaturezaRedutora = snpValoresDeducaoNova("ContaRedutora").Value

                    Select Case locCDNaturezaRedutora
                        Case 2
                            'fundeb
                            Call supMontaLinha(locLinha, "(-) Dedução de Receita para formação do FUNDEB", 46, "E", 8)
                        Case 582, 583
                            'renuncia
                            Call supMontaLinha(locLinha, "(-) Dedução da Receita por Renúncia", 50, "E", 8)
                        Case 584, 585
                            'restituicao
                            Call supMontaLinha(locLinha, "(-) Dedução da Receita por Restituição", 50, "E", 8)
                        Case 586, 587
                            'desconto concedido
                            Call supMontaLinha(locLinha, "(-) Dedução da Receita por Desconto Concedido", 50, "E", 8)
                        Case 588, 589
                            'compensacao
                            Call supMontaLinha(locLinha, "(-) Dedução da Receita por Compensação", 50, "E", 8)
                        Case 590, 591
                            'outras
                            Call supMontaLinha(locLinha, "(-) Outras Deduções da Receita", 50, "E", 8)
                        Case 594
                            Call supMontaLinha(locLinha, "(-) Dedução por Retificação", 46, "E", 8)
                        Case 592
                            'fim decreto 10
                        Case 593
                            'fim retificação
                    End Select
                    ' The kind's label goes out on its own line before the first nature of that
                    ' kind.
                    Call supImprimeLinha(locLinha, "")
                End If

                Call supMontaLinha(locLinha, snpValoresDeducaoNova("cdNaturezaReceita").Value, 20, "E", 1)
                ' Short descriptions go out on one line. Longer ones are split into pieces of
                ' about 40 characters. From 40 past the piece start, the loop scans back to a
                ' space or to a position past the end of the text; if more than 15 characters pass
                ' without one, it cuts at the fixed width. Example, 60 characters with a space at
                ' 38: the first piece is characters 1 to 37. The second piece starts at 39; its
                ' scan begins past the end, so it takes the rest and stays in locLinha beside the
                ' amounts.
                If Len6(snpValoresDeducaoNova("dsDetalhadaNaturezaReceita").Value) < 37 Then
                    Call supMontaLinha(locLinha, Mid(snpValoresDeducaoNova("dsDetalhadaNaturezaReceita").Value, 1, 37), 37, "E", 21)
                Else
                    Dim locInicio As Short
                    Dim locFim As Short
                    Dim locIndice As Short
                    Dim cont As Short

                    locInicio = 1
                    locFim = 0

                    Do While locFim < Len6(snpValoresDeducaoNova("dsDetalhadaNaturezaReceita").Value)

                        locFim = locInicio + 40

                        locIndice = 0

                        For cont = locFim To 1 Step -1

                            If (Mid(snpValoresDeducaoNova("dsDetalhadaNaturezaReceita").Value, cont, 1) = " ") Or (Mid(snpValoresDeducaoNova("dsDetalhadaNaturezaReceita").Value, cont, 1) = "") Then
                                Exit For
                            Else
                                locIndice = locIndice + 1
                                If locIndice > 15 Then
                                    cont = locInicio + 40
                                    Exit For
                                End If
                            End If
                        Next

                        Call supMontaLinha(locLinha, Mid(snpValoresDeducaoNova("dsDetalhadaNaturezaReceita").Value, locInicio, cont - locInicio), cont - locInicio, "E", 21)

                        ' Every piece but the last is printed at once, followed by a header check
                        ' in case that print caused a page break. The last piece stays in the
                        ' buffer.
                        If locFim < Len6(snpValoresDeducaoNova("dsDetalhadaNaturezaReceita").Value) Then
                            Call supImprimeLinha(locLinha, "")
                            If glbSaltouPagina Then
                                Call ImprimeCabecalhoReducao()
                            End If
                            locLinha = String6(132, " ")
                        End If

                        locInicio = cont + 1

                    Loop
                End If

                ' Null amounts count as zero. The values feed the printed row, the per-kind sums
                ' and the section total.
                locvlPrevisto = CType(If(IsNull(snpValoresDeducaoNova("ReceitaPrevista").Value), 0, snpValoresDeducaoNova("ReceitaPrevista").Value), Decimal)
                locvlArrecadado = CType(If(IsNull(snpValoresDeducaoNova("ReceitaArrecadada").Value), 0, snpValoresDeducaoNova("ReceitaArrecadada").Value), Decimal)

                locVlNaturezaMovto = CType(If(IsNull(snpValoresDeducaoNova("ReceitaPrevista").Value), 0, snpValoresDeducaoNova("ReceitaPrevista").Value), Decimal)
                SubTotalPrevisto += (locVlNaturezaMovto)
                locVlNaturezaMovto = CType(If(IsNull(snpValoresDeducaoNova("ReceitaArrecadada").Value), 0, snpValoresDeducaoNova("ReceitaArrecadada").Value), Decimal)
                SubTotalArrecadado += (locVlNaturezaMovto)

                Call supMontaLinha(locLinha, Format6(locvlPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
                Call supMontaLinha(locLinha, Format6(locvlArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)

                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, locvlPrevisto, locvlArrecadado), 18, "D", 96)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, locvlPrevisto, locvlArrecadado), 18, "D", 114)

                ' Per-kind sums for TotalizaDeducao. SubTotalPrevisto and SubTotalArrecadado above
                ' carry the same amounts for the total of all deductions.
                locVlPrevistoDed += locvlPrevisto
                locVlArrecadadoDed += locvlArrecadado

                Call supImprimeLinha(locLinha, "")

                snpValoresDeducaoNova.MoveNext()
            Loop

            ' Closes the last kind, which has no following code change to trigger its total.
            Call TotalizaDeducao()

            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                Call ImprimeCabecalhoReducao()
            End If

            ' Total of all deductions, printed after the last kind's total.
            Call supMontaLinha(locLinha, "Total de Deduções ........", 26, "E", 17)
            Call supMontaLinha(locLinha, Format6(SubTotalPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
            Call supMontaLinha(locLinha, Format6(SubTotalArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)
            Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, SubTotalPrevisto, SubTotalArrecadado), 18, "D", 96)
            Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, SubTotalPrevisto, SubTotalArrecadado), 18, "D", 114)
            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                Call ImprimeCabecalhoReducao()
            End If

            Call supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                Call ImprimeCabecalhoReducao()
            End If

            ' Net line. With source breaks it is the finished source's accumulated subtotals less
            ' its deductions, and the deductions are also taken off the report totals. Without
            ' source breaks it is the report total less the deductions. Example: a total of
            ' 10,000.00 forecast with deductions of 1,200.00 prints 8,800.00.
            Call supMontaLinha(locLinha, "Total da Receita Líquida .", 26, "E", 17)

            If PorFonteRecurso Then
                Call supMontaLinha(locLinha, Format6(SubTotalPrevistoFR - SubTotalPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
                Call supMontaLinha(locLinha, Format6(SubTotalArrecadadoFR - SubTotalArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, SubTotalPrevistoFR - SubTotalPrevisto, SubTotalArrecadadoFR - SubTotalArrecadado), 18, "D", 96)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, SubTotalPrevistoFR - SubTotalPrevisto, SubTotalArrecadadoFR - SubTotalArrecadado), 18, "D", 114)
                TotalPrevisto -= SubTotalPrevisto
                TotalArrecadado -= SubTotalArrecadado
            Else

                Call supMontaLinha(locLinha, Format6(TotalPrevisto - SubTotalPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
                Call supMontaLinha(locLinha, Format6(TotalArrecadado - SubTotalArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, TotalPrevisto - SubTotalPrevisto, TotalArrecadado - SubTotalArrecadado), 18, "D", 96)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, TotalPrevisto - SubTotalPrevisto, TotalArrecadado - SubTotalArrecadado), 18, "D", 114)
            End If

            Call supImprimeLinha(locLinha, "")

            ' Cleared so the next source starts its subtotal from zero.
            SubTotalPrevisto = 0
            SubTotalArrecadado = 0

            snpValoresDeducaoNova.Close()

        End If


    End Sub

    ''' <summary>
    ''' Returns the text for one of the two difference columns. The difference is forecast minus
    ''' collected. The 'more' column shows its absolute value when collection exceeded the forecast;
    ''' the 'less' column shows it when the forecast exceeded collection; the other column gets an
    ''' empty string. Example: forecast 100.00 and collected 130.00 give -30.00, so the 'more'
    ''' column shows 30.00 and 'less' is blank. Equal amounts leave both blank.
    ''' </summary>
    Private Function funRetornaValorParaMaisParaMenos(ByVal parColunaParaMais As Boolean, ByVal parValorOrcado As Decimal, ByVal parValorArrecadado As Decimal) As String
        Dim locDiferenca As Decimal

        locDiferenca = parValorOrcado - parValorArrecadado

        If parColunaParaMais Then
            If locDiferenca < 0 Then
                funRetornaValorParaMaisParaMenos = Format6(locDiferenca * -1, "####,###,###,##0.00", 0, 0)
            Else
                funRetornaValorParaMaisParaMenos = ""
            End If
        Else
            If locDiferenca > 0 Then
                funRetornaValorParaMaisParaMenos = Format6(locDiferenca, "####,###,###,##0.00", 0, 0)
            Else
                funRetornaValorParaMaisParaMenos = ""
            End If
        End If

    End Function

    ''' <summary>
    ''' Prints the total line for the current deduction kind and a blank line, checking for a page
    ''' break after each print. It then zeroes the per-kind sums so the next kind starts fresh.
    ''' </summary>
    Private Sub TotalizaDeducao()

        Call supMontaLinha(locLinha, "Total ....................", 26, "E", 17)
        Call supMontaLinha(locLinha, Format6(locVlPrevistoDed, "#######,###,##0.00", 0, 0), 18, "D", 60)
        Call supMontaLinha(locLinha, Format6(locVlArrecadadoDed, "#######,###,##0.00", 0, 0), 18, "D", 78)
        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, locVlPrevistoDed, locVlArrecadadoDed), 18, "D", 96)
        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, locVlPrevistoDed, locVlArrecadadoDed), 18, "D", 114)
        Call supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            Call ImprimeCabecalhoReducao()
        End If

        Call supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            Call ImprimeCabecalhoReducao()
        End If

        locVlPrevistoDed = 0
        locVlArrecadadoDed = 0

    End Sub

    ''' <summary>
    ''' Sets help IDs, button permissions, centring and transparent labels before deciding which
    ''' options to show.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load

        Call subPoeHelpContexIdObjetos(Me)

        locAnoMvto = Format6(glbDtMovimento, "yyyy", 0, 0)

        supAtribuiPermissaoBotoes(Me)

        Call supCentralizaForm(Me)

        Call supTornaLabelTransparente(Me)
        ' The interleaved-deductions option is offered only for movement years from 2008 on, and
        ' only when the system is set to use revenue deductions.
        chkDeducoes.Visible = False
        If Year(glbDtMovimento) >= 2008 Then
            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                chkDeducoes.Visible = True
            End If
        End If

        ' Marks the form for clearing. Form_Paint runs supLimpaForm on the first paint and removes
        ' the mark, so the clearing happens once, after the form is shown.
        Me.Tag = "#LIMPAR#"

    End Sub
    Private Sub Form_Paint() Handles MyBase.Paint

        If Me.Tag = "#LIMPAR#" Then
            Me.Tag = ""
            ' Limpar
            supLimpaForm(Me)
            Me.KeyPreview = True

        End If
    End Sub

    ''' <summary>
    ''' Prints the report body from snpValores, which must already be open and positioned at its
    ''' first row. It resets every accumulator, builds the page header tags, registers the signers
    ''' and starts the report. It then prints the rows with source breaks, the deductions in the
    ''' chosen mode and the final totals, followed by the closing comments and the footer.
    ''' </summary>
    Private Sub ImprimeAnexo10()

        Dim locPublicacao As String
        Dim locUnidadeGestora As Integer

        locUnidadeGestora = Val(mskcdUG.Text)

        locvlPrevisto = 0
        locvlArrecadado = 0

        SubTotalPrevisto = 0
        SubTotalArrecadado = 0

        TotalPrevisto = 0
        TotalArrecadado = 0

        SubTotalPrevistoFR = 0
        SubTotalArrecadadoFR = 0

        ' The default title is the raw month range; exact text matches for the four quarters and
        ' the whole year replace it. The comparison is on the field text, so only unpadded forms
        ' such as 1 and 3 match.
        locTituloRelatorio = "Meses " & mskdtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & locAnoMvto

        If mskdtMesInicial.Text = "1" And mskDtMesFinal.Text = "3" Then
            locTituloRelatorio = "1º Trimestre de " & locAnoMvto
        End If

        If mskdtMesInicial.Text = "4" And mskDtMesFinal.Text = "6" Then
            locTituloRelatorio = "2º Trimestre de " & locAnoMvto
        End If

        If mskdtMesInicial.Text = "7" And mskDtMesFinal.Text = "9" Then
            locTituloRelatorio = "3º Trimestre de " & locAnoMvto
        End If

        If mskdtMesInicial.Text = "10" And mskDtMesFinal.Text = "12" Then
            locTituloRelatorio = "4º Trimestre de " & locAnoMvto
        End If

        If mskdtMesInicial.Text = "1" And mskDtMesFinal.Text = "12" Then
            locTituloRelatorio = "Exercício de " & locAnoMvto
        End If

        locTituloRelatorio = Trim(locTituloRelatorio) & " - Anexo 10, da Lei 4.320/64"

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Dim locDataInicial As Date
        Dim locDataFinal As Date

        locDataInicial = CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
        locDataFinal = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))

        ' Header tags for the report engine: state and city names, the title cut to 50 characters,
        ' the starting page as six digits, top and left margins as two digits, and <SR> only when
        ' the configuration says not to print the footer.
        locPublicacao = "<@ " & glbnmEstado & "@>" _
            & "<@ " & glbnmPrefeitura & "@>" _
            & "<@ " & Mid(locTituloRelatorio, 1, 50) & "@>" _
            & "<PAG:" & Format6(Val(mskNrPaginaInicial.Text), "000000", 0, 0) & ">" _
            & "<MS:" & Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00", 0, 0) & ">" _
            & "<ME:" & Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00", 0, 0) & ">" _
            & "<1/6>" _
            & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")


        locPublicacao = fugPublicaTB(locPublicacao, glbExercicio, 4, 6, 9, locDataInicial, locDataFinal, mskcdUG.Text)

        ' If registering the signers or starting the report fails, the mouse pointer is restored
        ' and the routine stops before any row prints.
        If FugPublicarAssinantesRelatorio(loccdRelatorio, locUnidadeGestora, enuTipoSaidaRelatorio.enuTexto, locPublicacao) = False Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, locPublicacao, Nothing) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Dim locDataInicialComentario As Date
        Dim locDataFinalComentario As Date

        ' With no rows, only two blank lines are printed, but the comments and footer below still
        ' follow.
        If snpValores.EOF Then
            locLinha = String6(132, " ")
            Call supImprimeLinha(locLinha, "")
            Call supImprimeLinha(locLinha, "")
        Else

            ' The first row's source seeds the break detection, so the first row does not count as
            ' a change.
            If PorFonteRecurso Then
                locFonteRecurso = snpValores("cdFonteRecurso").Value
            Else
                locFonteRecurso = 0
            End If

            locLinha = String6(132, " ")

            ' In interleaved mode the deduction query is opened once here, before the loop, for
            ' ListaDeducaoLinhaReceita to rescan.
            If chkDeducoes.Value = VBRUN.CheckBoxConstants.vbChecked Then
                Call ListaDeducaoReceitaNova()
            End If

            Do While Not snpValores.EOF

                ' On a source change: print the finished source's subtotal; in section mode, list
                ' that source's deductions while locFonteRecurso still holds it; then force a new
                ' page with the header flag set, so ImprimeLinha prints the next source's header.
                If PorFonteRecurso Then
                    If (locFonteRecurso <> snpValores("cdFonteRecurso").Value) Then
                        Call listaSubTotais()

                        SubTotalPrevisto = 0
                        SubTotalArrecadado = 0

                        'se "SUBTOTAL" ve se é fonte, subtrai do fonte
                        'no final zera FR e acumula medio
                        'se "Total" acumula em FR

                        If chkDeducoes.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
                            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                                Call ListaDeducaoReceitaNova()
                                SubTotalPrevistoFR = 0
                                SubTotalArrecadadoFR = 0
                            End If
                        End If

                        supNovaPagina()
                        glbSaltouPagina = True
                        locFonteRecurso = snpValores("cdFonteRecurso").Value
                    End If
                End If

                locLinha = String6(132, " ")

                ' Null amounts count as zero.
                locvlPrevisto = CType(If(IsNull(snpValores("ReceitaPrevista").Value), 0, snpValores("ReceitaPrevista").Value), Decimal)
                locvlArrecadado = CType(If(IsNull(snpValores("ReceitaArrecadada").Value), 0, snpValores("ReceitaArrecadada").Value), Decimal)

                Call ImprimeLinha()

                ' Only level 1 natures enter the subtotal. Deeper levels are printed but not
                ' summed here.
                If fugRetornaNivelMascaraReceita(snpValores("cdNaturezaReceita").Value, glbMascaraReceita) = 1 Then
                    SubTotalPrevisto += If(IsNull(snpValores("ReceitaPrevista").Value), 0, snpValores("ReceitaPrevista").Value)
                    SubTotalArrecadado += If(IsNull(snpValores("ReceitaArrecadada").Value), 0, snpValores("ReceitaArrecadada").Value)
                End If

                ' In interleaved mode the row's gross amounts seed the net figures that
                ' ListaDeducaoLinhaReceita reduces.
                If ((chkDeducoes.Value = VBRUN.CheckBoxConstants.vbChecked) AndAlso locTemDeducaoReceita = True) Then
                    locvlRecLiqPrevista = locvlPrevisto
                    locvlRecLiqArrecadada = locvlArrecadado
                    Call ListaDeducaoLinhaReceita()
                End If

                TotalPrevisto += locvlPrevisto
                TotalArrecadado += locvlArrecadado

                snpValores.MoveNext()

            Loop

            ' Closes the last source, which has no following change to trigger it. Without source
            ' breaks listaSubTotais returns at once.
            Call listaSubTotais()

            ' The final totals depend on the mode. Interleaved mode prints one total line.
            ' Deduction mode without interleaving prints the general total (only without source
            ' breaks), then the deduction section, and with source breaks a net line from the
            ' report totals the section has already reduced. Otherwise the general total is
            ' followed by the older deduction listing.
            If chkDeducoes.Value = VBRUN.CheckBoxConstants.vbChecked Then
                Call listaTotalGeral()
            Else
                If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                    If Not PorFonteRecurso Then
                        Call listaTotalGeral()
                    End If
                    Call ListaDeducaoReceitaNova()
                    If PorFonteRecurso Then
                        Call supMontaLinha(locLinha, "Total da Receita Líquida .", 26, "E", 17)
                        Call supMontaLinha(locLinha, Format6(TotalPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
                        Call supMontaLinha(locLinha, Format6(TotalArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)
                        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, TotalPrevisto, TotalArrecadado), 18, "D", 96)
                        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, TotalPrevisto, TotalArrecadado), 18, "D", 114)
                        Call supImprimeLinha(locLinha, "")
                    End If
                    SubTotalPrevistoFR = 0
                    SubTotalArrecadadoFR = 0
                Else
                    Call listaTotalGeral()
                    Call ListaDeducoesReceita()
                End If
            End If

            Call supImprimeLinha(locLinha, "")

        End If

        ' The comment period runs from the first day of the first month to the last day of the
        ' final month of the exercise year.
        locDataInicialComentario = CDate6("01/" & mskdtMesInicial.Text & "/" & glbExercicio)
        locDataFinalComentario = fugRetornaUltimoDiaMes(CDate("01/" & mskDtMesFinal.Text & "/" & glbExercicio))

        ' The configured closing comments are printed only when the additional-information routine
        ' returns False.
        If fugImprimeInformacaoAdicionalRelatorio(locUnidadeGestora, loccdRelatorio, enuTipoSaidaRelatorio.enuImpressora, locDataInicialComentario, locDataFinalComentario, 0, 0, Nothing, 0, CType(1, SULibrary.enuOrientacao), False, 0, 0, #12/30/1899#) = False Then
            Call ImprimeComentarioFinal()
        End If

        ' Imprime Rodapé do Relatório
        Call ImprimeRodapeRelatorioRel()

        Call supFinalizaRelatorio(Nothing)

    End Sub

    ''' <summary>
    ''' Prints the page header for the revenue listing: unit group name, two rows of column titles
    ''' and, with source breaks, the current snpValores row's source code and its name cut to 40
    ''' characters. Callers invoke it only when glbSaltouPagina reports a new page.
    ''' </summary>
    Private Sub ImprimeCabecalho()

        Call supMontaLinha(locLinha, "Unidade Gestora :", 20, "E", 1)
        Call supMontaLinha(locLinha, Me.lbldsUnidadeGestora.Caption, 100, "E", 20)
        Call supImprimeLinha(locLinha, "")

        Dim locLinhaForeiro As String

        locLinhaForeiro = "Código           Especificação                                         Orçada        Arrecadada   ----------- Diferença -----------"
        Call supImprimeLinha(locLinhaForeiro, "<N>")

        locLinhaForeiro = "                                                                                                        Para Mais        Para Menos"
        Call supImprimeLinha(locLinhaForeiro, "<N>")

        Call supImprimeLinha(locLinha, "")

        If PorFonteRecurso Then
            Call supMontaLinha(locLinha, snpValores("cdFonteRecurso").Value, Len6(glbMascaraFonteRecurso), "D", 12)
            Call supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(Val(snpValores("cdFonteRecurso").Value), False, False, 0, ""), 1, 40), 40, "E", 18)
            Call supImprimeLinha(locLinha, "<N>")
        End If

    End Sub
    ''' <summary>
    ''' Header for pages inside a deduction listing. It adds a 'Categoria' title row and repeats the
    ''' deduction heading, whose text depends on whether the system uses revenue deductions. It
    ''' takes the source from locFonteRecurso rather than snpValores, because the deduction listing
    ''' runs off its own recordset.
    ''' </summary>
    Private Sub ImprimeCabecalhoReducao()

        Call supMontaLinha(locLinha, "Unidade Gestora :", 20, "E", 1)
        Call supMontaLinha(locLinha, Me.lbldsUnidadeGestora.Caption, 100, "E", 20)
        Call supImprimeLinha(locLinha, "")

        Dim locLinhaForeiro As String

        locLinhaForeiro = "                                                                                                                          Categoria"
        Call supImprimeLinha(locLinhaForeiro, "<N>")

        locLinhaForeiro = "Código           Especificação                                         Orçada        Arrecadada   ----------- Diferença -----------"
        Call supImprimeLinha(locLinhaForeiro, "<N>")

        locLinhaForeiro = "                                                                                                        Para Mais        Para Menos"
        Call supImprimeLinha(locLinhaForeiro, "<N>")

        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            Call supMontaLinha(locLinha, "DEDUÇÕES DA RECEITA", 46, "E", 17)
        Else
            Call supMontaLinha(locLinha, "(-) Dedução de Receita para Formação do FUNDEF", 46, "E", 17)
        End If
        Call supImprimeLinha(locLinha, "")

        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            If PorFonteRecurso Then
                Call supMontaLinha(locLinha, locFonteRecurso, Len6(glbMascaraFonteRecurso), "D", 12)
                Call supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(locFonteRecurso, False, False, 0, ""), 1, 40), 40, "E", 18)
                Call supImprimeLinha(locLinha, "<N>")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints up to three configured closing comments, placed as a block according to the length of
    ''' the longest one. Nothing prints when all three are blank.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()

        Dim locPosiciona As Short
        Dim locNumeroLinhas As Short
        Dim cont As Short

        If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then

            For cont = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
                Call supImprimeLinha(" ", "")
            Next

            locNumeroLinhas = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))

            locNumeroLinhas = If(locNumeroLinhas > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locNumeroLinhas, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
            locNumeroLinhas = If(locNumeroLinhas > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locNumeroLinhas, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))

            ' The start column comes from the longest right-trimmed comment: 1 + (6 - Int(length /
            ' 20)) * 10. Example: a longest comment of 45 characters gives Int(2.25) = 2, so
            ' column 41. Anything under 20 characters gives 61, and 100 characters gives 11.
            locPosiciona = 1 + ((6 - Int(locNumeroLinhas / 20)) * 10)

            ' Forces a form feed when too few lines remain for the comments that follow: three
            ' lines when both the second and third are set, two when only the second is set.
            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
                If glbLinhasRestantes < 3 Then
                    Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                End If
            ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
                If glbLinhasRestantes < 2 Then
                    Call supImprimeLinha(VB6VariantMethods.Chr6(12S), "")
                End If
            End If

            If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then

                locLinha = String6(132, " ")
                ' Leading spaces are kept as an offset, computed as the right-trimmed length minus
                ' the fully trimmed length. Example: '  Abc' moves the start two columns right.
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locPosiciona + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
                Call supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then

                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locPosiciona + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
                Call supImprimeLinha(locLinha, "")
            End If

            If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then

                locLinha = String6(132, " ")
                Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locPosiciona + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
                Call supImprimeLinha(locLinha, "")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints the current snpValores row: the code at column 1, then the description indented by
    ''' mask level and wrapped with the same piece rule as the deduction listing, then the forecast,
    ''' collected and difference columns on the row's last line.
    ''' </summary>
    Private Sub ImprimeLinha()

        If glbSaltouPagina Then
            Call ImprimeCabecalho()
        End If

        Call supMontaLinha(locLinha, snpValores("cdNaturezaReceita").Value, 20, "E", 1)

        ' Level 1 starts at column 21 and each deeper level one column further, capped at 24 from
        ' level 4 on. Any other level result keeps the column from the previous row, since the
        ' field is not reset.
        If fugRetornaNivelMascaraReceita(snpValores("cdNaturezaReceita").Value, glbMascaraReceita) >= 4 Then
            locColCategoria = 24
        ElseIf fugRetornaNivelMascaraReceita(snpValores("cdNaturezaReceita").Value, glbMascaraReceita) = 3 Then
            locColCategoria = 23
        ElseIf fugRetornaNivelMascaraReceita(snpValores("cdNaturezaReceita").Value, glbMascaraReceita) = 2 Then
            locColCategoria = 22
        ElseIf fugRetornaNivelMascaraReceita(snpValores("cdNaturezaReceita").Value, glbMascaraReceita) = 1 Then
            locColCategoria = 21
        End If

        ' The single-line threshold here is 35 characters, narrower than the 37 used in the
        ' deduction listings.
        If Len6(snpValores("dsDetalhadaNaturezaReceita").Value) < 35 Then
            Call supMontaLinha(locLinha, Mid(snpValores("dsDetalhadaNaturezaReceita").Value, 1, 35), 35, "E", locColCategoria)
        Else
            Dim locInicio As Short
            Dim locFim As Short
            Dim locIndice As Short
            Dim cont As Short

            locInicio = 1
            locFim = 0

            Do While locFim < Len6(snpValores("dsDetalhadaNaturezaReceita").Value)

                locFim = locInicio + 40

                locIndice = 0

                For cont = locFim To 1 Step -1

                    If (Mid(snpValores("dsDetalhadaNaturezaReceita").Value, cont, 1) = " ") Or (Mid(snpValores("dsDetalhadaNaturezaReceita").Value, cont, 1) = "") Then
                        Exit For
                    Else
                        locIndice = locIndice + 1
                        If locIndice > 15 Then
                            cont = locInicio + 40
                            Exit For
                        End If
                    End If
                Next

                Call supMontaLinha(locLinha, Mid(snpValores("dsDetalhadaNaturezaReceita").Value, locInicio, cont - locInicio), cont - locInicio, "E", locColCategoria)

                If locFim < Len6(snpValores("dsDetalhadaNaturezaReceita").Value) Then
                    Call supImprimeLinha(locLinha, "")
                    If glbSaltouPagina Then
                        Call ImprimeCabecalho()
                    End If
                    locLinha = String6(132, " ")
                End If

                locInicio = cont + 1

            Loop
        End If

        Call supMontaLinha(locLinha, Format6(locvlPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
        Call supMontaLinha(locLinha, Format6(locvlArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)

        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, locvlPrevisto, locvlArrecadado), 18, "D", 96)
        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, locvlPrevisto, locvlArrecadado), 18, "D", 114)

        Call supImprimeLinha(locLinha, "")

    End Sub

    ''' <summary>
    ''' Older deduction listing, used when the system is not set to use revenue deductions. It reads
    ''' the rows flagged with idContaRedutora = 2, grouped by the eight category levels. Each row is
    ''' printed with a code built from its levels and a description looked up per row. The listing
    ''' ends with the total of deductions and the net revenue line.
    ''' </summary>
    Private Sub ListaDeducoesReceita()
        Dim locCategoria As String
        ' These locals hide the per-kind fields, so TotalizaDeducao's sums are untouched by this
        ' routine.
        Dim locVlPrevistoDed As Decimal
        Dim locVlArrecadadoDed As Decimal
        Dim locRecordset As DAORecordset

        SubTotalPrevisto = 0
        SubTotalArrecadado = 0

        glbSQL = "SELECT Receita.cdReceita, cdCategoriaNivel1 as Nivel1, cdCategoriaNivel2 as Nivel2, cdCategoriaNivel3 as Nivel3, cdCategoriaNivel4 as Nivel4, cdCategoriaNivel5 as Nivel5, cdCategoriaNivel6 as Nivel6, cdCategoriaNivel7 as Nivel7, cdCategoriaNivel8 as Nivel8, "

        glbSQL = glbSQL & "SUM(VlReceitaPrevista) as ReceitaPrevista, "
        glbSQL = glbSQL & "SUM(IIF(DtMesMovimento BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", VlReceitaArrecadada,0)) AS ReceitaArrecadada "
        glbSQL = glbSQL & "FROM SaldoReceita,Receita "
        glbSQL = glbSQL & "WHERE Receita.cdReceita = SaldoReceita.cdReceita AND SaldoReceita.dtMesMovimento <= " & Val(mskDtMesFinal.Text)
        glbSQL = glbSQL & " AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora "
        ' The forecast sums every month up to the final month; the collected amount sums only the
        ' months in the selected range.
        glbSQL = glbSQL & " AND idContaRedutora = 2"

        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        glbSQL = glbSQL & " GROUP BY cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8, Receita.cdReceita"
        glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2, cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5, cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8, Receita.cdReceita"

        ' An empty result prints nothing. The heading is printed here only when no page break is
        ' pending, since ImprimeCabecalhoReducao prints its own.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Avanca, glbPlataforma, locRecordset) Then
            If Not locRecordset.EOF Then

                If Not glbSaltouPagina Then
                    supImprimeLinha(locLinha, "")
                    supMontaLinha(locLinha, "(-) Dedução de Receita para Formação do FUNDEF", 46, "E", 17)
                    supImprimeLinha(locLinha, "")
                End If

                Do While Not locRecordset.EOF

                    If glbRelatorioCancelado = True Then Exit Do

                    locLinha = String6(132, " ")

                    If glbSaltouPagina Then
                        Call ImprimeCabecalhoReducao()
                    End If

                    locCategoria = funJuntaNivel(glbMascaraReceita, locRecordset("Nivel1").Value, locRecordset("Nivel2").Value, locRecordset("Nivel3").Value, locRecordset("Nivel4").Value, locRecordset("Nivel5").Value, locRecordset("Nivel6").Value, locRecordset("Nivel7").Value, locRecordset("Nivel8").Value)
                    supTiraMascara(locCategoria, 1)

                    ' The printed code is built field by field: a fixed 9 in column 1, levels 2
                    ' and 3 as single digits, level 4 followed by a dot, levels 5 to 7 as two
                    ' digits with dots between them, and level 8 only when the receita mask, after
                    ' supTiraMascara, is longer than 10 characters.
                    supMontaLinha(locLinha, 9, 1, "D", 1)
                    supMontaLinha(locLinha, locRecordset("Nivel2").Value, 1, "D", 2)
                    supMontaLinha(locLinha, locRecordset("Nivel3").Value, 1, "D", 3)
                    supMontaLinha(locLinha, Format6(locRecordset("Nivel4").Value, "&.", 0, 0), 2, "D", 4)
                    supMontaLinha(locLinha, Format6(locRecordset("Nivel5").Value, "00", 0, 0), 2, "D", 6)
                    supMontaLinha(locLinha, ".", 1, "D", 8)
                    supMontaLinha(locLinha, Format6(locRecordset("Nivel6").Value, "00", 0, 0), 2, "D", 9)
                    supMontaLinha(locLinha, ".", 1, "D", 11)
                    supMontaLinha(locLinha, Format6(locRecordset("Nivel7").Value, "00", 0, 0), 2, "D", 12)
                    If Len6(supTiraMascara(glbMascaraReceita, 1)) > 10 Then
                        supMontaLinha(locLinha, ".", 1, "D", 14)
                        supMontaLinha(locLinha, Format6(locRecordset("Nivel8").Value, "00", 0, 0), 2, "D", 15)
                    End If

                    ' The description lookup first tries the category with level 1 fixed at 9 and
                    ' the row's other levels. If none exists, it retries with the row's own level
                    ' 1. Results come back in glbSnapShot, which is closed after each row. A
                    ' failed query ends the whole routine without printing the totals.
                    glbSQL = "Select LEFT(DsCatDetalhada, 250) AS dsCategoria From CategoriaEconomica Where cdCategoriaNivel1 = 9"
                    glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & locRecordset("Nivel2").Value & " AND cdCategoriaNivel3 = " & locRecordset("Nivel3").Value
                    glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & locRecordset("Nivel4").Value & " AND cdCategoriaNivel5 = " & locRecordset("Nivel5").Value
                    glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & locRecordset("Nivel6").Value & " AND cdCategoriaNivel7 = " & locRecordset("Nivel7").Value
                    glbSQL = glbSQL & " AND cdCategoriaNivel8 = " & locRecordset("Nivel8").Value

                    If supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Somente_Avanca, glbPlataforma) Then
                        If glbSnapShot.EOF Then

                            glbSnapShot.Close()

                            glbSQL = "Select LEFT(DsCatDetalhada, 250) AS dsCategoria From CategoriaEconomica Where cdCategoriaNivel1 = " & locRecordset("Nivel1").Value
                            glbSQL = glbSQL & " AND cdCategoriaNivel2 = " & locRecordset("Nivel2").Value & " AND cdCategoriaNivel3 = " & locRecordset("Nivel3").Value
                            glbSQL = glbSQL & " AND cdCategoriaNivel4 = " & locRecordset("Nivel4").Value & " AND cdCategoriaNivel5 = " & locRecordset("Nivel5").Value
                            glbSQL = glbSQL & " AND cdCategoriaNivel6 = " & locRecordset("Nivel6").Value & " AND cdCategoriaNivel7 = " & locRecordset("Nivel7").Value
                            glbSQL = glbSQL & " AND cdCategoriaNivel8 = " & locRecordset("Nivel8").Value

                            If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.Somente_Avanca, glbPlataforma) Then
                                Exit Sub
                            End If
                        End If
                    Else
                        Exit Sub
                    End If

                    ' Wrapping here uses 47-character pieces at column 17, with the same
                    ' 15-character limit on the backward search for a space.
                    If Not glbSnapShot.EOF Then
                        If Len6(glbSnapShot("dsCategoria").Value) < 37 Then
                            Call supMontaLinha(locLinha, Mid(glbSnapShot("dsCategoria").Value, 1, 37), 37, "E", 17)
                        Else
                            Dim locInicio As Short
                            Dim locFim As Short
                            Dim locIndice As Short
                            Dim cont As Short

                            locInicio = 1
                            locFim = 0

                            Do While locFim < Len6(glbSnapShot("dsCategoria").Value)

                                locFim = locInicio + 47

                                locIndice = 0

                                For cont = locFim To 1 Step -1

                                    If (Mid(glbSnapShot("dsCategoria").Value, cont, 1) = " ") Or (Mid(glbSnapShot("dsCategoria").Value, cont, 1) = "") Then
                                        Exit For
                                    Else
                                        locIndice = locIndice + 1
                                        If locIndice > 15 Then
                                            cont = locInicio + 47
                                            Exit For
                                        End If
                                    End If

                                Next

                                Call supMontaLinha(locLinha, Mid(glbSnapShot("dsCategoria").Value, locInicio, cont - locInicio), cont - locInicio, "E", 17)

                                If locFim < Len6(glbSnapShot("dsCategoria").Value) Then
                                    Call supImprimeLinha(locLinha, "")
                                    If glbSaltouPagina Then
                                        Call ImprimeCabecalhoReducao()
                                    End If
                                    locLinha = String6(132, " ")
                                End If

                                locInicio = cont + 1

                            Loop
                        End If
                    End If

                    glbSnapShot.Close()

                    locvlPrevisto = CType(If(IsNull(locRecordset("ReceitaPrevista").Value), 0, locRecordset("ReceitaPrevista").Value), Decimal)
                    locvlArrecadado = CType(If(IsNull(locRecordset("ReceitaArrecadada").Value), 0, locRecordset("ReceitaArrecadada").Value), Decimal)

                    ' Amounts are negated for the deduction total and shown without sign in the
                    ' row. Example: a stored forecast of -200.00 prints as 200.00 and adds 200.00
                    ' to SubTotalPrevisto, which the net line then takes off the report total.
                    locVlPrevistoDed = CType(If(IsNull(locRecordset("ReceitaPrevista").Value), 0, locRecordset("ReceitaPrevista").Value * -1), Decimal)
                    SubTotalPrevisto += (locVlPrevistoDed)

                    locVlArrecadadoDed = CType(If(IsNull(locRecordset("ReceitaArrecadada").Value), 0, locRecordset("ReceitaArrecadada").Value * -1), Decimal)
                    SubTotalArrecadado += (locVlArrecadadoDed)

                    locvlPrevisto = If(locvlPrevisto < 0, locvlPrevisto * -1, locvlPrevisto)
                    locvlArrecadado = If(locvlArrecadado < 0, locvlArrecadado * -1, locvlArrecadado)

                    Call supMontaLinha(locLinha, Format6(locvlPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
                    Call supMontaLinha(locLinha, Format6(locvlArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)

                    Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, locvlPrevisto, locvlArrecadado), 18, "D", 96)
                    Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, locvlPrevisto, locvlArrecadado), 18, "D", 114)

                    Call supImprimeLinha(locLinha, "")

                    locRecordset.MoveNext()

                Loop

                Call supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then
                    Call ImprimeCabecalhoReducao()
                End If

                Call supMontaLinha(locLinha, "Total de Deduções ........", 26, "E", 17)
                Call supMontaLinha(locLinha, Format6(SubTotalPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
                Call supMontaLinha(locLinha, Format6(SubTotalArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, SubTotalPrevisto, SubTotalArrecadado), 18, "D", 96)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, SubTotalPrevisto, SubTotalArrecadado), 18, "D", 114)
                Call supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then
                    Call ImprimeCabecalhoReducao()
                End If

                Call supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then
                    Call ImprimeCabecalhoReducao()
                End If

                ' Net line: report totals less the deduction total.
                Call supMontaLinha(locLinha, "Total da Receita Líquida .", 26, "E", 17)

                Call supMontaLinha(locLinha, Format6(TotalPrevisto - SubTotalPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
                Call supMontaLinha(locLinha, Format6(TotalArrecadado - SubTotalArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, TotalPrevisto - SubTotalPrevisto, TotalArrecadado - SubTotalArrecadado), 18, "D", 96)
                Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, TotalPrevisto - SubTotalPrevisto, TotalArrecadado - SubTotalArrecadado), 18, "D", 114)

                Call supImprimeLinha(locLinha, "")

            End If
        End If

    End Sub

    ''' <summary>
    ''' Prints the 'Total da Fonte' line for the source just finished. It rolls that subtotal into
    ''' the report totals and, in deduction mode, into the per-source sums the deduction section
    ''' reads, then zeroes the subtotal. Without source breaks it returns at once, leaving the
    ''' subtotal for listaTotalGeral.
    ''' </summary>
    Private Sub listaSubTotais()
        If Not PorFonteRecurso Then
            Exit Sub
        End If

        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        If PorFonteRecurso Then
            Call supMontaLinha(locLinha, "Total da Fonte ...........", 26, "E", 17)
        Else
            Call supMontaLinha(locLinha, "Total ....................", 26, "E", 17)
        End If
        Call supMontaLinha(locLinha, Format6(SubTotalPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
        Call supMontaLinha(locLinha, Format6(SubTotalArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)

        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, SubTotalPrevisto, SubTotalArrecadado), 18, "D", 96)
        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, SubTotalPrevisto, SubTotalArrecadado), 18, "D", 114)

        TotalPrevisto += SubTotalPrevisto
        TotalArrecadado += SubTotalArrecadado

        ' The per-source sums are kept only in deduction mode, where ListaDeducaoReceitaNova uses
        ' them for the per-source net line.
        If (glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita) And PorFonteRecurso Then
            SubTotalPrevistoFR += SubTotalPrevisto
            SubTotalArrecadadoFR += SubTotalArrecadado
        End If


        Call supImprimeLinha(locLinha, "")

        SubTotalArrecadado = 0
        SubTotalPrevisto = 0

    End Sub

    ''' <summary>
    ''' Prints the report's final total line, first repeating the column titles if a page break is
    ''' pending. The label says net revenue in interleaved mode and general total otherwise. A zero
    ''' report total is replaced by the current subtotal; without source breaks, listaSubTotais
    ''' never moves the subtotal into the totals.
    ''' </summary>
    Private Sub listaTotalGeral()

        locLinha = String6(132, " ")
        Call supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then
            Dim locLinhaForeiro As String
            locLinhaForeiro = "Código        Especificação                                            Orçada        Arrecadada   ----------- Diferença -----------"

            Call supImprimeLinha(locLinhaForeiro, "<N>")

            locLinhaForeiro = "                                                                                                        Para Mais        Para Menos"

            Call supImprimeLinha(locLinhaForeiro, "<N>")
            Call supImprimeLinha(locLinha, "")
        End If

        If chkDeducoes.Value = VBRUN.CheckBoxConstants.vbChecked Then
            Call supMontaLinha(locLinha, "Total da Receita Líquida .........", 34, "E", 17)
        Else
            Call supMontaLinha(locLinha, "T o t a l   G e r a l ............", 34, "E", 17)
        End If

        If TotalPrevisto = 0 Then
            TotalPrevisto = SubTotalPrevisto
        End If
        If TotalArrecadado = 0 Then
            TotalArrecadado = SubTotalArrecadado
        End If

        Call supMontaLinha(locLinha, Format6(TotalPrevisto, "#######,###,##0.00", 0, 0), 18, "D", 60)
        Call supMontaLinha(locLinha, Format6(TotalArrecadado, "#######,###,##0.00", 0, 0), 18, "D", 78)
        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(True, TotalPrevisto, TotalArrecadado), 18, "D", 96)
        Call supMontaLinha(locLinha, funRetornaValorParaMaisParaMenos(False, TotalPrevisto, TotalArrecadado), 18, "D", 114)

        Call supImprimeLinha(locLinha, "")

    End Sub


    ''' <summary>
    ''' Hides the form and drops the unit group object.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        Me.Hide()

        clsGrupoUnidadeGestora = Nothing

    End Sub

    ''' <summary>
    ''' Opens the unit group lookup, restricted to the user's permitted group unless the permission
    ''' is 9999. A selection is left-padded with zeros to four characters (12 becomes 0012). The
    ''' selection global is reset, and a Tab keystroke moves focus on, which runs mskcdUG_Leave.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick

        If glbPermissaoUG <> 9999 Then glbWhere = " cdGrupoUnidadeGestora = " & glbPermissaoUG & " "
        Call funConsultaTabela("GrupoUnidadeGestora", True)
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect

            mskcdUG.Text = String6(4 - Len6(Trim(mskcdUG.Text)), "0") & Trim(mskcdUG.Text)
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub
    ''' <summary>
    ''' Validates the unit group field. A blank field falls back to the creation unit; the code is
    ''' formatted to four digits and loaded into clsGrupoUnidadeGestora. A failed read, or a code
    ''' other than the user's permitted one, returns focus to the field.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
        If supValidaCampo(mskcdUG) Then
            If Trim(mskcdUG.Text) = "" Then
                mskcdUG.Text = glbCdUgCriacao
            End If
            ' Val reads the leading number, so the text is normalised before formatting; 12
            ' becomes 0012.
            mskcdUG.Text = Format6(Val(mskcdUG.Text), "0000", 0, 0)
            clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
            If clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(True, enuTipoGrupoUnidadeGestora.Todas) = False Then
                supVoltaCampo(mskcdUG)
                Exit Sub
            End If
            lbldsUnidadeGestora.Caption = clsGrupoUnidadeGestora.dsGrupoUnidadeGestora
            ' The intra option is shown and checked only for movement years from 2007 on and codes
            ' of 9000 or more; otherwise it is hidden and unchecked. The main query reads it to
            ' decide whether to filter by category.
            If Year(glbDtMovimento) >= 2007 And Val(mskcdUG.Text) >= 9000 Then
                chkIntra.Value = VBRUN.CheckBoxConstants.vbChecked
                chkIntra.Visible = True
            Else
                chkIntra.Value = VBRUN.CheckBoxConstants.vbUnchecked
                chkIntra.Visible = False
            End If
            If glbPermissaoUG <> 9999 Then
                If Val(mskcdUG.Text) <> glbPermissaoUG Then
                    Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", vbInformation)
                    supVoltaCampo(mskcdUG)
                    Exit Sub
                End If
            End If
        End If

    End Sub


    ''' <summary>
    ''' The final month must be 1 to 12 and not before the first month. When it passes, the period
    ''' caption is refreshed.
    ''' </summary>
    Private Sub mskdtMesFinal_Leave() Handles mskDtMesFinal.Leave


        ' Valida o campo
        If Not supValidaCampo(mskDtMesFinal) Then
            Exit Sub
        End If

        ' Verifica se foi informado
        If Not supCampoPreenchido(mskDtMesFinal) Then
            Exit Sub
        End If

        ' Val of an empty or non-numeric text is 0, which fails this check.
        If Val(mskDtMesFinal.Text) = 0 Or Val(mskDtMesFinal.Text) > 12 Then
            Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation + vbOKOnly)
            supVoltaCampo(mskDtMesFinal)
            Exit Sub
        End If

        If Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
            Call supSMsgBox("M1166 - Mês inicial maior que mês final!", vbExclamation + vbOKOnly)
            supVoltaCampo(mskDtMesFinal)
            Exit Sub
        End If

        Call PeriodoPorExtenso()

    End Sub
    ''' <summary>
    ''' Only the range of the first month is checked here. Its order against the final month is
    ''' enforced in mskdtMesFinal_Leave and by the spin buttons.
    ''' </summary>
    Private Sub mskdtMesInicial_Leave() Handles mskdtMesInicial.Leave

        If Not supValidaCampo(mskdtMesInicial) Then
            Exit Sub
        End If

        ' Verifica se foi informado
        If Not supCampoPreenchido(mskdtMesInicial) Then
            Exit Sub
        End If

        If Val(mskdtMesInicial.Text) > 12 Or Val(mskdtMesInicial.Text) < 1 Then
            Call supSMsgBox("M1604 - Mês Inválido!", vbExclamation + vbOKOnly)
            supVoltaCampo(mskdtMesInicial)
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Only validates the field and checks that it was filled; the result does not stop anything.
    ''' </summary>
    Private Sub mskNrPaginaInicial_Leave() Handles mskNrPaginaInicial.Leave

        If Not supValidaCampo(mskNrPaginaInicial) Then
            Exit Sub
        End If

        ' Verifica se foi informado
        supCampoPreenchido(mskNrPaginaInicial)

    End Sub

    ''' <summary>
    ''' Sets the caption describing the selected period: one month by name, the whole year, a
    ''' quarter, or a raw month range. A single month is tested first, and the checks go through
    ''' Val, so a padded month such as 01 still matches.
    ''' </summary>
    Private Sub PeriodoPorExtenso()

        If Val(mskdtMesInicial.Text) = Val(mskDtMesFinal.Text) Then
            lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) & " de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 12 Then
            lblDsMesExtenso.Caption = "Exercício de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 1 And Val(mskDtMesFinal.Text) = 3 Then
            lblDsMesExtenso.Caption = "1º Trimestre de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 4 And Val(mskDtMesFinal.Text) = 6 Then
            lblDsMesExtenso.Caption = "2º Trimestre de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 7 And Val(mskDtMesFinal.Text) = 9 Then
            lblDsMesExtenso.Caption = "3º Trimestre de " & Year(glbDtMovimento)
        ElseIf Val(mskdtMesInicial.Text) = 10 And Val(mskDtMesFinal.Text) = 12 Then
            lblDsMesExtenso.Caption = "4º Trimestre de " & Year(glbDtMovimento)
        Else
            lblDsMesExtenso.Caption = "Meses " & mskdtMesInicial.Text & "-" & mskDtMesFinal.Text & " de " & Year(glbDtMovimento)
        End If

    End Sub

    ''' <summary>
    ''' Entry point for printing. Both month fields must be filled, the monthly closing must allow
    ''' the report, and the consultation log must be written before anything is queried. It then
    ''' loads the stored configuration, builds the main revenue query into snpValores and calls
    ''' ImprimeAnexo10.
    ''' </summary>
    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        If supCampoPreenchido(mskdtMesInicial) = True Then
            If Not supCampoPreenchido(mskDtMesFinal) Then
                Exit Sub
            End If
        Else
            Exit Sub
        End If

        Call PeriodoPorExtenso()

        If Trim(mskcdUG.Text) = "" Then
            mskcdUG.Text = glbCdUgCriacao
            Me.lbldsUnidadeGestora.Caption = glbdsUGCriacao
        End If


        Dim locUnidadeGestora As Short
        Dim locMes As Short

        ' The closing check uses the final month of the range.
        locUnidadeGestora = (Val(mskcdUG.Text))
        locMes = Val(mskDtMesFinal.Text)

        Dim locStatusEncerramento As String
        Dim locPodeEmitirRelatorio As Boolean

        locPodeEmitirRelatorio = False
        locStatusEncerramento = ""

        If Not fugEncerramentoMensalPodeEmitirRelatorio(locUnidadeGestora, locMes, locPodeEmitirRelatorio, locStatusEncerramento, False, False) Then
            Exit Sub
        End If

        ' When SISTEMA_ENTRADA matches this value, the shared database globals point at the CP
        ' database for the run and are switched back after printing.
        If SISTEMA_ENTRADA = "IAcetil" Then
            glbDatabase = glbDatabaseCP
            glbNomeDatabase = glbNomeDataBaseCP
            glbDataBaseODBC = glbDataBaseCPODBC
        End If

        ' Associa a tela a constante utilizada
        glbFuncao = Me.Caption


        ' Preenche o serviço pesquisado
        glbServico = "Relatório" & ": mês " & mskdtMesInicial.Text

        ' The log text names either the single month or the month range.
        If mskDtMesFinal.Text <> mskdtMesInicial.Text Then
            glbServico = glbServico & " a " & mskDtMesFinal.Text
        Else
            glbServico = glbServico & " "
        End If

        ' A failed log write stops the run before any query.
        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") = False Then
            Exit Sub
        End If

        ' Loads the stored layout settings for this report code; ImprimeAnexo10 reads them for
        ' margins, footer and closing comments.
        ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseCPODBC)

        ' True stored in a Short gives -1; later tests only check for nonzero.
        If chkFonteRecurso.Value = VBRUN.CheckBoxConstants.vbChecked Then
            PorFonteRecurso = True
        Else
            PorFonteRecurso = False
        End If

        ' The print button is disabled for the run; sbbButtonBar_Limpa is where this form enables
        ' it again.
        sbbButtonBar.ButtonEnabled("Imprime") = False

        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "    SELECT "

        If PorFonteRecurso Then
            glbSQL = glbSQL & "      Receita.cdFonteRecurso,"
        End If

        glbSQL = glbSQL & "          DNR.cdnaturezareceita,"
        glbSQL = glbSQL & "          substring( DNR.dsdetalhadanaturezareceita,1, 200) as dsdetalhadanaturezareceita,"

        ' In deduction mode, the forecast is the net forecast plus every deduction forecast, and
        ' the collected amount is the net collection plus every deduction within the selected
        ' months. Each row therefore shows gross figures, from which the deduction routines
        ' subtract. Otherwise the stored forecast and the collection within the range are summed
        ' directly.
        If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            glbSQL = glbSQL & "          ( Sum(vlPrevDedRenuncia)"
            glbSQL = glbSQL & "            + Sum(vlPrevDedRestituicao)"
            glbSQL = glbSQL & "            + Sum(vlPrevDedDescontoConcedido)"
            glbSQL = glbSQL & "            + Sum(vlPrevDedCompensacao)"
            glbSQL = glbSQL & "            + Sum(vlPrevDedOutrasDeducoes)"
            glbSQL = glbSQL & "            + Sum(vlPrevDedFUNDEB)"
            glbSQL = glbSQL & "            + Sum(vlPrevDedRetificacao)"
            glbSQL = glbSQL & "            + Sum(vlReceitaPrevistaLiquida) ) AS ReceitaPrevista,"

            glbSQL = glbSQL & "          ( Sum(Iif(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlReceitaArrecadadaLiquida, 0))"
            glbSQL = glbSQL & "            + Sum(Iif(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRenuncia, 0))"
            glbSQL = glbSQL & "            + Sum(Iif(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRestituicao, 0))"
            glbSQL = glbSQL & "            + Sum(Iif(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedDescontoConcedido, 0))"
            glbSQL = glbSQL & "            + Sum(Iif(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedCompensacao, 0))"
            glbSQL = glbSQL & "            + Sum(Iif(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedOutrasDeducoes, 0))"
            glbSQL = glbSQL & "            + Sum(Iif(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedFUNDEB, 0))"
            glbSQL = glbSQL & "            + Sum(Iif(Month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", vlDedRetificacao, 0)) ) AS ReceitaArrecadada"
        Else
            'Rotina original, que considera a receita sempre constante e faz o somatório do movimento do período.

            glbSQL = glbSQL & "           SUM(VlReceitaPrevista) as ReceitaPrevista, "

            glbSQL = glbSQL & "           SUM(IIF(month(dtmovimento) BETWEEN " & Val(mskdtMesInicial.Text) & " AND " & Val(mskDtMesFinal.Text) & ", VlReceitaArrecadada,0)) AS ReceitaArrecadada "

        End If

        glbSQL = glbSQL & "      FROM   DATAVIEW_SALDO_RECEITA SaldoReceita"
        glbSQL = glbSQL & "          INNER JOIN RECEITA"
        glbSQL = glbSQL & "                  ON Receita.cdReceita = SaldoReceita.cdReceita"
        glbSQL = glbSQL & "                     AND Receita.cdUnidadeGestora = SaldoReceita.cdUnidadeGestora"

        ' The hierarchy table, in the database whose name starts with glbPrefixoPPA, links each
        ' receita's nature to parent natures. The description view is joined on the parent, so one
        ' receita contributes to the row of every nature code the hierarchy lists for it.
        glbSQL = glbSQL & "          INNER JOIN " & glbPrefixoPPA & "ppa..PPAHierarquiaNaturezaReceita HNR"
        glbSQL = glbSQL & "                  ON HNR.idNaturezaReceita = RECEITA.idNaturezaReceita"

        glbSQL = glbSQL & "          INNER JOIN DATAVIEW_NATUREZA_RECEITA DNR"
        glbSQL = glbSQL & "                  ON DNR.idNaturezaReceita = HNR.idNaturezaReceitapai"

        glbSQL = glbSQL & "       Where Month(SaldoReceita.dtmovimento) <= " & Val(mskDtMesFinal.Text)
        ' Only rows flagged with idContaRedutora = 1 are read; the older deduction listing reads
        ' those flagged 2.
        glbSQL = glbSQL & "          AND idContaRedutora = 1"

        If Not clsGrupoUnidadeGestora.Consolidado Then
            glbSQL = glbSQL & "          AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' Anexo 10 para UG de intra orçamentária de 9000 à 9999 não mostra a Receita Total, somente as deduções
        If Val(mskcdUG.Text) >= 9000 And chkIntra.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
            ' For unit group codes of 9000 or more with the intra option unchecked, only receitas
            ' whose first category level is 1 or 2 are read.
            glbSQL = glbSQL & "    AND Receita.cdCategoriaNivel1 IN(1,2)"
        End If

        glbSQL = glbSQL & "      GROUP  BY "

        ' Grouping and sorting by source first keeps each source's rows together, which the break
        ' detection in ImprimeAnexo10 relies on.
        If PorFonteRecurso Then
            glbSQL = glbSQL & "          Receita.cdFonteRecurso,"
        End If

        glbSQL = glbSQL & "             DNR.cdnaturezareceita,"
        glbSQL = glbSQL & "             DNR.dsdetalhadanaturezareceita"


        glbSQL = glbSQL & "      ORDER  BY "

        If PorFonteRecurso Then
            glbSQL = glbSQL & "          Receita.cdFonteRecurso,"
        End If

        glbSQL = glbSQL & "            DNR.cdNaturezaReceita "

        ' Restoring the pointer, closing the recordset, clearing the form and switching the
        ' database back all happen only when the query opened.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Somente_Avanca, glbPlataforma, snpValores) Then

            Call ImprimeAnexo10()

            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            snpValores.Close()

            supLimpaForm(Me)

            If SISTEMA_ENTRADA = "IAcetil" Then
                glbDatabase = glbDataBaseIA
                glbNomeDatabase = glbNomeDataBaseIA
                glbDataBaseODBC = glbDataBaseIAODBC
            End If

        End If

    End Sub
    ''' <summary>
    ''' Restores the defaults: months 1 to the movement month, the creation unit or the user's
    ''' permitted unit, options unchecked, starting page 1, print enabled, and the report code and
    ''' titles used by configuration and printing.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        mskdtMesInicial.Text = "1"
        mskDtMesFinal.Text = Month(glbDtMovimento)

        Call PeriodoPorExtenso()

        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            mskcdUG.Text = Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If
        supVoltaCampo(mskcdUG)

        mskcdUG.KeyPreview = True

        chkFonteRecurso.Value = VBRUN.CheckBoxConstants.vbUnchecked

        chkDeducoes.Value = VBRUN.CheckBoxConstants.vbUnchecked
        sbbButtonBar.ButtonEnabled("Imprime") = True

        ' Report code used for configuration, signer publication and report initialization.
        loccdRelatorio = 84
        locdsTitulo1 = "Anexo 10 - Comparativo da Receita"
        locdsTitulo2 = ""
        locnrSaltoLinhas = 0

        mskNrPaginaInicial.Text = "1"

        chkIntra.Value = VBRUN.CheckBoxConstants.vbUnchecked
        chkIntra.Visible = False

    End Sub

    ''' <summary>
    ''' Routes the button bar's extra events. Only 'Configura' is handled, and any exception is
    ''' shown as a translated error message.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try

            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)

        End Try

    End Sub


    ''' <summary>
    ''' Decrements the final month down to a minimum of 1, pulling the first month down with it so
    ''' the first never exceeds the final; a value over 12 is reset to 12. Example: first 5 and
    ''' final 5, press down, and both become 4.
    ''' </summary>
    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

        If (Val(mskDtMesFinal.Text) > 12) Then
            mskDtMesFinal.Text = "12"
        Else
            If Val(mskDtMesFinal.Text) > 1 Then
                mskDtMesFinal.Text = Val(mskDtMesFinal.Text) - 1
                If (Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text)) Then
                    mskdtMesInicial.Text = mskDtMesFinal.Text
                End If
            End If
        End If


        Call PeriodoPorExtenso()

    End Sub

    ''' <summary>
    ''' Increments the final month up to 12, then refreshes the period caption.
    ''' </summary>
    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

        If Val(mskDtMesFinal.Text) < 12 Then
            mskDtMesFinal.Text = Val(mskDtMesFinal.Text) + 1
            If (Val(mskDtMesFinal.Text) < Val(mskdtMesInicial.Text)) Then
                mskdtMesInicial.Text = mskDtMesFinal.Text
            End If
        End If


        Call PeriodoPorExtenso()

    End Sub


    ''' <summary>
    ''' Decrements the first month down to a minimum of 1, moving the final month along if it would
    ''' fall behind; a value over 12 is reset to 12.
    ''' </summary>
    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        If (Val(mskdtMesInicial.Text) > 12) Then
            mskdtMesInicial.Text = "12"
        Else
            If Val(mskdtMesInicial.Text) > 1 Then
                mskdtMesInicial.Text = Val(mskdtMesInicial.Text) - 1
                If (Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text)) Then
                    mskDtMesFinal.Text = mskdtMesInicial.Text
                End If
            End If
        End If

        Call PeriodoPorExtenso()

    End Sub

    ''' <summary>
    ''' Increments the first month up to 12 and raises the final month to match when it would fall
    ''' behind. Example: first 6 and final 6, press up, and both become 7.
    ''' </summary>
    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        If Val(mskdtMesInicial.Text) < 12 Then
            mskdtMesInicial.Text = Val(mskdtMesInicial.Text) + 1
            If (Val(mskdtMesInicial.Text) > Val(mskDtMesFinal.Text)) Then
                mskDtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If


        Call PeriodoPorExtenso()


    End Sub


End Class
