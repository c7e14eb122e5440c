' Prints a fixed-width, 132-column text report of carried-over commitments (empenhos de restos).
' Each commitment row shows empenhado, liquidado, anulado, pago and a pagar amounts. The masked
' input fields pick the management unit (UG), emission date range, position month, órgão, unidade,
' departamento and expense nature, and their Leave handlers validate and cascade the "all"
' defaults. sbbButtonBar_Imprime builds one aggregated query into snpRelatorio and hands it to
' ImprimeRelatorio. ImprimeRelatorio either delegates to SubImprimeRestosPorOrgao, which breaks by
' órgão, or prints its own year-break layout. Every print routine shares module-level accumulators
' at three levels (group, year and grand total) and one column cursor, locColunaPosicaoAtual,
' advanced by funPosicaoColuna, which must be reset before each new line is built.
Imports System.Runtime.InteropServices.OptionalAttribute
Imports System.Windows.Forms
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Imports Microsoft.VisualBasic
Imports System.ComponentModel
Partial Public Class frmSituacaoEmpenhoRestos

	Inherits SUControls.SUForm
	''' <summary>
	''' Forward-only result of the query built in sbbButtonBar_Imprime; it is read row by row by the
	''' print routines and closed by sbbButtonBar_Imprime after printing. Its row order depends on
	''' chkTotalizaOrgao, and the per-órgão break logic relies on that order.
	''' </summary>
	Dim snpRelatorio As DAORecordset
	''' <summary>
	''' Holds the selected UG or UG group. Its description heads every page, and its
	''' inGrupoUnidadeGestora list restricts the query unless Consolidado is set; it is loaded in
	''' sbbButtonBar_Limpa and validated in mskcdUG_Leave.
	''' </summary>
	Dim clsGrupoUnidadeGestora As New objGrupoUnidadeGestora
	''' <summary>
	''' Órgão, unidade and departamento codes of the first row, captured once by ImprimeRelatorio
	''' before its loop; ImprimeCabecalho uses them to print the location description lines on every
	''' page.
	''' </summary>
	Dim OrgaoAnterior As Short
	Dim UnidadeAnterior As Short
	Dim DepartamentoAnterior As Short
	''' <summary>
	''' Emission period bounds, parsed from the date fields by supValidaData in the Leave handlers,
	''' in sbbButtonBar_Limpa and again in sbbButtonBar_Imprime before the query is built.
	''' </summary>
	Dim locdtInicial As Date
	Dim locdtFinal As Date
	Dim locdtAnoCategoria As Short
	''' <summary>
	''' Group-level accumulators (per órgão, per day or per year, depending on the mode). They are
	''' zeroed by subTotalizaOrgao, ImprimeDataEmissao and TotalizaAno; locVlAPagar is scratch,
	''' holding only the a pagar of the line being printed.
	''' </summary>
	Dim locvlEmpenhado As Decimal
	Dim locVlLiquidado As Decimal
	Dim locVlAnulado As Decimal
	Dim locvlPago As Decimal
	Dim locVlAPagar As Decimal
	''' <summary>
	''' Grand totals for the whole report, zeroed only at the start of ImprimeRelatorio and printed
	''' on the "Total Geral" line.
	''' </summary>
	Dim locTotalEmpenhado As Decimal
	Dim locTotalLiquidado As Decimal
	Dim locTotalAnulado As Decimal
	Dim locTotalPago As Decimal
	Dim locTotalAPagar As Decimal
	''' <summary>
	''' Per-emission-year totals printed and zeroed by TotalizaAno at each year change and once at
	''' the end.
	''' </summary>
	Dim locEmpenhadoAno As Decimal
	Dim locLiquidadoAno As Decimal
	Dim locAnuladoAno As Decimal
	Dim locPagoAno As Decimal
	Dim locAPagarAno As Decimal
	''' <summary>
	''' Break keys. In ImprimeRelatorio, locAno holds the four-digit emission year of the current
	''' block, and ImprimeDataEmissao compares all three values against the row's dtMovto parts.
	''' </summary>
	Dim locDia As String = ""
	Dim locMes As String = ""
	Dim locAno As String = ""
	''' <summary>
	''' Count of detail lines printed since the last break; it is reset by TotalizaAno and
	''' ImprimeDataEmissao.
	''' </summary>
	Dim locContador As Short
	''' <summary>
	''' Lets Form_Paint clear the form exactly once, on the first paint after loading.
	''' </summary>
	Dim locPrimeiraVez As Boolean
	''' <summary>
	''' UG code used to match Fornecedor.cdUnidadeGestora in the query. mskcdUG_Leave sets it to
	''' glbCdUgCriacao or to the typed UG, and sbbButtonBar_Limpa resets it to glbCdUgCriacao.
	''' </summary>
	Dim locCdUG As Integer
	''' <summary>
	''' Órgão currently being printed in per-órgão mode; ImprimeCabecalho also prints it on the
	''' "Órgão" header line.
	''' </summary>
	Dim locCdOrgao As Short
	''' <summary>
	''' Period text embedded in the report header string. Form_Load sets it to the movement date
	''' written out in full, and ImprimeRelatorio replaces it with "Posição até
	''' &lt;mês&gt;/&lt;yy&gt;" when a month is filled.
	''' </summary>
	Dim locExercicio As String = ""
	''' <summary>
	''' 132-character line buffer that supMontaLinha fills column by column before supImprimeLinha
	''' outputs it.
	''' </summary>
	Dim locLinha As String = ""
	''' <summary>
	''' Four-digit year of glbDtMovimento. The query keeps only emission years strictly below it,
	''' and sbbButtonBar_Limpa defaults the date range to the year before it.
	''' </summary>
	Dim locAnoMvto As String = ""
	''' <summary>
	''' Report code and page titles set in sbbButtonBar_Limpa and passed to configuration,
	''' publishing and report initialisation.
	''' </summary>
	Dim loccdRelatorio As Short
	Dim locdsTitulo1 As String = ""
	Dim locdsTitulo2 As String = ""
    ''' <summary>
    ''' Column cursor owned by funPosicaoColuna: the column where the next field of the current line
    ''' starts.
    ''' </summary>
    Dim locColunaPosicaoAtual As Short

''' <summary>
''' Expense-nature mask valid on 31 December of glbExercicio; it drives the field length and the
''' "all" code.
''' </summary>
Dim glfMascaraNaturezaDespesa As String = ""
''' <summary>
''' Level argument passed along on every supTiraMascara call that strips the expense-nature mask.
''' </summary>
Dim glfNivelRetorno As Short
''' <summary>
''' Expense-nature code made only of 9s, formatted with the mask; it stands for every nature, and
''' FunTodasNaturezaDespesa compares the field against it.
''' </summary>
Dim glfTodasNaturezaDespesa As String = ""

''' <summary>
''' Returns the current column and then advances the cursor by parTamanho; with parTamanho = 0 it
''' first moves the cursor to parInicioem. parInicioem is ignored otherwise. Example for a detail
''' line after reset to 1: UG at 1 (+5), year at 6 (+4), "/" at 10 (+1), empenho at 11 (+7),
''' departamento at 18 (+5), credor code at 23 (+6), name at 29 (+26), then value columns at 55, 70,
''' 85, 100 and 115.
''' </summary>
Private Function funPosicaoColuna(ByVal parTamanho As Short,  optional ByVal parInicioem As Short = 1) As Object
    'AJUSTA A PRÓXIMA POSIÇÃO PARA GRAVAÇÃO DA LINHA
    'Parametro com valor 0 - Inicializa a linha (posicao do objeto).
    'Parâmetro com valor <> 0  - a primeira que troca a posição da coluna para o próximo objeto
    If parTamanho = 0 Then
        ' Zero is the reset signal: the cursor jumps to the requested start, and the return below
        ' hands that same column back.
        locColunaPosicaoAtual = parInicioem
    End If
    funPosicaoColuna = locColunaPosicaoAtual
    locColunaPosicaoAtual = locColunaPosicaoAtual + parTamanho
