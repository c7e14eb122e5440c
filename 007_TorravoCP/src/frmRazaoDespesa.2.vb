' Prints the expense ledger's movement header and its closing comments into a 132-column text
' report, and sets up the form that drives that report. The form field locLinha serves as a line
' buffer: it is reset to 132 spaces, supMontaLinha places pieces into it and supImprimeLinha emits
' it. The header's code and nature description come from either the union-of-expenses snapshot or
' the monthly balance snapshot. Form_Load sets a Tag marker so that the first Paint clears the
' form. cmdConfigura fills the report globals before it opens the configuration dialog.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Dominio.Core
Imports GARMETIX.Financeira.RF.Dominio
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Public Class frmRazaoDespesa
	Inherits SUControls.SUForm

	'---------------------------------------------------------------------------------------
	' Funções Gerais
	'---------------------------------------------------------------------------------------

	'************************************ Gerais *********************************

	'************************************ Tela *********************************

	Private WithEvents glfPesquisaUnidadeGestora As PesquisaUnidadeGestora

	Private Sub CabecalhoMovimento()

		' When the account name is printed, a code and description line comes first. Typing 999999
		' in the expense field switches both the code and the nature description to the
		' union-of-expenses snapshot.
		If ImprimeNomeConta Then
			supMontaLinha(locLinha, "Código   = ", 12, "E", 18)

			' Inclusão para atender a exceção da Soma de Todas as Unidades Gestoras

			If Val(Me.mskCdDespesa.Text) = 999999 Then
				supMontaLinha(locLinha, snpUniaoDespesas.Value("cdDespesa"), 5, "D", 30)
			Else
				' For the monthly balance, locTipoDespesa 0 prints the primary expense code and
				' any other value prints the secondary code.
				If locTipoDespesa = 0 Then
					supMontaLinha(locLinha, snpSaldoDespesaMes.Value("cdDespesa"), 5, "D", 30)
				Else
					supMontaLinha(locLinha, snpSaldoDespesaMes.Value("cdDespesaSecundaria"), 5, "D", 30)
				End If
			End If
			If Val(Me.mskCdDespesa.Text) = 999999 Then
				locAuxcdNaturezaDespesa = fugRetornacdNaturezaDespesa(snpUniaoDespesas.Value("idNaturezaDespesa"))
				supMontaLinha(locLinha, fugRetornadsCatNaturezaDespesa(locAuxcdNaturezaDespesa, ""), 40, "E", 36)
			Else
				locAuxcdNaturezaDespesa = fugRetornacdNaturezaDespesa(snpSaldoDespesaMes.Value("idNaturezaDespesa"))
				supMontaLinha(locLinha, fugRetornadsCatNaturezaDespesa(locAuxcdNaturezaDespesa, ""), 40, "E", 36)
			End If

			supImprimeLinha(locLinha, "")
			locLinha = String6(132, " ")
		End If

		Dim locAux = "----------------------------------------------------------- Movimentação -----------------------------------------------------------"
		supImprimeLinha(locAux, "")

		' There are two column layouts. "N" drops the entry-number column.
		If locidNumeraLancamento = "N" Then
			locAux = "Data       Histórico                 Complemento       Empenho         Contrapartida                                           Valor"
			supImprimeLinha(locAux, "")
		Else
			locAux = "Número    Data    Histórico                Complemento     Empenho           Contrapartida                                     Valor"
			supImprimeLinha(locAux, "")
		End If

		locLinha = String6(132, " ")
		supImprimeLinha(locLinha, "")
		' The previous balance is printed only when the period starts after January: a March start
		' prints it, a January start does not.
		If Month(locdtInicial) > 1 Then
			supMontaLinha(locLinha, "Saldo Anterior : ", 17, "D", 95)
			supMontaLinha(locLinha, Format6(locSaldoAnterior, "#,###,###,###,##0.00"), 20, "D", 113)
			supImprimeLinha(locLinha, "")
			locLinha = String6(132, " ")
		End If
	End Sub

	Private Sub cmdConfigura_Click()

		' *************INTERFACE TEXTO*************
		VBLibrary.VB6Methods.DoEvents6()
		' Report globals are cleared first so that values left over from another report don't
		' reach the configuration form.
		supLimpaVariaveisRelatorio()

		glbcdRelatorio = loccdRelatorio
		glbdsTitulo1.Value = locdsTitulo1
		glbnrTitulo1 = 50
		glbdsTitulo2.Value = locdsTitulo2
		glbnrTitulo2 = 80

		' The only report parameter accepts just the letters S or N.
		glbdsParametro1.Value = "Numera Lançamentos S/N ?"
		glbcdValidaParametro1.Value = "SN"

		Dim frm As clrConfiguracaoRelatorio
		frm = supInicializaFormModal(Of frmConfiguracaoRelatorio, clrConfiguracaoRelatorio)()
		frm.PeriodoSelecao = enuPeriodoSelecaoNE.enuSelDiario

		supAbreFormModal(frm, "", True)

		supVoltaCampo(mskcdUG)

	End Sub

	Private Sub Form_Load() Handles MyBase.Load

		subPoeHelpContexIdObjetos(Me)
		mskcdUG.HelpContextID = 0
		supAtribuiPermissaoBotoes(Me)
		supCentralizaForm(Me)
		supTornaLabelTransparente(Me)

		SubInicializaUnidadeGestora()

		' The disbursement-schedule checkbox follows the global cronograma flag.
		If glbUsaCronograma = True Then
			chkListaCronDesembolso.Enabled = True
		Else
			chkListaCronDesembolso.Enabled = False
		End If

		glfParametrosMovimento = New clsParametrosPL
		' The fonte recurso mask is read from the parameters loaded for 1 January of the exercise
		' year, so it must be read after CarregaVigencia.
		glfParametrosMovimento.CarregaVigencia("01/01/" & glbExercicio)
		glfMascaraFonteRecurso = glfParametrosMovimento.MascaraFonteRecursos
		Tag = "#LIMPAR#"
	End Sub

	Private Sub SubInicializaUnidadeGestora()
		' The unit lookup is bound to mskcdUG and offers all unit groups.
		glfPesquisaUnidadeGestora = New PesquisaUnidadeGestora(mskcdUG, enuTipoGrupoUnidadeGestora.Todas, False, True)
	End Sub

	Private Sub Form_Paint() Handles Me.Paint
		' Tag is cleared at once, so the form is cleared and KeyPreview is set only on the first
		' paint after load.
		If Tag = "#LIMPAR#" Then
			Tag = ""
			supLimpaForm(Me)
			Me.KeyPreview = True
		End If
	End Sub

	''' <summary>
	''' Splits text at CR characters, then wraps each piece to parTamanho columns. The local
	''' locLinha hides the form's line buffer. With width 10, "abc def ghij klm" prints "abc def"
	''' padded to 10 columns and then "ghij klm".
	''' </summary>
	Private Function funWordWrapString(parString As String, parTamanho As Short, parMargemEsquerda As Short, parDeveImprimir As Boolean) As Short

		Dim locParte As String
		Dim locLinha As String
		Dim locPosicaoFim As Short
		Dim locPosicaoInterior As Short
		Dim locLinhasImpressas As Short

		locParte = ""
		locLinha = ""

		locLinhasImpressas = 0
		Do While parString <> ""

			If InStr(parString, Chr(13)) > 0 Then
				' A CR at the very start yields one space, so a blank line is still printed for
				' it.
				If InStr(parString, Chr(13)) = 1 Then
					locParte = " "
				Else
					locParte = Strings.Left(parString, InStr(parString, Chr(13)) - 1)
				End If
				' The CR is removed, and unless it is the last character the character after it
				' goes too, as for a CR LF pair.
				If InStr(parString, Chr(13)) = Len6(parString) Then
					parString = Strings.Right(parString, Len6(parString) - InStr(parString, (Chr(13))))
				Else
					parString = Strings.Right(parString, Len6(parString) - InStr(parString, Chr(13)) - 1)
				End If
			Else
				locParte = parString
				parString = ""
			End If

			Do While locParte <> ""
				If Len6(locParte) > parTamanho Then
					locPosicaoFim = 0
					If InStr(locParte, " ") > 0 Then
						' The backward scan leaves locPosicaoFim on the last space within the
						' width. If every space lies past the width, it stops one past the width
						' and is reset to 0, which forces a hard cut at parTamanho.
						For locPosicaoInterior = Len6(locParte) To 1 Step -1
							If Mid(locParte, locPosicaoInterior, 1) = " " Then
								locPosicaoFim = locPosicaoInterior
								If locPosicaoInterior <= parTamanho Then
									Exit For
								End If
							End If
						Next
						If locPosicaoFim > parTamanho Then
							locPosicaoFim = 0
						End If
					End If
					If locPosicaoFim > 0 Then
						' A soft break keeps the space on the line, which
						' fugWordWrapCompletaBrancos pads.
						locLinha = Strings.Left(locParte, locPosicaoFim)
						locParte = Strings.Right(locParte, Len6(locParte) - locPosicaoFim)
						locLinha = fugWordWrapCompletaBrancos(locLinha, parTamanho)
					Else
						locLinha = Strings.Left(locParte, parTamanho)
						locParte = Strings.Right(locParte, Len6(locParte) - parTamanho)
					End If
				Else
					locLinha = locParte
					locParte = ""
				End If

				' Only trailing blanks of the remainder are removed, so a remainder made only of
				' spaces ends the inner loop.
				locParte = RTrim(locParte)

				' The counter grows only while printing, so the result is 0 when parDeveImprimir
				' is False.
				If parDeveImprimir Then
					subWordWrapImprime(parMargemEsquerda, locLinha)
					locLinhasImpressas = locLinhasImpressas + 1
				End If
			Loop

		Loop

		funWordWrapString = locLinhasImpressas

	End Function

	Private Sub ImprimeComentarioFinal()

		Dim locIndice As Short
		Dim locTamanho As Short
		Dim locMargem As Short

		' Nothing is printed, not even the skip lines, when all three comments are blank.
		If (Trim(glbConfiguracaoRelatorio.Comentario1) = "" And Trim(glbConfiguracaoRelatorio.Comentario2) = "" And Trim(glbConfiguracaoRelatorio.Comentario3) = "") Then
			Exit Sub
		End If

		For locIndice = 1 To glbConfiguracaoRelatorio.NumeroLinhasSalto
			supImprimeLinha(" ", "")
		Next

		locTamanho = Len6(RTrim(glbConfiguracaoRelatorio.Comentario1))

		locTamanho = IIf(locTamanho > Len6(RTrim(glbConfiguracaoRelatorio.Comentario2)), locTamanho, Len6(RTrim(glbConfiguracaoRelatorio.Comentario2)))
		locTamanho = IIf(locTamanho > Len6(RTrim(glbConfiguracaoRelatorio.Comentario3)), locTamanho, Len6(RTrim(glbConfiguracaoRelatorio.Comentario3)))

		' The margin shrinks as the longest comment grows. Length 45 gives Int(2.25)=2, so
		' 1+(6-2)*10=41. Lengths under 20 give 61, and lengths from 120 to 139 give 1.
		locMargem = 1 + (6 - Int(locTamanho / 20)) * 10

		' Enough lines are reserved to keep comments 2 and 3 together: three lines when both are
		' present, two when only comment 2 is.
		If Trim(glbConfiguracaoRelatorio.Comentario2) <> "" And Trim(glbConfiguracaoRelatorio.Comentario3) <> "" Then
			If glbLinhasRestantes < 3 Then supNovaPagina()
		Else
			If Trim(glbConfiguracaoRelatorio.Comentario2) <> "" Then
				If glbLinhasRestantes < 2 Then supNovaPagina()
			End If
		End If


		If Trim(glbConfiguracaoRelatorio.Comentario1) <> "" Then
			locLinha = String6(132, " ")
			' Adding the count of leading spaces (RTrim length minus Trim length) to the margin
			' keeps the comment's indentation while the trimmed text is placed.
			supMontaLinha(locLinha, Trim(glbConfiguracaoRelatorio.Comentario1), Len6(Trim(glbConfiguracaoRelatorio.Comentario1)), "E", locMargem + Len6(RTrim(glbConfiguracaoRelatorio.Comentario1)) - Len6(Trim(glbConfiguracaoRelatorio.Comentario1)))
			supImprimeLinha(locLinha, "")
		End If

		If Trim(glbConfiguracaoRelatorio.Comentario2) <> "" Then
			locLinha = String6(132, " ")
			supMontaLinha(locLinha, Trim(glbConfiguracaoRelatorio.Comentario2), Len6(Trim(glbConfiguracaoRelatorio.Comentario2)), "E", locMargem + Len6(RTrim(glbConfiguracaoRelatorio.Comentario2)) - Len6(Trim(glbConfiguracaoRelatorio.Comentario2)))
			supImprimeLinha(locLinha, "")
		End If

		If Trim(glbConfiguracaoRelatorio.Comentario3) <> "" Then
			locLinha = String6(132, " ")
			supMontaLinha(locLinha, Trim(glbConfiguracaoRelatorio.Comentario3), Len6(Trim(glbConfiguracaoRelatorio.Comentario3)), "E", locMargem + Len6(RTrim(glbConfiguracaoRelatorio.Comentario3)) - Len6(Trim(glbConfiguracaoRelatorio.Comentario3)))
			supImprimeLinha(locLinha, "")
		End If

	End Sub
End Class
