' Builds the Ceará municipal expenses report as spreadsheet rows, one per expense category, from
' an accumulated recordset. First a temporary table is created and loaded, then the query from
' fugRetornaSQL(2, False) is opened into the form-level snpAcumulado. Each row gets a formatted
' code, a description and six monetary columns. Rows whose only nonzero level is level 1 are bold
' with a grey fill and are the only ones added to the form-level totals. The method shares state
' with the rest of the class through the current sheet row (glfLinhaXLS), the page-break flag
' (glbSaltouPagina) and the cancel flag (glbRelatorioCancelado), and it ends by writing a closing
' total line.
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUEXCEL
Imports SULibrary.modSUSQL
Imports SULibrary.CP.modCP
Imports VB = Microsoft.VisualBasic
Imports Microsoft.Office.Interop
Imports VBLibrary
Imports VBLibrary.ADODB
Imports VBLibrary.Compatibility
Imports VBLibrary.Strings
Imports VBLibrary.VB6
Imports VBLibrary.VB6Methods

Partial Public Class frmRelSIOPS
    Inherits SUControls.SUForm

#Region "DESPESAS MUNICIPAIS - CEARA"

    '******************************************************************
    ' subImprimeDespesasMunicipaisCE
    ' Visualizar/Imprimir/Exportar para planilha o relatório de Despesas Municipais
    '******************************************************************
    Private Sub subImprimeDespesasMunicipaisCE()

        ' Nonzero selects the four-digit leading mask at 91. This method never changes it from 0,
        ' so every row gets the seven-part mask at 93.
        Dim vrlPrimeiroNivel As Decimal = 0
        Dim vrlFoiFormatada As Boolean
        Dim vrlCodigoFormatado As String = ""
        Dim vrlDescricaoFuncional As String = ""

        ' These three form-level totals are cleared here. The dotação and despesa totals summed
        ' inside the loop are separate fields and are not reset in this method.
        locTotalPrevisto = 0
        locTotalPrevistoAtualizado = 0
        locTotalRealizado = 0

        ' The temporary table must exist and be loaded before the query at 43 runs. If creation
        ' fails, only a message is shown.
        If funCriaTabelaTemp(False) = True Then
            subCarregaTabelaTempProximo(True, False, False)
        Else
            supSMsgBox("Ocorreu um erro ao criar tabela temporária!", 64)
        End If

        ' On failure the mouse pointer is restored and the method leaves before any output is
        ' written.
        If Not supCreateRecordset(fugRetornaSQL(2, False), 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, TipoRecordset.Dynaset, glbPlataforma, snpAcumulado) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        'Verifica se existem registros
        If snpAcumulado.EOF = True Then
            ' Setting the cancel flag for an empty result also skips the pointer reset at the end
            ' of the method.
            supSMsgBox("Não existem registros a serem impressos!", 48)
            glbRelatorioCancelado = True
        Else
            ' The cancel flag is checked right after this call, so initialization can stop the
            ' report before any cell is written.
            subInicializaImpressao() 'Inicializa Impressora

            If glbRelatorioCancelado Then
                Exit Sub
            End If

            ' modelos
            supXLSAjustaColuna(1, 15)
            ' Column 1 holds the code (width 15), column 2 the description (width 25), and columns
            ' 3 to 8 hold the six monetary values (width 18 each).
            supXLSAjustaColuna(2, 25)
            supXLSAjustaColuna(3, 18)
            supXLSAjustaColuna(4, 18)
            supXLSAjustaColuna(5, 18)
            supXLSAjustaColuna(6, 18)
            supXLSAjustaColuna(7, 18)
            supXLSAjustaColuna(8, 18)

            'Faz Display dos campos da Tabela
            Do While (snpAcumulado.EOF = False)

                ' Cancellation is checked before each record, so stopping part-way leaves the rows
                ' already written.
                If glbRelatorioCancelado = True Then
                    Exit Do
                End If

                ' When a page break has been flagged, the header is reprinted before the next row.
                If glbSaltouPagina Then
                    subImprimeCabecalho()
                End If

                If snpAcumulado.EOF Then Exit Do

                ' Levels 1 to 4 are concatenated as they are, while levels 5 to 8 are padded to
                ' two digits. For example, levels 3,3,9,0,1,2,0,0 give "339001020000". The result
                ' is stored in form-level fields for other routines of the class.
                locCategoriaPrincipal = CStr(snpAcumulado("cdCategoriaNivel1").Value & snpAcumulado("cdCategoriaNivel2").Value & snpAcumulado("cdCategoriaNivel3").Value & snpAcumulado("cdCategoriaNivel4").Value & Format6(snpAcumulado("cdCategoriaNivel5").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel6").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel7").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel8").Value, "00", 0, 0))
                locCategoria = CStr(snpAcumulado("cdCategoriaNivel1").Value & snpAcumulado("cdCategoriaNivel2").Value & snpAcumulado("cdCategoriaNivel3").Value & snpAcumulado("cdCategoriaNivel4").Value & Format6(snpAcumulado("cdCategoriaNivel5").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel6").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel7").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel8").Value, "00", 0, 0))

                If glbSaltouPagina Then
                    subImprimeCabecalho()
                End If

                'Controla o nível
                If vrlPrimeiroNivel Then
                    ' The & placeholders lay the 12-character key out as groups. For example,
                    ' "339001020000" becomes "3390.01.02.0000".
                    vrlCodigoFormatado = Format6(snpAcumulado("cdCategoriaNivel1").Value & snpAcumulado("cdCategoriaNivel2").Value & snpAcumulado("cdCategoriaNivel3").Value & snpAcumulado("cdCategoriaNivel4").Value & Format6(snpAcumulado("cdCategoriaNivel5").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel6").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel7").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel8").Value, "00", 0, 0), "&&&&.&&.&&.&&&&", 0, 0)
                Else
                    ' Levels 1 and 2 are taken raw, levels 3 to 7 are padded to two digits, and
                    ' level 8 is left out. For example, levels 3,3,9,0,1,2,0 give "330900010200",
                    ' which the mask turns into "3.3.09.00.01.02.00". This assumes single-digit
                    ' values for levels 1 and 2.
                    vrlCodigoFormatado = Format6(snpAcumulado("cdCategoriaNivel1").Value & snpAcumulado("cdCategoriaNivel2").Value & Format6(snpAcumulado("cdCategoriaNivel3").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel4").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel5").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel6").Value, "00", 0, 0) & Format6(snpAcumulado("cdCategoriaNivel7").Value, "00", 0, 0), "&.&.&&.&&.&&.&&.&&", 0, 0)
                End If

                ' A category with no detailed description still gets a row, labelled with
                ' placeholder text.
                If IsNull(snpAcumulado("dsCatDetalhada").Value) Then
                    vrlDescricaoFuncional = "Categoria não cadastrada"
                Else
                    vrlDescricaoFuncional = Trim(snpAcumulado("dsCatDetalhada").Value)
                End If

                ' The flag must be reset for every record; otherwise one top-level row would carry
                ' its bold style into the rows after it.
                vrlFoiFormatada = False

                ' A row counts as top-level only when level 1 is nonzero and levels 2 to 8 are all
                ' zero. Such rows get bold text and grey fill in every column.
                If snpAcumulado("cdCategoriaNivel1").Value <> 0 And snpAcumulado("cdCategoriaNivel2").Value = 0 And snpAcumulado("cdCategoriaNivel3").Value = 0 And snpAcumulado("cdCategoriaNivel4").Value = 0 And snpAcumulado("cdCategoriaNivel5").Value = 0 And snpAcumulado("cdCategoriaNivel6").Value = 0 And snpAcumulado("cdCategoriaNivel7").Value = 0 And snpAcumulado("cdCategoriaNivel8").Value = 0 Then
                    vrlFoiFormatada = True
                End If

                'Código
                supXLSImprimeCelula(vrlCodigoFormatado, glfLinhaXLS, 1, "E", 0, If(vrlFoiFormatada, XL_ESTILO.xlNegrito, XL_ESTILO.xlNenhum), "", enuIndiceCores.xlNenhuma, If(vrlFoiFormatada, enuIndiceCores.xlCinza40, enuIndiceCores.xlNenhuma), "S", XL_FORMATO.xlGeral, "", False, 0)

                'Descrição
                supXLSImprimeCelula(vrlDescricaoFuncional, glfLinhaXLS, 2, "E", 0, If(vrlFoiFormatada, XL_ESTILO.xlNegrito, XL_ESTILO.xlNenhum), "", enuIndiceCores.xlNenhuma, If(vrlFoiFormatada, enuIndiceCores.xlCinza40, enuIndiceCores.xlNenhuma), "S", XL_FORMATO.xlGeral, "", False, 0)

                ' Code and description cells get borders across columns 1 to 6. Each value cell
                ' below gets borders from its own column up to glfNrColunaFinalXLS.
                supXLSPoeBordas(glfLinhaXLS, 1, glfLinhaXLS, 6, XL_BORDAEXTERNA.xlTodas, 2, 0, XL_BORDAINTERNA.xlAmbas, 2, 0, enuIndiceCores.xlNenhuma, enuIndiceCores.xlNenhuma)

                'Dotação Inicial
                supXLSImprimeCelula(snpAcumulado("vlDotacaoInicial"), glfLinhaXLS, 3, "D", 0, If(vrlFoiFormatada, XL_ESTILO.xlNegrito, XL_ESTILO.xlNenhum), "", enuIndiceCores.xlNenhuma, If(vrlFoiFormatada, enuIndiceCores.xlCinza40, enuIndiceCores.xlNenhuma), "S", XL_FORMATO.xlMoeda, "", False, 0)
                ' Values are written as the raw field and formatted as currency, so a null field
                ' is left to the cell routine rather than replaced by zero.
                supXLSPoeBordas(glfLinhaXLS, 3, glfLinhaXLS, glfNrColunaFinalXLS, XL_BORDAEXTERNA.xlTodas, 2, 0, XL_BORDAINTERNA.xlAmbas, 2, 0, enuIndiceCores.xlNenhuma, enuIndiceCores.xlNenhuma)
                'Dotação Atualizada
                supXLSImprimeCelula(snpAcumulado("vlDotacaoAtualizada"), glfLinhaXLS, 4, "D", 0, If(vrlFoiFormatada, XL_ESTILO.xlNegrito, XL_ESTILO.xlNenhum), "", enuIndiceCores.xlNenhuma, If(vrlFoiFormatada, enuIndiceCores.xlCinza40, enuIndiceCores.xlNenhuma), "S", XL_FORMATO.xlMoeda, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 4, glfLinhaXLS, glfNrColunaFinalXLS, XL_BORDAEXTERNA.xlTodas, 2, 0, XL_BORDAINTERNA.xlAmbas, 2, 0, enuIndiceCores.xlNenhuma, enuIndiceCores.xlNenhuma)
                'Despesa Empenhada
                supXLSImprimeCelula(snpAcumulado("vlDespesaEmpenhada"), glfLinhaXLS, 5, "D", 0, If(vrlFoiFormatada, XL_ESTILO.xlNegrito, XL_ESTILO.xlNenhum), "", enuIndiceCores.xlNenhuma, If(vrlFoiFormatada, enuIndiceCores.xlCinza40, enuIndiceCores.xlNenhuma), "S", XL_FORMATO.xlMoeda, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 5, glfLinhaXLS, glfNrColunaFinalXLS, XL_BORDAEXTERNA.xlTodas, 2, 0, XL_BORDAINTERNA.xlAmbas, 2, 0, enuIndiceCores.xlNenhuma, enuIndiceCores.xlNenhuma)
                'Despesa Liquidada
                supXLSImprimeCelula(snpAcumulado("vlDespesaLiquidada"), glfLinhaXLS, 6, "D", 0, If(vrlFoiFormatada, XL_ESTILO.xlNegrito, XL_ESTILO.xlNenhum), "", enuIndiceCores.xlNenhuma, If(vrlFoiFormatada, enuIndiceCores.xlCinza40, enuIndiceCores.xlNenhuma), "S", XL_FORMATO.xlMoeda, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 6, glfLinhaXLS, glfNrColunaFinalXLS, XL_BORDAEXTERNA.xlTodas, 2, 0, XL_BORDAINTERNA.xlAmbas, 2, 0, enuIndiceCores.xlNenhuma, enuIndiceCores.xlNenhuma)
                ' Column 7 holds the paid expense.
                supXLSImprimeCelula(snpAcumulado("vlDespesaPaga"), glfLinhaXLS, 7, "D", 0, If(vrlFoiFormatada, XL_ESTILO.xlNegrito, XL_ESTILO.xlNenhum), "", enuIndiceCores.xlNenhuma, If(vrlFoiFormatada, enuIndiceCores.xlCinza40, enuIndiceCores.xlNenhuma), "S", XL_FORMATO.xlMoeda, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 7, glfLinhaXLS, glfNrColunaFinalXLS, XL_BORDAEXTERNA.xlTodas, 2, 0, XL_BORDAINTERNA.xlAmbas, 2, 0, enuIndiceCores.xlNenhuma, enuIndiceCores.xlNenhuma)

                ' Column 8 holds the amount for the next fiscal year.
                supXLSImprimeCelula(snpAcumulado("vlDespesaProximoExercicio"), glfLinhaXLS, 8, "D", 0, If(vrlFoiFormatada, XL_ESTILO.xlNegrito, XL_ESTILO.xlNenhum), "", enuIndiceCores.xlNenhuma, If(vrlFoiFormatada, enuIndiceCores.xlCinza40, enuIndiceCores.xlNenhuma), "S", XL_FORMATO.xlMoeda, "", False, 0)
                supXLSPoeBordas(glfLinhaXLS, 8, glfLinhaXLS, glfNrColunaFinalXLS, XL_BORDAEXTERNA.xlTodas, 2, 0, XL_BORDAINTERNA.xlAmbas, 2, 0, enuIndiceCores.xlNenhuma, enuIndiceCores.xlNenhuma)

                ' Output moves down one line before the next record is written.
                PulaLinha(1)

                'Acumula Total por Nível1
                If (snpAcumulado("cdCategoriaNivel1").Value > 0 And snpAcumulado("cdCategoriaNivel2").Value = 0 And snpAcumulado("cdCategoriaNivel3").Value = 0 And snpAcumulado("cdCategoriaNivel4").Value = 0 And snpAcumulado("cdCategoriaNivel5").Value = 0 And snpAcumulado("cdCategoriaNivel6").Value = 0 And snpAcumulado("cdCategoriaNivel7").Value = 0 And snpAcumulado("cdCategoriaNivel8").Value = 0) Then
                    ' Null amounts count as 0, so a missing value does not break the running sums.
                    locTotalDotacaoInicial = locTotalDotacaoInicial + If(IsNull(snpAcumulado("vlDotacaoInicial").Value), 0, snpAcumulado("vlDotacaoInicial").Value)
                    locTotalDotacaoAtualizada = locTotalDotacaoAtualizada + If(IsNull(snpAcumulado("vlDotacaoAtualizada").Value), 0, snpAcumulado("vlDotacaoAtualizada").Value)

                    locTotalDespesaEmpenhada = locTotalDespesaEmpenhada + If(IsNull(snpAcumulado("vlDespesaEmpenhada").Value), 0, snpAcumulado("vlDespesaEmpenhada").Value)
                    locTotalDespesaLiquidada = locTotalDespesaLiquidada + If(IsNull(snpAcumulado("vlDespesaLiquidada").Value), 0, snpAcumulado("vlDespesaLiquidada").Value)
                    locTotalDespesaPaga = locTotalDespesaPaga + If(IsNull(snpAcumulado("vlDespesaPaga").Value), 0, snpAcumulado("vlDespesaPaga").Value)
                    ' The next-year column is accumulated into the "AnoMais1" total.
                    locTotalDespesaOrcadaAnoMais1 = locTotalDespesaOrcadaAnoMais1 + If(IsNull(snpAcumulado("vlDespesaProximoExercicio").Value), 0, snpAcumulado("vlDespesaProximoExercicio").Value)

                End If
                ' The cursor must advance on every pass, including rows not added to the totals;
                ' otherwise the loop would never reach EOF.
                snpAcumulado.MoveNext()
            Loop

            ' A blank line separates the body from the total line.
            PulaLinha(1)

            ' The header is reprinted if the last row triggered a page break, so the totals never
            ' start a page without it.
            If glbSaltouPagina Then
                subImprimeCabecalho()
            End If

            ' Writes the closing total line once all rows have been processed.
            subImprimeTotalLiquido(True, False)
        End If

        ' The pointer is reset only when the report was not cancelled, which includes the
        ' empty-result case above.
        If glbRelatorioCancelado = False Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End If

    End Sub
#End Region


End Class
