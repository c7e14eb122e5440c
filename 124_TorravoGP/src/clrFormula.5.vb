' Drives a form for viewing and editing a calculation formula. The formula is stored as a Formula
' header row plus BaseFormula component rows. Le_RegFormula loads a formula by its numeric code
' and groups the components into grid rows, one row per stage, with columns C1..Cn per component.
' Inclui_Faixa_Grid encodes a component typed into the combo boxes as the same fixed-width text
' used by those cells. The form caption doubles as shared state: "(Consulta)" marks read-only mode
' and tells Form_Unload whether to call SegurancaVerbaDrop. The locEtapa* fields hold zero-based
' stage numbers, with -1 meaning none, and MostraBaseCalculoComplemento compares them against the
' selected row.
Option Strict Off
Option Explicit On
Imports GARMETIX.GP.Utils
Imports VBLibrary.VB6.Standard
Imports Microsoft.VisualBasic.FileIO
Imports VBLibrary.VB6
Imports SUControls
Imports VBLibrary
Imports SULibrary
Imports GP.Comum
Imports LayoutsESocial

Partial Public Class clrFormula
	Inherits SULibrary.SUControlador
	
	
	''' <summary>
	''' Order matters here: the mode and caption are set first, then the combo lists are filled,
	''' then Limpa_form, ReabreArquivo and sequencia run, and the grids are initialised last.
	''' </summary>
	Public Sub Form_Load()
		Try
			
			Call ajustaPropriedadesPadrao(Me.Form)
			
			locClicouComponente = 0
			locExplica = 0
			
			' In the VB6 pointer convention 11 is the hourglass; it stays on until the value 0 is
			' assigned near the end of this method.
			Screen6.MousePointer = 11
			
			txtTraduz.Visible = False
			' On desktop, txtTraduz is stretched to fill almost the whole form, keeping a margin
			' for the borders and title.
			If supAmbienteDesktop Then
				txtTraduz.Top = 1
				txtTraduz.Left = 1
				txtTraduz.Width = Me.Form.Width - 95
				txtTraduz.Height = Me.Form.Height - 390
			End If
			
			' The form opens read-only in two cases: SegurancaVerbaCreate returns nonzero, or
			' Verifica_Seguranca_Calculo reports a pending calculation (non-empty string). Only
			' the second case shows a message.
			If SegurancaVerbaCreate() = 0 Then
				
				'Verifica se algum processo de cálculo está pendente; se estiver, não poderá alterar esta fórmula
				If Verifica_Seguranca_Calculo(dadosSelecaoFuncionario) <> "" Then
					' The "(Consulta)" suffix is tested with InStr in Form_Unload, so this exact
					' caption text must be kept.
					Me.Form.Text = "Fórmula (Consulta)"
					txtdsFormula.Enabled = False
					trgComponente.Enabled = False
					trgParcela.Enabled = False
					cmdNova.Enabled = False
					cmdInsere.Enabled = False
					cboLancamento.Enabled = False
					Label3.Enabled = False
					mskCdConteudo.Enabled = False
					Label4.Enabled = False
					cboMes.Enabled = False
					Label5.Enabled = False
					cboOperacao.Enabled = False
					Label6.Enabled = False
					If supAmbienteDesktop Then
						mskcdFormula.ForeColor = Color.Blue
						mskcdFormula.BackColor = VB6Support.FromOleColor6(8454143)
					End If
					Call supSMsgBox("Existe um Processo de Cálculo em andamento ou interrompido.", 48)
				Else
					Me.Form.Text = "Fórmula"
				End If
			Else 
				Me.Form.Text = "Fórmula (Consulta)"
				txtdsFormula.Enabled = False
				trgComponente.Enabled = False
				trgParcela.Enabled = False
				cmdNova.Enabled = False
				cmdInsere.Enabled = False
				cboLancamento.Enabled = False
				Label3.Enabled = False
				mskCdConteudo.Enabled = False
				Label4.Enabled = False
				cboMes.Enabled = False
				Label5.Enabled = False
				cboOperacao.Enabled = False
				Label6.Enabled = False
				If supAmbienteDesktop Then
					mskcdFormula.ForeColor = Color.Blue
					mskcdFormula.BackColor = VB6Support.FromOleColor6(8454143)
				End If
			End If
			
			
			' Read later in Le_RegFormula: the retification checkboxes are enabled only for codes
			' below this limit or from 4000 to 5999. For example, 4500 qualifies but 2000 does
			' not.
			locLimite = 1000
			
			
			' Inclui_Faixa_Grid takes the first two characters of the selected text as the launch
			' type, so every item must keep its two-letter prefix.
			cboLancamento.AddItem("VM - Valor Mensal", -1)
			cboLancamento.AddItem("VB - Valor Base", -1)
			cboLancamento.AddItem("VI - Valor Integral", -1)
			cboLancamento.AddItem("VL - Valor Lançado", -1)
			cboLancamento.AddItem("IE - Indicador Econômico", -1)
			cboLancamento.AddItem("FC - Faixa de Comparação", -1)
			cboLancamento.AddItem("CT - Constante de Cálculo", -1)
			cboLancamento.AddItem("FS - Faixa Salarial", -1)
			cboLancamento.AddItem("CG - Cargo/Faixa Fixado", -1)
			cboLancamento.AddItem("CL - Cargo/Faixa Lançado", -1)
			cboLancamento.AddItem("QD - Dependentes", -1)
			cboLancamento.AddItem("AR - Arredondamento", -1)
			cboLancamento.AddItem("IR - Imposto de Renda", -1)
			cboLancamento.AddItem("IF - INSS Funcionário", -1)
			cboLancamento.AddItem("II - INSS IR", -1)
			cboLancamento.AddItem("QM - Qtde. Mensal", -1)
			cboLancamento.AddItem("QI - Qtde. Integral", -1)
			cboLancamento.AddItem("HC - Horas Calendário", -1)
			cboLancamento.AddItem("HI - Horas Integral", -1)
			cboLancamento.AddItem("HM - Horas Mensal", -1)
			cboLancamento.AddItem("ZN - Zera Negativo", -1)
			cboLancamento.AddItem("ZP - Zera Positivo", -1)
			cboLancamento.AddItem("FI - Filtro", -1)
			cboLancamento.AddItem("TR - Trunca Resultado", -1)
			cboLancamento.AddItem("CD - Casas Decimais", -1)
			cboLancamento.AddItem("VC - Valor Movimento", -1)
			cboLancamento.AddItem("VA - Valor Acumulado", -1)
			
			
			' Month items are two-digit strings; selecting index 0 makes "00" the default.
			cboMes.AddItem("00", -1)
			cboMes.AddItem("01", -1)
			cboMes.AddItem("02", -1)
			cboMes.AddItem("03", -1)
			cboMes.AddItem("04", -1)
			cboMes.AddItem("05", -1)
			cboMes.AddItem("06", -1)
			cboMes.AddItem("07", -1)
			cboMes.AddItem("08", -1)
			cboMes.AddItem("09", -1)
			cboMes.AddItem("10", -1)
			cboMes.AddItem("11", -1)
			cboMes.AddItem("12", -1)
			cboMes.AddItem("81", -1)
			cboMes.AddItem("82", -1)
			cboMes.AddItem("91", -1)
			cboMes.AddItem("92", -1)
			cboMes.AddItem("93", -1)
			cboMes.AddItem("94", -1)
			cboMes.AddItem("95", -1)
			cboMes.AddItem("99", -1)
			cboMes.ListIndex = 0
			
			' Each operation is a single character; Inclui_Faixa_Grid pads it with a space to fill
			' a two-character slot.
			cboOperacao.AddItem("+", -1)
			cboOperacao.AddItem("-", -1)
			cboOperacao.AddItem("*", -1)
			cboOperacao.AddItem("/", -1)
			
			Call Limpa_form()
			Call ReabreArquivo()
			Call sequencia()
			
			mskCdVerba.Enabled = False
			
			locMouse = 0
			If supAmbienteDesktop Then
				pnlAviso.BackColor = VB6Support.FromOleColor6(8454143)
				
				pnlAviso.ForeColor = Color.Blue
				
				Label3.FontBold = False
				Label4.FontBold = False
				Label5.FontBold = False
				Label6.FontBold = False
			End If
			
			Screen6.MousePointer = 0
			
			Call eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)
			Call InicializaGrade
			
		Catch excecao As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
	
	''' <summary>
	''' Grids are detached and the formula recordset closed before the security release.
	''' SegurancaVerbaDrop runs only when the caption shows the form was not opened read-only.
	''' </summary>
	Public Sub Form_Unload(ByRef Cancel As Short)
		Try
			If Not glfGridComponente Is Nothing Then glfGridComponente.Grid = Nothing
			If Not glfGridParcela Is Nothing Then glfGridParcela.Grid = Nothing
			If Not glfGridVerbas Is Nothing Then glfGridVerbas.Grid = Nothing
			If Not snpFormula Is Nothing Then snpFormula.Close()
			
			If InStr(Me.Form.Text, "(Consulta)") = 0 Then
				Call SegurancaVerbaDrop()
			End If
		Catch excecao As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
	''' <summary>
	''' A ListIndex of -1 leaves no selection; Inclui_Faixa_Grid reads a missing operation this way
	''' and writes two blanks instead.
	''' </summary>
	Private Sub LimpaCamposComponente()
		
		cboLancamento.ListIndex = -1
		mskCdConteudo.Clear()
		mskCdConteudo.Description = ""
		cboMes.ListIndex = -1
		cboOperacao.ListIndex = -1
	End Sub
	
	''' <summary>
	''' Builds one component cell and places it in C1 of the record current after
	''' IncluiParcelaAbaixo. For operation "+", type "VB", content 15 and month "01", the cell is "+
	''' VB001501 " (11 characters). With no operation it becomes "  VB001501 ". The only value ever
	''' returned is "OK".
	''' </summary>
	Private Function Inclui_Faixa_Grid() As String
		Dim locCampo As String
		Inclui_Faixa_Grid = "OK"
		
		' An empty content is stored as "0", which then formats to "0000".
		If Trim(mskCdConteudo.Text) = "" Then
			
			mskCdConteudo.Text = "0"
			
		End If
		
		' An empty month falls back to the first item, "00".
		If Trim(cboMes.Text) = "" Then
			cboMes.ListIndex = 0
		End If
		
		If cboOperacao.ListIndex = -1 Then
			locCampo = "  "
		Else
			locCampo = cboOperacao.Text & " "
		End If
		
		
		locCampo = locCampo & Mid(cboLancamento.Text, 1, 2)
		
		locCampo = locCampo & Format6((mskCdConteudo.Text), "0000", 0, 0)
		
		locCampo = locCampo & Format6((cboMes.Text), "00", 0, 0) & " "
		
		' Column C1 is created and the grid rebuilt before FieldByName, so the write below has a
		' field to target.
		If Not glfGridParcela.Dados.FieldExists("C1") Then
			Call ParcelaAdicionaColuna("C1")
			glfGridParcela.MontaGrid()
		End If
		
		Call IncluiParcelaAbaixo()
		
		glfGridParcela.Dados.FieldByName("C1").AsString = locCampo
		glfGridParcela.Atualiza()
		
		glfGridParcela.Dados.Index = trgParcela.RowIndex
		Call PopulaComponenteAPartirDaParcela()
		Call LimpaCamposComponente()
		
		
		' Moves the component grid to the row matching the parcel column index, but only when the
		' component grid has at least that many rows.
		If glfGridComponente.Dados.Count >= trgParcela.ColumnIndex Then
			glfGridComponente.Dados.Index = trgParcela.ColumnIndex
			
			trgComponente.RowIndex = trgParcela.ColumnIndex
			
			trgComponente.Refresh(0)
			
			glfGridComponente.Atualiza()
		End If
		
	End Function
	
	
	''' <summary>
	''' Reloads the whole form from the database. First the stage markers are reset to -1 and all
	''' three grids emptied. Then Formula is read by code; an unknown code switches to new-formula
	''' mode. Otherwise the description, stage markers, stage components, retification flags and the
	''' excluded-items grid are loaded.
	''' </summary>
	Private Sub Le_RegFormula()
		Dim locRetorno As String
		Dim snpParcelas As DAORecordset
		Dim locEtapaAnterior As Short
		Dim locIndiceColuna As Short
		Dim locIndiceColunaAnterior As Short
		
		Try
			chkBaseCalculo.Value = 0
			chkBaseCalculoResultado.Value = 0
			locEtapaBaseCalculo = -1
			locEtapaBaseCalculoResultado = -1
			chkComplemento.Value = 0
			chkComplementoResultado.Value = 0
			locEtapaComplemento = -1
			locEtapaComplementoResultado = -1
			
			glfGridParcela.Dados.DeleteAll()
			
			glfGridComponente.Dados.DeleteAll()
			glfGridVerbas.Dados.DeleteAll()
			
			Screen6.MousePointer = 11
			
			If HabilitaManutencao(False) Then
				sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
			End If
			Call HabilitaVerbaUtilizada(mskcdFormula.Text)
			
			' Val turns non-numeric text into 0, so the query never breaks on text input.
			locRetorno = "SELECT * FROM Formula WHERE cdFormula = " & Val(mskcdFormula.Text)
			
			
			If Not supCreateRecordset(locRetorno, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Newrecordset, glbPlataforma, snpFormula) Then
				Exit Sub
			End If
			
			If snpFormula.EOF Then
				Call HabilitaNovaFormula()
				Screen6.MousePointer = 0
				Exit Sub
			Else
				If HabilitaManutencao(False) Then
					sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
				End If
				
				
				txtdsFormula.Text = snpFormula("dsFormula").Value
				' A NULL stage column becomes -1. Grid rows start at 1, so RowIndex-1 is never
				' negative and -1 matches no row.
				locEtapaBaseCalculo = CShort(If(IsNull(snpFormula("nrEtapaBaseCalculo").Value), -1, snpFormula("nrEtapaBaseCalculo").Value))
				locEtapaComplemento = CShort(If(IsNull(snpFormula("nrEtapaComplemento").Value), -1, snpFormula("nrEtapaComplemento").Value))
				locEtapaBaseCalculoResultado = CShort(If(IsNull(snpFormula("nrEtapaBaseCalculoR").Value), -1, snpFormula("nrEtapaBaseCalculoR").Value))
				locEtapaComplementoResultado = CShort(If(IsNull(snpFormula("nrEtapaComplementoR").Value), -1, snpFormula("nrEtapaComplementoR").Value))
				
				' Only TpEtapa 01 rows are read, ordered by stage and then sequence, so the
				' components of one stage arrive consecutively.
				locRetorno = "Select * from BaseFormula where TpEtapa = 01 and cdFormula = " & Val(mskcdFormula.Text) & " Order By cdFormula , CdEtapa , SqBaseFormula"
				
				If Not supCreateRecordset(locRetorno, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Newrecordset, glbPlataforma, snpParcelas) Then
					snpFormula.Close()
					Exit Sub
				End If
				
				' Each distinct CdEtapa becomes one grid row, and its components fill C1, C2 and
				' so on. For stages 0, 0, 1 the result is row 1 with C1 and C2, and row 2 with C1.
				' Columns are added on demand, so the stage with the most components sets the
				' column count.
				If Not snpParcelas.EOF Then
					
					locEtapaAnterior = 0
					If Not snpParcelas.EOF Then
						locEtapaAnterior = snpParcelas("CdEtapa").Value
					End If
					
					locIndiceColuna = 0
					
					glfGridParcela.Dados.Insert()
					
					While Not snpParcelas.EOF
						
						locIndiceColuna = locIndiceColuna + 1
						
						If Not glfGridParcela.Dados.FieldExists("C" & locIndiceColuna) Then
							Call ParcelaAdicionaColuna("C" & locIndiceColuna)
						End If
						
						glfGridParcela.Dados.FieldByName("C" & locIndiceColuna).AsString = snpParcelas("TpOperacao").Value & " " & snpParcelas("TpLancamento").Value & Format6(snpParcelas("CdConteudo").Value, "0000", 0, 0) & Format6(snpParcelas("InMesReferencia").Value, "00", 0, 0) & " "
						
						snpParcelas.MoveNext()
						
						' At end of data only the counters are reset, since the loop ends on its
						' next check.
						If snpParcelas.EOF Then
							locEtapaAnterior = locIndiceColunaAnterior
							locIndiceColuna = 0
						ElseIf locEtapaAnterior <> snpParcelas("CdEtapa").Value Then
							glfGridParcela.Dados.Insert()
							locEtapaAnterior = snpParcelas("CdEtapa").Value
							locIndiceColuna = 0
						End If
						
						If Not snpParcelas.EOF Then
							locIndiceColunaAnterior = snpParcelas("CdEtapa").Value
						End If
						
					End While
					
					' The number of stage rows loaded.
					locIndiceParcela = CShort(glfGridParcela.Dados.Count)
					
					Call Limpa_Componente()
					
				End If
				
				snpParcelas.Close()
				
				Call Limpa_Verbas()
				' The database stores true as -1; the checkbox shows it as 1.
				chkConsiderarRetificacaoMovimento.Value = If(snpFormula("inRetificacaoMovto").Value = -1, 1, 0)
				chkConsiderarRetificacaoMovimentoComplementar.Value = If(snpFormula("inRetificacaoMovtoCompl").Value = -1, 1, 0)
				' Both retification checkboxes can be edited only in editable mode and only for
				' codes in the ranges allowed by locLimite.
				If Me.Form.Text = "Fórmula" And (CDbl(Me.mskcdFormula.Text) < locLimite Or (Val(Me.mskcdFormula.Text) >= 4000 And Val(Me.mskcdFormula.Text) <= 5999)) Then
					chkConsiderarRetificacaoMovimento.Enabled = True
					chkConsiderarRetificacaoMovimentoComplementar.Enabled = True
					Call subVerificaVerbaTipoProcesso()
				End If
				
				
				' Lists the items excluded for this formula, with descriptions taken from Verba.
				locRetorno = "SELECT FormulaRetDesprezar.CdVerba, Verba.DsVerba "
				locRetorno = locRetorno & " FROM FormulaRetDesprezar "
				locRetorno = locRetorno & " INNER JOIN Verba ON Verba.CdVerba = FormulaRetDesprezar.CdVerba "
				locRetorno = locRetorno & " WHERE FormulaRetDesprezar.CdFormula = " & Val(mskcdFormula.Text)
				
				glfGridVerbas.Dados.LoadFromSQL(locRetorno, glbDatabaseEmpresaODBC, 0, False)
				glfGridVerbas.Atualiza()
			End If
			
			
			mskcdFormula.Enabled = False
			' When both retification options are off, the excluded-items rows are deleted from the
			' database straight away during loading. If that delete fails, the method exits before
			' the parcel grid is built.
			If chkConsiderarRetificacaoMovimento.Value = 0 And chkConsiderarRetificacaoMovimentoComplementar.Value = 0 Then
				locRetorno = "DELETE FROM FormulaRetDesprezar WHERE CdFormula = " & Val(mskcdFormula.Text)
				
				If supExecutaSQL(locRetorno, 0, glbDatabaseEmpresaODBC) Then
					glfGridVerbas.Dados.DeleteAll()
				Else
					Exit Sub
				End If
			End If
			
			glfGridVerbas.Atualiza()
			
			Call eSocial_Desabilita_Botoes_CalculoFechado(Me.sbbButtonBar)
			
			Call MostraLabelIncidenciaPessoa()
			
			glfGridParcela.MontaGrid()
			glfGridParcela.Atualiza()
			
			' Selects the first stage, then shows its components and its base/complement checkbox
			' state.
			If glfGridParcela.Dados.Count > 0 Then
				trgParcela.RowIndex = 1
				glfGridParcela.Dados.Index = 1
				
				Call PopulaComponenteAPartirDaParcela()
				Call MostraBaseCalculoComplemento()
			End If
			
			If glfGridParcela.Dados.Count > 0 Then
				Call supVoltaCampo(trgParcela)
				Call HabilitaCamposComponente()
			End If
			
			Screen6.MousePointer = 0
			
		Catch excecao As Exception
			
			Call supTrataErro(Err, vbNullString)
		End Try
		
		
	End Sub
	
	''' <summary>
	''' If HabilitaManutencao(True) returns false, saving and deleting are disabled and focus goes
	''' back to the code field. Otherwise the form starts with one empty stage and one empty
	''' component row.
	''' </summary>
	Private Sub HabilitaNovaFormula()
		If Not HabilitaManutencao(True) Then
			
			
			Screen6.MousePointer = 0
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			Call supVoltaCampo(mskcdFormula)
			
			Exit Sub
			
			
		End If
		
		trgParcela.Enabled = True
		trgComponente.Enabled = True
		
		glfGridParcela.Dados.DeleteAll()
		glfGridParcela.Dados.Insert()
		glfGridParcela.Atualiza()
		
		glfGridComponente.Dados.DeleteAll()
		glfGridComponente.Dados.Insert()
		glfGridComponente.Atualiza()
		
		trgParcela.RowIndex = 1
		glfGridParcela.Dados.Index = 1
		
		Call PopulaComponenteAPartirDaParcela()
		Call MostraBaseCalculoComplemento()
		Call HabilitaCamposComponente()
		
		If txtdsFormula.Enabled Then
			Call supVoltaCampo(txtdsFormula)
		End If
		
	End Sub
	
	''' <summary>
	''' Stage markers are zero-based while RowIndex starts at 1. For example, locEtapaBaseCalculo =
	''' 2 ticks chkBaseCalculo only when RowIndex is 3. The complement pair is always set as a
	''' mutually exclusive pair.
	''' </summary>
	Private Sub MostraBaseCalculoComplemento()
		If locEtapaBaseCalculo = (trgParcela.RowIndex - 1) Then
			chkBaseCalculo.Value = 1
		ElseIf locEtapaBaseCalculoResultado = (trgParcela.RowIndex - 1) Then
			chkBaseCalculo.Value = 0
			chkBaseCalculoResultado.Value = 1
		Else
			chkBaseCalculo.Value = 0
			chkBaseCalculoResultado.Value = 0
		End If
		
		If locEtapaComplemento = (trgParcela.RowIndex - 1) Then
			chkComplemento.Value = 1
			chkComplementoResultado.Value = 0
		ElseIf locEtapaComplementoResultado = (trgParcela.RowIndex - 1) Then
			chkComplemento.Value = 0
			chkComplementoResultado.Value = 1
		Else
			chkComplemento.Value = 0
			chkComplementoResultado.Value = 0
		End If
	End Sub
	
	''' <summary>
	''' Clears the component entry fields and disables them with their labels.
	''' </summary>
	Private Sub Limpa_Componente()

		Try
	
		Call LimpaCamposComponente
		cboLancamento.Enabled = False
		Label3.Enabled = False
		mskCdConteudo.Enabled = False
		Label4.Enabled = False
		cboMes.Enabled = False
		Label5.Enabled = False
		cboOperacao.Enabled = False
		Label6.Enabled = False
		
		

		Catch excecao As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
	''' <summary>
	''' Defaults to counting movement retification and not complementary retification.
	''' subAtualizaVerbas runs with these values before both boxes are disabled; Le_RegFormula
	''' re-enables them only for qualifying codes.
	''' </summary>
	Private Sub Limpa_Verbas()
		
		Try
			chkConsiderarRetificacaoMovimento.Value = 1 'todas as formulas por padrao = 1
			chkConsiderarRetificacaoMovimentoComplementar.Value = 0
			Call subAtualizaVerbas()
			chkConsiderarRetificacaoMovimento.Enabled = False
			chkConsiderarRetificacaoMovimentoComplementar.Enabled = False
		Catch excecao As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
	''' <summary>
	''' Resets the form to wait for a new formula code. The code field is enabled, save and delete
	''' are disabled, and every stage marker returns to -1.
	''' </summary>
	Private Sub Limpa_form()
		
		Try
			mskcdFormula.Clear()
			txtdsFormula.Clear()
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			mskcdFormula.Enabled = True
			chkBaseCalculo.Value = 0 
			locEtapaBaseCalculo = -1
			chkComplemento.Value = 0
			locEtapaComplemento = -1
			chkBaseCalculoResultado.Value = 0 
			locEtapaBaseCalculoResultado = -1
			chkComplementoResultado.Value = 0
			locEtapaComplementoResultado = -1
			
			Call Limpa_Componente()
			
			Call Limpa_Verbas()
			
			lblIncidenciaPessoa.Visible = False
			
			trgParcela.Enabled = True
			
		Catch excecao As Exception
			Call supTrataErro(Err, vbNullString)
		End Try
		
	End Sub
	
	''' <summary>
	''' Walks locVerbaPendente from index 0. Each entry still marked "N" is marked "S" before
	''' Sequencia_Verba_Pendente_Work runs, so a later pass skips it. The function returns -1 on the
	''' first status of -1, which also marks that entry "ERRO", and 0 otherwise.
	''' </summary>
	Private Function Loop_Verba_Pendente_Work() As Short
		Dim locListaIndice As Short
		Dim locCd As Short
		Dim locStatus As Short
		
		locListaIndice = 0
		locCd = -1
		Loop_Verba_Pendente_Work = 0
		
		Do 
			If locVerbaPendente(locListaIndice).InAlterouSequencia.Value = "N" Then
				
				locVerbaPendente(locListaIndice).InAlterouSequencia.Value = "S"
				
				locStatus = Sequencia_Verba_Pendente_Work(locVerbaPendente(locListaIndice).cdVerba, locVerbaPendente(locListaIndice).CdFormula)
				
				If supAmbienteDesktop Then
					pnlAviso.Caption = "Aguarde... Verificando Sequência de Cálculo (" & locVerbaPendente(locListaIndice).cdVerba & ")"
				End If
				
				If locStatus = -1 Then
					
					locVerbaPendente(locListaIndice).InAlterouSequencia.Value = "ERRO"
					
					Loop_Verba_Pendente_Work = - 1
					Exit Do
				ElseIf locStatus Then
					Call Verba_Pendente_Work(locVerbaPendente(locListaIndice).cdVerba, locStatus, locListaIndice)
				End If
			End If
			
			
			locListaIndice = locListaIndice + 1
			' UBound6 is read again on every iteration, so the loop runs to whatever upper bound
			' the array has at that moment. Setting locCd to 0 ends the Do...Loop While.
			If locListaIndice > UBound6(locVerbaPendente, 1) Then
				locCd = 0
			End If
		Loop While locCd = -1
		
	End Function
	
End Class
