' Drives the lookup buttons, date pickers and printing helpers of a form that selects employees,
' payment dates and a report code and prints a listing with page totals. Lookups share SULibrary
' globals: each handler sets the connection, title, columns and glbSQL, then calls
' supConsultaTabela and reads the choice back from glbItemSelect. Calendar buttons work the same
' way through glbdtCalendario and a modal calendar form. CompletaExtenso and Controle_Cabecalho
' share class-level counters (locI, locTamanho, page totals) with the unshown print loop. The
' competence month chosen in cmdSeleciona feeds the payment-date lookups.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN


Partial Public Class clrImprimeCheque
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Seeds glbdtCalendario with the field's text and, on desktop, shows the calendar modally near
	''' the field, which writes its choice back into glbdtCalendario; outside desktop the seeded
	''' value is written back unchanged.
	''' </summary>
	Public Sub mskDtEmissao_ButtonClick()
		
		Try
			
			DoEvents6()
			
			glbdtCalendario = Format6(mskDtEmissao.Text, "dd/mm/yyyy")
			
			If supAmbienteDesktop() Then
				glbTopCalendario = mskDtEmissao.Top + MyBase.Form.Top + 1700
				glbLeftCalendario = mskDtEmissao.Left + MyBase.Form.Left - 100
				GPForms.frmCalendario.Show(1)
			End If
			
			If glbdtCalendario = "0" Then
				' Usuário deu cancelar no Calendário
				'  No calendário, o usuário pode preencher com 0 caso deseje CANCELAR
				supVoltaCampo(mskDtEmissao)
			Else
				mskDtEmissao.Text = Format6(glbdtCalendario, "dd/mm/yyyy")
				
				supVoltaCampo(mskDtEmissao)
				
				' The TAB keystroke moves focus to the next control once a date has been accepted.
				SendKeys("{TAB}", False)
			End If
			
			
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
		
		
	End Sub
	
	''' <summary>
	''' Employee lookup. The globals must all be set before supConsultaTabela runs, because the
	''' lookup reads its query, columns and return column from them.
	''' </summary>
	Sub txtMatriculaInicial_ButtonClick()
		
		Try
			
			DoEvents6()
			
			' Platform 1 uses the database name and an empty connect string; any other value does
			' the reverse. Both globals are always written, so nothing from a lookup on the other
			' platform is left behind.
			If SULibrary.Modsusql.glbPlataforma = 1 Then 'SQL Server
				SULibrary.Modsusql.glbConnect = ""
				SULibrary.ModSulib.glbNomeDatabase = glbDataBaseEmpresa.Name ' Nome do DataBase
			Else ' Access
				SULibrary.ModSulib.glbNomeDatabase = ""
				SULibrary.Modsusql.glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			
			SULibrary.ModSulib.glbTituloConsulta = "Funcionário"
			SULibrary.ModSulib.glbNomeTabela = "Funcionario"
			SULibrary.ModSulib.glbNomeColunas = "[Matrícula] [Nome]"
			SULibrary.ModSulib.glbRetorno = "cdMatricula"
			SULibrary.ModSulib.glbSQL = ""
			' glbSQL is emptied first, so text from an earlier lookup cannot leak into this query.
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & "SELECT cdMatricula, nmFuncionario"
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & "  FROM funcionario, Pessoa"
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " WHERE funcionario.cdPessoa = Pessoa.cdPessoa"
			
			' Order "A" puts the grouping by name first; other values group by matrícula first.
			' Because sqContrato is in the GROUP BY, one employee can return one row per distinct
			' contract value.
			If dadosSelecaoFuncionario.inOrdemClass.Value = "A" Then
				SULibrary.ModSulib.glbCampo = "[CdMatricula]@[NmFuncionario]"
				SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " group by nmFuncionario,cdMatricula, sqContrato"
			Else
				SULibrary.ModSulib.glbCampo = "@[CdMatricula][NmFuncionario]"
				SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " group by cdMatricula, sqContrato, nmFuncionario"
			End If
			SULibrary.ModSulib.supConsultaTabela("", Nothing)
			
			If CBool(SULibrary.ModSulib.glbItemSelect <> "") Then
				txtMatriculaInicial.Text = CStr(SULibrary.ModSulib.glbItemSelect)
				supVoltaCampo(txtMatriculaInicial)
				SendKeys("{TAB}", False)
			Else
				supVoltaCampo(txtMatriculaInicial)
			End If
			
			Screen6.MousePointer = MousePointerConstants.vbDefault
			
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' The selection is copied, then glbItemSelect is set to Null, so a later reader of that global
	''' cannot pick up this report code.
	''' </summary>
	Sub mskcdRelatorio_ButtonClick()
		
		Try
			
			DoEvents6()
			
			modGPLIB.ConsultaTabela("Cheque", "")
			
			supVoltaCampo(mskCdRelatorio)
			
			If CBool(SULibrary.ModSulib.glbItemSelect <> "") Then
				mskCdRelatorio.Text = CStr(SULibrary.ModSulib.glbItemSelect)
				SULibrary.ModSulib.glbItemSelect = VB6VariantMethods.Null6
				SendKeys("{TAB}", False)
			End If
			
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' The current matrícula is passed through glbParametro, which must be set before the Contrato
	''' lookup runs, so the contract list matches that employee.
	''' </summary>
	Public Sub mskSequenciaInicial_ButtonClick()
		
		Try
			
			glbParametro = CStr(txtMatriculaInicial.Text)
			
			modGPLIB.ConsultaTabela("Contrato", "")
			
			If CBool(SULibrary.ModSulib.glbItemSelect <> "") Then
				mskSequenciaInicial.Text = CStr(SULibrary.ModSulib.glbItemSelect)
			Else
				supVoltaCampo(mskSequenciaInicial)
			End If
			
			Screen6.MousePointer = MousePointerConstants.vbDefault
			
		Catch ex As System.Exception
			
			supTrataErro(Err(), Nothing)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Lists distinct payment dates in Liquido for the competence month and calculation type,
	''' newest first, and fills the "até" field. The button is disabled while the lookup runs, so a
	''' second click cannot start another one.
	''' </summary>
	Sub cmdDataLiquidoAte_Click()
		
		Try
			
			Screen6.MousePointer = MousePointerConstants.vbHourglass
			
			cmdDataLiquidoAte.Enabled = False
			
			If SULibrary.Modsusql.glbPlataforma = 1 Then 'SQL Server
				SULibrary.Modsusql.glbConnect = ""
				SULibrary.ModSulib.glbNomeDatabase = glbDataBaseEmpresa.Name ' Nome do DataBase
			Else 'Access
				SULibrary.ModSulib.glbNomeDatabase = "" ' Nome do DataBase
				SULibrary.Modsusql.glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			
			SULibrary.ModSulib.glbTituloConsulta = "Data de Pagamento"
			SULibrary.ModSulib.glbNomeTabela = "Liquido"
			SULibrary.ModSulib.glbCampo = "[dtPagamento]"
			SULibrary.ModSulib.glbTamanhoColunas = "10"
			SULibrary.ModSulib.glbNomeColunas = "[Data Pagamento]"
			SULibrary.ModSulib.glbRetorno = "dtPagamento"
			
			SULibrary.ModSulib.glbSQL = "Select DISTINCT dtPagamento from Liquido "
			' The field holds mm/yyyy; prefixing "01/" gives the month's first day, which is then
			' rewritten month-first inside # delimiters, the date literal form this SQL uses.
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " where dtCompetencia = #" & Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy") & "#"
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " and tpCalculo = " & CStr(locTpCalculo)
			' Calculation type 3 is not filtered by sqHabilitacao. Other types use Val of the
			' combo text, i.e. its leading number, or 0 if the text does not start with one.
			If locTpCalculo <> 3 Then
				SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " and sqHabilitacao = " & CStr(Val(cboSqCalculo.Text))
			End If
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " order by dtPagamento DESC"
			
			SULibrary.ModSulib.supConsultaTabela("", Nothing)
			
			cmdDataLiquidoAte.Enabled = True
			
			If CBool(SULibrary.ModSulib.glbItemSelect <> "") Then
				mskDataPagamentoAte.Text = CStr(SULibrary.ModSulib.glbItemSelect)
				supVoltaCampo(mskDataPagamentoAte)
			Else
				supVoltaCampo(mskDataPagamentoAte)
				Screen6.MousePointer = MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			Screen6.MousePointer = MousePointerConstants.vbDefault
			
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' Same query as cmdDataLiquidoAte, but the month comes from locDataCompetencia (set in
	''' cmdSeleciona) and dates sort ascending.
	''' </summary>
	Sub cmdDataLiquidoDe_Click()
		
		Try
			
			Screen6.MousePointer = MousePointerConstants.vbHourglass
			
			cmdDataLiquidoDe.Enabled = False
			
			If SULibrary.Modsusql.glbPlataforma = 1 Then 'SQL Server
				SULibrary.Modsusql.glbConnect = ""
				SULibrary.ModSulib.glbNomeDatabase = glbDataBaseEmpresa.Name ' Nome do DataBase
			Else 'Access
				SULibrary.ModSulib.glbNomeDatabase = "" ' Nome do DataBase
				SULibrary.Modsusql.glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			
			SULibrary.ModSulib.glbTituloConsulta = "Data de Pagamento"
			SULibrary.ModSulib.glbNomeTabela = "Liquido"
			SULibrary.ModSulib.glbCampo = "[dtPagamento]"
			SULibrary.ModSulib.glbNomeColunas = "[Data Pagamento]"
			SULibrary.ModSulib.glbTamanhoColunas = "10"
			SULibrary.ModSulib.glbRetorno = "dtPagamento"
			SULibrary.ModSulib.glbSQL = "Select DISTINCT dtPagamento from Liquido "
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " where dtCompetencia = #" & Format6(locDataCompetencia, "mm/dd/yyyy") & "#"
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " and tpCalculo = " & CStr(locTpCalculo)
			
			If locTpCalculo <> 3 Then
				SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " and sqHabilitacao = " & CStr(Val(cboSqCalculo.Text))
			End If
			SULibrary.ModSulib.glbSQL = SULibrary.ModSulib.glbSQL & " order by dtPagamento"
			
			SULibrary.ModSulib.supConsultaTabela("", Nothing)
			
			cmdDataLiquidoDe.Enabled = True
			
			If CBool(SULibrary.ModSulib.glbItemSelect <> "") Then
				mskDataPagamentoDe.Text = CStr(SULibrary.ModSulib.glbItemSelect)
				' A new start date empties the end date, so the range must be completed again.
				mskDataPagamentoAte.Clear()
				supVoltaCampo(mskDataPagamentoDe)
			Else
				supVoltaCampo(mskDataPagamentoDe)
				Screen6.MousePointer = MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			Screen6.MousePointer = MousePointerConstants.vbDefault
			
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' The calendar opens on the first day of the competence month, or on glbDtRef when no month is
	''' typed. It is positioned at the field's lower-right corner. No cancel value is checked here:
	''' whatever glbdtCalendario holds is written to the field.
	''' </summary>
	Sub mskDataPagamentoAte_ButtonClick()
		
		Try
			
			If mskDataCompetencia.Text <> "" Then
				glbdtCalendario = "01/" & mskDataCompetencia.FormattedText
			Else
				glbdtCalendario = CDate6(glbDtRef)
			End If
			
			If supAmbienteDesktop() Then
				glbTopCalendario = MyBase.Form.Top + mskDataPagamentoAte.Top + mskDataPagamentoAte.Height
				glbLeftCalendario = MyBase.Form.Left + mskDataPagamentoAte.Left + mskDataPagamentoAte.Width
				GPForms.frmCalendario.Show(1)
			End If
			
			DoEvents6()
			
			mskDataPagamentoAte.Text = Format6(glbdtCalendario, "dd/mm/yyyy")
			
			supVoltaCampo(mskDataPagamentoAte)
			
			SendKeys("{TAB}", False)
			
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	Sub mskDataPagamentoDe_ButtonClick()
		
		Try
			
			If mskDataCompetencia.Text <> "" Then
				glbdtCalendario = "01/" & mskDataCompetencia.FormattedText
			Else
				glbdtCalendario = CDate6(glbDtRef)
			End If
			
			If supAmbienteDesktop() Then
				glbTopCalendario = MyBase.Form.Top + mskDataPagamentoDe.Top + mskDataPagamentoDe.Height
				glbLeftCalendario = MyBase.Form.Left + mskDataPagamentoDe.Left + mskDataPagamentoDe.Width
				GPForms.frmCalendario.Show(1)
			End If
			
			DoEvents6()
			
			mskDataPagamentoDe.Text = Format6(glbdtCalendario, "dd/mm/yyyy")
			
			' A new start date empties the end date, as in cmdDataLiquidoDe_Click.
			mskDataPagamentoAte.Clear()
			supVoltaCampo(mskDataPagamentoDe)
			
			SendKeys("{TAB}", False)
			
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	Public Sub sbbButtonBar_Limpa()
		
		On Error GoTo L1
		
		' After the form is cleared, focus returns to the report code field.
		LimpaForm()
		
		supVoltaCampo(mskCdRelatorio)
		
		Exit Sub
		
		Resume Next
L1:
		supTrataErro(Err(), Nothing)
		
	End Sub
	
	''' <summary>
	''' Sets the selection dialog's display flags, then shows it with the shared
	''' dadosSelecaoFuncionario object and reads dtAte back from it.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		
		Try
			
			dadosSelecaoFuncionario.inMostraSituacaoFuncional.Value = "S"
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			
			Call GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			' The mask gets mm/yyyy for display, while locDataCompetencia gets the full
			' first-of-month date used by the "de" payment-date query.
			mskDataCompetencia.Text = Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
			locDataCompetencia = "01/" & Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
		End Try
		
	End Sub
	
	' Rotinas internas do programa
	Private Sub CompletaExtenso()
		
		' Splits the amount text locVlExtenso into two lines of locTamanho characters, padded with
		' the filler in txtCaracterExtenso. Entry 194 builds the first line; any other entry
		' builds the second from locI. Example: width 8, text "cem reais". The first 8 characters
		' "cem reai" scan back four letters to a space, so locI = 4 and the first line is "cem "
		' plus four filler characters. The second call then starts at character 5, giving "reais"
		' plus filler.
		If TabPosicaoCampo(x).nrCampoBoletim = 194 Then
			locCalculo = Len6(locVlExtenso)
			If locCalculo > locTamanho Then
				locExtenso = Mid(locVlExtenso, 1, locTamanho)
				locCalculo = 0
				locI = Len6(locExtenso)
				' Counts characters back from the cut to the last space so that no word is split.
				' If no space exists, the count reaches locTamanho and the first line is only
				' filler.
				Do While locI >= 1
					If Mid(locExtenso, locI, 1) = " " Then
						Exit Do
					End If
					locCalculo = locCalculo + 1
					locI = locI - 1
				Loop 
				locI = locTamanho - locCalculo
				locPrimeiroExtenso = Mid(locVlExtenso, 1, locI)
				locPrimeiroExtenso = locPrimeiroExtenso & String6(locTamanho - Len6(locPrimeiroExtenso), txtCaracterExtenso.Text)
			Else
				' The text fits on one line, so the second line is set to pure filler. A later
				' call then sees filler as its first character and leaves it alone.
				locPrimeiroExtenso = locVlExtenso
				locPrimeiroExtenso = locPrimeiroExtenso & String6(locTamanho - Len6(locPrimeiroExtenso), txtCaracterExtenso.Text)
				locSegundoExtenso = String6(locTamanho, txtCaracterExtenso.Text)
			End If
		Else
			' This relies on locI still holding the first line's length from the earlier call.
			If Mid(locSegundoExtenso, 1, 1) <> txtCaracterExtenso.Text Then
				locI = locI + 1
				locCalculo = Len6(locVlExtenso)
				locSegundoExtenso = locSegundoExtenso & Mid(locVlExtenso, locI, locCalculo)
				locSegundoExtenso = locSegundoExtenso & String6(locTamanho - Len6(locSegundoExtenso), txtCaracterExtenso.Text)
			End If
		End If
		
	End Sub
	
	Private Sub Controle_Cabecalho()
		
		Dim lclImprLinha As String = ""
		Dim lclLinha As String
		
		Try
			
			' Controla impressão de Total de página
			If CBool(glbLinhasRestantes < locNivelCabecalho + 5) And CBool(locImprimeTotalPagina) Then
				lclLinha = ""
				supImprimeLinha(lclLinha, "")
				lclImprLinha = Space(132)
				supMontaLinha(lclImprLinha, VB.Left("Total da Página " & String6(30, "."), 30), 30, "E", 72)
				supMontaLinha(lclImprLinha, "(" & Format6(locTotalFuncP, "##,##0") & ")", 8, "D", 102)
				supMontaLinha(lclImprLinha, Format6(locTotalPagina, "###,###,##0.00"), 14, "D", 119)
				supImprimeLinha(lclImprLinha, "")
				locTotalPagina = 0 ' Total de líquido por página
				locTotalFuncP = 0 ' Total de funcionários por página
				locImprimeTotalPagina = 0 ' Controle para evitar que seja impresso duas vezes
			End If
			
			' Controla salto de página
			If Not glbSaltouPagina Then ' Se não saltou página
				' Forma de salto de página é diferente se for banco
				If CBool(locImprimeCabecalho And locImprimeCabecalhoBanco) Then
					' Só salta com menos de 6 Linhas porque é por impressão de bloco,
					If glbLinhasRestantes < (locNivelCabecalho + 6) Then
						' Chr(12) is a form feed that starts a new page.
						supImprimeLinha(VB6VariantMethods.Chr6(12), "")
					End If
				End If
				' Só salta com menos de 3 Linhas porque impimiu cabeçalho do último funcionário
				If CBool(locImprimeCabecalho) Then
					If (glbLinhasRestantes < (locNivelCabecalho + 3)) Then
						supImprimeLinha(VB6VariantMethods.Chr6(12), "")
					End If
				End If
			End If
			
			' Parte que imprime o cabeçalho
			If glbSaltouPagina <> 0 Then ' Se saltou página imprime cabeçalho
				' In supMontaLinha the numeric arguments are a width and a starting column in the
				' 132-character line, and "E"/"D" choose left or right alignment.
				supImprimeLinha(String6(132, "-"), "")
				lclImprLinha = Space(132)
				supMontaLinha(lclImprLinha, "Nome", 4, "E", 1)
				supMontaLinha(lclImprLinha, "Número CPF", 14, "D", 42)
				supMontaLinha(lclImprLinha, "Matrícula", 9, "E", 61)
				supMontaLinha(lclImprLinha, "Assinatura", 10, "E", 76)
				supMontaLinha(lclImprLinha, "Valor Líquido", 14, "D", 119)
				supImprimeLinha(lclImprLinha, "")
				
				supImprimeLinha(String6(132, "-"), "")
			End If
			
		Catch ex As System.Exception
			supTrataErro(Err(), Nothing)
			
		End Try
		
	End Sub
	
	''' <summary>
	''' Disables the payment-type options and everything handled by DesabilitaTipoDivisao.
	''' </summary>
	Private Sub DesabilitaGeral()
		
		fraTipoPagamento.Enabled = False
		optTipoPagamento_000.Enabled = False
		optTipoPagamento_001.Enabled = False
		
		DesabilitaTipoDivisao()
		
	End Sub
	
	Private Sub DesabilitaQuantidadeCheque()
		
		mskQuantidadeCheques.Enabled = False
		
	End Sub
	
	Private Sub DesabilitaRecuperacao()
		
		fraRecuperacao.Enabled = False
		
		txtMatriculaInicial.Enabled = False
		mskSequenciaInicial.Enabled = False
		
	End Sub
	
	''' <summary>
	''' Unlike DesabilitaValorCheque, this clears the quantity, minimum and value fields as well as
	''' disabling them, so stale values are not kept.
	''' </summary>
	Private Sub DesabilitaTipoDivisao()
		
		' Divisão
		fraTipoDivisao.Enabled = False
		optTipoDivisao_000.Enabled = False
		optTipoDivisao_001.Enabled = False
		mskQuantidadeCheques.Clear()
		mskQuantidadeCheques.Enabled = False
		mskValorMinimo.Clear()
		mskValorMinimo.Enabled = False
		mskValorCheque.Clear()
		mskValorCheque.Enabled = False
		
	End Sub
	
	Private Sub DesabilitaValorCheque()
		
		' Valor por Cheque
		mskValorCheque.Enabled = False
		mskValorMinimo.Enabled = False
		
	End Sub
	
	''' <summary>
	''' Moves forward day by day until (date serial mod parTamanhoEscala) + 1 equals parPosicao,
	''' then returns that day's weekday with Sunday as 1. Example: scale 4, position 2, and a serial
	''' with mod 4 = 3 (position 4): one day gives position 1, two days give position 2. parPosicao
	''' must lie between 1 and parTamanhoEscala for the loop to end.
	''' </summary>
	Private Function diasemanaescala(ByVal parData As Object, ByVal parPosicao As Object, ByVal parTamanhoEscala As Object) As Object
		' Função retorna o dia da semana de uma data conforme a posição informada
		' Posição: Dia de Pagamento
		
		Dim lclPosicao As Short
		
		' DateValue drops any time part, so ToOADate yields a whole day serial for the modulo.
		parData = DateValue(parData)
		lclPosicao = CInt(CDate(parData).ToOADate()) Mod CInt(parTamanhoEscala) + 1
		Do While lclPosicao <> parPosicao
			parData = VB6VariantMethods.DateAdd6("d", 1, parData)
			lclPosicao = CInt(CDate(parData).ToOADate()) Mod CInt(parTamanhoEscala) + 1
		Loop
		
		diasemanaescala = VB6Support.Weekday6(parData, 1)
		
	End Function
	
End Class
