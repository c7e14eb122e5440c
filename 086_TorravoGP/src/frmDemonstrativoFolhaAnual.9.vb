' Produces an annual synthetic payroll statement as a printed report, and supplies the form's
' setup and teardown. The print handler checks the calculation type and opens the report. It then
' sizes the per-level and per-verba accumulation arrays from the highest verba code and walks
' month by month from the start date to the end date. Each month's first and last day go to
' ImprimeMes, and the general totals are printed after the last month. The flags
' locAcumulaTotalGeral and locImprimeTotalGeral, the level tables and locNomeTabela are shared
' state between these calls. Detail lines go through ImprimeLinhaDetalhe, which reprints the
' lotação header after a page break.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = VBLibrary.VBRUN
Imports VBLibrary
Imports SUControls
Imports SULibrary.modSUFORMS
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUSQL

Partial Public Class frmDemonstrativoFolhaAnual
	Inherits frmBase
	
	
	'OTIMIZACAO
	
	'Total Geral
	
	Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime
		' Cancelling through glbRelatorioCancelado jumps to Fim, so the temporary table, cancel
		' form, report and progress window are still cleaned up; a runtime error goes to
		' supTrataErro instead.
		On Error GoTo ErrorHandler
		
		Dim NroMeses As Short
		Dim vMes As Short
		Dim varDtIni, varDtfim As Object

		dadosSelecaoFuncionario.inAnalitico = 0
		
		' ListIndex -1 means no calculation type is selected; the check runs before the report is
		' opened, so nothing needs cleaning up yet.
		If cboTpCalculo.ListIndex = -1 Then
			supSMsgBox("Selecione o tipo de cálculo.", 48)
			Exit Sub
		End If
		
		''cria linha separada
		If Not supInicializaRelatorio(229, "<@" & glbNomeEmpresa & "@><@(Sintético)     Tipo Cálculo = " & locTpCalculo & "-" & cboTpCalculo.Text & "    Sq=" & cboSqCalculo.Text & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then Exit Sub
		
		InstanciaProgressoCria("Processando", 1, True, " ", " ", " ", " ", False)
		
		'Numero de meses que serao processador:
		NroMeses = VB6VariantMethods.DateDiff6("m", mskDtDe.FormattedText, mskDtAte.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1
		
		'Inicializa variavel global do nivel
		locIndNivel = 0
		'Inicializa variavel global dos ivels
		locAcumulaTotalGeral = 0
		locImprimeTotalGeral = 0
		
		dadosSelecaoFuncionario.dtDe = mskDtDe.FormattedText
		dadosSelecaoFuncionario.dtAte = mskDtAte.FormattedText
		'UPGRADE_WARNING: Lower bound of array locListaVerbas was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-5C49-476E-89C9-1C466A1C5E39"'
		ReDim locListaVerbas(0)
		'UPGRADE_WARNING: Lower bound of array locListaVerbasF was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-5C49-476E-89C9-1C466A1C5E39"'
		ReDim locListaVerbasF(0)
		
		'UPGRADE_WARNING: Lower bound of array locLiquidoNivelG was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-5C49-476E-89C9-1C466A1C5E39"'
		VB6ArrayMethods.Redim6(locLiquidoNivelG, 0, 0)
		
		' The highest verba code sets the upper bound of LocVerbasNivelG and LocVerbasNivelDG, so
		' a verba code can index them directly; the recordset is closed once both arrays are
		' sized.
		glbSQL = "Select max(cdVerba) as nroVerbas from Verba"
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO_OPEN_DYNASET, glbPlataforma) Then Exit Sub
		
		'UPGRADE_WARNING: Lower bound of array LocVerbasNivelG was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-5C49-476E-89C9-1C466A1C5E39"'
		VB6ArrayMethods.Redim6(LocVerbasNivelG, 0, CInt(glbSnapShot("nroVerbas").Value), 0, 0)
		'UPGRADE_WARNING: Lower bound of array LocVerbasNivelDG was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-5C49-476E-89C9-1C466A1C5E39"'
		VB6ArrayMethods.Redim6(LocVerbasNivelDG, 0, CInt(glbSnapShot("nroVerbas").Value), 0, 0)
		
		glbSnapShot.Close()
		
		'UPGRADE_WARNING: Lower bound of array locLiquidoNivelDG was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-5C49-476E-89C9-1C466A1C5E39"'
		VB6ArrayMethods.Redim6(locLiquidoNivelDG, 0, 0)
		
		'UPGRADE_WARNING: Lower bound of array locTabNiveisG was changed from 1 to 0. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="0F1C9BE1-5C49-476E-89C9-1C466A1C5E39"'
		VB6ArrayMethods.Redim6(locTabNiveisG, 0, 0)
		' Entry 0 of the level table is the overall total, named Geral, with its value and
		' counters zeroed before any month adds to them.
		locTabNiveisG(0).cdLotacao = ""
		locTabNiveisG(0).nome = "Geral"
		locTabNiveisG(0).Valor(1) = 0
		locTabNiveisG(0).reglidos = 0
		locTabNiveisG(0).qtde1 = 0
		
		ReDim locHistoricoDatasNivelG(13, 99, 0)
		
		' With no totalization level chosen, only the general total is produced, so printing it is
		' enabled before the loop.
		If dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Then
			locImprimeTotalGeral = -1
		End If
		
		'Processa o numero de meses
		For vMes = 1 To NroMeses
			
			' NroMeses counts calendar months inclusively, so a range whose months differ by 2
			' gives 3 passes. Subtracting one month and then adding vMes months makes pass 1 start
			' at dtDe and each later pass start one month further. varDtfim is the day before the
			' first of the following month, which is the last day of the month.
			varDtIni = VB6VariantMethods.DateAdd6("m", vMes, VB6VariantMethods.DateAdd6("m", -1, mskDtDe.FormattedText))
			varDtfim = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(varDtIni, "mm/yyyy", 0, 0)))
			
			InstanciaProgressoAtualiza(" ", VB6Methods.Format6(varDtIni, "mm/yyyy", 0, 0), "Selecionando", "", 0)
			
			' Checked once per month, before that month is selected and printed.
			If glbRelatorioCancelado = True Then
				GoTo Fim
			End If
			
			If dadosSelecaoFuncionario.nrNivelTotalizacao = 0 Then
				
				' Months after the first carry the general total forward instead of starting it
				' fresh; the comparison is on strings, so it relies on both dates having the same
				' text format.
				If CStr(varDtIni) <> dadosSelecaoFuncionario.dtDe Then
					locAcumulaTotalGeral = -1
				End If
				
				' The month whose last day equals dtAte is the final one, and the general total is
				' printed then.
				If CStr(varDtfim) = dadosSelecaoFuncionario.dtAte Then
					locImprimeTotalGeral = -1
				End If
				
			End If
			
			'Faz o processamento do mes
			ImprimeMes(varDtIni, varDtfim, chkAgrupar.Value = VBRUN.CheckBoxConstants.vbChecked)
			
		Next vMes
		
		' Level 0 is the Geral entry set up above, printed once for the whole range after all
		' months.
		Call Imprimir_Totais_Por_NivelG(0, mskDtDe.FormattedText, mskDtAte.FormattedText)

