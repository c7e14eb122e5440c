' Builds a budget-expense report form: it sets up the screen and prints parts of the report.
' Form_Load shows or hides controls and sets input masks from global settings, then tags the form
' so that the first Paint clears it once. funImprimeDesdobramento reads the secondary expenses
' that belong to the current row of snpSaldoDespesaMes and prints one or two lines for each.
' ImprimeComentarioFinal adds up to three configured closing comments. Both printing routines fill
' the shared locLinha buffer with supMontaLinha before they output it.
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Partial Public Class frmRelacaoDespesa
	Inherits SUControls.SUForm

#Region " Handles "
	'-----------------------------------------------------------------------------------------------
	' Form_Load
	'-----------------------------------------------------------------------------------------------
	Private Sub Form_Load() Handles MyBase.Load
		Call subPoeHelpContexIdObjetos(Me)

		'Permissão de Utilização dos botões
		Call supAtribuiPermissaoBotoes(Me)

		'Faz os frames serem transparentes. Deixa atrás todos os labels
		Call supTornaLabelTransparente(Me)

		' The secondary-expense options appear only when the global setting enables them, and the
		' list option then starts checked.
		If glbidUtilizaSecundaria = enuidUtilizaSecundaria.enuUsaSecundaria Then
			chkListaDespesaSecund.Visible = True
			chkListaDespesaSecund.Value = VBRUN.CheckBoxConstants.vbChecked
			chksemMovimento.Visible = True
		End If

		'Centraliza Formulário
		Call supCentralizaForm(Me)

		' The tag is a one-shot flag that Form_Paint reads, so the form is cleared only after it
		' is first drawn, not during Load.
		Me.Tag = "#LIMPAR#"

		' The unit mask follows the configured code length: 2 gives "#0" and any other value gives
		' "##0".
		mskCdUnidade.Mask = IIf(glbTamMascaraUnidade = 2, "#0", "##0")

		If glbUsaDepartamento Then
			mskcdDepartamento.Visible = True
			lbldsDepartamento.Visible = True
			lblmskDepartamento.Visible = True
			' A length of 2 gives "#0", 3 gives "##0" and any other length gives "###0".
			mskcdDepartamento.Mask = IIf(glbTamMascaraDepartamento = 2, "#0", IIf(glbTamMascaraDepartamento = 3, "##0", "###0"))
			' The caption is the header text up to its first period, plus a colon: "Depto.Nome"
			' becomes "Depto:".
			lblmskDepartamento.Caption = Strings.Left(glbDesCabDepartamento.Value, InStr(1, glbDesCabDepartamento.Value, ".", CompareMethod.Binary) - 1) + ":"

		Else
			mskcdDepartamento.Visible = False
			lbldsDepartamento.Visible = False 'Descrição Grupo de Departamento
			lblmskDepartamento.Visible = False
		End If

		mskcdFonteRecurso.Mask = glbMascaraFonteRecurso

		' Builds a value of nines as long as the fonte recurso mask: it starts with 9 and appends
		' "9" once for each remaining mask character, so a 4-character mask gives "9999".
		locTodasFonteRecurso = 9
		For locContador As Short = 1 To Len6(glbMascaraFonteRecurso) - 1
			locTodasFonteRecurso = locTodasFonteRecurso & "9"
		Next

		' The aplicacao filter is hidden when the setting is "none". In detail-of-source mode only
		' the checkbox caption changes.
		If glbidUtilizaAplicacao = enuidAplicacao.porNenhumAplicacao Then
			chkListaCodigoAplicacao.Visible = False
			mskcdAplicacao.Visible = False
		Else
			If glbidUtilizaAplicacao = enuidAplicacao.porDeltalheDaFonte Then
				chkListaCodigoAplicacao.Caption = "Por De&talhamento da Fonte"
			End If

			locTodosCodigoAplicacao = funRetornaCodigoTodosAplicacao("")
			' The description goes through lblTexto so that subAlinhaMskLabelAplicacaoForm can
			' align it, and the adjusted text is then written back to the mask.
			lblTexto.Caption = mskcdAplicacao.Description
			Call subAlinhaMskLabelAplicacaoForm(mskcdAplicacao, lblTexto)
			mskcdAplicacao.Description = lblTexto.Caption
		End If
	End Sub

	'-----------------------------------------------------------------------------------------------
	' Form_Paint
	'-----------------------------------------------------------------------------------------------
	Private Sub Form_Paint() Handles Me.Paint
		' Runs only on the first paint after Load, because the tag is emptied at once.
		If Me.Tag = "#LIMPAR#" Then
			Me.Tag = ""

			Call supLimpaForm(Me)
			Me.KeyPreview = True
		End If
	End Sub
