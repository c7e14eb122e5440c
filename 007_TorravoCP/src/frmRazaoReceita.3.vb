' Prints the revenue ledger report, either for the revenue code typed in the form or, when that
' code is 999999, for every revenue row of the selected management units. For each revenue it
' loads accumulated totals, lists the movements in detail or grouped, and then prints the previous
' balance, the day total and the period total. The form's movement-type checkboxes, month, day
' range and record-type combo are turned into Access-style SQL in glbSQL. These strings are opened
' through supCreateRecordset into the snpReceita, snpMovtoAcumulado and snpMovimento recordsets.
' Signatures are published and the report is initialised before any line prints, and the run ends
' with the footer and supFinalizaRelatorio.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VBR = VBLibrary.VBRUN
Imports SUConst = SULibrary.modSUGeral
Imports SUTipos = SULibrary.modSUGeral
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRazaoReceita
    Inherits SUControls.SUForm

    Private Sub subImprimeReceitas()

        '--------------------------------------------------------------------------------
        'Função: Imprime as receitas sintéticas das unidades gestoras
        'Parâmetros:
        'Retorno:
        '--------------------------------------------------------------------------------

        Dim locVlSaldoAnterior As Decimal
        ' Holds the movement-type clause used by the listing queries. It opens with "(" here and
        ' is closed by the final append once every checked box has added its part.
        Dim locFiltroMovimento As String = "("
        Dim locLivroAuxiliar As String

        ' The management unit code is taken from the form with Val, so blank or non-numeric text
        ' gives 0. It is passed to the signature publishing and to the additional-information
        ' calls.
        Dim locCdUnidadeGestora As Integer = Val(mskcdUG.Text)

        ' The hourglass is shown for the whole run. Each early Exit Sub below resets the pointer
        ' to default before leaving, and so does the normal end.
        Screen6.MousePointer = VBR.MousePointerConstants.vbHourglass

        ' locUmTipo starts at 0 and is set to -1 as soon as one clause has been written. Each
        ' later checkbox uses it to decide whether to prefix " OR ". Example: boxes 0 and 3
        ' checked gives "( (cdTipoMovimento = 472)  OR  (cdTipoMovimento = 475) )".
        locUmTipo = 0
        If chkTipo(0).Value = 1 Then
            locFiltroMovimento += " (cdTipoMovimento = 472) "
            locUmTipo = -1
        End If
        If chkTipo(1).Value = 1 Then
            If locUmTipo <> 0 Then
                locFiltroMovimento = locFiltroMovimento & " OR "
            End If

            locUmTipo = -1

            locFiltroMovimento += " ("

            locFiltroMovimento += " cdTipoMOvimento = 473 "
            ' In deduction mode, box 1 also takes type 474 rows whose historic is 474. Box 2 below
            ' then takes only the 474 rows with any other historic, so the two boxes split type
            ' 474 between them without overlap.
            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                locFiltroMovimento += " OR (cdTipoMOvimento = 474 AND cdHistoricoSistema = 474 )"
            End If
            locFiltroMovimento += " ) "

        End If
        If chkTipo(2).Value = 1 Then
            If locUmTipo <> 0 Then locFiltroMovimento = locFiltroMovimento & " OR "
            locFiltroMovimento += " ("
            ' Mirrors the split made under box 1. In deduction mode this box excludes historic
            ' 474, and without deduction mode it takes every type 474 row.
            If glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
                locFiltroMovimento += " cdTipoMOvimento = 474 AND cdHistoricoSistema <> 474 "
            Else
                locFiltroMovimento += " cdTipoMOvimento = 474 "
            End If

            locFiltroMovimento += " ) "
            locUmTipo = -1
        End If
        If chkTipo(3).Value = 1 Then
            If locUmTipo <> 0 Then locFiltroMovimento = locFiltroMovimento & " OR "
            locFiltroMovimento = locFiltroMovimento & " (cdTipoMOvimento = 475) "
            locUmTipo = -1
        End If
        ' Closes the outer parenthesis opened at the declaration. This lets the whole clause be
        ' appended after " AND " as one grouped condition.
        locFiltroMovimento = locFiltroMovimento & ")"
        'Início do relatório

        Dim locFiltroSQLTipoDeducaoReceita As String = ""
        ' Builds the type 474 term used in the accumulated sums. The historic split applies only
        ' in deduction mode and only when exactly one of boxes 1 and 2 is checked. With both
        ' checked, or with neither, every 474 row counts. Example: box 1 checked, box 2 unchecked,
        ' deduction mode gives "(CdTipoMovimento = 474 AND cdHistoricoSistema = 474)".
        If chkTipo(1).Value = 1 And chkTipo(2).Value = 0 _
            And glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            locFiltroSQLTipoDeducaoReceita = " (CdTipoMovimento = 474 AND cdHistoricoSistema = 474) "
        ElseIf chkTipo(2).Value = 1 And chkTipo(1).Value = 0 _
            And glbidDeducaoReceita = enuidDeducaoReceita.enuUtilizaDeducaoReceita Then
            locFiltroSQLTipoDeducaoReceita = " (CdTipoMovimento = 474 AND cdHistoricoSistema <> 474) "
        Else
            locFiltroSQLTipoDeducaoReceita = " (CdTipoMovimento = 474) "
        End If

        ' The code 999999 selects every revenue, handled by the Else branch. Any other code loads
        ' just that revenue. In that case the accumulated totals are also queried here, once,
        ' before the printing loop.
        If Val(mskCdReceita.Text) <> 999999 Then
            'Documento SC-2004-08/01 - versão 1.2
            '     Verificando se o usuário seleciona a opção de imprimir todas as receitas
            glbSQL = "SELECT CdReceita, idNaturezaReceita, idContaRedutora, Receita.cdUnidadeGestora "
            glbSQL += " FROM Receita"

            ' CInt is applied to the raw text, so the field must hold a number at this point. Val
            ' above tolerated other text, but this conversion does not.
            glbSQL += " WHERE cdReceita = " & CInt(mskCdReceita.Text)
            ' Unless the unit group is consolidated, the revenue is restricted to the group's
            ' units. inGrupoUnidadeGestora is appended straight after IN, so it must already be a
            ' parenthesised list.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL += " AND Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            ' supCreateRecordset reports failure by returning False. The empty Then branch
            ' continues on success, and the Else restores the pointer and abandons the report.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpReceita) Then
            Else
                Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                Exit Sub
            End If

            '--------------------------------------------------------
            If Val(mskDtMes.Text) <> 99 Then
                ' A movement-level query is used when a day range is given that does not cover the
                ' whole month. The month's last day is computed as first of month, plus one month,
                ' minus one day. Example: month 04 gives 30, so days 1 to 30 fall to the monthly
                ' summary query while days 1 to 15 use Movimento. A day of 99 also goes to the
                ' summary query.
                If Not (Val(mskDiaInicial.Text) = 99) And Not (Val(mskDiaInicial.Text) = 1 And Val(mskDiaFinal.Text) = VB.Day(VBLibrary.VB6VariantMethods.DateAdd6("d", -1, VBLibrary.VB6VariantMethods.DateAdd6("m", 1, VB6.Format6(1, "00") & "/" & VB6.Format6(mskDtMes.Text, "00") & "/" & VB.Year(glbDtMovimento))))) Then
                    ' Builds four sums in one pass over Movimento. SomaPrevista adds type 470 rows
                    ' with historic 470 or 552 and type 471 rows with other historics up to the
                    ' final date, then subtracts the mirrored combination. The three arrecadação
                    ' sums add types 472, 475 and 453 and subtract 473, the 474 term and 454.
                    ' Dates are formatted mm/dd/yyyy inside # delimiters.
                    glbSQL = "SELECT SUM(iif(((cdTipoMovimento = 470 AND cdHistoricoSistema IN (470,552)) OR (cdTipoMovimento = 471 AND cdHistoricoSistema <> 471 AND cdHistoricoSistema <> 553))" & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#,VlMovimento,0)) - " & " Sum(iif(((cdTipoMovimento = 471 AND cdHistoricoSistema IN (471,553)) OR (cdTipoMovimento = 470 AND cdHistoricoSistema <> 470 AND cdHistoricoSistema <> 552)) And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#,VlMovimento,0)) as SomaPrevista, "
                    glbSQL += " Sum(iif((cdTipoMovimento = 472 or cdTipoMovimento = 475 or cdTipoMovimento = 453) "
                    ' SomaArrecadadaNoMes compares only the month of locDataFinal, not the day.
                    ' Within the WHERE limit of the final date, it therefore covers from the first
                    ' of that month up to the final date.
                    glbSQL = glbSQL & " And Month(dtMovimento) = " & VB.Month(locDataFinal) & ",VlMovimento,0)) - " & " Sum(iif((cdTipoMovimento = 473 or " & locFiltroSQLTipoDeducaoReceita & " or cdTipoMovimento = 454) " & " And Month(dtMovimento) = " & VB.Month(locDataFinal) & ",VlMovimento,0)) as SomaArrecadadaNoMes, "
                    glbSQL += " Sum(iif((cdTipoMovimento = 472 or cdTipoMovimento = 475 or cdTipoMovimento = 453) "
                    glbSQL = glbSQL & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#,VlMovimento,0)) - " & " Sum(iif((cdTipoMovimento = 473 or " & locFiltroSQLTipoDeducaoReceita & " or cdTipoMovimento = 454) " & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#,VlMovimento,0)) as SomaArrecadada, "
                    glbSQL += " Sum(iif((cdTipoMovimento = 472 or cdTipoMovimento = 475 or cdTipoMovimento = 453) "
                    ' SaldoAnterior sums only rows strictly before locDataInicial. That gives the
                    ' net balance carried into the requested period, which is printed later as
                    ' "Saldo Anterior".
                    glbSQL = glbSQL & " And dtMovimento < #" & VB6.Format6(locDataInicial, "mm/dd/yyyy") & "#,VlMovimento,0)) - " & " Sum(iif((cdTipoMovimento = 473 or " & locFiltroSQLTipoDeducaoReceita & " or cdTipoMovimento = 454) " & " And dtMovimento < #" & VB6.Format6(locDataInicial, "mm/dd/yyyy") & "#,VlMovimento,0)) as SaldoAnterior "

                    glbSQL += " FROM Movimento "
                    glbSQL = glbSQL & " WHERE CdReceita = " & CInt(snpReceita.Fields("cdReceita").Value) & " "
                    ' The unit filter is skipped when glbTipoInstituicao equals 6. Rows of every
                    ' unit for this revenue are then summed together.
                    If glbTipoInstituicao <> 6 Then
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                    End If
                    glbSQL = glbSQL & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "# "

                    ' The WHERE list repeats every type used by the sums, so rows that no iif
                    ' would count are excluded. Types 453 and 454 are accepted only when
                    ' cdContrapartida is 0 and cdReceita is above 0.
                    glbSQL += " And (cdTipoMovimento = 470 or cdTipoMovimento = 471 "
                    glbSQL += " or cdTipoMovimento = 472 or cdTipoMovimento = 473 "
                    glbSQL = glbSQL & " or " & locFiltroSQLTipoDeducaoReceita & " or cdTipoMovimento = 475 "
                    glbSQL += " or ((cdTipoMovimento = 453 or cdTipoMovimento = 454) and cdContrapartida = 0 and cdReceita > 0)) "

                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovtoAcumulado) Then
                    Else
                        Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                Else
                    ' Months 1 to 12 read the net columns of QuerySaldoReceita month by month and
                    ' exclude rows with idBcteFinanceiro 'M'. Larger month values fall to the
                    ' Else. Example: month 03 sums months up to 3 into SomaPrevista and
                    ' SomaArrecadada, month 3 alone into SomaArrecadadaNoMes, and months 1 to 2
                    ' into SaldoAnterior.
                    If Val(mskDtMes.Text) <= 12 Then
                        glbSQL = "SELECT Sum(iif(Month(dtMovimento) <= " & Val(mskDtMes.Text) & ",VlReceitaPrevistaLiquida,0)) as SomaPrevista, "
                        glbSQL = glbSQL & " Sum(iif(Month(dtMovimento) = " & Val(mskDtMes.Text) & ",VlReceitaArrecadadaLiquida,0)) as SomaArrecadadaNoMes, "
                        glbSQL = glbSQL & " Sum(iif(Month(dtMovimento) <= " & Val(mskDtMes.Text) & ",VlReceitaArrecadadaLiquida,0)) as SomaArrecadada, "
                        glbSQL = glbSQL & " Sum(iif(Month(dtMovimento) < " & Val(mskDtMes.Text) & ",VlReceitaArrecadadaLiquida,0)) as SaldoAnterior "
                        glbSQL += " FROM QuerySaldoReceita "
                        glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value
                        glbSQL = glbSQL & " And Month(dtMovimento) <= " & Val(mskDtMes.Text)
                        glbSQL += " AND idBcteFinanceiro <> 'M'"
                    Else
                        ' For month values above 12, all twelve months are summed. Rows marked 'M'
                        ' count only in SomaArrecadadaNoMes, and only when dated in December. They
                        ' are kept out of SaldoAnterior, so the previous balance excludes them
                        ' while SomaArrecadada includes them.
                        glbSQL = "SELECT Sum(iif(Month(dtMovimento) <= 12,VlReceitaPrevistaLiquida,0)) as SomaPrevista, "
                        glbSQL += " Sum(iif(Month(dtMovimento) = 12 and idbcteFinanceiro = 'M' ,VlReceitaArrecadadaLiquida,0)) as SomaArrecadadaNoMes, "
                        glbSQL += " Sum(iif(Month(dtMovimento) <= 12,VlReceitaArrecadadaLiquida,0)) as SomaArrecadada, "
                        glbSQL += " Sum(iif(Month(dtMovimento) <= 12 and idbcteFinanceiro <> 'M',VlReceitaArrecadadaLiquida,0)) as SaldoAnterior "
                        glbSQL += " FROM QuerySaldoReceita "
                        glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value
                        glbSQL = glbSQL & " And Month(dtMovimento) <= " & Val(mskDtMes.Text)
                    End If
                    ' This applies to both summary variants just built. Institution type 6 again
                    ' sums across all units.
                    If glbTipoInstituicao <> 6 Then
                        glbSQL = glbSQL & " And cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                    End If
                    If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovtoAcumulado) Then
                    Else
                        Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                        Exit Sub
                    End If
                End If
            Else
                '--------------------------------------------------------
                '-                    Sem filtro de data
                glbSQL = "SELECT SUM(VlReceitaPrevista) as SomaPrevista, "
                glbSQL = glbSQL & " SUM(VlReceitaArrecadada) as SomaArrecadadaNoMes, "
                glbSQL = glbSQL & " SUM(VlReceitaArrecadada) as SomaArrecadada "

                '--------------------------------------------------------
                glbSQL = glbSQL & " FROM SaldoReceita "

                glbSQL = glbSQL & " WHERE CdReceita = " & snpReceita.Fields("cdReceita").Value & " "
                If glbTipoInstituicao <> 6 Then
                    glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                End If
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovtoAcumulado) Then
                Else
                    Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                    Exit Sub
                End If
            End If
        Else
            'Documento SC-2004-08/01 - versão 1.2
            ' modificação para não filtrar pelo tipo de instituição e para imprimir todos os razões das receitas do arquivo Receita
            glbSQL = "SELECT CdReceita, idNaturezaReceita, "
            ' In all-revenues mode the accumulated totals are not loaded here. The loop queries
            ' them per revenue row, because each row carries its own cdReceita and
            ' cdUnidadeGestora.
            glbSQL = glbSQL & " idContaRedutora, Receita.cdUnidadeGestora "
            glbSQL += " FROM Receita"
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL += " WHERE Receita.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpReceita) Then
            Else
                Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                Exit Sub
            End If
        End If

        ' An empty revenue set stops the run before any report output. Only snpReceita is closed
        ' here.
        If snpReceita.EOF Then
            supSMsgBox("Não existem registros a serem impressos.", vbExclamation + vbOKOnly)
            'UPGRADE_NOTE: Object snpReceita may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            snpReceita.Close()
            Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Assembles the tag string passed to signature publishing and report initialisation. It
        ' carries the state, the exercise and the prefeitura name, plus the top-margin lines and
        ' left-margin spaces as two digits each. Example: a top margin of 3 gives "<MS:03>".
        ' "<SR>" is added when ConfiguracaoRelatorio.ImprimeRodape is "N".
        locLivroAuxiliar = "<@ " & glbnmEstado & "@>" & _
                                                  "<@ " & locExercicio & "@>" & _
                                                  "<@ " & glbnmPrefeitura & "@>" & _
                                                  "<MS:" & VB6.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & ">" & _
                                                  "<ME:" & VB6.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & ">" & _
                                                  "<1/6>" & _
                    IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
        ' Initialisation runs only if publishing the signatures succeeded, because of the ElseIf
        ' chain. On either failure only snpMovtoAcumulado is closed, and only in single-revenue
        ' mode, since that is the only mode where it was opened before the loop.
        If FugPublicarAssinantesRelatorio(loccdRelatorio, locCdUnidadeGestora, enuTipoSaidaRelatorio.enuTexto, locLivroAuxiliar) = False Then
            Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
            If Val(mskCdReceita.Text) <> 999999 Then
                'UPGRADE_NOTE: Object snpMovtoAcumulado may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                snpMovtoAcumulado.Close()
            End If
        ElseIf supInicializaRelatorio(loccdRelatorio, locLivroAuxiliar) = False Then
            Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
            If Val(mskCdReceita.Text) <> 999999 Then
                'UPGRADE_NOTE: Object snpMovtoAcumulado may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'

                snpMovtoAcumulado.Close()
            End If
        ElseIf glbRelatorioCancelado Then
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio()
        Else

            ' Records whether any revenue produced at least one movement row. It decides between
            ' the "no records" line and the additional information at the end.
            Dim lIntImprimiuMovimento As Boolean = False

            ' Each pass handles one revenue and unit pair from snpReceita. It loads the
            ' accumulators in all-revenues mode, opens the movements, prints them with their
            ' totals, and moves to the next row.
            Do While Not snpReceita.EOF

                '   Verifica se Relatório foi cancelado    -------------------
                If glbRelatorioCancelado = True Then Exit Do

                '   Imprime Cabecalho
                '---------------------------------------------------------------
                If Me.mskCdReceita.Text = "999999" Then 'Se colocar o código da receita não deve imprimir cabeçalho...
                    ' The text is compared with "99" here, not with Val as before the loop. This
                    ' branch also takes any day value other than "99" to the movement-level query,
                    ' even a full month.
                    If mskDtMes.Text <> "99" Then 'Imprimirá O movimento por mês                    
                        If mskDiaInicial.Text <> "99" Then 'Imprimirá O movimento por período
                            glbSQL = "SELECT Sum(iif(((cdTipoMovimento = 470 AND cdHistoricoSistema IN (470,552)) OR (cdTipoMovimento = 471 AND cdHistoricoSistema <> 471 AND cdHistoricoSistema <> 553)) " & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#,VlMovimento,0)) - " & " Sum(iif(((cdTipoMovimento = 471 AND cdHistoricoSistema IN (471,553)) OR (cdTipoMovimento = 470 AND cdHistoricoSistema <> 470 AND cdHistoricoSistema <> 552)) " & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#,VlMovimento,0)) as SomaPrevista, "
                            glbSQL += " Sum(iif((cdTipoMovimento = 472 or cdTipoMovimento = 475 or cdTipoMovimento = 453) "
                            glbSQL = glbSQL & " And Month(dtMovimento) = " & VB.Month(locDataFinal) & ",VlMovimento,0)) - " & " Sum(iif((cdTipoMovimento = 473 or " & locFiltroSQLTipoDeducaoReceita & " or cdTipoMovimento = 454) " & " And Month(dtMovimento) = " & VB.Month(locDataFinal) & ",VlMovimento,0)) as SomaArrecadadaNoMes, "
                            glbSQL += " Sum(iif((cdTipoMovimento = 472 or cdTipoMovimento = 475 or cdTipoMovimento = 453) "
                            glbSQL = glbSQL & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#,VlMovimento,0)) - " & " Sum(iif((cdTipoMovimento = 473 or " & locFiltroSQLTipoDeducaoReceita & " or cdTipoMovimento = 454) " & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#,VlMovimento,0)) as SomaArrecadada, "
                            glbSQL += " Sum(iif((cdTipoMovimento = 472 or cdTipoMovimento = 475 or cdTipoMovimento = 453) "
                            glbSQL = glbSQL & " And dtMovimento < #" & VB6.Format6(locDataInicial, "mm/dd/yyyy") & "#,VlMovimento,0)) - " & " Sum(iif((cdTipoMovimento = 473 or " & locFiltroSQLTipoDeducaoReceita & " or cdTipoMovimento = 454) " & " And dtMovimento < #" & VB6.Format6(locDataInicial, "mm/dd/yyyy") & "#,VlMovimento,0)) as SaldoAnterior "
                            glbSQL += " FROM Movimento "
                            glbSQL = glbSQL & " WHERE CdReceita = " & snpReceita.Fields("cdReceita").Value & " "

                            ' Unlike the single-revenue queries, this always filters by unit,
                            ' whatever glbTipoInstituicao holds. It also appends the record-type
                            ' fragment from fugConsulta_SQL_Tipo_Registro, using the combo value
                            ' and the prefix " AND Movimento".
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                            glbSQL = glbSQL & " And dtMovimento <= #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#"
                            glbSQL += " And (cdTipoMovimento = 470 or cdTipoMovimento = 471"
                            glbSQL += " or cdTipoMovimento = 472 or cdTipoMovimento = 473"
                            glbSQL = glbSQL & " or " & locFiltroSQLTipoDeducaoReceita & " or cdTipoMovimento = 475"
                            glbSQL += " or ((cdTipoMovimento = 453 or cdTipoMovimento = 454) and cdContrapartida = 0 and cdReceita > 0))"
                            glbSQL = glbSQL + glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(modFuncoes.fugRetornaValorCombo(cboTipoRegistro), " AND Movimento")

                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovtoAcumulado) Then
                            Else
                                Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                        Else
                            ' Uses the same month variants as the single-revenue summary queries,
                            ' but each also adds the unit condition and the record-type fragment.
                            If Val(mskDtMes.Text) <= 12 Then
                                glbSQL = "SELECT Sum(iif(Month(dtMovimento) <= " & Val(mskDtMes.Text) & ",VlReceitaPrevistaLiquida,0)) as SomaPrevista, "
                                glbSQL = glbSQL & " Sum(iif(Month(dtMovimento) = " & Val(mskDtMes.Text) & ",VlReceitaArrecadadaLiquida,0)) as SomaArrecadadaNoMes, "
                                glbSQL = glbSQL & " Sum(iif(Month(dtMovimento) <= " & Val(mskDtMes.Text) & ",VlReceitaArrecadadaLiquida,0)) as SomaArrecadada, "
                                glbSQL = glbSQL & " Sum(iif(Month(dtMovimento) < " & Val(mskDtMes.Text) & ",VlReceitaArrecadadaLiquida,0)) as SaldoAnterior "
                                glbSQL += " FROM QuerySaldoReceita "
                                glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                                glbSQL = glbSQL & " And Month(dtMovimento) <= " & Val(mskDtMes.Text)
                            Else
                                glbSQL = "SELECT Sum(iif(Month(dtMovimento) <= 12,VlReceitaPrevistaLiquida,0)) as SomaPrevista, "
                                glbSQL += " Sum(iif(Month(dtMovimento) = 12 and idbcteFinanceiro = 'M' ,VlReceitaArrecadadaLiquida,0)) as SomaArrecadadaNoMes, "
                                glbSQL += " Sum(iif(Month(dtMovimento) <= 12,VlReceitaArrecadadaLiquida,0)) as SomaArrecadada, "
                                glbSQL += " Sum(iif(Month(dtMovimento) <= 12 and idbcteFinanceiro <> 'M',VlReceitaArrecadadaLiquida,0)) as SaldoAnterior "
                                glbSQL += " FROM QuerySaldoReceita "
                                glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                                glbSQL = glbSQL & " And Month(dtMovimento) <= " & Val(mskDtMes.Text)
                            End If

                            ' O Filtro por tipo de registro só é aplicado para movimentação live(antigo)
                            glbSQL = glbSQL + glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(modFuncoes.fugRetornaValorCombo(cboTipoRegistro), " AND Movimento")

                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovtoAcumulado) Then
                            Else
                                Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                        End If
                    Else
                        '------------------  Sem filtro de data
                        glbSQL = "SELECT SUM(VlReceitaPrevista) as SomaPrevista, "
                        glbSQL = glbSQL & " SUM(VlReceitaArrecadada) as SomaArrecadadaNoMes, "
                        glbSQL = glbSQL & " SUM(VlReceitaArrecadada) as SomaArrecadada "

                        '--------------------------------------------------------
                        glbSQL = glbSQL & " FROM SaldoReceita "
                        ' Without a date filter the gross SaldoReceita totals are loaded for the
                        ' current revenue and unit. No record-type fragment is added here.
                        glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value

                        glbSQL = glbSQL & " And cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovtoAcumulado) Then
                        Else
                            Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                End If

                '   Imprime Movimento
                '-----------------------------------------------------------------------
                If optListar(0).Value = True Then
                    If mskDtMes.Text <> "99" Then 'Imprimirá O movimento por mês
                        If mskDiaInicial.Text <> "99" Then 'Imprimirá O movimento por período
                            glbSQL = "SELECT Movimento.cdUnidadeGestora, DtMovimento, NrSequencia, CdHistoricoPadrao, NrComplHistorico, "
                            glbSQL += " CdTipoMovimento, idBcteFinanceiro, CdContaContabil, CdFornecedor, "
                            glbSQL += " CdContrapartida, DtAnoEmissao, NrEmpenho, NrSequenciaSubempenho, VlMovimento, "
                            glbSQL += " nrDocumentoPagto, dtDocumento "
                            glbSQL += " FROM Movimento "
                            glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value
                            glbSQL = glbSQL & " And dtMovimento BETWEEN #" & VB6.Format6(locDataInicial, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & " And #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                            ' With all four type boxes checked, a fixed list of ten type codes is
                            ' used, including 476, 477, 520 and 521, which no single checkbox
                            ' adds. Any partial selection uses the clause built from the
                            ' checkboxes.
                            If chkTipo(0).Value = 1 And chkTipo(1).Value = 1 And chkTipo(2).Value = 1 And chkTipo(3).Value = 1 Then
                                glbSQL = glbSQL & " AND cdTipoMovimento IN (470, 471, 472, 473, 474, 475, 476, 477, 520, 521)"
                            Else
                                glbSQL = glbSQL & " AND " & locFiltroMovimento
                            End If
                            glbSQL = glbSQL + glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(modFuncoes.fugRetornaValorCombo(cboTipoRegistro), " AND Movimento")

                            ' When this And of the two flags is nonzero, quota movements from
                            ' MovimentoCota are appended with UNION ALL. The union matches columns
                            ' by position, so both selects must keep the same count and order.
                            If (locBloqueiaCota And glbCotaPorReceita) <> 0 Then
                                glbSQL = glbSQL & " UNION ALL "
                                glbSQL = glbSQL & " SELECT cdUnidadeGestora, DtAplicacao, NrSequencia, CdHistoricoPadrao, NrComplHistorico, "
                                ' Constants fill the columns MovimentoCota lacks. They are 'N' for
                                ' idBcteFinanceiro, zeros for the accounting fields, '000000' for
                                ' NrEmpenho, and a Null date for dtDocumento.
                                glbSQL = glbSQL & " CdTipoMovimento, 'N', 0, 0, 0, 0, '000000', 0, VlMovimento, 0, cvDate(Null) "
                                glbSQL = glbSQL & " FROM MovimentoCota "
                                ' Quota rows are matched by the key FunProcuraChCotaReceita
                                ' returns for this revenue code. The key is wrapped in double
                                ' quotes, which act as a string delimiter in Access SQL.
                                glbSQL = glbSQL & " WHERE ChCota = " & Chr(34) & FunProcuraChCotaReceita(0, CInt(snpReceita.Fields("cdReceita").Value)) & Chr(34)
                                glbSQL = glbSQL & " And dtAplicacao BETWEEN #" & VB6.Format6(locDataInicial, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & " And #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#"
                                ' The exercise year of glbDtMovimento widens the accepted quota
                                ' types. From 2009 on, types 596 to 609 are included as well as
                                ' 570 and 571.
                                If VB.Year(glbDtMovimento) >= 2009 Then
                                    glbSQL += " AND ( cdTipoMovimento BETWEEN 570 AND 571"
                                    glbSQL += " OR cdTipoMovimento BETWEEN 596 AND 609) "
                                Else
                                    glbSQL += " AND cdTipoMovimento BETWEEN 570 AND 571"
                                End If
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                            End If
                            ' In a union, ORDER BY uses the first select's column names, so
                            ' DtMovimento also sorts the DtAplicacao values of the quota rows.
                            glbSQL += " ORDER BY DtMovimento, cdTipoMovimento, NrSequencia"
                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovimento) Then
                            Else
                                Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                        Else
                            glbSQL = "SELECT Movimento.cdUnidadeGestora, DtMovimento, NrSequencia, CdHistoricoPadrao, NrComplHistorico, "
                            glbSQL += " CdTipoMovimento, idBcteFinanceiro, CdContaContabil, CdFornecedor, "
                            glbSQL += " CdContrapartida, DtAnoEmissao, NrEmpenho, NrSequenciaSubempenho, "
                            glbSQL += " VlMovimento, nrDocumentoPagto, dtDocumento "
                            glbSQL += " FROM Movimento "
                            glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value
                            ' A month value of 13 is listed as December for Movimento. Other
                            ' values between 1 and 12 filter their own month across every day.
                            glbSQL = glbSQL & " And Month(dtMovimento) = " & IIf(Val(mskDtMes.Text) = 13, 12, Val(mskDtMes.Text))
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                            If chkTipo(0).Value = 1 And chkTipo(1).Value = 1 And chkTipo(2).Value = 1 And chkTipo(3).Value = 1 Then
                                glbSQL = glbSQL & " AND cdTipoMovimento IN (470, 471, 472, 473, 474, 475, 476, 477, 520, 521)"
                            Else
                                glbSQL = glbSQL & " AND " & locFiltroMovimento
                            End If
                            glbSQL = glbSQL + glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(modFuncoes.fugRetornaValorCombo(cboTipoRegistro), " AND Movimento")

                            If (locBloqueiaCota And glbCotaPorReceita) <> 0 Then
                                glbSQL = glbSQL & " UNION ALL "
                                glbSQL = glbSQL & " SELECT cdUnidadeGestora, DtAplicacao, NrSequencia, CdHistoricoPadrao, NrComplHistorico, "
                                glbSQL = glbSQL & " CdTipoMovimento, 'N', 0, 0, 0, 0, '000000', 0, VlMovimento, 0, cvDate(Null) "
                                glbSQL = glbSQL & " FROM MovimentoCota "
                                glbSQL = glbSQL & " WHERE ChCota = " & Chr(34) & FunProcuraChCotaReceita(0, CInt(snpReceita.Fields("cdReceita").Value)) & Chr(34)
                                glbSQL = glbSQL & " AND Month(dtAplicacao) = " & Val(mskDtMes.Text)
                                If VB.Year(glbDtMovimento) >= 2009 Then
                                    glbSQL += " AND ( cdTipoMovimento BETWEEN 570 AND 571"
                                    glbSQL += " OR cdTipoMovimento BETWEEN 596 AND 609) "
                                Else
                                    glbSQL += " AND cdTipoMovimento BETWEEN 570 AND 571"
                                End If
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                            End If
                            glbSQL += " ORDER BY DtMovimento, cdTipoMovimento,NrSequencia"

                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovimento) Then
                            Else
                                Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                        End If
                    Else
                        ' With month 99, every movement of the revenue and unit is listed, with no
                        ' date condition in either half of the union.
                        glbSQL = "SELECT Movimento.cdUnidadeGestora, DtMovimento, NrSequencia, CdHistoricoPadrao, NrComplHistorico, "
                        glbSQL += " CdTipoMovimento, idBcteFinanceiro, CdContaContabil, CdFornecedor, "
                        glbSQL += " CdContrapartida, DtAnoEmissao, NrEmpenho, NrSequenciaSubempenho, "
                        glbSQL += " VlMovimento, nrDocumentoPagto, dtDocumento "
                        glbSQL += " FROM Movimento "
                        glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                        If chkTipo(0).Value = 1 And chkTipo(1).Value = 1 And chkTipo(2).Value = 1 And chkTipo(3).Value = 1 Then
                            glbSQL = glbSQL & " AND cdTipoMovimento IN (470, 471, 472, 473, 474, 475, 476, 477, 520, 521)"
                        Else
                            glbSQL = glbSQL & " AND " & locFiltroMovimento
                        End If
                        glbSQL = glbSQL + glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(modFuncoes.fugRetornaValorCombo(cboTipoRegistro), " AND Movimento")

                        If (locBloqueiaCota And glbCotaPorReceita) <> 0 Then
                            glbSQL = glbSQL & " UNION ALL "
                            glbSQL = glbSQL & " SELECT cdUnidadeGestora, DtAplicacao, NrSequencia, CdHistoricoPadrao, NrComplHistorico, "
                            glbSQL = glbSQL & " CdTipoMovimento, 'N', 0, 0, 0, 0, '000000', 0, VlMovimento, 0, cvDate(Null) "
                            glbSQL = glbSQL & " FROM MovimentoCota "
                            glbSQL = glbSQL & " WHERE ChCota = " & Chr(34) & FunProcuraChCotaReceita(0, CInt(snpReceita.Fields("cdReceita").Value)) & Chr(34)
                            If VB.Year(glbDtMovimento) >= 2009 Then
                                glbSQL += " AND ( cdTipoMovimento BETWEEN 570 AND 571"
                                glbSQL += " OR cdTipoMovimento BETWEEN 596 AND 609) "
                            Else
                                glbSQL += " AND cdTipoMovimento BETWEEN 570 AND 571"
                            End If
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                        End If

                        glbSQL += " ORDER BY DtMovimento, cdTipoMovimento, NrSequencia"
                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovimento) Then
                        Else
                            Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                Else
                    If mskDtMes.Text <> "99" Then 'Imprimirá O movimento por mês
                        If mskDiaInicial.Text <> "99" Then 'Imprimirá O movimento por período
                            ' The grouped variant sums VlMovimento into ValorMovimento per unit,
                            ' date, historic, type and idBcteFinanceiro. Each GROUP BY is placed
                            ' before its UNION ALL, so both halves are aggregated separately.
                            glbSQL = "SELECT cdUnidadeGestora, DtMovimento, CdHistoricoPadrao, CdTipoMovimento, idBcteFinanceiro,"
                            glbSQL += " SUM(VlMovimento) AS ValorMovimento"
                            glbSQL += " FROM Movimento"
                            glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value
                            glbSQL = glbSQL & " AND dtMovimento BETWEEN #" & VB6.Format6(locDataInicial, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & " AND #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#"
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                            If chkTipo(0).Value = 1 And chkTipo(1).Value = 1 And chkTipo(2).Value = 1 And chkTipo(3).Value = 1 Then
                                glbSQL = glbSQL & " AND cdTipoMovimento IN (470, 471, 472, 473, 474, 475, 476, 477, 520, 521)"
                            Else
                                glbSQL = glbSQL & " AND " & locFiltroMovimento
                            End If
                            glbSQL = glbSQL + glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(modFuncoes.fugRetornaValorCombo(cboTipoRegistro), " AND Movimento")
                            glbSQL += " GROUP BY cdUnidadeGestora, DtMovimento, CdHistoricoPadrao, CdTipoMovimento, idBcteFinanceiro"
                            If (locBloqueiaCota And glbCotaPorReceita) <> 0 Then
                                glbSQL += " UNION ALL"
                                ' Quota rows carry a blank idBcteFinanceiro and are grouped
                                ' without it. This keeps the five grouping columns and the sum
                                ' aligned with the Movimento half.
                                glbSQL += " SELECT cdUnidadeGestora, DtAplicacao, CdHistoricoPadrao, CdTipoMovimento, ' ' as idBcteFinanceiro, "
                                glbSQL += " SUM(VlMovimento) AS ValorMovimento"
                                glbSQL += " FROM MovimentoCota"
                                glbSQL = glbSQL & " WHERE ChCota = " & Chr(34) & FunProcuraChCotaReceita(0, CInt(snpReceita.Fields("cdReceita").Value)) & Chr(34)
                                glbSQL = glbSQL & " AND dtAplicacao BETWEEN #" & VB6.Format6(locDataInicial, "mm/dd/yyyy") & "#"
                                glbSQL = glbSQL & " AND #" & VB6.Format6(locDataFinal, "mm/dd/yyyy") & "#"
                                If VB.Year(glbDtMovimento) >= 2009 Then
                                    glbSQL += " AND ( cdTipoMovimento BETWEEN 570 AND 571"
                                    glbSQL += " OR cdTipoMovimento BETWEEN 596 AND 609) "
                                Else
                                    glbSQL += " AND cdTipoMovimento BETWEEN 570 AND 571"
                                End If
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value
                                glbSQL += " GROUP BY cdUnidadeGestora, DtAplicacao, CdHistoricoPadrao, CdTipoMovimento"
                            End If
                            glbSQL += " ORDER BY DtMovimento, cdTipoMovimento, CdHistoricoPadrao"
                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovimento) Then
                            Else
                                Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                        Else
                            glbSQL = "SELECT cdUnidadeGestora, DtMovimento, CdHistoricoPadrao, CdTipoMovimento, idBcteFinanceiro, "
                            glbSQL += " SUM(VlMovimento) AS ValorMovimento "
                            glbSQL += " FROM Movimento "
                            glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value & " "
                            glbSQL = glbSQL & " And Month(dtMovimento) = " & IIf(Val(mskDtMes.Text) = 13, 12, Val(mskDtMes.Text))
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value & " "
                            If chkTipo(0).Value = 1 And chkTipo(1).Value = 1 And chkTipo(2).Value = 1 And chkTipo(3).Value = 1 Then
                                glbSQL = glbSQL & " AND cdTipoMovimento IN (470, 471, 472, 473, 474, 475, 476, 477, 520, 521)"
                            Else
                                glbSQL = glbSQL & " AND " & locFiltroMovimento
                            End If
                            glbSQL = glbSQL + glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(modFuncoes.fugRetornaValorCombo(cboTipoRegistro), " AND Movimento")

                            glbSQL += " GROUP BY cdUnidadeGestora, DtMovimento, CdHistoricoPadrao, CdTipoMovimento, idBcteFinanceiro "
                            If (locBloqueiaCota And glbCotaPorReceita) <> 0 Then
                                glbSQL += " UNION ALL "
                                glbSQL += " SELECT cdUnidadeGestora, DtAplicacao, CdHistoricoPadrao, CdTipoMovimento, ' ' as idBcteFinanceiro, "
                                glbSQL += " SUM(VlMovimento) AS ValorMovimento "
                                glbSQL += " FROM MovimentoCota "
                                glbSQL = glbSQL & " WHERE ChCota = " & Chr(34) & FunProcuraChCotaReceita(0, CInt(snpReceita.Fields("cdReceita").Value)) & Chr(34) & " "
                                glbSQL = glbSQL & " AND Month(dtAplicacao) = " & Val(mskDtMes.Text) & " "
                                If VB.Year(glbDtMovimento) >= 2009 Then
                                    glbSQL += " AND ( cdTipoMovimento BETWEEN 570 AND 571"
                                    glbSQL += " OR cdTipoMovimento BETWEEN 596 AND 609) "
                                Else
                                    glbSQL += " AND cdTipoMovimento BETWEEN 570 AND 571"
                                End If
                                glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value & " "
                                glbSQL += " GROUP BY cdUnidadeGestora, DtAplicacao, CdHistoricoPadrao, CdTipoMovimento "
                            End If
                            glbSQL += " ORDER BY DtMovimento, cdTipoMovimento, CdHistoricoPadrao "
                            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovimento) Then
                            Else
                                Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                                Exit Sub
                            End If
                        End If
                    Else
                        glbSQL = "SELECT cdUnidadeGestora, DtMovimento, CdHistoricoPadrao, CdTipoMovimento, idBcteFinanceiro, "
                        glbSQL += " SUM(VlMovimento) AS ValorMovimento "
                        glbSQL += " FROM Movimento "
                        glbSQL = glbSQL & " WHERE cdReceita = " & snpReceita.Fields("cdReceita").Value & " "
                        glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value & " "
                        If chkTipo(0).Value = 1 And chkTipo(1).Value = 1 And chkTipo(2).Value = 1 And chkTipo(3).Value = 1 Then
                            glbSQL = glbSQL & " AND cdTipoMovimento IN (470, 471, 472, 473, 474, 475, 476, 477, 520, 521)"
                        Else
                            glbSQL = glbSQL & " AND " & locFiltroMovimento
                        End If
                        glbSQL = glbSQL + glfFiltroTipoRegistro.fugConsulta_SQL_Tipo_Registro(modFuncoes.fugRetornaValorCombo(cboTipoRegistro), " AND Movimento")

                        glbSQL += " GROUP BY cdUnidadeGestora, DtMovimento, CdHistoricoPadrao, CdTipoMovimento, idBcteFinanceiro "
                        If (locBloqueiaCota And glbCotaPorReceita) <> 0 Then
                            glbSQL += " UNION ALL "
                            glbSQL += " SELECT cdUnidadeGestora, DtAplicacao, CdHistoricoPadrao, CdTipoMovimento, ' ' as idBcteFinanceiro, "
                            glbSQL += " SUM(VlMovimento) AS ValorMovimento "
                            glbSQL += " FROM MovimentoCota "
                            glbSQL = glbSQL & " WHERE ChCota = " & Chr(34) & FunProcuraChCotaReceita(0, CInt(snpReceita.Fields("cdReceita").Value)) & Chr(34) & " "
                            If VB.Year(glbDtMovimento) >= 2009 Then
                                glbSQL += " AND ( cdTipoMovimento BETWEEN 570 AND 571"
                                glbSQL += " OR cdTipoMovimento BETWEEN 596 AND 609) "
                            Else
                                glbSQL += " AND cdTipoMovimento BETWEEN 570 AND 571"
                            End If
                            glbSQL = glbSQL & " AND cdUnidadeGestora = " & snpReceita.Fields("cdUnidadeGestora").Value & " "
                            glbSQL += " GROUP BY cdUnidadeGestora, DtAplicacao, CdHistoricoPadrao, CdTipoMovimento "
                        End If
                        glbSQL += " ORDER BY DtMovimento, cdTipoMovimento, CdHistoricoPadrao "
                        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.tpLeitura, glbPlataforma, snpMovimento) Then
                        Else
                            Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
                            Exit Sub
                        End If
                    End If
                End If

                ' Revenues without movements print nothing at all, not even their accumulated
                ' totals. snpMovtoAcumulado is then left open until it is reopened for the next
                ' revenue.
                If Not snpMovimento.EOF Then

                    lIntImprimiuMovimento = True

                    subMontaLinhasImpressao()
                    supImprimeLinha(locLinha)


                    ' The previous balance defaults to 0. It is read only when the period starts
                    ' after the first of January, and only when all four type boxes are checked.
                    locVlSaldoAnterior = 0
                    '    Sem filtro de data
                    If Not Val(mskDtMes.Text) = 99 And Val(mskDtMes.Text) > 1 Or Val(mskDtMes.Text) = 1 And Not (Val(mskDiaInicial.Text) = 99) And Val(mskDiaInicial.Text) > 1 Then
                        If Not (((chkTipo(0).Value = 0) Or (chkTipo(1).Value = 0) Or (chkTipo(2).Value = 0) Or (chkTipo(3).Value = 0))) Then
                            If Not snpMovtoAcumulado.EOF Then
                                locVlSaldoAnterior = If(IsNull(snpMovtoAcumulado.Fields("SaldoAnterior").Value), 0, snpMovtoAcumulado.Fields("SaldoAnterior").Value)
                                supMontaLinha(locLinha, ("Saldo Anterior :"), 16, "E", 90)
                                ' The report prints values without their sign, followed by a
                                ' marker in the last column. Positive values get "-" and negative
                                ' ones "+". Example: -200 prints as 200.00 followed by "+".
                                If locVlSaldoAnterior > 0 Then
                                    supMontaLinha(locLinha, VB6.Format6(locVlSaldoAnterior, "#,###,###,###,##0.00"), 20, "D", 112)
                                    supMontaLinha(locLinha, "-", 1, "D", 132)
                                Else
                                    locVlSaldoAnterior = locVlSaldoAnterior * (-1)
                                    supMontaLinha(locLinha, VB6.Format6(locVlSaldoAnterior, "#,###,###,###,##0.00"), 20, "D", 112)
                                    supMontaLinha(locLinha, "+", 1, "D", 132)
                                    ' The sign is flipped back after printing because
                                    ' locVlSaldoAnterior later seeds locTotalGeral. The running
                                    ' total must start from the true signed balance.
                                    locVlSaldoAnterior = locVlSaldoAnterior * (-1)
                                End If
                                supImprimeLinha(locLinha)
                                ' Clears the 132-character line buffer after printing, so the next
                                ' supMontaLinha calls start from blanks.
                                locLinha = VB6.String6(132, " ")
                            End If
                        End If
                    End If

                    'UPGRADE_NOTE: Object snpMovtoAcumulado may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
                    snpMovtoAcumulado.Close()

                    ' ImprimeNomeConta is held at 0 while subCabecalhoMovimento prints the
                    ' movement heading. It is set to -1 once the heading is done.
                    ImprimeNomeConta = 0
                    subCabecalhoMovimento()
                    ImprimeNomeConta = -1

                    ' The per-revenue accumulators and the tracked date are reset here, so one
                    ' revenue's totals and last date cannot carry into the next.
                    locTotalDia = 0
                    locTotalGeral = 0
                    locdtMovimento = #1/1/1900#
                    locSaltouPagina = 0

                    ' With a month filter the period total starts from the signed previous
                    ' balance. Example: a balance of -200 and net movements of 500 give a period
                    ' total of 300 under the sign convention above. Without a filter it starts at
                    ' 0.
                    If Val(mskDtMes.Text) <> 99 Then
                        locTotalGeral = locVlSaldoAnterior
                    End If

                    ' Walks the movement rows in the query's order, handing each row to the detail
                    ' or grouped printer chosen by the same option that shaped the query.
                    Do While Not snpMovimento.EOF
                        '               Verifica Se Relatório foi cancelado
                        '           -----------------------------------------------
                        If glbRelatorioCancelado = True Then Exit Do
                        If optListar(0).Value = True Then
                            subListaMovimento()
                        Else
                            subListaMovimentoSintetico()
                        End If

                        snpMovimento.MoveNext()
                    Loop 'Movimentação das receitas
                    '===============  IMPRIME TOTAL DO DIA ================================
                    If glbRelatorioCancelado Then Exit Do

                    ' The day-total label depends on the type boxes. It is "Soma no dia" when any
                    ' box is unchecked and "Arrecadado no dia" when all are checked. The value
                    ' printed is whatever locTotalDia holds after the last row.
                    If chkTipo(0).Value = 0 Or chkTipo(1).Value = 0 Or chkTipo(2).Value = 0 Or chkTipo(3).Value = 0 Then
                        supMontaLinha(locLinha, "Soma no dia :", 19, "E", 93)
                    Else
                        supMontaLinha(locLinha, "Arrecadado no dia :", 19, "E", 93)
                    End If
                    If locTotalDia > 0 Then
                        supMontaLinha(locLinha, VB6.Format6(locTotalDia, "#,###,###,###,##0.00"), 20, "D", 112)
                        supMontaLinha(locLinha, "-", 1, "D", 132)
                    Else
                        ' Unlike the previous balance, the negated day total is not flipped back.
                        ' It is reset at the next revenue, so the changed sign is not reused.
                        locTotalDia = locTotalDia * (-1)
                        supMontaLinha(locLinha, VB6.Format6(locTotalDia, "#,###,###,###,##0.00"), 20, "D", 112)
                        supMontaLinha(locLinha, "+", 1, "D", 132)
                    End If
                    supImprimeLinha(locLinha)
                    locLinha = VB6.String6(132, " ")
                    '=================  Total do Período =============================
                    subVerificaQuebra()
                    locLinha = VB6.String6(132, "-")
                    supImprimeLinha(locLinha)


                    locLinha = VB6.String6(132, " ")
                    subVerificaQuebra()
                    ' Both labels are written at the same position with the same width. When any
                    ' type box is unchecked, "Total do Período" overwrites "Total Arrecadado".
                    supMontaLinha(locLinha, "Total Arrecadado : ", 19, "E", 93)
                    If chkTipo(0).Value = 0 Or chkTipo(1).Value = 0 Or chkTipo(2).Value = 0 Or chkTipo(3).Value = 0 Then

                        supMontaLinha(locLinha, "Total do Período : ", 19, "E", 93)
                    End If
                    ' The period total follows the same sign rule: positive prints with "-",
                    ' negative is negated and prints with "+".
                    If locTotalGeral > 0 Then
                        supMontaLinha(locLinha, VB6.Format6(locTotalGeral, "#,###,###,###,##0.00"), 20, "D", 112)
                        supMontaLinha(locLinha, "-", 1, "D", 132)
                    Else
                        locTotalGeral = locTotalGeral * (-1)
                        supMontaLinha(locLinha, VB6.Format6(locTotalGeral, "#,###,###,###,##0.00"), 20, "D", 112)
                        supMontaLinha(locLinha, "+", 1, "D", 132)
                    End If
                    supImprimeLinha(locLinha)
                    locLinha = VB6.String6(132, " ")
                End If

                ' Advances to the next revenue first. The page break that follows is added only in
                ' all-revenues mode, only when another revenue follows, and only when more than
                ' one line remains on the page.
                snpReceita.MoveNext()
                If Val(mskCdReceita.Text) = 999999 Then
                    If Not snpReceita.EOF Then
                        If glbLinhasRestantes > 1 Then
                            supNovaPagina()
                        End If
                    End If
                End If
            Loop

            ' If no revenue had movements, a single explanatory line is printed instead of the
            ' additional information and the closing comment.
            If lIntImprimiuMovimento = False Then

                supImprimeLinha("Não existem registros a serem impressos para os filtros informados.")

            Else

                'Filtros

                '--------------------------------------------------------------
                'Imprime informação adicional
                '--------------------------------------------------------------
                Dim lDtDataInicial As Date
                Dim lDtDataFinal As Date

                ' Builds the period passed to the additional-information routine. Month 99 gives
                ' the whole exercise, day 99 gives the full month through fugRetornaUltimoDiaMes,
                ' and otherwise the typed day range is used. The strings are built as
                ' day/month/year.
                If mskDtMes.Text = "99" Then
                    lDtDataInicial = VB6.CDate6("01/01/" & CStr(glbExercicio))
                    lDtDataFinal = VB6.CDate6("31/12/" & CStr(glbExercicio))
                ElseIf mskDiaInicial.Text = "99" Then
                    lDtDataInicial = VB6.CDate6("01/" & mskDtMes.Text & "/" & CStr(glbExercicio))
                    lDtDataFinal = modCalendario.fugRetornaUltimoDiaMes(CDate("01/" & mskDtMes.Text & "/" & CStr(glbExercicio)))
                Else
                    lDtDataInicial = VB6.CDate6(mskDiaInicial.Text & "/" & mskDtMes.Text & "/" & CStr(glbExercicio))
                    lDtDataFinal = VB6.CDate6(mskDiaFinal.Text & "/" & mskDtMes.Text & "/" & CStr(glbExercicio))
                End If

                ' When fugImprimeInformacaoAdicionalRelatorio returns False, the parametrised
                ' closing comment is printed in its place.
                If fugImprimeInformacaoAdicionalRelatorio(locCdUnidadeGestora, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, _
                                                                                lDtDataInicial, lDtDataFinal, 0) = False Then

                    ' Imprime comentário parametrizado no final do Relatório
                    Call subImprimeComentarioFinal()

                End If

            End If

            'UPGRADE_NOTE: Object snpMovimento may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
            snpMovimento.Close()

            '   Finaliza Relatório
            '---------------------------------------------------------------
            ImprimeRodapeRelatorioRel()
            ' The footer and the finalisation run once for the whole report, after every revenue,
            ' whether or not any movements were printed.
            supFinalizaRelatorio()

        End If
        ' The normal path and the cancelled-before-loop path both end here. They restore the
        ' pointer and close the revenue recordset.
        Screen6.MousePointer = VBR.MousePointerConstants.vbDefault
        'UPGRADE_NOTE: Object snpReceita may not be destroyed until it is garbage collected. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6E35BFF6-CD74-4B09-9689-3E1A43DF8969"'
        snpReceita.Close()

    End Sub
End Class