Fim: 
		
		' The temporary table is dropped from the work database here, while DestroiTabelaTemp
		' drops it from the company database.
		glbSQL = "Drop Table " & locNomeTabela
		supCreateRecordset(glbSQL, 128, glbDatabaseWork, glbDataBaseWorkODBC, TipoRecordset.DAO_OPEN_SNAPSHOT, glbPlataforma)
		
		VB6Methods.Unload6(frmCancelaRelatorio)
		
		Call supFinalizaRelatorio(Nothing)
		
		Call InstanciaProgressoDestroi()
		
		Exit Sub
		
ErrorHandler: 
		
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		On Error GoTo ErrorHandler
		
		Call LimpaForm()
		
		Exit Sub
		
ErrorHandler: 
		
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Called on unload, where On Error Resume Next ignores any failure of the drop.
	''' </summary>
	Private Sub DestroiTabelaTemp()
		
		
		glbSQL = "Drop Table " & locNomeTabela
		supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.DAO_OPEN_SNAPSHOT, glbPlataforma)
		
	End Sub
	
	Private Sub Form_Load()
		On Error GoTo ErrorHandler
		
		Dim locIndex As Short
		
		Call ajustaPropriedadesPadrao(Me)
		
		lblSimulada.ForeColor = System.Drawing.Color.Red
		
		'achar codigo principal da mascara
		glbcdOrganogramaPrincipal = BuscaOrganogramaPrincipal()
		LocMascara = ProcuraMascaraLotacao(glbcdOrganogramaPrincipal)
		
		'PRINCIPAL:
		'Inicializacao de Variaveis
		loccdVerbaProvento = 1155
		loccdVerbaDesconto = 1156
		loccdVerbaVantagem = 1157
		loccdVerbaLiquido = 1013
		
		locOrdemF = 0
		
		cboTipoValor.AddItem("Vlr. Mensal", -1)
		cboTipoValor.AddItem("Vlr. Integral", -1)
		cboTipoValor.ListIndex = 0
		LocTipoValor = "  VlMensal"

		dadosSelecaoFuncionario.dtDe = glbDtRef
		mskDtDe.Text = glbDtRef
		mskDtAte.Text = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
		dadosSelecaoFuncionario.dtAte = mskDtAte.Text
		
		locData = glbDtRef
		
		'OBRIGACAO DA ROTINA DE SELECAO DE FUNCIONARIO
		dadosSelecaoFuncionario.inOrganogramaQuebra = -1
		
		Call cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locIndex, False)
		cboTpCalculo.AddItem("Todos", -1)
		cboTpCalculo.ListIndex = locIndex
		
		lblSimulada.Visible = False
		
		' chkAgrupar and chkListarComplemento are set twice; the later unchecked values are the
		' ones that remain.
		chkFormadora.Value = VBRUN.CheckBoxConstants.vbUnchecked
		chkAgrupar.Value = VBRUN.CheckBoxConstants.vbChecked
		chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbChecked
		chkSepararDemitidos.Value = VBRUN.CheckBoxConstants.vbUnchecked
		chkLado.Value = VBRUN.CheckBoxConstants.vbUnchecked
		chkAgrupar.Value = VBRUN.CheckBoxConstants.vbUnchecked
		chkListarComplemento.Value = VBRUN.CheckBoxConstants.vbUnchecked
		chkQuebra.Value = VBRUN.CheckBoxConstants.vbUnchecked
		cboTipoValor.ListIndex = 0
		' The five Tab keystrokes move focus forward five controls once the form is active.
		Call SendKeys("{Tab}", False)
		Call SendKeys("{Tab}", False)
		Call SendKeys("{Tab}", False)
		Call SendKeys("{Tab}", False)
		Call SendKeys("{Tab}", False)
		
		Exit Sub
		
ErrorHandler: 
		
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	Private Sub Form_Unload(ByRef Cancel As Short)
		On Error Resume Next
		DestroiTabelaTemp()
	End Sub
	
	''' <summary>
	''' Returns -1 when VerbaTipoProcesso links process type 28 to the given verba, or to any verba
	''' when the code is zero or less; otherwise it returns 0. A failed recordset or an error leaves
	''' the default 0.
	''' </summary>
	Private Function funAcumularComplemento(ByVal PcdVerba As Short) As Short
		On Error GoTo ErrorHandler
		
		If PcdVerba > 0 Then
			If Not supExisteSQL("Select * FROM VerbaTipoProcesso WHERE cdTipoProcesso = 28 and cdVerba = " & PcdVerba, 512, glbDatabaseEmpresaODBC) Then
				funAcumularComplemento = 0
			Else
				funAcumularComplemento = -1
			End If
		Else
			glbSQL = "Select * FROM VerbaTipoProcesso WHERE cdTipoProcesso = 28 "
			If Not supCreateRecordset(glbSQL, 64, glbDataBaseEmpresa, glbDataBaseFilter, TipoRecordset.DAO_OPEN_TABLE, glbPlataforma, snpComplemento) Then GoTo Fim
			If snpComplemento.EOF Then
				funAcumularComplemento = 0
			Else
				funAcumularComplemento = -1
			End If
		End If
		
		Exit Function
		