#End Region

#Region " Funções Próprias do Form "
	''' <summary>
	''' Returns True after every row is printed. If the recordset cannot be created, control jumps
	''' to Fim and the function returns its default False.
	''' </summary>
	Private Function funImprimeDesdobramento() As Boolean

		' Unchecked: joins to the balance view, sums the movements up to the chosen month, and the
		' HAVING clause drops rows whose five sums are all zero. Checked: lists every secondary
		' expense of the budget line with no balance data.
		If chksemMovimento.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
			glbSQL = "SELECT despesasecundaria.cdDespesaSecundaria, despesasecundaria.idNaturezaDespesa,"
			glbSQL = glbSQL & " " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(despesasecundaria.idNaturezaDespesa) AS cdNaturezaDespesa,"
			' The description function receives the last day of the fiscal year, written as
			' month/day/year.
			glbSQL = glbSQL & " " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(despesasecundaria.idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa,"
			glbSQL = glbSQL & " Sum(vlReducaoOrcamentariaMenosEstorno) as SomaReducao, Sum(vlEmpenhadoBruto) as SomaEmpenhado, Sum(VlAnulado-vlEstornoAnulado) as SomaAnulado,"
			glbSQL = glbSQL & " Sum(vlReservaDeDotacaoMenosEstorno) as SomaReserva, Sum(vlBloqueadoMenosEstorno) as SomaBloqueado"
			glbSQL = glbSQL & " FROM DespesaSecundaria, DATAVIEW_SALDO_DESPESA SaldoDespesa"
			glbSQL = glbSQL & " WHERE DespesaSecundaria.cdDespesaSecundaria = SaldoDespesa.cdDespesaSecundaria"
			glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora = SaldoDespesa.cdUnidadeGestora"
			' Each filter value is taken from the current snpSaldoDespesaMes row, so that
			' recordset must be positioned on the budget line being printed.
			glbSQL = glbSQL & " AND despesasecundaria.cdOrgao = " & snpSaldoDespesaMes("cdOrgao").Value
			glbSQL = glbSQL & " AND despesasecundaria.cdUnidade = " & snpSaldoDespesaMes("cdUnidade").Value

			If glbUsaDepartamento Then
				glbSQL = glbSQL & " AND despesasecundaria.cdDepartamento = " & snpSaldoDespesaMes("cdDepartamento").Value
			End If

			glbSQL = glbSQL & " AND DespesaSecundaria.cdDespesa = " & snpSaldoDespesaMes("cdDespesa").Value
			glbSQL = glbSQL & " AND despesasecundaria.cdFuncao = " & snpSaldoDespesaMes("cdFuncao").Value
			glbSQL = glbSQL & " AND cdPrograma = " & snpSaldoDespesaMes("cdPrograma").Value
			glbSQL = glbSQL & " AND cdSubprograma = " & snpSaldoDespesaMes("cdSubprograma").Value
			glbSQL = glbSQL & " AND cdDestino = " & snpSaldoDespesaMes("cdDestino").Value
			glbSQL = glbSQL & " AND despesasecundaria.cdFonteRecurso = " & snpSaldoDespesaMes("cdFonteRecurso").Value
			glbSQL = glbSQL & " AND cdProjetoAtividade = " & snpSaldoDespesaMes("cdProjetoAtividade").Value
			glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
			' Val of the month field gives the month number. The totals are cumulative from the
			' start of the year up to and including that month.
			glbSQL = glbSQL & " AND month(dtmovimento) <= " & Val(mskDtMes.Text)

			' Unless the report is consolidated, only the units in the selected management-unit
			' group are counted.
			If clsGrupoUnidadeGestora.Consolidado = False Then
				glbSQL = glbSQL & " AND DespesaSecundaria.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
			End If

			glbSQL = glbSQL & " GROUP BY despesasecundaria.cdDespesaSecundaria, despesasecundaria.idNaturezaDespesa"
			glbSQL = glbSQL & " HAVING Sum(vlReducaoOrcamentariaMenosEstorno) <> 0 OR Sum(vlEmpenhadoBruto) <> 0 OR Sum(VlAnulado-vlEstornoAnulado) <> 0 OR"
			glbSQL = glbSQL & " Sum(vlReservaDeDotacaoMenosEstorno) <> 0 OR Sum(vlBloqueadoMenosEstorno) <> 0"
			' The ORDER BY sorts by the natureza code first and then by the secondary code, so the
			' lines print in that order.
			glbSQL = glbSQL & " ORDER BY"

			glbSQL = glbSQL & " " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(despesasecundaria.idNaturezaDespesa)," '--Imprime Natureza da Despesa
			glbSQL = glbSQL & " despesasecundaria.cdDespesaSecundaria" 'Imprime Despesa
		Else
			glbSQL = "SELECT cdDespesaSecundaria, despesasecundaria.idNaturezaDespesa,"
			glbSQL = glbSQL & " " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(despesasecundaria.idNaturezaDespesa) AS cdNaturezaDespesa,"
			glbSQL = glbSQL & " " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.funRetornadsIdNatDespesa(despesasecundaria.idNaturezaDespesa, '12/31/" & glbExercicio & "') AS dsNaturezaDespesa"
			glbSQL = glbSQL & " FROM DespesaSecundaria"
			glbSQL = glbSQL & " WHERE cdOrgao = " & snpSaldoDespesaMes("cdOrgao").Value
			glbSQL = glbSQL & " AND cdUnidade = " & snpSaldoDespesaMes("cdUnidade").Value

			If glbUsaDepartamento Then
				glbSQL = glbSQL & " AND cdDepartamento = " & snpSaldoDespesaMes("cdDepartamento").Value
			End If

			glbSQL = glbSQL & " AND cdDespesa = " & snpSaldoDespesaMes("cdDespesa").Value
			glbSQL = glbSQL & " AND cdFuncao = " & snpSaldoDespesaMes("cdFuncao").Value
			glbSQL = glbSQL & " AND cdPrograma = " & snpSaldoDespesaMes("cdPrograma").Value
			glbSQL = glbSQL & " AND cdSubprograma = " & snpSaldoDespesaMes("cdSubprograma").Value
			glbSQL = glbSQL & " AND cdDestino = " & snpSaldoDespesaMes("cdDestino").Value
			glbSQL = glbSQL & " AND cdFonteRecurso = " & snpSaldoDespesaMes("cdFonteRecurso").Value
			glbSQL = glbSQL & " AND cdProjetoAtividade = " & snpSaldoDespesaMes("cdProjetoAtividade").Value
			glbSQL = glbSQL & " AND cdSubprojetoSubatividade = " & snpSaldoDespesaMes("cdSubprojetoSubatividade").Value
			glbSQL = glbSQL & " ORDER BY"
			glbSQL = glbSQL & " " & modConstantesGerais.glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(despesasecundaria.idNaturezaDespesa)," '--Imprime Natureza da Despesa
			glbSQL = glbSQL & " cdDespesaSecundaria" 'Imprime Despesa
		End If

		Dim snpDespesaSecundaria As DAORecordset
		If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpForwardOnly, glbPlataforma, snpDespesaSecundaria) = 0 Then
			GoTo Fim
		End If

		While Not snpDespesaSecundaria.EOF
			' Line layout: the natureza code starts at column 1 (width 18) and its description at
			' column 21, cut to 40 characters.
			Call supMontaLinha(locLinha, snpDespesaSecundaria("cdNaturezaDespesa").Value, 18, "E", 1)
			Call supMontaLinha(locLinha, Mid(snpDespesaSecundaria("dsNaturezaDespesa").Value, 1, 40), 40, "E", 21)
			' The fonte code (column 65) and its name (column 72) are added only when the report
			' is not grouped by fonte and the code is non-negative.
			If PorFonteRecurso = False And snpSaldoDespesaMes("cdFonteRecurso").Value >= 0 Then
				Call supMontaLinha(locLinha, Format6(snpSaldoDespesaMes("cdFonteRecurso").Value, glbMascaraFonteRecurso, 0, 0), 6, "D", 65)
				Call supMontaLinha(locLinha, Mid(funBuscaFonteRecurso(snpSaldoDespesaMes("cdFonteRecurso").Value, False, False, 0, ""), 1, 40), 40, "E", 72)
			End If

			' With reserved expenses on, the natureza line prints first and the secondary code
			' then gets its own line at column 13. Otherwise the code goes at column 107 on the
			' same line.
			If chkDespesaReservada.Value = VBRUN.CheckBoxConstants.vbChecked Then
				Call ImprimeLinha()
				Call supMontaLinha(locLinha, snpDespesaSecundaria("cdDespesaSecundaria").Value, 5, "D", 13)
			Else
				Call supMontaLinha(locLinha, snpDespesaSecundaria("cdDespesaSecundaria").Value, 5, "D", 107)
			End If
			Call ImprimeLinha()

			snpDespesaSecundaria.MoveNext()
		End While
		snpDespesaSecundaria.Close()
		Return True