End Function
	''' <summary>
	''' Per-órgão layout; it expects the rows ordered by cdOrgaoRestos first and at least one row,
	''' since the first row's órgão is read before the loop. On each órgão change it prints that
	''' órgão's subtotal, starts a new page and reprints the header. After the loop it prints the
	''' last subtotal, the grand total, the comments, the footer, and finalizes the report.
	''' </summary>
	Private Sub SubImprimeRestosPorOrgao()
		locColunaPosicaoAtual = 1
		locCdOrgao = snpRelatorio.Fields("cdOrgaoRestos").Value

		' A cancel request ends the loop early, but the totals, comments and footer below are
		' still printed for the rows already processed.
		While Not snpRelatorio.EOF
			If glbRelatorioCancelado Then
				Exit While
			End If

			' After an automatic page break the header must be rebuilt before the next detail
			' line.
			If glbSaltouPagina Then 'ZERADO PELO AmbienteFinanceiroFIN
				Call ImprimeCabecalho(False)
			End If

			' The subtotal is printed before locCdOrgao is updated, so it closes the old órgão,
			' while the header on the new page shows the new code.
			If locCdOrgao <> snpRelatorio.Fields("cdOrgaoRestos").Value Then
				Call subTotalizaOrgao()
				locCdOrgao = snpRelatorio.Fields("cdOrgaoRestos").Value
				Call supNovaPagina()
				Call ImprimeCabecalho(False)
			End If

			' Rows with zero empenhado are skipped entirely (not printed, not totalled), but the
			' cursor still moves to the next row.
			If snpRelatorio.Fields("vlEmpenhado").Value <> 0 Then
                ' UG codes of 9000 or more get a printed UG column; otherwise four blanks keep the
                ' following columns aligned.
                If Val(mskcdUG.Text) >= 9000 Then
                    Call supMontaLinha(locLinha, ((VB6Methods.Format6(CInt(snpRelatorio.Fields("cdUnidadeGestora").Value), "###0"))), 4, "D", funPosicaoColuna(5)) 'UNIDADE GESTORA - REQUISITADA"
                Else
                    Call supMontaLinha(locLinha, (Space(4)), 4, "D", funPosicaoColuna(5)) 'UNIDADE GESTORA - REQUISITADA"
                End If
				Call SupMontaLinha(locLinha, Trim(CStr(snpRelatorio.Fields("AnoEmissao").Value)), 4, "D", funPosicaoColuna(4)) 'ANO EMISSAO
				Call SupMontaLinha(locLinha, "/", 1, "E", funPosicaoColuna(1)) 'ANO EMISSAO
				Call SupMontaLinha(locLinha, Trim(CStr(snpRelatorio.Fields("Empenho").Value)), 6, "D", funPosicaoColuna(7)) 'EMPENHO
				' The departamento column is filled only when the filter is the "all" value (99,
				' 999 or 9999 by mask size); with a specific departamento every row would show the
				' same code.
				If glbUsaDepartamento And Val(mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
					Call SupMontaLinha(locLinha, CStr(snpRelatorio.Fields("CDDEPARTAMENTORESTOS").Value), 4, "D", funPosicaoColuna(5))
				Else
					Call SupMontaLinha(locLinha, "", 4, "D", funPosicaoColuna(5))
				End If
				Call supMontaLinha(locLinha, Trim(CStr(snpRelatorio.Fields("cdCredor").Value)), 5, "D", funPosicaoColuna(6))
				' Credor names are cut to 25 characters to fit the 26-column slot before the value
				' columns.
				Call SupMontaLinha(locLinha, Mid(CStr(snpRelatorio.Fields("nmCredor").Value), 1, 25), 25, "E", funPosicaoColuna(26)) 'nome do credor
				Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("vlEmpenhado").Value, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
				' Each value feeds three levels at once: the órgão group, the grand total and the
				' year accumulator.
				locvlEmpenhado += snpRelatorio.Fields("vlEmpenhado").Value
				locTotalEmpenhado += snpRelatorio.Fields("vlEmpenhado").Value
				locEmpenhadoAno += snpRelatorio.Fields("vlEmpenhado").Value
				Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("vlLiquidado").Value, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
				locVlLiquidado += snpRelatorio.Fields("vlLiquidado").Value
				locTotalLiquidado += snpRelatorio.Fields("vlLiquidado").Value
				locLiquidadoAno += snpRelatorio.Fields("vlLiquidado").Value
				Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("vlAnulado").Value, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
				locVlAnulado += snpRelatorio.Fields("vlAnulado").Value
				locTotalAnulado += snpRelatorio.Fields("vlAnulado").Value
				locAnuladoAno += snpRelatorio.Fields("vlAnulado").Value
				Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("vlPago").Value, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
				locvlPago += snpRelatorio.Fields("vlPago").Value
				locTotalPago += snpRelatorio.Fields("vlPago").Value
				locPagoAno += snpRelatorio.Fields("vlPago").Value
				' Here a pagar is liquidado minus pago, e.g. 1,000.00 liquidado and 400.00 pago
				' give 600.00; the year-break layout also subtracts vlAnuladoProcessado.
				locVlAPagar = snpRelatorio.Fields("vlLiquidado").Value - snpRelatorio.Fields("vlPago").Value
				locAPagarAno += locVlAPagar
				locTotalAPagar += locVlAPagar
				Call supMontaLinha(locLinha, VB6Methods.Format6(locVlAPagar, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
				Call supImprimeLinha(locLinha, "")
				' Return the cursor to column 1 so the next detail line starts fresh.
				funPosicaoColuna(0) 'resetando para imprimir sempre na primeira posição
			End If

			Call snpRelatorio.MoveNext()
		End While

		' The loop prints a subtotal only on a change, so the final órgão needs this explicit
		' subtotal.
		Call subTotalizaOrgao()
		Call supImprimeLinha("", "")
		' Start total lines at column 29, so the 26-wide label lies under the credor name and the
		' values land on the detail value columns 55 to 115.
		funPosicaoColuna(0, 29) 'pula 28 espaços quando troca de linha
		Call supMontaLinha(locLinha, "Total Geral ..........:", 25, "E", funPosicaoColuna(26, 1))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalEmpenhado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalLiquidado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalAnulado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalPago, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalAPagar, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supImprimeLinha(locLinha, "")
		funPosicaoColuna(0, 29) 'pula 28 espaços quando troca de linha
		' Comments, footer and finalization run in this order for both layouts;
		' supFinalizaRelatorio closes the output.
		Call ImprimeComentarioFinal()
		Call ImprimeRodapeRelatorioRel()
        Call supFinalizaRelatorio()

	End Sub


	''' <summary>
	''' Prints the "Total do Órgão" line from the group accumulators, then zeroes them for the next
	''' órgão. Its a pagar is derived from the group totals, liquidado minus pago, not from a sum of
	''' line values.
	''' </summary>
	Private Sub subTotalizaOrgao()

        funPosicaoColuna(0, 29) 'pula 28 espaços quando troca de linha
		Call supMontaLinha(locLinha, "Total do Órgão .......:", 25, "E", funPosicaoColuna(26, 1))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locvlEmpenhado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locVlLiquidado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locVlAnulado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locvlPago, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		locVlAPagar = locVlLiquidado - locvlPago
		Call supMontaLinha(locLinha, VB6Methods.Format6(locVlAPagar, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supImprimeLinha(locLinha, "")
		' Leave the cursor at column 1 for the next detail line.
		funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
		locvlEmpenhado = 0
		locVlLiquidado = 0
		locVlAnulado = 0
		locvlPago = 0

	End Sub
	''' <summary>
	''' Loads this report's code and titles into the global report settings, opens the configuration
	''' form modally with a monthly period fixed to start in January, then returns focus to the
	''' initial date field.
	''' </summary>
	Private Sub cmdConfigura_Click()

		Call supLimpaVariaveisRelatorio()
		glbcdRelatorio = loccdRelatorio
		glbdsTitulo1.Value = locdsTitulo1
		glbnrTitulo1 = 50
		glbdsTitulo2.Value = locdsTitulo2
		glbnrTitulo2 = 80

		Dim objfrmConfiguracaoRelatorio As clrConfiguracaoRelatorio
        objfrmConfiguracaoRelatorio = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()

		objfrmConfiguracaoRelatorio.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelMensalInicioFixoJaneiro
		Call supAbreFormModal(objfrmConfiguracaoRelatorio, "", True)
		Call supVoltaCampo(mskdtInicial)

	End Sub
    ''' <summary>
    ''' Prepares the form once: help IDs, button permissions, centring, expense-nature masks, field
    ''' masks sized to the configured unidade and departamento code lengths, and the default period
    ''' text.
    ''' </summary>
    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        ' The mask is resolved for 31 December of the exercise; the string is month-first for
        ' CDate6.
        glfMascaraNaturezaDespesa = fugRetornaMascara(enuMascara.enumsk_Despesa, VB6Methods.CDate6("12/31/" & glbExercicio))
        ' Strips the mask to count the digits, fills that many 9s and reapplies the mask; for
        ' example, a mask holding 8 digits yields "99999999" in masked form.
        glfTodasNaturezaDespesa = supEditaMascara(StrDup(Len(supTiraMascara(glfMascaraNaturezaDespesa, glfNivelRetorno)), "9"), glfMascaraNaturezaDespesa)
        ' Unidade codes are three digits unless the configured length is 2.
        If glbTamMascaraUnidade <> 2 Then
            mskcdUnidade.Mask = "##0"
            mskcdUnidade.MaxLength = 3
        Else
            mskcdUnidade.Mask = "#0"
            mskcdUnidade.MaxLength = 2
        End If

        ' Departamento controls exist only when the installation uses departamentos, with a mask
        ' of 2, 3 or 4 digits.
        If glbUsaDepartamento Then
            mskcdDepartamento.Visible = True
            lblmskDepartamento.Visible = True

            If glbTamMascaraDepartamento = 2 Then
                mskcdDepartamento.Mask = "#0"
            ElseIf glbTamMascaraDepartamento = 3 Then
                mskcdDepartamento.Mask = "##0"
            Else
                mskcdDepartamento.Mask = "###0"
            End If

            ' The label takes the configured departamento caption up to its first "." and appends
            ' ":".
            lblmskDepartamento.Caption = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".") - 1) & ":"
        Else
            mskcdDepartamento.Visible = False
            lblmskDepartamento.Visible = False
        End If

        ' Ensures the first Paint clears the form.
        locPrimeiraVez = True
        ' The movement year drives both the query's emission-year limit and the default date
        ' range.
        locAnoMvto = VB6Methods.Format6(glbDtMovimento, "yyyy")
        locExercicio = Day(glbDtMovimento) & " de " & Trim(funMesExtenso(Month(glbDtMovimento))) & " de " & Year(glbDtMovimento)
        supTornaLabelTransparente(Me)
        ' Column 1 is the first printable column.
        locColunaPosicaoAtual = 1 ' primeira posição para imprimir
        Me.Tag = "#LIMPAR#"
    End Sub
	''' <summary>
	''' On the first paint only, supLimpaForm resets the fields; later paints do nothing.
	''' </summary>
	Private Sub Form_Paint() Handles MyBase.Paint
		If locPrimeiraVez Then
			locPrimeiraVez = False
			Call supLimpaForm(Me)
		End If
	End Sub
	
    ''' <summary>
    ''' Returns the órgão/unidade description from OrgaoUnidadeRestos. When the final date's year is
    ''' earlier than the movement year, that year is searched; otherwise the movement year minus one
    ''' is searched. If the recordset cannot be opened, the result stays Nothing, which VB's = ""
    ''' comparison treats as empty, so callers report the unidade as not registered.
    ''' </summary>
    Private Function funBuscaOrgaoUnidadeRestos(ByVal parOrgao As Object,  ByVal parUnidade As Object) As String
        Dim snpOrgaoUnidade As DAORecordset
        If Year(locdtFinal) < Year(glbDtMovimento) Then
            glbSQL = "Select dsOrgaoUnidade from OrgaoUnidadeRestos where dtExercicio = " & Year(locdtFinal) & " And cdOrgao = " & Val(parOrgao) & " And cdUnidade = " & Val(parUnidade)
        Else
            glbSQL = "Select dsOrgaoUnidade from OrgaoUnidadeRestos where dtExercicio = " & Year(glbDtMovimento) - 1 & " And cdOrgao = " & Val(parOrgao) & " And cdUnidade = " & Val(parUnidade)
        End If

        ' The UG filter is added only for a specific UG (below 9000) and a non-zero unidade; an
        ' órgão-level lookup (unidade 0) matches any UG.
        If Val(mskcdUG.Text) < 9000 And Val(parUnidade) <> 0 Then
            'a busca do órgão pode ser realizada sem ser por unidade gestora.
            'No entanto, se é realizada a busca por unidade, é necessario que a UG seja considerada.
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForward, glbPlataforma, snpOrgaoUnidade) Then Exit Function
        If snpOrgaoUnidade.EOF Then
            funBuscaOrgaoUnidadeRestos = ""
        Else
            funBuscaOrgaoUnidadeRestos = snpOrgaoUnidade.Fields("dsOrgaoUnidade").Value
        End If

        Call snpOrgaoUnidade.Close()
    End Function

    ''' <summary>
    ''' Prints the page header. It shows the UG group, the expense nature when it is not "all", the
    ''' date range and position month, descriptions for a specific órgão, unidade and departamento,
    ''' and the current órgão in per-órgão mode. It ends with column titles. When
    ''' parCabecalhoAntesTotal is True, only the value titles are printed at fixed columns, for a
    ''' page that begins with totals.
    ''' </summary>
    Private Sub ImprimeCabecalho(Optional ByVal parCabecalhoAntesTotal As Object = False)

        ' Start from a blank 132-character buffer for the UG line.
        locLinha = Strings.StrDup(132, " ")
        Call supMontaLinha(locLinha, "Unidade Gestora:", 16, "E", 2)
        'grupo
        Call supMontaLinha(locLinha, clsGrupoUnidadeGestora.dsGrupoUnidadeGestora, 100, "E", 19)
        Call supImprimeLinha(locLinha, "")

        Call supImprimeLinha(locLinha, "")
        funPosicaoColuna(0, 1)
        ' The expense-nature line is printed only when a specific nature is filtered.
        If Not FunTodasNaturezaDespesa() Then
            Call supMontaLinha(locLinha, "Natureza da Despesa:", 21, "E", 44)
            Call supMontaLinha(locLinha, mskCdCatEconomica.Text, 18, "E", 66)
            Call supMontaLinha(locLinha, Mid(mskCdCatEconomica.Description, 1, 40), 40, "E", 85)
        End If

        Call supImprimeLinha(locLinha, "")
        funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        Call supMontaLinha(locLinha, "Data Inicial de Emissao ...:", 30, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locdtInicial, "dd.mm.yyyy"), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")
        funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        locLinha = Strings.StrDup(132, " ")

        Call supMontaLinha(locLinha, "Data Final de Emissao .....:", 30, "E", 1)
        Call supMontaLinha(locLinha, VB6Methods.Format6(locdtFinal, "dd.mm.yyyy"), 10, "E", 31)
        Call supImprimeLinha(locLinha, "")
        funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        If mskdtMes.Visible Then
            Call supImprimeLinha("Posição até o mês de " & lblDsMesExtenso.Caption, "")
        End If

        Call supImprimeLinha(locLinha, "")
        funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição

        ' "99" means every órgão; location descriptions are printed only for a specific one.
        If mskcdOrgao.Text <> "99" Then
            Call SupMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDeptoRestos(1, OrgaoAnterior, 0, 0, 9999, False, Year(locdtFinal)), 132, "E", 1)
            Call supImprimeLinha(locLinha, "")
            funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição

            ' The unidade line is skipped when unidade holds its "all" value (99 or 999).
            If Val(mskcdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) Then
                Call SupMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDeptoRestos(2, OrgaoAnterior, UnidadeAnterior, 0, mskcdUG.Text, False, Year(locdtFinal)), 132, "E", 1)
                Call supImprimeLinha(locLinha, "")
                funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
            End If

            ' The departamento line needs both a captured departamento code above zero and a
            ' filter that is not "all".
            If glbUsaDepartamento And Val(DepartamentoAnterior) > 0 Then
                If CDbl(mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                    Call SupMontaLinha(locLinha, funBuscaCabecalhoOrgaoUnidadeDeptoRestos(3, OrgaoAnterior, UnidadeAnterior, DepartamentoAnterior, mskcdUG.Text, False, Year(locdtFinal)), 132, "E", 1)
                    Call supImprimeLinha(locLinha, "")
                    funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
                End If
            End If
        End If

        ' In per-órgão mode with every órgão selected, print the code and description of the órgão
        ' being listed. The first lookup uses the final-date year; if nothing is found, "Órgão não
        ' cadastrado" is written and the lookup is retried with the current row's emission year,
        ' whose result overwrites the same 40 columns.
        If chkTotalizaOrgao.Value = 1 And mskcdOrgao.Text = "99" Then
            Call supMontaLinha(locLinha, "Órgão ....:", 12, "E", 1)
            Call supMontaLinha(locLinha, CStr(locCdOrgao), 2, "D", 14)
            glbSQL = "SELECT * FROM OrgaoUnidadeRestos"
            glbSQL = glbSQL & " WHERE " & "cdOrgao = " & CStr(locCdOrgao)
            glbSQL = glbSQL & " AND cdUnidade = 0"
            glbSQL = glbSQL & " AND dtExercicio = " & Year(locdtFinal)
            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForward, glbPlataforma) Then Exit Sub
            If Not glbSnapShot.EOF Then
                Call supMontaLinha(locLinha, glbSnapShot.Fields("dsOrgaoUnidade").Value, 40, "E", 17)
            Else
                'com exercicio captrado pela mensagem impressa sobre os empenhos de restos
                'procura a descrição do orgão numa visão sem exerciocio
                glbSnapShot.Close()
                Call supMontaLinha(locLinha, "Órgão não cadastrado", 40, "E", 17)
                glbSQL = "SELECT * FROM OrgaoUnidadeRestos"
                glbSQL = glbSQL & " WHERE " & "cdOrgao = " & CStr(locCdOrgao)
                glbSQL = glbSQL & " AND cdUnidade = 0"
                ' When the header is requested after the last row, no year filter is added, since
                ' no current row exists.
                If Not snpRelatorio.EOF Then
                    glbSQL = glbSQL & " AND dtExercicio = " & snpRelatorio.Fields("AnoEmissao").Value
                End If
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForward, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                    Call supMontaLinha(locLinha, glbSnapShot.Fields("dsOrgaoUnidade").Value, 40, "E", 17)
                End If
            End If
            glbSnapShot.Close()

            Call supImprimeLinha(locLinha, "")
            funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        End If

        ' The normal header ends with a blank line and the detail column titles. The widths 5, 12
        ' and 5 place "   Credor" at column 23, where the detail credor code starts.
        If Not parCabecalhoAntesTotal Then
            locLinha = Strings.StrDup(132, " ")
            Call supImprimeLinha(locLinha, "")
            funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
            If Val(mskcdUG.Text) >= 9000 Then
                Call supMontaLinha(locLinha, "UG", 4, "C", funPosicaoColuna(5, 1)) 'EMPENHADO
            Else
                Call supMontaLinha(locLinha, Space(4), 4, "C", funPosicaoColuna(5, 1)) 'EMPENHADO
            End If
            Call supMontaLinha(locLinha, "Empenho", 11, "C", funPosicaoColuna(12, 1)) 'EMPENHADO
            If glbUsaDepartamento And Val(mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
                Call supMontaLinha(locLinha, "UE", 4, "C", funPosicaoColuna(5, 1))
            Else
                Call supMontaLinha(locLinha, Space(4), 4, "C", funPosicaoColuna(5, 1)) 'EMPENHADO
            End If
            Call supMontaLinha(locLinha, "   Credor" & "                             " & "Empenhado      Liquidado      Cancelado           Pago        A Pagar", 109, "E", funPosicaoColuna(109, 1))
            Call supImprimeLinha(locLinha, "<N>")
            funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        Else
            ' Fixed right-aligned titles ending at the value columns, for a page that contains
            ' only totals.
            locLinha = Strings.StrDup(132, " ")
            Call SupMontaLinha(locLinha, "Empenhado", 9, "D", 61)
            Call SupMontaLinha(locLinha, "Liquidado", 9, "D", 76)
            Call SupMontaLinha(locLinha, "Anulado", 7, "D", 93)
            Call SupMontaLinha(locLinha, "Pago", 4, "D", 111)
            Call SupMontaLinha(locLinha, "A Pagar", 7, "D", 123)
            Call supImprimeLinha(locLinha, "<N>")
        End If

    End Sub

    ''' <summary>
    ''' Skips the configured number of blank lines, then prints up to three configured comments at a
    ''' shared start column. The start column comes from the longest trimmed comment: 1 + (6 -
    ''' Int(len / 20)) * 10. For example, a longest length of 45 gives Int(2.25) = 2 and column 41,
    ''' and a longest length of 0 gives 61.
    ''' </summary>
    Private Sub ImprimeComentarioFinal()
        Dim locSaltoLinha As Short
        Dim locLenComentarios As Short
        Dim locPosicao As Short
        For locSaltoLinha = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
            Call supImprimeLinha(" ", "")
        Next
        funPosicaoColuna(0, 1)

        'COMENTARIOS FINAIS DO RELATORIO
        locLenComentarios = Len(RTrim(ConfiguracaoRelatorio.Comentario1))
        locLenComentarios = IIf(locLenComentarios > Len(RTrim(ConfiguracaoRelatorio.Comentario2)), locLenComentarios, Len(RTrim(ConfiguracaoRelatorio.Comentario2)))
        locLenComentarios = IIf(locLenComentarios > Len(RTrim(ConfiguracaoRelatorio.Comentario3)), locLenComentarios, Len(RTrim(ConfiguracaoRelatorio.Comentario3)))
        locPosicao = 1 + (6 - Int(locLenComentarios / 20)) * 10

        ' A form feed is forced only when comments 2 and 3 are both filled and fewer than 3 lines
        ' remain, or only comment 2 is filled and fewer than 2 lines remain.
        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            'So imprime pagina nova automaticamente se os dois comentarios estiverem preenchidos
            If glbLinhasRestantes < (3) Then
                Call supImprimeLinha(Chr(12), "")
            End If
        ElseIf Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            If glbLinhasRestantes < (2) Then
                Call supImprimeLinha(Chr(12), "")
            End If
        End If
        funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
            locLinha = Strings.StrDup(132, " ")
            ' RTrim length minus Trim length is the count of leading spaces, so an indented
            ' comment keeps its indentation: "  Texto" starts 2 columns after locPosicao.
            Call supMontaLinha(locLinha, (Trim(ConfiguracaoRelatorio.Comentario1)),  Len(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len(Trim(ConfiguracaoRelatorio.Comentario1)))
            Call supImprimeLinha(locLinha, "")
            funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        End If

        If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
            locLinha = Strings.StrDup(132, " ")
            Call supMontaLinha(locLinha, (Trim(ConfiguracaoRelatorio.Comentario2)), Len(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len(Trim(ConfiguracaoRelatorio.Comentario2)))
            Call supImprimeLinha(locLinha, "")
            funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        End If

        If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
            locLinha = Strings.StrDup(132, " ")
            Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locPosicao + Len(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len(Trim(ConfiguracaoRelatorio.Comentario3)))
            Call supImprimeLinha(locLinha, "")
            funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
        End If
    End Sub

	''' <summary>
	''' Prints the emission date of the current row. When its day, month or year differs from the
	''' remembered values, the full date is printed, the parts are stored, and the counter and group
	''' accumulators are reset. Otherwise the date is rebuilt from the stored parts. Because locAno
	''' is also ImprimeRelatorio's year-break key, this call overwrites it with dtMovto's year.
	''' </summary>
	Private Sub ImprimeDataEmissao()
		locLinha = Strings.StrDup(132, " ")
		'QUEBRA DE DIA
		If locDia = "" Or locDia <> VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "dd") Or locMes <> VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "mm") Or locAno <> VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "yyyy") Then
			Call supMontaLinha(locLinha, VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "dd.mm.yyyy"), 10, "D", 1)
			locDia = VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "dd")
			locMes = VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "mm")
			locAno = VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "yyyy")
			locContador = 0
			locvlEmpenhado = 0
			locVlLiquidado = 0
			locVlAnulado = 0
			locvlPago = 0
		Else
			Call supMontaLinha(locLinha, VB6Methods.Format6(locDia, "00"), 2, "E", 1)
			Call supMontaLinha(locLinha, ".", 1, "D", 3)
			Call supMontaLinha(locLinha, VB6Methods.Format6(locMes, "00"), 2, "E", 4)
			Call supMontaLinha(locLinha, ".", 1, "D", 6)
			Call supMontaLinha(locLinha, VB6Methods.Format6(locAno, "0000"), 4, "E", 7)
		End If
		Call supImprimeLinha(locLinha, "<N>")
		funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
		locLinha = Strings.StrDup(132, " ")
	End Sub

    ''' <summary>
    ''' Declares the five currency fields, then inserts one empty row; every later FieldByName call
    ''' reads or writes that single row.
    ''' </summary>
    Private Sub subInicializaValores(ByVal parValores As clsContainer)
        'Adiciona campos ao conteiner.
        parValores.AddField("vlEmpenhado", enuContainerDataType.cntCurrency)
        parValores.AddField("vlLiquidado", enuContainerDataType.cntCurrency)
        parValores.AddField("vlAnulado", enuContainerDataType.cntCurrency)
        parValores.AddField("vlAnuladoProcessado", enuContainerDataType.cntCurrency)
        parValores.AddField("vlPago", enuContainerDataType.cntCurrency)
        'Inicializa o container com uma linha em branco para receber os valores.
        parValores.Insert()

    End Sub

    ''' <summary>
    ''' Run at the top of each loop pass, so no value carries over from the previous row.
    ''' </summary>
    Private Sub subZeraValores(ByVal parValores As clsContainer)
        'Zera valores de movimento e saldo do conteiner.
        parValores.FieldByName("vlEmpenhado").AsCurrency = 0
        parValores.FieldByName("vlLiquidado").AsCurrency = 0
        parValores.FieldByName("vlAnulado").AsCurrency = 0
        parValores.FieldByName("vlAnuladoProcessado").AsCurrency = 0
        parValores.FieldByName("vlPago").AsCurrency = 0

    End Sub

    ''' <summary>
    ''' Assigns rather than adds: the field ends up holding only parValor, i.e. the current row's
    ''' amount.
    ''' </summary>
    Private Sub subSomaValores(ByVal parValores As clsContainer, ByVal parNome As String, ByVal parValor As Decimal)
        parValores.FieldByName(parNome).AsCurrency = parValor
    End Sub

    ''' <summary>
    ''' Reads back a value stored by subSomaValores for the current row.
    ''' </summary>
    Private Function funRetornaValores(ByVal parValores As clsContainer, ByVal parNome As String) As Decimal
        funRetornaValores = parValores.FieldByName(parNome).AsCurrency
    End Function

	''' <summary>
	''' Main print routine. It zeroes every accumulator, builds the header string, publishes and
	''' initializes the report, then takes the per-órgão path or the year-break path. On the
	''' year-break path each row passes its values through the container into the group, year and
	''' grand totals, a year total is printed on each emission-year change, and the final year
	''' total, grand total, extra information or comments, and footer close the report.
	''' </summary>
	Private Sub ImprimeRelatorio()
		Dim locCdUnidadeGestora As Integer
		Dim strNomeImpressora As String

		locCdUnidadeGestora = Val(mskcdUG.Text)

		' "99" cannot match a real day or month, so the first date comparison never matches.
		locDia = "99"
		locMes = "99"
		locAno = ""
		locContador = 0
		locvlEmpenhado = 0
		locVlLiquidado = 0
		locVlAnulado = 0
		locvlPago = 0
		locVlAPagar = 0
		locTotalEmpenhado = 0
		locTotalLiquidado = 0
		locTotalAnulado = 0
		locTotalPago = 0
		locTotalAPagar = 0
		locAPagarAno = 0
		locEmpenhadoAno = 0
		locLiquidadoAno = 0
		locAnuladoAno = 0
		locPagoAno = 0
		locCdOrgao = 0

        Dim locValores As New clsContainer   'funcoes - subInicializaValores / subZeraValores / subSomaValores
        subInicializaValores(locValores)

        ' With a month filled, the period text becomes "Posição até <mês>/<yy>", with the
        ' two-digit year taken from the movement year; locAno is borrowed for this and cleared
        ' right after, so the first row seeds the year key.
        If Val(mskdtMes.Text) <> 0 Then
            locAno = Year(glbDtMovimento)
            locExercicio = "Posição até " & Trim(funMesExtenso(Val(mskdtMes.Text))) & "/" & Strings.Right(locAno, 2)
        End If
        locAno = ""
        VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass

        ' Header string for the text output: state name, period text and city name in "<@ ...@>"
        ' blocks, the top and left margins as two-digit values, and "<SR>" added when the
        ' configuration turns the footer off.
        strNomeImpressora = "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><MS:" & VB6Methods.Format6(ConfiguracaoRelatorio.NumeroLinhasMargemSuperior, "00") & "><ME:" & VB6Methods.Format6(ConfiguracaoRelatorio.EspacosMargemEsquerda, "00") & "><1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", "")
        ' When publishing or initialization fails, the hourglass is restored and nothing is
        ' printed.
        If Not FugPublicarAssinantesRelatorio(loccdRelatorio, locCdUnidadeGestora, enuTipoSaidaRelatorio.enuTexto, strNomeImpressora) Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supInicializaRelatorio(loccdRelatorio, strNomeImpressora) Then
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

		locContador = 0

		' Per-órgão mode is handled entirely by SubImprimeRestosPorOrgao, including totals and
		' finalization.
		If chkTotalizaOrgao.Value = 1 Then 'por órgão
			Call SubImprimeRestosPorOrgao()
            VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
		Else
			' Captured from the first row only; every page header of this layout uses these codes.
			OrgaoAnterior = snpRelatorio.Fields("cdOrgaoRestos").Value
			UnidadeAnterior = snpRelatorio.Fields("cdUnidadeRestos").Value
			DepartamentoAnterior = snpRelatorio.Fields("CDDEPARTAMENTORESTOS").Value
		End If

		While Not snpRelatorio.EOF
            'zera container de valores
            subZeraValores(locValores)

            If glbRelatorioCancelado Then
				Exit While
			End If

			If glbSaltouPagina Then 'ZERADO PELO AmbienteFinanceiroFIN
				Call ImprimeCabecalho(False)
				' After a page break, the emission date is reprinted when the row falls on the
				' remembered day and month.
				If locDia = VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "dd") And locMes = VB6Methods.Format6(snpRelatorio.Fields("dtMovto").Value, "mm") Then
					Call ImprimeDataEmissao()
				End If
			End If

			' Zero-empenhado rows are neither printed nor totalled.
			If snpRelatorio.Fields("vlEmpenhado").Value <> 0 Then
				' The first printed row seeds the year key, so no year total is printed before it.
				If locAno = "" Then
					locAno = VB6Methods.Format6(snpRelatorio.Fields("AnoEmissao").Value, "0000")
				End If
				' On an emission-year change the page needs at least 4 free lines. Otherwise a
				' form feed (unless a break already happened) and a header are printed, and then
				' the finished year's total is printed before the key moves to the new year.
				If locAno <> VB6Methods.Format6(snpRelatorio.Fields("AnoEmissao").Value, "0000") Then
					If glbLinhasRestantes < 4 Then 'certifica se tem 4 linhas para imprimir um empenho
						If Not glbSaltouPagina Then
							Call supImprimeLinha(Chr(12), "")
						End If
						Call ImprimeCabecalho(False)
					End If
					Call TotalizaAno()
					locAno = VB6Methods.Format6(snpRelatorio.Fields("AnoEmissao").Value, "0000")
				End If
				locLinha = Strings.StrDup(132, " ")
				funPosicaoColuna(0, 1)
                ' Four-digit UG codes use "###0" and shorter ones "##0"; both are right-aligned in
                ' a 4-wide slot.
                If Val(mskcdUG.Text) >= 9000 Then
                    If VB6Methods.Len6(snpRelatorio.Fields("cdUnidadeGestora").Value) = 4 Then
                        Call supMontaLinha(locLinha, ((VB6Methods.Format6(CInt(snpRelatorio.Fields("cdUnidadeGestora").Value), "###0"))), 4, "D", funPosicaoColuna(5, 1)) 'UNIDADE GESTORA - REQUISITADA"
                    Else
                        Call supMontaLinha(locLinha, ((VB6Methods.Format6(CInt(snpRelatorio.Fields("cdUnidadeGestora").Value), "##0"))), 4, "D", funPosicaoColuna(5, 1)) 'UNIDADE GESTORA - REQUISITADA"
                    End If
                Else
                    Call supMontaLinha(locLinha, (Space(4)), 4, "D", funPosicaoColuna(5, 1)) 'UNIDADE GESTORA - REQUISITADA"
                End If
                Call SupMontaLinha(locLinha, Trim(CStr(snpRelatorio.Fields("AnoEmissao").Value)), 4, "D", funPosicaoColuna(4, 1)) 'ANO EMISSAO
				Call SupMontaLinha(locLinha, "/", 1, "E", funPosicaoColuna(1, 1)) 'ANO EMISSAO
				Call SupMontaLinha(locLinha, Trim(CStr(snpRelatorio.Fields("Empenho").Value)), 6, "D", funPosicaoColuna(7, 1)) 'EMPENHO
				If glbUsaDepartamento And Val(mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
					Call SupMontaLinha(locLinha, CStr(snpRelatorio.Fields("CDDEPARTAMENTORESTOS").Value), 4, "D", funPosicaoColuna(5, 1))
				Else
					Call SupMontaLinha(locLinha, "", 4, "D", funPosicaoColuna(5, 1))
				End If
                subSomaValores(locValores, "vlEmpenhado", snpRelatorio.Fields("vlEmpenhado").Value)
				Call supMontaLinha(locLinha, Trim(CStr(snpRelatorio.Fields("cdCredor").Value)), 5, "D", funPosicaoColuna(6, 1))
                Call SupMontaLinha(locLinha, Mid(CStr(snpRelatorio.Fields("nmCredor").Value), 1, 25), 25, "E", funPosicaoColuna(26, 1)) 'nome do credor
                Call supMontaLinha(locLinha, VB6Methods.Format6(locValores.FieldByName("vlEmpenhado").AsCurrency, "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
                locvlEmpenhado += funRetornaValores(locValores, "vlEmpenhado")
                locTotalEmpenhado += funRetornaValores(locValores, "vlEmpenhado")
                locEmpenhadoAno += funRetornaValores(locValores, "vlEmpenhado")
                subSomaValores(locValores, "vlLiquidado", snpRelatorio.Fields("vlLiquidado").Value)
                Call supMontaLinha(locLinha, VB6Methods.Format6(funRetornaValores(locValores, "vlLiquidado"), "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
                locVlLiquidado += funRetornaValores(locValores, "vlLiquidado")
                locTotalLiquidado += funRetornaValores(locValores, "vlLiquidado")
                locLiquidadoAno += funRetornaValores(locValores, "vlLiquidado")
                subSomaValores(locValores, "vlAnulado", snpRelatorio.Fields("vlAnulado").Value)
                subSomaValores(locValores, "vlAnuladoProcessado", snpRelatorio.Fields("vlAnuladoProcessado").Value)
                Call supMontaLinha(locLinha, VB6Methods.Format6(funRetornaValores(locValores, "vlAnulado"), "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
                locVlAnulado += funRetornaValores(locValores, "vlAnulado")
                locTotalAnulado += funRetornaValores(locValores, "vlAnulado")
                locAnuladoAno += funRetornaValores(locValores, "vlAnulado")
                subSomaValores(locValores, "vlPago", snpRelatorio.Fields("vlPago").Value)
                Call supMontaLinha(locLinha, VB6Methods.Format6(funRetornaValores(locValores, "vlPago"), "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
                locvlPago += funRetornaValores(locValores, "vlPago")
                locTotalPago += funRetornaValores(locValores, "vlPago")
                locPagoAno += funRetornaValores(locValores, "vlPago")
                ' Here a pagar also subtracts the processed cancellations of the exercise; for
                ' example, 1,000.00 liquidado, 300.00 pago and 100.00 anulado processado give
                ' 600.00.
                locVlAPagar = funRetornaValores(locValores, "vlLiquidado") - funRetornaValores(locValores, "vlPago") - funRetornaValores(locValores, "vlAnuladoProcessado")
                locAPagarAno = locAPagarAno + locVlAPagar
                locTotalAPagar = locTotalAPagar + locVlAPagar
                Call supMontaLinha(locLinha, VB6Methods.Format6(locVlAPagar, "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
                Call supImprimeLinha(locLinha, "")
                funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
                locContador += 1
            End If

            Call snpRelatorio.MoveNext()
		End While

		' The grand total also needs 4 free lines; a new page gets the value-titles-only header.
		If glbLinhasRestantes < 4 Then
			If Not glbSaltouPagina Then
				Call supImprimeLinha(Chr(12), "")
			End If
			Call ImprimeCabecalho(True)
		End If
		Call supImprimeLinha(Strings.StrDup(132, " "), "")
		' Closes the last emission year before the grand total; the cursor is then moved to column
		' 29 so the label and values align with the detail columns.
		Call TotalizaAno()
        funPosicaoColuna(0, 29) 'pula 28 espaços quando troca de linha
		Call supMontaLinha(locLinha, "Total Geral ..........:", 25, "E", funPosicaoColuna(26, 1))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalEmpenhado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalLiquidado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalAnulado, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalPago, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locTotalAPagar, "####,###,##0.00"), 15, "D", funPosicaoColuna(15))
		Call supImprimeLinha(locLinha, "")
		funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição

        Dim intContador As Integer = 0
        ' Extra report information covers 1 January of the exercise through the last day of the
        ' selected month; the configured comments are printed only when that call returns False.
        If Not fugImprimeInformacaoAdicionalRelatorio(locCdUnidadeGestora, loccdRelatorio, enuTipoSaidaRelatorio.enuTexto, VB6Methods.CDate6("01/01/" & glbExercicio), fugRetornaUltimoDiaMes(CDate("01/" & mskdtMes.Text & "/" & glbExercicio)), intContador) Then
            Call ImprimeComentarioFinal()
        End If

        Call ImprimeRodapeRelatorioRel()
        Call supFinalizaRelatorio()

		VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
	End Sub

    ''' <summary>
    ''' Hides the form and drops the UG group object.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        Me.Hide()
        clsGrupoUnidadeGestora = Nothing
    End Sub
	
    ''' <summary>
    ''' Opens the expense-nature search for natures valid on 1 January of the exercise and puts the
    ''' unmasked code in the field. The TAB moves focus on, which fires mskCdCatEconomica_Leave to
    ''' remask and validate it; search errors are shown translated.
    ''' </summary>
    Private Sub mskCdCatEconomica_ButtonClick() Handles mskCdCatEconomica.ButtonClick

        Try
            Dim objConsulta As clsConsulta
            objConsulta = New clsConsulta

            objConsulta.Tipo = enuTipoConsulta.NaturezaDespesa
            objConsulta.DataVigencia = CDate("01/01/" & glbExercicio)
            objConsulta.SelecaoMultipla = False

            If objConsulta.Consultar() Then
                mskCdCatEconomica.Text = supTiraMascara(objConsulta.Registros.FieldByName("cdNaturezaDespesa").AsString, glfNivelRetorno)
                glbItemSelect = VB6VariantMethods.Null6
                modRotinas.SendKeys("{TAB}", False)
            End If

            objConsulta = Nothing

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub

	''' <summary>
	''' The code is edited without the mask, and mskCdCatEconomica_Leave reapplies it.
	''' </summary>
	Private Sub mskcdCatEconomica_Enter() Handles mskCdCatEconomica.Enter
		mskCdCatEconomica.Text = supTiraMascara(mskCdCatEconomica.Text, glfNivelRetorno)
	End Sub
	''' <summary>
	''' Only digits and backspace (8) are accepted. Once the unmasked text already has as many
	''' characters as the mask has digits, more digits are refused unless text is selected, in which
	''' case typing replaces it.
	''' </summary>
	Private Sub mskcdCatEconomica_KeyPress(ByRef KeyAscii As Short) Handles mskCdCatEconomica.KeyPress
		mskCdCatEconomica.Text = supTiraMascara(mskCdCatEconomica.Text, glfNivelRetorno)
		If (KeyAscii < Asc("0") Or KeyAscii > Asc("9")) And KeyAscii <> Asc(Chr(8)) Then
			KeyAscii = 0
		End If
		If VB6Methods.Len6(Trim(mskCdCatEconomica.Text)) = VB6Methods.Len6(supTiraMascara(glfMascaraNaturezaDespesa, glfNivelRetorno)) And mskCdCatEconomica.TextBox.SelLength = 0 And KeyAscii <> Asc(Chr(8)) Then
			KeyAscii = 0
		End If
	End Sub
	''' <summary>
	''' Reapplies the mask, then shows "Todas" for the all-9s code or looks up the nature
	''' description; an unknown nature shows M1031 and returns focus to the field.
	''' </summary>
	Private Sub mskCdCatEconomica_Leave() Handles mskCdCatEconomica.Leave

		If supValidaCampo(mskCdCatEconomica) Then
			If supNumericoPreenchido(mskCdCatEconomica, False) Then
				mskCdCatEconomica.Text = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaDespesa, mskCdCatEconomica.Text, True, "")
				If FunTodasNaturezaDespesa() Then
					mskCdCatEconomica.Description = "Todas"
				Else
					mskCdCatEconomica.Description = fugRetornadsCatNaturezaDespesa((mskCdCatEconomica.Text), "")
					If mskCdCatEconomica.Description = "" Then
						Call supSMsgBox("M1031 - Natureza da Despesa não cadastrada.", 48)
						Call supVoltaCampo(mskCdCatEconomica)
					End If
				End If
			End If
		End If

	End Sub
	''' <summary>
	''' The órgão search is limited to the final-date year and, for a specific UG below 9000, to
	''' that UG; a chosen value is copied in and TAB triggers validation.
	''' </summary>
	Private Sub mskCdOrgao_ButtonClick() Handles mskcdOrgao.ButtonClick
		glbWhere = "dtExercicio = " & Year(locdtFinal) & " "
		If Val(mskcdUG.Text) < 9000 Then
			glbWhere = glbWhere & " AND cdUnidadeGestora = " & Val(mskcdUG.Text) & " "
		End If
		Call funConsultaTabela("OrgaoRestos", True)
		If glbItemSelect <> "" Then
			mskcdOrgao.Text = glbItemSelect
			glbItemSelect = VB6VariantMethods.Null6
			modRotinas.SendKeys("{TAB}", False)
		End If
	End Sub
	''' <summary>
	''' Unidade and departamento are re-enabled whenever the órgão is edited, since choosing "99"
	''' locks them.
	''' </summary>
	Private Sub mskCdOrgao_Enter() Handles mskcdOrgao.Enter
		mskcdUnidade.Enabled = True
		If glbUsaDepartamento Then
			mskcdDepartamento.Enabled = True
		End If
	End Sub

	''' <summary>
	''' After the permission check, "99" enables the per-órgão totalisation frame and forces unidade
	''' and departamento to their "all" values. Any other code disables that frame and needs a
	''' description for the final-date year; otherwise M1312 clears the field and returns focus to
	''' it.
	''' </summary>
	Private Sub mskCdOrgao_Leave() Handles mskcdOrgao.Leave
		If supValidaCampo(mskcdOrgao) Then
			If supCampoPreenchido(mskcdOrgao) Then
				If funVerificaPermissaoNegadaOrgao(Val(mskcdOrgao.Text)) Then
					Call supVoltaCampo(mskcdOrgao)
				Else
					If (mskcdOrgao.Text = "99") Then
						fraTotal.Enabled = True
						mskcdOrgao.Description = "Todos"
						mskcdUnidade.Text = IIf(glbTamMascaraUnidade = 2, 99, 999)
						mskcdUnidade.Description = "Todas"
						Call sugDesabilitaDepois(mskcdUnidade)
						If glbUsaDepartamento = True Then
							mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))
							mskcdDepartamento.Description = "Todas"
							mskcdDepartamento.Enabled = False
						End If
					Else
						fraTotal.Enabled = False
						mskcdOrgao.Description = funBuscaOrgaoUnidadeDeptoRestos((Val(mskcdOrgao.Text)), 0, 0, 9999, False, Year(locdtFinal))
						If mskcdOrgao.Description = "" Then
							Call supSMsgBox("M1312 - Órgão inexistente!", 48)
							mskcdOrgao.Text = ""
							Call supVoltaCampo(mskcdOrgao)
						End If
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Opens the search over every UG and UG group.
	''' </summary>
	Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
		Call clsGrupoUnidadeGestora.subConsulta_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, "")
	End Sub
	''' <summary>
	''' After the group check, a UG below 9000 must exist in UnidadeGestora and supplies its
	''' idFormaContabilizacao, while codes of 9000 or more count as form 1. When glbTipoInstituicao
	''' is 1 and the form is 1, suppliers are matched on glbCdUgCriacao; otherwise on the typed UG.
	''' A user whose glbPermissaoUG is not 9999 may only enter that exact UG.
	''' </summary>
	Private Sub mskcdUG_Leave() Handles mskcdUG.Leave
		Dim snpUnidadeGestora As DAORecordset
        Dim shtFormaContabilizacao As Short

        If clsGrupoUnidadeGestora.funCritica_GrupoUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas) Then

            If Val(mskcdUG.Text) < 9000 Then
                glbSQL = "SELECT * FROM UnidadeGestora"
                glbSQL = glbSQL & " WHERE " & "cdUnidadeGestora = " & Val(mskcdUG.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForward, glbPlataforma, snpUnidadeGestora) Then Exit Sub

                ' MOSTRA MENSAGEM DE ERRO CASO HAJA PROBLEMAS NO ACESSO DO BD
                If snpUnidadeGestora.EOF Then
                    Call supSMsgBox("M1210 - Unidade Gestora não cadastrada!", 48)
                    Call snpUnidadeGestora.Close()
                    Call supVoltaCampo(mskcdUG)
                    Exit Sub
                End If

                shtFormaContabilizacao = snpUnidadeGestora.Fields("idFormaContabilizacao").Value
                Call snpUnidadeGestora.Close()
            Else
                shtFormaContabilizacao = 1
            End If

			If glbTipoInstituicao = 1 And shtFormaContabilizacao = 1 Then
				locCdUG = Val(glbCdUgCriacao)
			Else
				locCdUG = Val(mskcdUG.Text)
			End If
			If glbPermissaoUG <> 9999 Then
				If Val(mskcdUG.Text) <> glbPermissaoUG Then
					Call supSMsgBox("Unidade Gestora não Autorizada para este Usuário.", 64)
					Call supVoltaCampo(mskcdUG)
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' The unidade search needs an órgão. glbWhere starts with the órgão text and adds the
	''' final-date year; after the search, glbNomeDatabase is set to the MDB file matching
	''' SISTEMA_ENTRADA in glbCaminhoDiretorio.
	''' </summary>
	Private Sub mskCdUnidade_ButtonClick() Handles mskcdUnidade.ButtonClick
		If supCampoPreenchido(mskcdOrgao) Then
			glbWhere = mskcdOrgao.Text
			glbWhere = glbWhere & " AND dtExercicio = " & Year(locdtFinal) & " "
			Call funConsultaTabela("UnidadeRestos", True)
			If glbItemSelect <> "" Then
				mskcdUnidade.Text = glbItemSelect
				glbItemSelect = VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)
			End If
			If SISTEMA_ENTRADA = "CPcetil" Then
				glbNomeDatabase = glbCaminhoDiretorio & "\CPC.MDB"
			ElseIf SISTEMA_ENTRADA = "STcetil" Then
				glbNomeDatabase = glbCaminhoDiretorio & "\CPT.MDB"
			ElseIf SISTEMA_ENTRADA = "ORcetil" Then
				glbNomeDatabase = glbCaminhoDiretorio & "\CPO.MDB"
			End If
		End If

	End Sub

	''' <summary>
	''' A specific unidade needs a description from funBuscaOrgaoUnidadeRestos, or M1302 clears the
	''' field; the "all" value (99 or 999) shows "Todas".
	''' </summary>
	Private Sub mskCdUnidade_Leave() Handles mskcdUnidade.Leave

		If supValidaCampo(mskcdUnidade) Then
			If supCampoPreenchido(mskcdUnidade) Then
				If funVerificaPermissaoNegadaUnidade((Val(mskcdOrgao.Text)), Val(mskcdUnidade.Text)) Then
					Call supVoltaCampo(mskcdUnidade)
				Else
					If Val(mskcdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) Then
						mskcdUnidade.Description = funBuscaOrgaoUnidadeRestos(mskcdOrgao.Text, mskcdUnidade.Text)
						If mskcdUnidade.Description = "" Then
							Call supSMsgBox("M1302 - Unidade não cadastrada!", 48)
							mskcdUnidade.Text = ""
							Call supVoltaCampo(mskcdUnidade)
							Exit Sub
						End If
					End If
					If Val(mskcdUnidade.Text) = IIf(glbTamMascaraUnidade = 2, 99, 999) Then
						mskcdUnidade.Description = "Todas"
					End If
				End If
			End If
		End If
	End Sub

	''' <summary>
	''' Opens the modal calendar seeded with the current final date, positioned beside the field,
	''' and copies the chosen value back only if it is a valid date.
	''' </summary>
	Private Sub mskDtFinal_ButtonClick() Handles mskdtFinal.ButtonClick

		glbDtCalendario = locdtFinal
		glbTopCalendario = mskdtFinal.Top + Me.Top + 1260
		glbLeftCalendario = mskdtFinal.Left + mskdtFinal.Width + Me.Left + 270
		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If

		Call CPGeral.frmCalendario.Show(1, Nothing)

		If VB6Methods.IsDate6(glbDtCalendario) Then mskdtFinal.Text = CStr(glbDtCalendario)

	End Sub

	''' <summary>
	''' Rejects final dates more than 20 years before the movement year (M1601) and dates before the
	''' initial date (M1625, which also clears the field). When the range spans two years, órgão,
	''' unidade, departamento and nature are forced to "all" and locked; within one year they are
	''' unlocked, with the nature reset to "all".
	''' </summary>
	Private Sub mskDtFinal_Leave() Handles mskdtFinal.Leave

		If supValidaCampo(mskdtFinal) Then
			If supCampoPreenchido(mskdtFinal) Then
				If Not supValidaData(mskdtFinal, locdtFinal) Then
					Call supVoltaCampo(mskdtFinal)
				Else
					If Year(locdtFinal) < Year(glbDtMovimento) - 20 Then
						Call supSMsgBox("M1601 - Ano Inválido!", 48)
						Call supVoltaCampo(mskdtFinal)
					Else
                        If VB6VariantMethods.DateDiff6("d", locdtInicial, locdtFinal) < 0 Then
                            Call supSMsgBox("M1625 - Data Final Inválida!", 48)
                            mskdtFinal.Text = ""
                            Call supVoltaCampo(mskdtFinal)
                            Exit Sub
                        End If

						If Year(locdtInicial) <> Year(locdtFinal) Then
							mskcdOrgao.Text = "99"
							mskcdUnidade.Text = IIf(glbTamMascaraUnidade <> 2, 999, 99)
							mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))
							mskcdOrgao.Description = "99 - Todos"
							mskcdUnidade.Description = IIf(glbTamMascaraUnidade <> 2, "999 - Todas", "99 - Todas")
							mskcdDepartamento.Description = IIf(glbTamMascaraDepartamento = 2, "99 - Todas", IIf(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
							mskcdOrgao.Enabled = False
							mskcdUnidade.Enabled = False
							mskcdDepartamento.Enabled = False
							fraCatEconomica.Enabled = False
							mskCdCatEconomica.Text = glfTodasNaturezaDespesa
							mskCdCatEconomica.Enabled = False
							mskCdCatEconomica.Description = "Todas"
						Else
							mskcdOrgao.Enabled = True
							mskcdUnidade.Enabled = True
							mskcdDepartamento.Enabled = True
							fraCatEconomica.Enabled = True
							mskCdCatEconomica.Enabled = True
							mskCdCatEconomica.Text = glfTodasNaturezaDespesa
						End If
						locdtAnoCategoria = Year(locdtFinal)
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Same calendar popup as for the final date, seeded with the initial date.
	''' </summary>
	Private Sub mskDtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
		glbDtCalendario = locdtInicial
		glbTopCalendario = mskdtInicial.Top + Me.Top + 1260
		glbLeftCalendario = mskdtInicial.Left + mskdtInicial.Width + Me.Left + 270
		If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
			glbLeftCalendario = glbLeftCalendario - 2655
		End If
		Call CPGeral.frmCalendario.Show(1, Nothing)
		If VB6Methods.IsDate6(glbDtCalendario) Then mskdtInicial.Text = CStr(glbDtCalendario)
	End Sub
	''' <summary>
	''' Same year check and same-year locking as mskDtFinal_Leave; the initial-before-final order is
	''' checked only when leaving the final date.
	''' </summary>
	Private Sub mskDtInicial_Leave() Handles mskdtInicial.Leave
		If supValidaCampo(mskdtInicial) Then
			If supCampoPreenchido(mskdtInicial) Then
				If Not supValidaData(mskdtInicial, locdtInicial) Then
					Call supVoltaCampo(mskdtInicial)
				Else
					If Year(locdtInicial) < Year(glbDtMovimento) - 20 Then
						Call supSMsgBox("M1601 - Ano Inválido!", 48)
						Call supVoltaCampo(mskdtInicial)
						Exit Sub
					Else
						If Year(locdtInicial) <> Year(locdtFinal) Then
							mskcdOrgao.Text = "99"
							mskcdUnidade.Text = IIf(glbTamMascaraUnidade <> 2, 999, 99)
							mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))
							mskcdOrgao.Description = "99 - Todos"
							mskcdUnidade.Description = IIf(glbTamMascaraUnidade <> 2, "999 - Todas", "99 - Todas")
							mskcdDepartamento.Description = IIf(glbTamMascaraDepartamento = 2, "99 - Todas", IIf(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
							mskcdOrgao.Enabled = False
							mskcdUnidade.Enabled = False
							mskcdDepartamento.Enabled = False
							fraCatEconomica.Enabled = False
							mskCdCatEconomica.Text = glfTodasNaturezaDespesa
							mskCdCatEconomica.Enabled = False
							mskCdCatEconomica.Description = "Todas"
						Else
							mskcdOrgao.Enabled = True
							mskcdUnidade.Enabled = True
							mskcdDepartamento.Enabled = True
							fraCatEconomica.Enabled = True
							mskCdCatEconomica.Enabled = True
							mskCdCatEconomica.Text = glfTodasNaturezaDespesa
						End If

					End If
				End If
			End If
		End If

	End Sub
	''' <summary>
	''' The departamento search needs a unidade and is filtered by the typed órgão and unidade
	''' codes.
	''' </summary>
	Private Sub mskcdDepartamento_ButtonClick() Handles mskcdDepartamento.ButtonClick

		If supCampoPreenchido(mskcdUnidade) Then
			glbWhere = "AND OrgaoUnidade.cdOrgao = " & Val(mskcdOrgao.Text) & " AND OrgaoUnidade.cdUnidade = " & Val(mskcdUnidade.Text)
			Call funConsultaTabela("Departamento", True)
			If glbItemSelect <> "" Then
				mskcdDepartamento.Text = glbItemSelect
				glbItemSelect = VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)
			End If
		End If

	End Sub
	''' <summary>
	''' With every órgão ("99") selected, departamento must be its "all" value. A specific
	''' departamento needs a description for the órgão, unidade and UG, or M1302 is shown; the
	''' message text is the departamento label without its trailing ":".
	''' </summary>
	Private Sub mskcdDepartamento_Leave() Handles mskcdDepartamento.Leave

		If supValidaCampo(mskcdDepartamento) Then
			If supCampoPreenchido(mskcdOrgao) And supCampoPreenchido(mskcdDepartamento) Then
				If Val(mskcdOrgao.Text) = 99 And Val(mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
					Call supSMsgBox("M1213 - " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " deve ser " & IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) & "!", 48)
					Call supVoltaCampo(mskcdDepartamento)
					Exit Sub
				End If

				If Val(mskcdDepartamento.Text) = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
					mskcdDepartamento.Description = "Todas"
				Else
					mskcdDepartamento.Description = funBuscaDepartamento(CShort(mskcdOrgao.Text), CShort(mskcdUnidade.Text), CShort(mskcdDepartamento.Text), CInt(mskcdUG.Text), False)
					If mskcdDepartamento.Description = "" Then
						Call supSMsgBox("M1302 - " & Strings.Left(lblmskDepartamento.Caption, VB6Methods.Len6(lblmskDepartamento.Caption) - 1) & " não cadastrada!", 48)
						Call supVoltaCampo(mskcdDepartamento)
					End If
				End If
			End If
		End If

	End Sub
	''' <summary>
	''' Shows the month name beside the month field.
	''' </summary>
	Private Sub SubPreencherDescricaoMes()
		lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text))))
	End Sub

	''' <summary>
	''' Months above 12 show M1604; valid months refresh the month name.
	''' </summary>
	Private Sub mskdtMes_Leave() Handles mskdtMes.Leave
		If supValidaCampo(mskdtMes) Then
			If supCampoPreenchido(mskdtMes) Then
				If Val(mskdtMes.Text) > 12 Then
					Call supSMsgBox("M1604 - Mês Inválido!", 48)
					Call supVoltaCampo(mskdtMes)
				Else
					SubPreencherDescricaoMes()
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Validates both dates and the required fields, logs the request, and only when logging
	''' succeeds loads the report configuration, builds the aggregated query, opens snpRelatorio and
	''' prints it or shows M1950 when empty. The form is cleared afterwards.
	''' </summary>
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

		Dim strWhereTemp As String = ""

		If Not supValidaData(mskdtInicial, locdtInicial) Then
			Call supVoltaCampo(mskdtInicial)
			Exit Sub
		End If
		If Not supValidaData(mskdtFinal, locdtFinal) Then
			Call supVoltaCampo(mskdtFinal)
			Exit Sub
		End If
		If Not glbUsaDepartamento Or supCampoPreenchido(mskcdDepartamento) Then
			If supCampoPreenchido(mskcdOrgao) And supCampoPreenchido(mskcdUnidade) Then
				If Not glbUsaDepartamento Or supCampoPreenchido(mskcdDepartamento) Then
					If supCampoPreenchido(mskdtMes) Then
						glbFuncao = Me.Caption
                        glbServico = "Relatório: data " & VB6Methods.Format6(locdtInicial, "dd/mm/yyyy") & "-" & VB6Methods.Format6(locdtFinal, "dd/mm/yyyy")
                        If funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") = True Then

							Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(CStr(loccdRelatorio), glbDataBaseODBC)
							sbbButtonBar.ButtonEnabled("Imprime") = False
							VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbHourglass
							If Not FunTodasNaturezaDespesa() Then
								' For a specific nature, the filter becomes the list of IDs of
								' that nature and its child natures.
								strWhereTemp = fugRetornaNaturezasFilhas(CShort(fugRetornaidNaturezaDespesa(VB6SpecialMethods.ByVal6(mskCdCatEconomica.Text), 0, #1/1/1900#)), 2, True)
							End If

							' One row per empenho (emission year, UG, number) with its credor,
							' emission date and restos location; the amounts are summed over the
							' saldo view's movement rows.
							glbSQL = "SELECT Saldo.dtAnoEmissao AnoEmissao, Saldo.cdUnidadeGestora, Saldo.nrEmpenho Empenho, Empenho.cdFornecedor cdCredor, Fornecedor.nmFornecedor nmCredor,"
							glbSQL = glbSQL & " Empenho.dtEmissaoEmpenho AS dtMovto, nrProcessoCompra, Empenho.cdOrgaoRestos, Empenho.cdUnidadeRestos, Empenho.cdDepartamentoRestos, Empenho.cdFonteRecurso, "
							' Empenhado adds the unprocessed and processed inscribed amounts;
							' liquidado adds the processed inscription to the liquidation net of
							' reversals.
							glbSQL = glbSQL & " SUM(vlInscritoNaoProcessado + vlInscritoProcessado) vlEmpenhado,"
							glbSQL = glbSQL & " SUM(vlLiquidadoMenosEstornoExercicio + vlInscritoProcessado) vlLiquidado,"
							glbSQL = glbSQL & " SUM(vlAnuladoPosicaoEmpenho  ) vlAnulado,"
                            ' Processed cancellations count only for movements in glbExercicio;
                            ' ImprimeRelatorio subtracts them from a pagar.
                            glbSQL = glbSQL & " SUM(CASE WHEN dtAnoMovimento = " & glbExercicio & " THEN vlCancelamentoProcessadoMenosEstorno ELSE 0 END) vlAnuladoProcessado, "
							glbSQL = glbSQL & " SUM(vlPagoPosicaoEmpenho     ) vlPago"
							glbSQL = glbSQL & "  FROM DATAVIEW_SALDO_EMPENHO_RESTOS Saldo, Empenho, QueryFornecedor Fornecedor, UnidadeGestora"
							glbSQL = glbSQL & " WHERE Saldo.cdUnidadeGestora = Empenho.cdUnidadeGestora"
							glbSQL = glbSQL & "   AND Saldo.dtAnoEmissao = Empenho.dtAnoEmissao"
							glbSQL = glbSQL & "   AND Saldo.nrEmpenho = Empenho.nrEmpenho"
							glbSQL = glbSQL & "   AND Empenho.cdFornecedor = Fornecedor.cdFornecedor"
							glbSQL = glbSQL & "   AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
                            ' For UG codes of 9000 or more, the supplier's UG must be the
                            ' empenho's own UG when that UG's form is 2, and locCdUG otherwise; a
                            ' specific UG always uses locCdUG.
                            If Val(mskcdUG.Text) >= 9000 Then
                                glbSQL = glbSQL & " AND Fornecedor.cdUnidadeGestora = "
                                glbSQL = glbSQL & " IIF(UnidadeGestora.idFormaContabilizacao = 2, Empenho.cdUnidadeGestora, " & locCdUG & ")"
                            Else
                                glbSQL = glbSQL & " AND Fornecedor.cdUnidadeGestora = " & locCdUG
                            End If
                            ' Date literals use the #mm/dd/yyyy# form expected by the Jet/Access
                            ' SQL dialect.
                            glbSQL = glbSQL & " AND Empenho.dtEmissaoEmpenho Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy") & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy") & "#"
							' Only empenhos emitted before the movement year are included.
							glbSQL = glbSQL & " AND Empenho.dtAnoEmissao < " & locAnoMvto
							'situacao de empenhos de restos - fev/2016
							glbSQL = glbSQL & " AND (dtAnoMovimento < " & glbExercicio & " OR (dtAnoMovimento = " & glbExercicio & " AND MONTH(dtMovimento) <= " & Val(mskdtMes.Text) & "))"
							' Each location filter is added only when its field does not hold the
							' "all" value.
							If Val(mskcdOrgao.Text) <> 99 Then
								glbSQL = glbSQL & " AND cdOrgaoRestos = " & Val(mskcdOrgao.Text)
							End If
							If Val(mskcdUnidade.Text) <> IIf(glbTamMascaraUnidade = 2, 99, 999) Then
								glbSQL = glbSQL & " AND Empenho.cdUnidadeRestos = " & Val(mskcdUnidade.Text)
							End If
							If glbUsaDepartamento And Val(mskcdDepartamento.Text) <> IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999)) Then
								glbSQL = glbSQL & " AND Empenho.cdDepartamentoRestos = " & Val(mskcdDepartamento.Text)
							End If
							If Not FunTodasNaturezaDespesa() Then
								glbSQL = glbSQL & " AND idNaturezaDespesaRestos IN (" & strWhereTemp & ")"
							End If
							' A non-consolidated group limits the query to the UGs listed by the
							' group object.
							If Not clsGrupoUnidadeGestora.Consolidado Then
								glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
							End If
							glbSQL = glbSQL & " GROUP BY Saldo.dtAnoEmissao, Saldo.cdUnidadeGestora, Saldo.nrEmpenho, Empenho.cdFornecedor, Fornecedor.nmFornecedor, "
							glbSQL = glbSQL & "          nrProcessoCompra, Empenho.cdOrgaoRestos, Empenho.cdUnidadeRestos, Empenho.cdDepartamentoRestos, Empenho.cdFonteRecurso, Empenho.dtEmissaoEmpenho"
							' Empenhos whose summed empenhado position is not positive are
							' dropped.
							glbSQL = glbSQL & " HAVING SUM(vlEmpenhadoPosicaoEmpenho) > 0"
							' Per-órgão mode needs cdOrgaoRestos as the first sort key, because
							' SubImprimeRestosPorOrgao breaks whenever the órgão code changes.
							If chkTotalizaOrgao.Value = 1 Then
								glbSQL = glbSQL & " ORDER BY cdOrgaoRestos, Empenho.dtEmissaoEmpenho, nmFornecedor, Saldo.nrEmpenho"
							Else
								glbSQL = glbSQL & " ORDER BY Empenho.dtEmissaoEmpenho, nmFornecedor, Saldo.nrEmpenho"
							End If
							
							If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForward, glbPlataforma, snpRelatorio) Then Exit Sub
							If snpRelatorio.EOF Then
								Call supSMsgBox("M1950 - Não possui registros a serem impressos.", 64)
							Else
								Call ImprimeRelatorio()
							End If
							VisualBasic6_Support.Screen6.MousePointer = MousePointerConstants.vbDefault
							Call snpRelatorio.Close()
							Call supLimpaForm(Me)
						End If
					End If
				End If
			End If
		End If
	End Sub
	''' <summary>
	''' Restores the defaults. Every location filter is set to "all", per-órgão totalisation is off,
	''' the UG is the creation UG or the user's permitted UG, the month is the movement month, the
	''' range is the whole year before the movement year, and the nature is "all" and locked. The
	''' report code and titles are set, and Imprime is re-enabled.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		mskcdOrgao.Text = "99"
		mskcdUnidade.Text = IIf(glbTamMascaraUnidade <> 2, 999, 99)
		mskcdDepartamento.Text = IIf(glbTamMascaraDepartamento = 2, 99, IIf(glbTamMascaraDepartamento = 3, 999, 9999))
		mskcdOrgao.Description = "99 - Todos"
		mskcdUnidade.Description = IIf(glbTamMascaraUnidade <> 2, "999 - Todas", "99 - Todas")
		mskcdDepartamento.Description = IIf(glbTamMascaraDepartamento = 2, "99 - Todas", IIf(glbTamMascaraDepartamento = 3, "999 - Todas", "9999 - Todas"))
		chkTotalizaOrgao.Value = System.Windows.Forms.CheckState.Unchecked
        ' A glbPermissaoUG of 9999 defaults to the creation UG; any other value defaults to that
        ' permitted UG.
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000")
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000")
            mskcdUG.Description = glbdsPermissaoUG
        End If
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = mskcdUG.Text
        Call clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        locCdUG = Val(glbCdUgCriacao)
        mskdtMes.Text = Month(glbDtMovimento)
        Call SubPreencherDescricaoMes()

        ' Day-first text covering the full year before the movement year, parsed into locdtInicial
        ' and locdtFinal just below.
        mskdtInicial.Text = "01/" & "01/" & CDbl(locAnoMvto) - 1

        mskdtFinal.Text = "31/" & "12/" & CDbl(locAnoMvto) - 1

        Call supValidaData(mskdtInicial, locdtInicial)
        Call supValidaData(mskdtFinal, locdtFinal)
        ' Report code used for configuration, publishing and initialization.
        loccdRelatorio = 67 'solicitado para situação de empenhos de restos
        locdsTitulo1 = "Situação Empenho Restos"
        locdsTitulo2 = ""
        mskCdCatEconomica.Text = glfTodasNaturezaDespesa
        mskCdCatEconomica.Description = "Todas"
        fraCatEconomica.Enabled = False
        mskCdCatEconomica.Enabled = False
        locdtAnoCategoria = Year(glbDtMovimento) - 1
        sbbButtonBar.ButtonEnabled("Imprime") = True
        Call supVoltaCampo(mskcdUG)
    End Sub
    ''' <summary>
    ''' Only the "Configura" event is handled; errors are shown translated.
    ''' </summary>
    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        Try
            Select Case parEvento
                Case "Configura"
                    cmdConfigura_Click()
            End Select

        Catch ex As Exception

            Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
	''' <summary>
	''' Values above 12 snap to 12, and decrementing stops at 1.
	''' </summary>
	Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick
		If Val(mskdtMes.Text) > 12 Then
			mskdtMes.Text = "12"
		ElseIf Val(mskdtMes.Text) > 1 Then 
			mskdtMes.Text = Val(mskdtMes.Text) - 1
		End If
		lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text))))
	End Sub
	''' <summary>
	''' Incrementing stops at 12.
	''' </summary>
	Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick
		If Val(mskdtMes.Text) < 12 Then
			mskdtMes.Text = Val(mskdtMes.Text) + 1
		End If
		lblDsMesExtenso.Caption = Trim(funMesExtenso(CShort(Val(mskdtMes.Text))))
	End Sub

	''' <summary>
	''' Prints the "Total do Ano" line from the year accumulators. Its a pagar is the sum of the
	''' per-line values, not derived from the totals. It then zeroes the year and group accumulators
	''' and the counter.
	''' </summary>
	Private Sub TotalizaAno()
		locLinha = Strings.StrDup(132, " ")
        funPosicaoColuna(0, 29) 'pula 28 espaços quando troca de linha
		Call supMontaLinha(locLinha, "Total do Ano .........:", 25, "E", funPosicaoColuna(26, 1))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locEmpenhadoAno, "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locLiquidadoAno, "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locAnuladoAno, "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
		Call supMontaLinha(locLinha, VB6Methods.Format6(locPagoAno, "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
		locVlAPagar = locAPagarAno
		Call supMontaLinha(locLinha, VB6Methods.Format6(locVlAPagar, "####,###,##0.00"), 15, "D", funPosicaoColuna(15, 1))
		Call supImprimeLinha(locLinha, "")
		funPosicaoColuna(0, 1) 'resetando para imprimir sempre na primeira posição
		locEmpenhadoAno = 0
		locLiquidadoAno = 0
		locAnuladoAno = 0
		locPagoAno = 0
		locContador = 0
		locvlEmpenhado = 0
		locVlLiquidado = 0
		locVlAnulado = 0
		locvlPago = 0
		locAPagarAno = 0
	End Sub
	''' <summary>
	''' True only when the field text equals the masked all-9s code, so the comparison assumes the
	''' mask is applied, as it is after mskCdCatEconomica_Leave.
	''' </summary>
	Private Function FunTodasNaturezaDespesa() As Boolean

		FunTodasNaturezaDespesa = mskCdCatEconomica.Text = glfTodasNaturezaDespesa

	End Function


End Class