ErrorHandler: 
		
		Call supTrataErro(Err, Nothing)
		
Fim: 
	End Function
	
	
	''' <summary>
	''' When a printed line causes a page break, the lotação header for locNivelCabecalho levels is
	''' printed again on the new page, unless locImprimeCabecalho is set.
	''' </summary>
	Private Sub ImprimeLinhaDetalhe(ByRef pLinha As String, Optional ByVal PParametro As String = "")
		
		supImprimeLinha(pLinha, PParametro)
		
		If glbSaltouPagina Then
			
			If Not locImprimeCabecalho Then
				Call ImprimeNomeLotacoes(locNivelCabecalho)
			End If
			
		End If
		
	End Sub
	
	Private Sub ImprimeNomeCargoVinculo(ByVal parcdCargo As Short, ByVal parDsCargo As String)
		
		Dim vLinhaImp As String
		
		' Cargo takes precedence over vínculo when both break options are set, and glbSQL serves
		' as the line buffer.
		If dadosSelecaoFuncionario.inOpcaoQuebraCargo Then
			glbSQL = "Cargo: " & parcdCargo & " - " & parDsCargo
		Else
			If dadosSelecaoFuncionario.inOpcaoQuebraVinculo Then 
				glbSQL = "Vínculo: " & parcdCargo & " - " & parDsCargo
			End If
		End If
		
		Call ImprimeLinhaDetalhe(glbSQL, "<N>")
		vLinhaImp = ""
		Call ImprimeLinhaDetalhe(vLinhaImp, "")
		
		' Clears locQuebrouCargo once the heading and its blank line are printed.
		locQuebrouCargo = 0
		
	End Sub
	
	Private Sub ImprimeNomeLotacoes(ByVal parNivel As Short)
		
		Dim vIndex As Short
		Dim vLinhaImp As String
		
		' Nothing is printed when the first level has a blank name.
		If Trim(locTabNiveis(1).nome) <> "" Then
			glbSQL = "Lotação: "
			
			For vIndex = 1 To parNivel
				' Each level is indented by its Nivel count of spaces. After the first line, the
				' nine-space prefix matches the width of "Lotação: ", so the names line up under
				' it.
				glbSQL = glbSQL & VB6Methods.String6(locTabNiveis(vIndex).Nivel, " ") & locTabNiveis(vIndex).nome
				Call ImprimeLinhaDetalhe(glbSQL, "<N>")
				glbSQL = Space(9)
			Next 
			vLinhaImp = ""
			Call ImprimeLinhaDetalhe(vLinhaImp, "")
		End If
		
	End Sub

End Class
