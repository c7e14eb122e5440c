' Handles the functional-indicator and indicator-group lookup fields and helps print a transport
' voucher protocol report. Each lookup button sets shared global settings (table, fields, column
' headings, return column, SQL) and calls supConsultaTabela, which leaves the chosen code in
' glbItemSelect. The report helpers share form-level state: glfCdCargoAnterior and
' glfVlrTotalCargo track cargo breaks, glfTabNiveis indexed by glfIndNivel is a stack of per-level
' totals, and ApuraPorFuncionario adds to glfQtde and glfTotal. At a level break, totals roll up
' into the parent level before that level is printed and reset.
Imports System.ComponentModel
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VBLibrary
Imports Microsoft.VisualBasic.CompilerServices
Imports SULibrary
Imports SUControls
Imports Torravo.GP.Biblioteca
Imports Torravo.GP.Extensoes
Imports Torravo.GP.Componentes
Imports Torravo.GP.ContextData
Imports Torravo.GP.UIComponentes
Imports Torravo.GP.Models.Revisao
Imports Torravo.GP.Acesso

Partial Public Class clrProtocoloValeTransp
	Inherits SUControlador

	'Setar quebra de cargo

	Sub mskcdIndicadorFuncional_ButtonClick()

		Try

			VB6.DoEvents6()
			VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			' supConsultaTabela takes all its settings from these globals, so each one must be set
			' before the call.
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect

			glbTituloConsulta = "Indicador Funcional"

			glbNomeTabela = "IndicadorFuncional"
			' glbCampo is a run of bracketed field names whose order matches the headings in
			' glbNomeColunas.
			glbCampo = "[cdIndicador]"
			glbCampo = glbCampo & "[dsIndicador]"


			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdIndicador"

			glbSQL = "SELECT * FROM IndicadorFuncional " &
				 "ORDER BY dsIndicador"

			Call supConsultaTabela("", Nothing)

			' A non-empty glbItemSelect means a row was chosen. It is reset to Null6 after use so
			' a later lookup cannot pick up a stale choice.
			If glbItemSelect <> "" Then
				mskcdIndicadorFuncional.Text = glbItemSelect
				Leitura()
				glbItemSelect = VB6VariantMethods.Null6

				' Moves focus to the next control, as if the user had pressed Tab.
				SendKeys("{TAB}", False)
			End If

			Exit Sub

		Catch ex As Exception
			' The Finally block below puts the mouse pointer back on every path, including after
			' an error.
			Call supTrataErro(Err, Nothing)
			Exit Sub

		Finally
			VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try

	End Sub

	Sub mskcdIndicadorFuncional_Enter()

		Try
			Call supSelecionaCampo(mskcdIndicadorFuncional)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Sub mskcdIndicadorFuncional_Leave()

		Try

			' When validation fails, the lookup is skipped and the field keeps its current
			' description.
			If Not supValidaCampo(mskcdIndicadorFuncional) Then
				Exit Sub
			End If

			Leitura()

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Private Sub Leitura()
		' Val reads the leading numeric part of the text, so "12a" gives 12 and empty text gives
		' 0. CInt makes the value placed in the SQL an integer.
		Dim pSQLW As String = String.Format("SELECT TOP 1 *
                    FROM IndicadorFuncional
                    WHERE CdIndicador = {0}", CInt(VB.Val(mskcdIndicadorFuncional.Text)))
		Dim snpW As DAORecordset = Nothing

		' If the recordset cannot be opened, nothing on the form changes.
		If supCreateRecordset(pSQLW, TipoCursor.tpSomenteLeitura, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpNenhum, glbPlataforma, snpW) <> SUCESSO Then
			Exit Sub
		End If

		Using snpW
			' EOF means no indicator has that code, so the description and group fields are left
			' as they are.
			If Not snpW.EOF Then
				mskcdIndicadorFuncional.Description = snpW("dsIndicador").Value
				mskcdGrupoIndicador.Text = snpW("cdgrupoindicador").Value
				' The group description is only looked up for a positive group code.
				If VB.Val(mskcdGrupoIndicador.Text) > 0 Then
					mskcdGrupoIndicador.Description = BuscaDescricao("IndicadorFuncionalGrupo", VB.Val(mskcdGrupoIndicador.Text), "cdGrupoIndicador", "dsGrupoIndicador", "")
				End If
			End If
		End Using
	End Sub

	Public WithEvents optSimplificado As ISUOptionButton
	Public WithEvents chkEmpLinha As ISUCheckBox
	Public WithEvents chkdevolucao As ISUCheckBox
	Public WithEvents chkSituacao As ISUCheckBox

	Sub mskcdGrupoIndicador_ButtonClick()

		Try

			VB6.DoEvents6()
			VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect

			glbTituloConsulta = "Grupo Indicador Funcional"

			glbNomeTabela = "IndicadorFuncionalGrupo"
			glbCampo = "[cdGrupoIndicador]"
			glbCampo = glbCampo & "[dsGrupoIndicador]"


			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdGrupoIndicador"

			glbSQL = "SELECT * FROM IndicadorFuncionalGrupo " &
				 "ORDER BY dsGrupoIndicador"

			Call supConsultaTabela("", Nothing)

			If glbItemSelect <> "" Then
				glbItemSelect = VB6VariantMethods.Null6

				SendKeys("{TAB}", False)
			End If

			Exit Sub

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
			Exit Sub

		Finally
			VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try

	End Sub

	Sub mskcdGrupoIndicador_Enter()

		Try

			Call supSelecionaCampo(mskcdGrupoIndicador)

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	Sub mskcdGrupoIndicador_Leave()

		Try

			If Not supValidaCampo(mskcdGrupoIndicador) Then
				Exit Sub
			End If

			' Unlike Leitura, the raw text is passed to BuscaDescricao without going through Val.
			mskcdGrupoIndicador.Description = BuscaDescricao("IndicadorFuncionalGrupo", mskcdGrupoIndicador.Text, "cdGrupoIndicador", "dsGrupoIndicador", "")

		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try

	End Sub

	''' <summary>
	''' Called with each record's cargo. When the cargo changes, it prints the total for the
	''' previous cargo if any quantity was counted, may request a page break, and starts a new
	''' count. Example: previous cargo 5 with total 3, then cargo 7 arrives. It prints a blank line,
	''' "Total do Cargo", and a quantity line of 61 spaces followed by 3 formatted to four
	''' characters. glfCdCargoAnterior then becomes 7 and the total 0.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short, ByRef snpControleQuebra As DAORecordset, ByRef snpRelatorio As DAORecordset)

		If glfCdCargoAnterior <> CargoLido Then

			If glfVlrTotalCargo > 0 Then
				' -1 is the VB value for True.
				glfQuebrouCargo = -1

				ImprimeLinhaDetalhe("", "", snpRelatorio)

				glfImprimeTotal = 0

				ImprimeLinhaDetalhe("                   Total do Cargo ", "<CR>", snpRelatorio)
				ImprimeLinhaDetalhe(VB6.String6(61, " ") & "Quantidade ==> " & VB6.Format6(glfVlrTotalCargo, "@@@@", 0, 0), "", snpRelatorio)

			End If

			' A page break is requested when the record's level number is at or below
			' nrNivelSaltoPagina, or when cargo page breaks are enabled. In both cases no page
			' must have just been skipped.
			If (snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or
		 dadosSelecaoFuncionario.inCargoSaltaPagina) And Not glbSaltouPagina Then

				glfSaltarDePagina = True

			End If

			glfCdCargoAnterior = CargoLido
			glfVlrTotalCargo = 0

		End If

	End Sub

	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short, ByRef snpControleQuebra As DAORecordset, ByRef snpRelatorio As DAORecordset)
		Dim iNivel As Short

		' A deeper level pushes a new entry onto the level stack and marks a lotação break.
		If glfTabNiveis(glfIndNivel).Nivel < NivelLido Then

			glfIndNivel = glfIndNivel + 1

			Inicializar_Array_De_Niveis(glfIndNivel, 0, snpControleQuebra)

			glfQuebrouLotacao = True

		ElseIf glfTabNiveis(glfIndNivel).Nivel = NivelLido Then

			' At the same level, totals are only printed when the lotação code differs from the
			' stored one.
			glfQuebrouLotacao = 0

			If glfTabNiveis(glfIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then

				' Indexes glfIndNivel - 1, so this path assumes the stack holds at least two
				' entries.
				glfTabNiveis(glfIndNivel - 1).ValAtu = glfTabNiveis(glfIndNivel - 1).ValAtu + glfTabNiveis(glfIndNivel).ValAtu
				glfTabNiveis(glfIndNivel - 1).valor1 = glfTabNiveis(glfIndNivel - 1).valor1 + glfTabNiveis(glfIndNivel).valor1
				glfTabNiveis(glfIndNivel - 1).reglidos = glfTabNiveis(glfIndNivel - 1).reglidos + glfTabNiveis(glfIndNivel).reglidos
				glfTabNiveis(glfIndNivel - 1).valor3 = glfTabNiveis(glfIndNivel - 1).valor3 + glfTabNiveis(glfIndNivel).valor3

				Call Imprimir_Totais_Por_Nivel(glfIndNivel, snpControleQuebra, snpRelatorio)

				Inicializar_Array_De_Niveis(glfIndNivel, 0, snpControleQuebra)

			End If

		Else

			' Going back to a shallower level unwinds every entry from the current index down to
			' NivelLido. Each entry adds its totals to its parent and is then printed. Here
			' NivelLido is used as a stack index.
			glfQuebrouLotacao = True

			For iNivel = glfIndNivel To NivelLido Step -1

				If iNivel > 0 Then
					glfTabNiveis(iNivel - 1).ValAtu = glfTabNiveis(iNivel - 1).ValAtu + glfTabNiveis(iNivel).ValAtu
					glfTabNiveis(iNivel - 1).valor1 = glfTabNiveis(iNivel - 1).valor1 + glfTabNiveis(iNivel).valor1
					glfTabNiveis(iNivel - 1).reglidos = glfTabNiveis(iNivel - 1).reglidos + glfTabNiveis(iNivel).reglidos
					glfTabNiveis(iNivel - 1).valor3 = glfTabNiveis(iNivel - 1).valor3 + glfTabNiveis(iNivel).valor3
				End If

				Call Imprimir_Totais_Por_Nivel(iNivel, snpControleQuebra, snpRelatorio)

				If iNivel > NivelLido Then
					' Levels below the new one are reset with -1. The entry for the new level
					' itself is reset with 0.
					Inicializar_Array_De_Niveis(iNivel, -1, snpControleQuebra)
				Else
					Inicializar_Array_De_Niveis(iNivel, 0, snpControleQuebra)
				End If
			Next iNivel

			' After the loop, iNivel is NivelLido - 1. Example: glfIndNivel 3 and NivelLido 1 give
			' iterations 3, 2, 1, then iNivel 0, so glfIndNivel becomes 1. With NivelLido 0,
			' iNivel is -1 and the index is clamped to 0.
			glfIndNivel = If(iNivel >= 0, iNivel + 1, 0)

		End If


	End Sub

	Private Sub ApuraPorFuncionario(pconta As Boolean, ByRef snpRelatorio As DAORecordset)


		glfValorTarifa = ValorTarifa(snpRelatorio)

		' Calculation versions above 2 use QtTotal directly. Otherwise QtVales > 0 uses
		' QtDiasInformado as is. If QtVales is not positive, the daily quantity is multiplied by
		' the informed days, or by the calculated days when none were informed. Example: glfQtdDia
		' 2, QtDiasInformado 0, QtDiasCalculado 22 gives 44.
		If snpRelatorio("nrVersaoCalculo").Value > 2 Then
			glfValesMes = snpRelatorio("QtTotal").Value
		Else
			If snpRelatorio("QtVales").Value > 0 Then
				glfValesMes = snpRelatorio("QtDiasInformado").Value
			Else
				If snpRelatorio("QtDiasInformado").Value > 0 Then
					glfValesMes = glfQtdDia * snpRelatorio("QtDiasInformado").Value
				Else
					glfValesMes = glfQtdDia * snpRelatorio("QtDiasCalculado").Value
				End If
			End If
		End If

		glfQtde += glfValesMes

		' In simplified mode with a functional indicator, the summary is grouped by nrSequencia.
		' Otherwise it is grouped by cdLotacao.
		If optSimplificado.Value And chkInFuncional.Value = 1 And VB.Val(mskcdIndicadorFuncional.Text) > 0 Then
			CarregaArrayResumo(snpRelatorio("nrSequencia").Value,
							   snpRelatorio("CdEmpresaTransp").Value,
							   snpRelatorio("CdLinhaTransp").Value,
							   glfValorTarifa,
							   glfValesMes,
							   pconta)
		Else
			CarregaArrayResumo(snpRelatorio("cdLotacao").Value,
							   snpRelatorio("CdEmpresaTransp").Value,
							   snpRelatorio("CdLinhaTransp").Value,
							   glfValorTarifa,
							   glfValesMes,
							   pconta)
		End If

		' The money total adds the recorded VlGasto, not tariff times vouchers.
		glfTotal += snpRelatorio("VlGasto").Value

	End Sub

	Private Sub ImprimeCabecSimplificado(ByRef snpRelatorio As DAORecordset)

		Dim pCabec1 As String
		Dim pCabec As String

		' No header is printed when chkSomente is checked.
		If chkSomente.Value <> 1 Then

			pCabec = VB6.String6(141, "-")
			Call supImprimeLinha(pCabec, "")

			pCabec1 = " MATRÍCULA BENEFICIÁRIO                 "

			' Each optional column adds either its heading or the same number of spaces, so later
			' headings keep their positions.
			If Me.chkEmpLinha.Value = 1 Then
				pCabec1 = pCabec1 + "EMPRESA LINHA       "
			Else
				pCabec1 = pCabec1 + "                    "
			End If

			If chkdevolucao.Value = 1 Then
				pCabec1 = pCabec1 & "DEVOLV "
			Else
				pCabec1 = pCabec1 & "       "
			End If

			If chkSituacao.Value = 1 Then
				pCabec1 = pCabec1 & "              SITUAÇÃO             "
			Else
				pCabec1 = pCabec1 & "                                   "
			End If

			pCabec1 = pCabec1 + "VALE MÊS   ASSINATURA BENEFICIÁRIO"


			Call supImprimeLinha(pCabec1, "")
			pCabec = VB6.String6(141, "-")
			Call supImprimeLinha(pCabec, "")

			' In indicator mode, the indicator's number and description are printed under the
			' header, with a blank line before and after.
			If optSimplificado.Value And chkInFuncional.Value = 1 And VB.Val(mskcdIndicadorFuncional.Text) > 0 Then

				pCabec = ""
				Call supImprimeLinha(pCabec, "")
				pCabec1 = (Chr(32) & " Indicador Funcional: " & snpRelatorio("nrSequencia").Value & " - " &
					snpRelatorio("dsSequencia").Value)
				Call supImprimeLinha(pCabec1, "")
				pCabec = ""
				Call supImprimeLinha(pCabec, "")

			End If

		End If

	End Sub

End Class