Fim:
	End Function

	''' <summary>
	''' Prints the configured closing comments as one block below the report body.
	''' </summary>
	Private Sub ImprimeComentarioFinal()
		Dim locTamMax As Short
		Dim locPosIniComent As Short


		' Nothing is printed, not even the blank spacing lines, when all three comments are blank.
		If Not (Trim(ConfiguracaoRelatorio.Comentario1) = "" And Trim(ConfiguracaoRelatorio.Comentario2) = "" And Trim(ConfiguracaoRelatorio.Comentario3) = "") Then
			For locContador As Short = 1 To ConfiguracaoRelatorio.NumeroLinhasSalto
				Call supImprimeLinha(" ", "")
			Next

			locTamMax = Len6(RTrim(ConfiguracaoRelatorio.Comentario1))
			' locTamMax becomes the length of the longest right-trimmed comment.
			locTamMax = IIf(locTamMax > Len6(RTrim(ConfiguracaoRelatorio.Comentario2)), locTamMax, Len6(RTrim(ConfiguracaoRelatorio.Comentario2)))
			locTamMax = IIf(locTamMax > Len6(RTrim(ConfiguracaoRelatorio.Comentario3)), locTamMax, Len6(RTrim(ConfiguracaoRelatorio.Comentario3)))
			' Wider comments start further left. Longest 45: Int(2.25)=2, so the start is
			' 1+4*10=41. Longest 100: Int(5)=5, so the start is 11.
			locPosIniComent = 1 + (6 - Int(locTamMax / 20)) * 10

			' A form feed starts a new page when the remaining lines cannot hold the comment
			' block. It checks for 3 lines when comments 2 and 3 are both present, and for 2 when
			' only comment 2 is.
			If Trim(ConfiguracaoRelatorio.Comentario2) <> "" And Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
				If glbLinhasRestantes < 3 Then
					Call supImprimeLinha(Chr6(12), "")
				End If
			Else
				If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
					If glbLinhasRestantes < 2 Then
						Call supImprimeLinha(Chr6(12), "")
					End If
				End If
			End If

			If Trim(ConfiguracaoRelatorio.Comentario1) <> "" Then
				' Each comment line starts from a fresh 132-space line, so no text from earlier
				' lines is left in it.
				locLinha = String6(132, " ")
				' Adding the count of leading spaces (RTrim length minus Trim length) keeps the
				' comment's own indentation: "  Texto" with a start of 41 is placed at column 43.
				Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario1), Len6(Trim(ConfiguracaoRelatorio.Comentario1)), "E", locPosIniComent + Len6(RTrim(ConfiguracaoRelatorio.Comentario1)) - Len6(Trim(ConfiguracaoRelatorio.Comentario1)))
				Call supImprimeLinha(locLinha, "")
			End If

			If Trim(ConfiguracaoRelatorio.Comentario2) <> "" Then
				locLinha = String6(132, " ")
				Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario2), Len6(Trim(ConfiguracaoRelatorio.Comentario2)), "E", locPosIniComent + Len6(RTrim(ConfiguracaoRelatorio.Comentario2)) - Len6(Trim(ConfiguracaoRelatorio.Comentario2)))
				Call supImprimeLinha(locLinha, "")
			End If

			If Trim(ConfiguracaoRelatorio.Comentario3) <> "" Then
				locLinha = String6(132, " ")
				Call supMontaLinha(locLinha, Trim(ConfiguracaoRelatorio.Comentario3), Len6(Trim(ConfiguracaoRelatorio.Comentario3)), "E", locPosIniComent + Len6(RTrim(ConfiguracaoRelatorio.Comentario3)) - Len6(Trim(ConfiguracaoRelatorio.Comentario3)))
				Call supImprimeLinha(locLinha, "")
			End If
		End If
	End Sub
#End Region
End Class
