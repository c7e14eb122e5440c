' Builds and prints the LRF prior-year revenue and expense report, and validates the form's
' entity, function and year fields. ImprimirModal queries RelLRFBalancoOrcamentario joined twice
' to the PPA economic category table. It then walks the rows in the SQL order, using control
' breaks on entity, category plus source complement, year and month to print headings, monthly
' lines and group totals. It prints through the shared report routines: supMontaLinha fills a
' 132-character line, supImprimeLinha prints it, and CabecalhoModal reprints the page header after
' glbSaltouPagina signals a page break. The lookup buttons fill the masked fields and send Tab, so
' the matching Leave handlers validate the value.
Imports System.Runtime.InteropServices.Marshal
Imports Microsoft.Office.Interop.Excel
Imports Microsoft.Office.Interop.Excel.XlHAlign
Imports Microsoft.Office.Interop.Excel.XlPaperSize
Imports Microsoft.Office.Interop.Excel.XlPageBreak
Imports Microsoft.Office.Interop.Excel.XlBorderWeight
Imports Microsoft.Office.Interop.Excel.XlLineStyle
Imports Microsoft.Office.Interop.Excel.XlColorIndex
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmRelResultadoPrimarioLRF
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Does nothing when glbOpcaoTabelasLRF is 99. It returns early without footer or finalisation
    ''' when the query fails, the set is empty, report initialisation fails or an entity name lookup
    ''' fails.
    ''' </summary>
    Private Sub ImprimirModal()
        ' locContaAnt holds the month and locAnoAnt the year of the last printed row. Both go back
        ' to 0 at every entity or group break, so the next row always starts a new year line.
        Dim locContaAnt As Short
        Dim locAnoAnt As Short
        Dim locSQL As String

        ' locReceita remembers whether the last row read was revenue, because the final total is
        ' printed after the recordset is already closed.
        Dim locReceita As Boolean
        Dim locTitulo As String = "Receita e Despesa Anterior"
        ' These are the running totals of the current group. All three are summed on every printed
        ' month whatever the row type, but column 113 shows the reduction for revenue and the
        ' committed value for expense.
        Dim locTotalRealizado As Decimal = 0
        Dim locTotalEmpenhado As Decimal = 0
        Dim locTotalReducao As Decimal = 0

        ' Resets the form-level break state so a new run starts fresh. An empty locNivel means no
        ' group heading has been built yet.
        locPoder = 0
        locNivel = ""
        locEntidade = 0
        locConta = 0


        If glbOpcaoTabelasLRF <> 99 Then
            '--------------------------------------------------------------------------------------
            'Verifica se vai imprimir uma tabela ou todas
            '--------------------------------------------------------------------------------------

            locSQL = "SELECT LRF.*, DSP.dsCatEconomica as dsNaturezaDespesa, DSP.cdNaturezaFormatada as cdNaturezaDespesa, "
            locSQL = locSQL & "      REC.dsCatEconomica as dsNaturezaReceita, REC.cdNaturezaFormatada as cdNaturezaReceita "
            locSQL = locSQL & " FROM RelLRFBalancoOrcamentario LRF "
            ' Both joins keep only categories whose vigência year matches locDtVigencia. The "<>
            ' 0" guards stop a zero id from matching a category.
            locSQL = locSQL & String.Format(" LEFT JOIN {0}PPA.dbo.PPACategoriaEconomica DSP ", glbPrefixoPPA)
            locSQL = locSQL & String.Format("     ON YEAR(DSP.dtvigencia) = {0} AND LRF.idNaturezaDespesa = DSP.idNaturezaDespesa AND LRF.idNaturezaDespesa <> 0 ", Year(locDtVigencia))
            locSQL = locSQL & String.Format(" LEFT JOIN {0}PPA.dbo.PPACategoriaEconomica REC ", glbPrefixoPPA)
            locSQL = locSQL & String.Format("     ON YEAR(REC.dtvigencia) = {0} AND LRF.idNaturezaReceita = REC.idNaturezaReceita AND LRF.idNaturezaReceita <> 0 ", Year(locDtVigencia))
            locSQL = locSQL & " WHERE cdCategoriaEconomica <> 0 "

            ' Option 3 keeps only entity 0 rows. Option 4 keeps the other entities, narrowed to
            ' one when glbOpcaoTabelasLRFEntidade is nonzero. Any other option applies no entity
            ' filter.
            If glbOpcaoTabelasLRF = 3 Then
                locSQL = locSQL & " AND LRF.cdEntidade = 0 "
            ElseIf glbOpcaoTabelasLRF = 4 Then 'Outras
                locSQL = locSQL & " AND LRF.cdEntidade > 0 "
                If glbOpcaoTabelasLRFEntidade <> 0 Then
                    locSQL = locSQL & " AND LRF.cdEntidade = " & glbOpcaoTabelasLRFEntidade
                End If
            End If

            ' Any other selection value keeps both revenue and expense rows.
            If glbOpcaoTabelasLRFSelecao = 1 Then 'Somente receita
                locSQL = locSQL & " AND LRF.idNaturezaReceita IS NOT NULL AND (LRF.idNaturezaDespesa = 0 OR LRF.idNaturezaDespesa IS NULL) "
            ElseIf glbOpcaoTabelasLRFSelecao = 2 Then 'Somente despesa
                locSQL = locSQL & " AND LRF.idNaturezaDespesa IS NOT NULL AND (LRF.idNaturezaReceita = 0 OR LRF.idNaturezaReceita IS NULL) "
                'ENCONTRADO REGISTROS NO LRF COM FONTE DE ORDEM 2 PARA DESPESAS LIQUIDADAS, O CÓDIGO ESTÁ APENAS LENDO 0. O VALOR ESTÁ SENDO CALCULADO E LIQUIDADO DUAS VEZES, POR ESTA RAZÃO ESTÁ SENDO IMPRESSO O DOBRO
                locSQL = locSQL & " AND ID_COMPLEMENTO_FONTE = 0"
            End If

            ' The loop's control breaks depend on this order. Rows of one entity, then of one
            ' category and complement, then of one year must be contiguous, or headings and totals
            ' would repeat for the same group.
            locSQL = locSQL & " ORDER BY cdEntidade, cdCategoriaEconomica, ID_COMPLEMENTO_FONTE, dtAno, dtMes"

            If supConsultaSQL(locSQL, CInt(0), glbDatabaseMvtoODBC, snpRelTabela) = False Then Exit Sub

            If snpRelTabela.EOF Then
                snpRelTabela.Close()
                supSMsgBox("Não foram encontradas informações a serem impressas!", MsgBoxStyle.Information)
                Exit Sub
            End If

            ' The header text carries the state name, the title and the prefeitura name inside "<@
            ' ... @>" markers. If initialisation fails, the open recordset is closed before
            ' leaving.
            If Not supInicializaRelatorio(296, "<@ " & glbnmEstado & "@>" & "<@ " & locTitulo & "@><@ " & glbnmPrefeitura & "@>" & "<1/6>") Then
                snpRelTabela.Close()
                Exit Sub
            End If

            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            'Controle para visualização correta dos dados.
            If Not snpRelTabela.EOF Then
                locTabela = 1
            End If

            Do While Not snpRelTabela.EOF
                ' Cancelling leaves the loop, but the pending total, the footer and
                ' supFinalizaRelatorio still run below.
                If glbRelatorioCancelado = True Then
                    Exit Do
                End If
                ' Each row starts from a blank 132-character line. supMontaLinha writes each value
                ' at a column with a width, and this code passes "D" for numbers and "E" for text.
                locLinha = String6(132, " ")

                '======================================================== início =============================================================
                If glbSaltouPagina Then
                    CabecalhoModal()
                    If locNivel = snpRelTabela("cdCategoriaEconomica").Value & snpRelTabela("ID_COMPLEMENTO_FONTE").Value Then
                        ' Only entity 300 rows show cdFuncao, at column 5, and only when it is
                        ' nonzero.
                        If snpRelTabela("cdEntidade").Value = 300 Then
                            If snpRelTabela("cdFuncao").Value <> 0 Then
                                supMontaLinha(locLinha, snpRelTabela("cdFuncao").Value, 2, "D", 5)
                            End If
                        End If
                        If snpRelTabela("idNaturezaDespesa").Value = 0 Then
                            'receita
                            supMontaLinha(locLinha, snpRelTabela("cdNaturezaReceita").Value, Len6(snpRelTabela("cdNaturezaReceita").Value), "E", 8)
                            supMontaLinha(locLinha, Left6(snpRelTabela("dsNaturezaReceita").Value, 38), 38, "E", 32)
                            supMontaLinha(locLinha, "Arrecadação Bruta", 17, "E", 92)
                            supMontaLinha(locLinha, "Dedução", 7, "E", 125)
                        Else
                            'Despesa
                            supMontaLinha(locLinha, snpRelTabela("cdNaturezaDespesa").Value, Len6(snpRelTabela("cdNaturezaDespesa").Value), "E", 8)
                            supMontaLinha(locLinha, Left6(snpRelTabela("dsNaturezaDespesa").Value, 38), 38, "E", 32)
                            supMontaLinha(locLinha, "Valor Liquidado", 16, "E", 94)
                            supMontaLinha(locLinha, "Valor Empenhado", 16, "E", 117)
                        End If
                        supMontaLinha(locLinha, snpRelTabela("dtAno").Value, 4, "D", 72)
                        supImprimeLinha(locLinha)
                        ' The emenda lines for the nature and complement follow the repeated
                        ' heading, just as they follow each year line below.
                        subImprimeEmendaParlamentar(snpRelTabela("cdNaturezaReceita").Value, snpRelTabela("ID_COMPLEMENTO_FONTE").Value)
                    End If
                End If

                '======================================================= fim =============================================================

                If locEntidade <> snpRelTabela("cdEntidade").Value Then
                    locEntidade = snpRelTabela("cdEntidade").Value
                    'imprime total de entidade
                    If locTotalRealizado <> 0 OrElse locTotalEmpenhado <> 0 OrElse locTotalReducao <> 0 Then

                        supMontaLinha(locLinha, "Total", 5, , 60)
                        supMontaLinha(locLinha, Format6(locTotalRealizado, "####,###,###,##0.00"), 19, "D", 90)

                        If snpRelTabela("idNaturezaDespesa").Value = 0 Then
                            ' receita
                            supMontaLinha(locLinha, Format6(locTotalReducao, "####,###,###,##0.00"), 19, "D", 113)
                        Else
                            ' despesa
                            supMontaLinha(locLinha, Format6(locTotalEmpenhado, "####,###,###,##0.00"), 19, "D", 113)
                        End If

                        supImprimeLinha(locLinha)
                        ' After a total, a page break reprints the header; otherwise
                        ' supImprimeLinha is called once more before the next heading.
                        If glbSaltouPagina Then
                            CabecalhoModal()
                        Else
                            supImprimeLinha(locLinha)
                        End If

                        locTotalRealizado = 0
                        locTotalEmpenhado = 0
                        locTotalReducao = 0

                    End If
                    ' Entity 0 gets a fixed heading, entity 300 starts a new page without a name
                    ' line, and any other entity has its nmEntidade looked up. No heading is
                    ' printed when that name is not found.
                    If locEntidade = 0 Then
                        supMontaLinha(locLinha, "Entidade:", 9, , 1)
                        supMontaLinha(locLinha, "Poder Executivo", 40, , 11)
                        supImprimeLinha(locLinha)
                    ElseIf locEntidade = 300 Then
                        supNovaPagina()
                        If glbSaltouPagina Then
                            CabecalhoModal()
                        End If
                    Else
                        glbSQL = "SELECT nmEntidade FROM EntidadeLRF WHERE cdEntidade = " & snpRelTabela("cdEntidade").Value
                        ' A failed name query ends the whole method, leaving the report
                        ' unfinished.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                            Exit Sub
                        End If
                        If Not glbSnapShot.EOF Then
                            supMontaLinha(locLinha, "Entidade:", 9, , 1)
                            supMontaLinha(locLinha, glbSnapShot("nmEntidade").Value, 42, , 11)
                            supImprimeLinha(locLinha)
                        End If
                        glbSnapShot.Close()
                    End If
                    If glbSaltouPagina Then
                        CabecalhoModal()
                    End If
                    ' Clearing these forces the group branch below for the first row of the new
                    ' entity.
                    locNivel = ""
                    locContaAnt = 0
                    locAnoAnt = 0
                ElseIf locAnoAnt <> snpRelTabela("dtAno").Value AndAlso locAnoAnt > 0 Then
                    supImprimeLinha(locLinha)
                    subImprimeEmendaParlamentar(snpRelTabela("cdNaturezaReceita").Value, snpRelTabela("ID_COMPLEMENTO_FONTE").Value)
                End If

                'imprime linha anterior
                If locNivel <> snpRelTabela("cdCategoriaEconomica").Value & snpRelTabela("ID_COMPLEMENTO_FONTE").Value OrElse locAnoAnt <> snpRelTabela("dtAno").Value Then
                    If locTotalRealizado <> 0 OrElse locTotalEmpenhado <> 0 OrElse locTotalReducao <> 0 Then
                        supMontaLinha(locLinha, "Total", 5, , 60)
                        supMontaLinha(locLinha, Format6(locTotalRealizado, "####,###,###,##0.00"), 19, "D", 90)

                        ' As at the entity break, the label of the previous group's total column
                        ' depends on the current row's type.
                        If snpRelTabela("idNaturezaDespesa").Value = 0 Then
                            ' receita
                            supMontaLinha(locLinha, Format6(locTotalReducao, "####,###,###,##0.00"), 19, "D", 113)
                        Else
                            ' despesa
                            supMontaLinha(locLinha, Format6(locTotalEmpenhado, "####,###,###,##0.00"), 19, "D", 113)
                        End If

                        supImprimeLinha(locLinha)
                        If glbSaltouPagina Then
                            CabecalhoModal()
                        Else
                            supImprimeLinha(locLinha)
                        End If
                        locTotalRealizado = 0
                        locTotalEmpenhado = 0
                        locTotalReducao = 0
                    End If

                    ' The heading is only built into locLinha here. Since locAnoAnt is set to 0
                    ' below, the year block always runs next, adding the year at column 72 and
                    ' printing heading and year as one line.
                    If snpRelTabela("cdEntidade").Value = 300 Then
                        If snpRelTabela("cdFuncao").Value <> 0 Then
                            supMontaLinha(locLinha, snpRelTabela("cdFuncao").Value, 2, "D", 5)
                        End If
                    End If
                    If snpRelTabela("idNaturezaDespesa").Value = 0 Then
                        'receita
                        supMontaLinha(locLinha, snpRelTabela("cdNaturezaReceita").Value, Len6(snpRelTabela("cdNaturezaReceita").Value), "E", 8)
                        supMontaLinha(locLinha, "Arrecadação Bruta", 17, "E", 92)
                        supMontaLinha(locLinha, "Dedução", 7, "E", 125)
                        supMontaLinha(locLinha, Left6(snpRelTabela("dsNaturezaReceita").Value, 38), 38, "E", 32)
                    Else
                        'despesa
                        supMontaLinha(locLinha, snpRelTabela("cdNaturezaDespesa").Value, Len6(snpRelTabela("cdNaturezaDespesa").Value), "E", 8)
                        supMontaLinha(locLinha, "Valor Liquidado", 16, "E", 94)
                        supMontaLinha(locLinha, "Valor Empenhado", 16, "E", 117)
                        supMontaLinha(locLinha, Left6(snpRelTabela("dsNaturezaDespesa").Value, 38), 38, "E", 32)
                    End If
                    ' The group key is the category joined as text to the complement; for example,
                    ' category 3 and complement 1 give "31".
                    locNivel = snpRelTabela("cdCategoriaEconomica").Value & snpRelTabela("ID_COMPLEMENTO_FONTE").Value
                    locContaAnt = 0
                    locAnoAnt = 0
                End If

                If locAnoAnt <> snpRelTabela("dtAno").Value Then
                    supMontaLinha(locLinha, snpRelTabela("dtAno").Value, 4, "D", 72)
                    supImprimeLinha(locLinha)
                    ' A page break caused by this line reprints the header before the emenda lines
                    ' are printed.
                    If glbSaltouPagina Then
                        CabecalhoModal()
                    End If
                    subImprimeEmendaParlamentar(snpRelTabela("cdNaturezaReceita").Value, snpRelTabela("ID_COMPLEMENTO_FONTE").Value)
                End If

                ' A month line is printed only once per year and month. A further row with the
                ' same year and month in the same group is neither printed nor added to the
                ' totals.
                If Not (locAnoAnt = snpRelTabela("dtAno").Value AndAlso locContaAnt = snpRelTabela("dtMes").Value) Then
                    locAnoAnt = snpRelTabela("dtAno").Value
                    locContaAnt = snpRelTabela("dtMes").Value
                    supMontaLinha(locLinha, CStr(locContaAnt), 2, "D", 78)
                    supMontaLinha(locLinha, Format6(snpRelTabela("vlRealizado").Value, "####,###,###,##0.00"), 19, "D", 90)

                    If snpRelTabela("idNaturezaDespesa").Value = 0 Then
                        'receita
                        supMontaLinha(locLinha, Format6(snpRelTabela("vlReducao").Value, "####,###,###,##0.00"), 19, "D", 113)
                    Else
                        'despesa
                        supMontaLinha(locLinha, Format6(snpRelTabela("vlEmpenhado").Value, "####,###,###,##0.00"), 19, "D", 113)
                    End If

                    supImprimeLinha(locLinha)

                    'totaliza
                    locTotalRealizado = locTotalRealizado + snpRelTabela("vlRealizado").Value
                    locTotalEmpenhado = locTotalEmpenhado + snpRelTabela("vlEmpenhado").Value
                    locTotalReducao = locTotalReducao + snpRelTabela("vlReducao").Value

                End If

                locReceita = snpRelTabela("idNaturezaReceita").Value > 0

                snpRelTabela.MoveNext()
            Loop

            snpRelTabela.Close()


            'imprime total de entidade
            If locTotalRealizado <> 0 OrElse locTotalEmpenhado <> 0 OrElse locTotalReducao <> 0 Then

                supMontaLinha(locLinha, "Total", 5, , 60)
                supMontaLinha(locLinha, Format6(locTotalRealizado, "####,###,###,##0.00"), 19, "D", 90)

                If locReceita Then
                    ' receita
                    supMontaLinha(locLinha, Format6(locTotalReducao, "####,###,###,##0.00"), 19, "D", 113)
                Else
                    ' despesa
                    supMontaLinha(locLinha, Format6(locTotalEmpenhado, "####,###,###,##0.00"), 19, "D", 113)
                End If

                supImprimeLinha(locLinha)

            End If


            ' The footer, finalisation and pointer reset also run after a cancel.
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio()
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        End If
    End Sub

    ''' <summary>
    ''' funConsultaTabela shows the EntidadeLRF list and leaves the choice in glbItemSelect. That
    ''' value is cleared after use so a later lookup does not reuse it, and Tab moves focus so
    ''' mskcdEntidade_Leave validates the code.
    ''' </summary>
    Private Sub mskcdEntidade_ButtonClick() Handles mskcdEntidade.ButtonClick
        '----------------------------------------------------------------------------------------------
        '   Objetivo: Consulta de conta
        '----------------------------------------------------------------------------------------------

        funConsultaTabela("EntidadeLRF", True)

        If glbItemSelect <> "" Then
            mskcdEntidade.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Looks the code up in EntidadeLRF. When found, the name goes to lbldsEntidade; otherwise a
    ''' message is shown and focus returns to the field. The snapshot is closed on both paths.
    ''' </summary>
    Private Sub mskcdEntidade_Leave() Handles mskcdEntidade.Leave
        If supValidaCampo(mskcdEntidade) AndAlso supCampoPreenchido(mskcdEntidade) Then
            glbSQL = "Select * From EntidadeLRF Where cdEntidade = " & Val(mskcdEntidade.Text)
            If Not supCreateRecordset(glbSQL, CInt(0), glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.tpSnapshot, glbPlataforma) Then
                Exit Sub
            End If

            If Not glbSnapShot.EOF Then
                lbldsEntidade.Caption = glbSnapShot("nmEntidade").Value
            Else
                glbSnapShot.Close()
                supSMsgBox("Entidade não cadastrada!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                supVoltaCampo(mskcdEntidade)
                Exit Sub
            End If
            glbSnapShot.Close()
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the entity lookup, using the Funcao table for mskcdFuncao.
    ''' </summary>
    Private Sub MskCdFuncao_ButtonClick() Handles mskcdFuncao.ButtonClick
        '----------------------------------------------------------------------------------------------
        '   Objetivo: Consulta Funcao
        '----------------------------------------------------------------------------------------------

        funConsultaTabela("Funcao", True)

        If glbItemSelect <> "" Then
            mskcdFuncao.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub
    'caso a função seja 0 não faz a validação
    Private Sub mskcdFuncao_Leave() Handles mskcdFuncao.Leave
        ' funBuscaFuncao supplies the description shown in lbldsFuncao; the text is converted with
        ' CShort before the call.
        If supValidaCampo(mskcdFuncao) AndAlso Val(mskcdFuncao.Text) <> 0 Then
            lbldsFuncao.Caption = funBuscaFuncao(CShort(mskcdFuncao.Text), True)
        End If
    End Sub

    ''' <summary>
    ''' Accepts only years from three years before the movement year up to the year before it. With
    ''' a movement year Y, Y-1 and Y-3 pass, while Y and Y-4 show "Ano inválido!" and focus returns.
    ''' </summary>
    Private Sub mskdtAno_Leave() Handles mskdtAno.Leave
        If supValidaCampo(mskdtAno) AndAlso supCampoPreenchido(mskdtAno) Then
            mskdtAno.Text = mskdtAno.Text
            If Val(mskdtAno.Text) >= Year(glbDtMovimento) Or Val(mskdtAno.Text) < Year(glbDtMovimento) - 3 Then
                supSMsgBox("Ano inválido!", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly)
                supVoltaCampo(mskdtAno)
                Exit Sub
            End If
        End If
    End Sub


End Class
