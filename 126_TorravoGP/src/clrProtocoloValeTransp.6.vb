Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.Compatibility.VB6
Imports VBLibrary.Compatibility.VB6
Imports VBLibrary.ControlArray
Imports VBLibrary.Compatibility
Imports VBLibrary
Imports VBLibrary.ComVBClasses
Imports SUControls
Imports SULibrary
Imports GPForms

Partial Public Class clrProtocoloValeTransp
	Inherits SULibrary.SUControlador
	
	
	Public WithEvents lblDtFimPeriodo As SUControls.ISULabel
	Public WithEvents chkImprimeValor As SUControls.ISUCheckBox
	Public WithEvents chkinSuspensos As SUControls.ISUCheckBox
	Public WithEvents OptConjunto As SUControls.ISUOptionButton
	Public WithEvents OptIndividual As SUControls.ISUOptionButton
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents mskDtRef As SUControls.ISUMask
	Public WithEvents lblorg As SUControls.ISULabel
	
	Private Sub cmdSeleciona_Click()
		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			'    Data Normal
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			
			With GPForms.frmSeleciona
				.Caption = .Caption + " para " + Me.Form.Text
			End With
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			'    Se a Data Referencia na seleção for diferente de Data Abertura
			If VB6Methods.CDate6(VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "yyyy/mm", 0, 0)) <> VB6Methods.CDate6(VB6Methods.Format6(glfDtRef, "yyyy/mm", 0, 0)) Then
				mskDtRef.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
				glfDtRef = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
				LePeriodo()
			End If
			
			'UPGRADE_WARNING: UserControlBar propriedade Bar.supVoltaCampo tem um novo comportamento. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.11.0/DV_COMMON/10097.htm'
			SULibrary.modSULIB.supVoltaCampo(Me.sbbButtonBar)
			Exit Sub
			
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
			Exit Sub
		Finally
			' Runs on every exit, including Exit Sub and errors, so the hourglass never stays on.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub
	
	Private Sub ExcluiLinhaEmpresa()
		Dim intCont As Integer
		'**
		'**  Exclui a linha corrente do array VT das colunas
		'**  Movimenta todos elementos abaixo da linha corrente 1 elemento
		'**  para cima.
		'**
		If trgEmpresa.RowIndex > 0 Then
			' The array is used from index 1 to Rows and must hold at least Rows + 1 elements.
			' Each later row moves up one slot over the deleted one.
			For intCont = trgEmpresa.RowIndex + 1 To trgEmpresa.Rows
				glfMatrizEmpresa(intCont - 1).campo1 = glfMatrizEmpresa(intCont).campo1
				glfMatrizEmpresa(intCont - 1).campo2 = glfMatrizEmpresa(intCont).campo2
				glfMatrizEmpresa(intCont - 1).campo3 = glfMatrizEmpresa(intCont).campo3
				glfMatrizEmpresa(intCont - 1).campo4 = glfMatrizEmpresa(intCont).campo4
			Next 
			' Drops the last element, now duplicated by the shift.
			ReDim Preserve glfMatrizEmpresa(VB6ArrayMethods.UBound6(glfMatrizEmpresa, 1) - 1)
			'**  Caso seja o último elemento a ser excluido então
			'**  assume a matriz zerada.
			If VB6ArrayMethods.UBound6(glfMatrizEmpresa, 1) = 0 Then
				' Removing the last row would leave the grid empty, so one new empty row replaces
				' it.
				IncluiNovaLinhaEmpresa()
			Else
				'**  Caso contrário apenas atualiza a row do flex
				trgEmpresa.Rows = VB6ArrayMethods.UBound6(glfMatrizEmpresa, 1)
				trgEmpresa.Refresh(0)
			End If
		End If
	End Sub
	
	Private Sub ExcluiLinhaLotacao()
		Dim intCont As Integer
		'**
		'**  Exclui a linha corrente do array VT das colunas
		'**  Movimenta todos elementos abaixo da linha corrente 1 elemento
		'**  para cima.
		'**
		If trgLotacao.RowIndex > 0 Then
			' Same shifting as for the empresa grid, over six fields.
			For intCont = trgLotacao.RowIndex + 1 To trgLotacao.Rows
				glfMatrizLotacao(intCont - 1).campo1 = glfMatrizLotacao(intCont).campo1
				glfMatrizLotacao(intCont - 1).campo2 = glfMatrizLotacao(intCont).campo2
				glfMatrizLotacao(intCont - 1).campo3 = glfMatrizLotacao(intCont).campo3
				glfMatrizLotacao(intCont - 1).campo4 = glfMatrizLotacao(intCont).campo4
				glfMatrizLotacao(intCont - 1).campo5 = glfMatrizLotacao(intCont).campo5
				glfMatrizLotacao(intCont - 1).campo6 = glfMatrizLotacao(intCont).campo6
			Next 
			ReDim Preserve glfMatrizLotacao(VB6ArrayMethods.UBound6(glfMatrizLotacao, 1) - 1)
			'**  Caso seja o último elemento a ser excluido então
			'**  assume a matriz zerada.
			If VB6ArrayMethods.UBound6(glfMatrizLotacao, 1) = 0 Then
				' Keeps at least one row in the lotação grid.
				IncluiNovaLinhaLotacao()
			Else
				'**  Caso contrário apenas atualiza a row do flex
				trgLotacao.Rows = VB6ArrayMethods.UBound6(glfMatrizLotacao, 1)
				trgLotacao.Refresh(0)
			End If
		End If
	End Sub
	
	
	'UPGRADE_WARNING: Evento Form.Load tem um novo comportamento. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.11.0/DV_COMMON/10905.htm'
	Public Sub Form_Load()
		Dim rs As DAORecordset = Nothing
		
		Try
			Call ajustaPropriedadesPadrao(Me.Form)
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' Ctrl+F4 closes this screen. A missing reference date, settings row or voucher break
			' setting leaves nothing to report on.
			If Not VB6Methods.IsDate6(glbDtRef) Then
				SendKeys("^{F4}", False)
				Exit Sub
			End If
			
			'    Data Normal
			dadosSelecaoFuncionario.dtAte = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, glbDtRef))
			' The selection covers the whole reference month: one month ahead less a day, e.g. the
			' 1st of March gives the 31st of March.
			dadosSelecaoFuncionario.dtDe = glbDtRef
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão de um objeto COMVariant. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.11.0/DV_COMMON/10915.htm'
			mskDtRef.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "mmyyyy", 0, 0)
			glfDtRef = glbDtRef
			
			If Not supCreateRecordset("InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpClientStatic, SULibrary.modSUSQL.glbPlataforma, rs) Then
				Exit Sub
			End If
			
			'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão do objeto rs.EOF. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.11.0/DV_COMMON/10905.htm'
			If rs.EOF Then
				SendKeys("^{F4}", False)
				Exit Sub
			End If
			
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão de um objeto rs.Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.11.0/DV_COMMON/10905.htm'
			If IsNull(rs("InQuebraValeTransporte").Value) Then
				SendKeys("^{F4}", False)
				Exit Sub
			End If
			
			
			' A blank setting is treated like a null one.
			If Trim(rs("InQuebraValeTransporte").Value & "") = "" Then
				SendKeys("^{F4}", False)
				Exit Sub
			End If
			
			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
			
			'UPGRADE_WARNING: Não é possível resolver a propriedade padrão de um objeto rs().Value. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.11.0/DV_COMMON/10905.htm'
			glfInQuebraVale = rs("InQuebraValeTransporte").Value
			glfCdOrganograma = glbcdOrganogramaPrincipal
			
			glfMascara = ProcuraMascaraLotacao(CStr(glfCdOrganograma))
			
			' A break value of 0 means no organogram break. Otherwise the mask is cut to the
			' length of the lotação string at that break level.
			If glfInQuebraVale = 0 Then
				glfTeste = Space(1)
				lblorg.Visible = False
				lbldsOrganograma.Visible = False
			Else
				lblorg.Visible = False
				lbldsOrganograma.Visible = True
				'        Local:     Monta_Lotação Gera a string da tamanho máximo de 127 campos
				'        parametros estrutura string na tela, camada do organograma 31 caracteres.
				Dim intTamanhoLotacao As Short
				intTamanhoLotacao = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), glfInQuebraVale))
				glfMascaraVale = Mid(glfMascara, 1, intTamanhoLotacao)
			End If
			
			'    Função que traz a lotação completa conforme mascara para
			'    mostrar para o usuário
			
			trgLotacao.Column(1).HelpButton = True
			trgLotacao.Column(3).HelpButton = True
			trgLotacao.Column(5).HelpButton = True
			trgEmpresa.Column(1).HelpButton = True
			trgEmpresa.Column(3).HelpButton = True
			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
			
			
			LimpaForm()
			
			OptConjunto.Value = True
			OptIndividual.Value = False
			chkEmpresa.Value = 0
			
			' Index 0 of GetSystemMetrics is the primary screen width in pixels.
			glfLargura = GetSystemMetrics(0)
			
			Exit Sub
			
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
			Exit Sub
		Finally
			' rs stays Nothing when the recordset could not be created. The early exits above also
			' pass through here.
			If rs IsNot Nothing Then
				rs.Close()
			End If
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		End Try
	End Sub
	
	Private Sub ImprimeLinha1Analitico(ByRef snpRelatorio As DAORecordset)
		glfNrFunc = glfNrFunc + 1
		
		' With fewer than 4 lines left, the rest of the page is filled with blanks so the employee
		' starts on a fresh page. The loop ends only as supImprimeLinha lowers glbLinhasRestantes.
		If glbLinhasRestantes < 4 Then
			While glbLinhasRestantes > 0
				supImprimeLinha("", "")
			End While
		End If
		
		
		' A full page sets all three flags, so the next header printing starts a new page.
		If glbLinhasRestantes < 1 Then
			glbSaltouPagina = True
			glfImprimeCabecalho = True
			glfSaltarDePagina = True
		End If
		
		If OptConjunto.Value = True Then
			If chkSomente.Value <> 1 Then
				If glfSaltarDePagina <> 0 Then
					' Chr(12) is a form feed. The header and lotação names repeat on each new
					' page, only in combined mode with detail lines on. glfQtdPorPagina restarts
					' at zero per page.
					supImprimeLinha(VB6VariantMethods.Chr6(CShort(12)), "")
					ImprimeCabecConjunto()
					ImprimeNomeLotacoes(glfNivelCabecalho)
					glfQtdPorPagina = 0
					glfSaltarDePagina = 0
				End If
			End If
		End If
		
		glbColunas(1).dsTexto = snpRelatorio("nmFuncionario").Value
		'    Variavel Publica glfNms para caso o organograma imprima aqui
		glfNm.Value = snpRelatorio("nmFuncionario").Value
		glbColunas(2).dsTexto = " "
		
		' The mask puts a hyphen before the last character, e.g. 1234567 prints as 123456-7. The
		' contract sequence follows after the slash.
		glbColunas(3).dsTexto = VB6Methods.Format6(snpRelatorio("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & snpRelatorio("Sqcontrato").Value
		glbColunas(4).dsTexto = " "
		glbColunas(5).dsTexto = VB6Methods.Format6(snpRelatorio("CdEmpresaTransp").Value, "#00", 0, 0) & "-" & nomeEmpresa(snpRelatorio("cdLotacao").Value, snpRelatorio("CdEmpresaTransp").Value) & " / " & VB6Methods.Format6(snpRelatorio("CdLinhaTransp").Value, "#00", 0, 0) & "-" & NomeLinha(snpRelatorio)
		glbColunas(6).dsTexto = " "
		
		
		
		glfValorTarifa = ValorTarifa(snpRelatorio)
		
		
		LeQtdPorEtinerario(snpRelatorio)
		glbColunas(7).dsTexto = VB6Methods.Format6(glfQtdDia, "#0", 0, 0)
		glbColunas(8).dsTexto = " "
		
		
		' Calculation versions above 2 store the month's vouchers ready in QtTotal. Older ones are
		' derived. When QtVales is above 0, QtDiasInformado is taken as the quantity itself.
		' Otherwise the day count is multiplied by the daily quantity, e.g. 2 per day × 22 days =
		' 44 vouchers. Column 9 always shows the raw figure, not the product.
		If snpRelatorio("nrVersaoCalculo").Value > 2 Then
			glbColunas(9).dsTexto = VB6Methods.Format6(snpRelatorio("QtTotal").Value, "#0", 0, 0)
			'        Variavel Publica para traçar a linha de totalizadores
			glfValesMes = snpRelatorio("QtTotal").Value
		Else
			If snpRelatorio("QtVales").Value > 0 Then
				glbColunas(9).dsTexto = VB6Methods.Format6(snpRelatorio("QtDiasInformado").Value, "#0", 0, 0)
				'            Variavel Publica para traçar a linha de totalizadores
				glfValesMes = snpRelatorio("QtDiasInformado").Value
			Else
				If snpRelatorio("QtDiasInformado").Value > 0 Then
					glbColunas(9).dsTexto = VB6Methods.Format6(snpRelatorio("QtDiasInformado").Value, "#0", 0, 0)
					'               Variavel Publica para traçar a linha de totalizadores
					glfValesMes = glfQtdDia * snpRelatorio("QtDiasInformado").Value
				Else
					glbColunas(9).dsTexto = VB6Methods.Format6(snpRelatorio("QtDiasCalculado").Value, "#0", 0, 0)
					'               Variavel Publica para traçar a linha de totalizadores
					glfValesMes = glfQtdDia * snpRelatorio("QtDiasCalculado").Value
				End If
			End If
		End If
		
		'    Carrega variavel para existir linha por cada tarifa
		CarregaArrayResumo(snpRelatorio("cdLotacao").Value, snpRelatorio("CdEmpresaTransp").Value, snpRelatorio("CdLinhaTransp").Value, glfValorTarifa, glfValesMes, True)
		
		glfQuantidade = glfValesMes
		glbColunas(10).dsTexto = " "
		glbColunas(11).dsTexto = VB6Methods.Format6(glfValesMes, "#0", 0, 0)
		glbColunas(12).dsTexto = " "
		' Fare and cost columns print only when chosen, but glfTotal below is set either way.
		If chkImprimeValor.Value = 1 Then
			glbColunas(13).dsTexto = VB6Methods.Format6(glfValorTarifa, "#,##0.00", 0, 0)
			glbColunas(14).dsTexto = " "
			glbColunas(15).dsTexto = VB6Methods.Format6(snpRelatorio("VlGasto").Value, "#,###,##0.00", 0, 0)
		End If
		
		'    Variavel Publica para traçar a linha de totalizadores
		glfTotal = snpRelatorio("VlGasto").Value
		'    Dtref, Tarifa, Qtd, Quantidade, Valor Total
		If chkinSuspensos.Value = 1 Then
			glbColunas(16).dsTexto = " "
			If VB6Methods.IsDate6(snpRelatorio("dtFimSuspenso").Value) Then
				' The suspension mark prints only when the suspension ends on or after the
				' period's last day.
				If VB6Methods.CDate6(lblDtFimPeriodo.Caption) <= VB6Methods.CDate6(snpRelatorio("dtFimSuspenso").Value) Then
					glbColunas(17).dsTexto = glfInSuspenso
				End If
			End If
		End If
		
		' With devolução checked a signature blank is printed. Otherwise combined mode keeps the
		' same width in spaces.
		If chkdevolucao.Value = 1 Then
			glbColunas(18).dsTexto = " "
			glbColunas(19).dsTexto = "_____"
		Else
			If OptIndividual.Value = False Then
				glbColunas(18).dsTexto = " "
				glbColunas(19).dsTexto = "     "
			End If
		End If
		
		' With chkSomente checked no detail line prints, but CarregaArrayResumo above has already
		' added this employee to the summary.
		If chkSomente.Value <> 1 Then
			supMontaImprimeLinhaDetalhe()
		End If
		
		' Flags are set after printing too, so the next employee opens a new page when this line
		' filled the last one.
		If glbLinhasRestantes < 1 Then
			glbSaltouPagina = True
			glfImprimeCabecalho = True
			glfSaltarDePagina = True
		End If
	End Sub
End Class
