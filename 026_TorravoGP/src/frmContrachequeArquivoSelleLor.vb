' Collects the parameters for writing a text file from payroll tables such as Liquido and
' MovimentoFuncao: calculation type and sequence, competency month, an optional payment-date
' range, a functional indicator, message texts and an output path whose default is CChe<mmyy>.txt
' in the current directory. Every lookup button works through shared globals. It fills
' glbNomeTabela, glbCampo, glbNomeColunas, glbRetorno and glbSQL, calls supConsultaTabela or
' modGPLIB.ConsultaTabela, then reads the choice from glbItemSelect. Leave handlers validate with
' supValidaCampo and fill description labels through BuscaDescricao. locTpCalculo, set when
' cboTpCalculo loses focus, drives the payment-date queries and the sequence combo. TiraEnter,
' EditaMascara and TiraAcentuacao clean or format text, and BuscaMovtoFuncao resolves a role
' description for a date.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmContrachequeArquivoSelleLor
	Inherits frmBase
	
	''' <summary>
	''' Employee selection criteria. Form_Load fills the defaults, cmdSeleciona_Click passes the
	''' structure to frmSeleciona, and afterwards its dtDe and dtAte set the competency, the file
	''' name and locDtSelec.
	''' </summary>
	Dim dadosSelecaoFuncionario As Seleciona
    Dim snpSelecao As DAORecordset
    
	Dim LocMascara As String
	Dim LocTamanhoMascara As Short
	''' <summary>
	''' Working line buffer that TiraEnter rewrites in place, so a caller must load it before
	''' calling and read it afterwards.
	''' </summary>
	Dim locLinha As String

    Dim locLinha_R2 As String
	Dim locTabelaWork As Object
	Dim LocVlProventos As Double
	Dim LocVlVantagens As Double
	Dim LocVlDescontos As Double
	Dim LocVlLiquido As Double
	Dim LocVlBaseSlr As Double
	Dim LocVlBaseFGTS As Double
	Dim LocVlFGTS As Double
	Dim LocVlBaseINSS As Double
	Dim LocVlBaseFPAS As Double
	Dim LocVlBaseIRRF As Double
	Dim LocVlIRRF As String
	Dim LocVlMargemC As Double
	Dim LoccdMatricula As Integer
	Dim locSqcontrato As Short
	''' <summary>
	''' Calculation type code. The combo helpers derive it from cboTpCalculo in Form_Load and
	''' cboTpCalculo_Leave. Every payment-date query filters by it, and types 8, 9 and 10 also
	''' filter by sequence.
	''' </summary>
	Dim locTpCalculo As Short
	''' <summary>
	''' File number of the output file, which Form_Unload closes.
	''' </summary>
	Dim locArquivoSaida As Short
	Dim LocMensagemEspecifica As String
	Dim LocMensagemGeral As String
	''' <summary>
	''' Upper-cased body text of the chosen birthday message. mskcdMensagemAni_Leave clears it first
	''' and refills it only when the code resolves.
	''' </summary>
	Dim LocMensagemAniversario As String
	''' <summary>
	''' Cancel flag: -1 after the user confirms cancellation, 0 otherwise. sbbButtonBar_Limpa resets
	''' it to 0.
	''' </summary>
	Dim loccancela As Short
	''' <summary>
	''' Record count. Form_KeyDown offers cancellation only while it is above 0, and
	''' sbbButtonBar_Limpa resets it.
	''' </summary>
	Dim locQtdeRegistro As Double
	Dim locdtNascimento As String
	''' <summary>
	''' First day of the month of the selection's end date, kept as text "01/mm/yyyy" by
	''' cmdSeleciona_Click.
	''' </summary>
	Dim locDtSelec As String

	''' <summary>
	''' The Grava event is wired here with AddHandler instead of a Handles clause, so
	''' sbbButtonBar_Grava can also be called directly for the "Gera" button in
	''' sbbButtonBar_OutrosEventos.
	''' </summary>
	Public Sub New()
		MyBase.New()
		AddHandler sbbButtonBar.Grava, AddressOf sbbButtonBar_Grava
	End Sub

	<System.Diagnostics.DebuggerNonUserCode()> _
	Protected Overrides Sub InitializeComponents()
		MyBase.ObjectIsInitializing = True
		InitializeComponent()
		Label13 = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {Label13_000})
		MyBase.ObjectIsInitializing = False
	End Sub
	
	''' <summary>
	''' Removes carriage return, line feed, backspace and tab from locLinha and keeps every other
	''' character in order. For example "AB" &amp; vbCrLf &amp; "C" becomes "ABC". An empty buffer
	''' stays empty.
	''' </summary>
	Private Sub TiraEnter()
		'===================================================================================
		' Sub ..........: TiraEnter
		' Objetivo .....: Tirar o Entenpara poder imprimir o arquivo
		' Alterado em ..: 21/02/2013
		'===================================================================================
		Dim LocLinha1 As String
		Dim locPosicao As Short
		Dim LocString1 As String
		
		LocLinha1 = ""
		
		' Rebuilds the string one character at a time instead of replacing in place, so each of
		' the four control characters is dropped wherever it appears.
		For locPosicao = 1 To VB6Methods.Len6(locLinha)
			LocString1 = Mid(locLinha, locPosicao, 1)
			If Not (LocString1 = Chr(13) Or LocString1 = Chr(10) Or LocString1 = Chr(8) Or LocString1 = Chr(9)) Then
				LocLinha1 = LocLinha1 & LocString1
			End If
		Next 
		
		locLinha = LocLinha1
	End Sub
	
	''' <summary>
	''' When the box is checked, the payment-date range and its lookup buttons are disabled; when it
	''' is unchecked, they are enabled. Form_Load and LimpaForm both start with it checked, so the
	''' range is off by default.
	''' </summary>
	Private Sub chkImprimeAfast_Click() Handles chkImprimeAfast.Click
		'===================================================================================
		' Sub ..........: chkImprimeAfast_Click
		' Objetivo .....: Nao imprimir ou imprimir funcionario Afastado
		' Alterado em ..: 21/02/2013
		'===================================================================================
		Try
			If chkImprimeAfast.Value = VBRUN.CheckBoxConstants.vbUnchecked Then
				mskDataPagamentoDe.Enabled = True
				cmdDataLiquidoDe.Enabled = True
				mskDataPagamentoAte.Enabled = True
				cmdDataLiquidoAte.Enabled = True
			Else
				mskDataPagamentoDe.Enabled = False
				cmdDataLiquidoDe.Enabled = False
				mskDataPagamentoAte.Enabled = False
				cmdDataLiquidoAte.Enabled = False
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Only records the decision in loccancela (-1 when confirmed, 0 when declined), where other
	''' routines can poll it. Declining also clears any earlier request.
	''' </summary>
	Private Sub cmdCancelaProcesso_Click() Handles cmdCancelaProcesso.Click
		'===================================================================================
		' Sub ..........: cmdCancelaProcesso_Click
		' Objetivo .....: Cancela Processamento
		' Alterado em ..: 21/02/2013
		'===================================================================================
		Try
			If supFMsgBox("M0001 - Confirma o cancelamento?", 36, 0) = vbYes Then
				loccancela = -1
			Else
				loccancela = 0
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Opens the lookup of distinct payment dates already stored in Liquido for the current
	''' competency and calculation type, then puts the chosen date into the "até" field.
	''' </summary>
	Private Sub cmdDataLiquidoAte_Click() Handles cmdDataLiquidoAte.Click
		'===================================================================================================================================================================================================
		' Sub ..........: cmdDataLiquidoAte_Click
		'===================================================================================================================================================================================================
		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			' All these globals are inputs that supConsultaTabela reads. They must be set before
			' the call, and the previous lookup's values are overwritten.
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Data de Pagamento"
			glbNomeTabela = "Liquido"
			glbCampo = "[dtPagamento]"
			glbNomeColunas = "[Data Pagamento]"
			glbRetorno = "dtPagamento"
			glbSQL = "Select DISTINCT dtPagamento from Liquido "
			' The competency is typed as mm/yyyy. Prefixing "01/" makes it a full first-of-month
			' date, which is reformatted to mm/dd/yyyy inside # delimiters, the Jet/Access date
			' literal form.
			glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"

			glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
			' Only calculation types 8, 9 and 10 are narrowed further by the sequence number in
			' cboSqCalculo. Val turns blank or non-numeric text into 0.
			If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
				glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
			End If
			
			glbSQL = glbSQL & " order by dtPagamento"
			
			supConsultaTabela("", Nothing)
			
			' An empty glbItemSelect means nothing was picked. Focus still returns to the field,
			' and the early exit restores the default mouse pointer itself.
			If glbItemSelect <> "" Then
				mskDataPagamentoAte.Text = CType(glbItemSelect, String)
				supVoltaCampo((mskDataPagamentoAte))
			Else
				' Devolve foco ao campo
				supVoltaCampo((mskDataPagamentoAte))
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Mirror of cmdDataLiquidoAte_Click with the same query, except the chosen date goes to the
	''' "de" field.
	''' </summary>
	Private Sub cmdDataLiquidoDe_Click() Handles cmdDataLiquidoDe.Click
		'===================================================================================================================================================================================================
		' Sub ..........: cmdDataLiquidoDe_Click
		'===================================================================================================================================================================================================
		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Data de Pagamento"
			glbNomeTabela = "Liquido"
			glbCampo = "[dtPagamento]"
			glbNomeColunas = "[Data Pagamento]"
			glbRetorno = "dtPagamento"
			glbSQL = "Select DISTINCT dtPagamento from Liquido "
			glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			
			glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
			If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
				glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
			End If
			
			glbSQL = glbSQL & " order by dtPagamento"
			
			supConsultaTabela("", Nothing)
			
			If glbItemSelect <> "" Then
				mskDataPagamentoDe.Text = CType(glbItemSelect, String)
				supVoltaCampo((mskDataPagamentoDe))
			Else
				' Devolve foco ao campo
				supVoltaCampo((mskDataPagamentoDe))
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Escape triggers the cancel confirmation only when all three tests hold. Because loccancela
	''' holds 0 or -1, Not loccancela is True only while no cancellation has been confirmed.
	''' </summary>
	Private Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		'===================================================================================================================================================================================================
		' Sub ..........: Form_KeyDown
		'===================================================================================================================================================================================================
		Try
			If KeyCode = System.Windows.Forms.Keys.Escape Then
				If pnlAviso.Caption <> "" And Not loccancela And locQtdeRegistro > 0 Then
					cmdCancelaProcesso_Click()
				End If
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Picks a functional indicator group. After a selection, glbItemSelect is reset to Null6 so
	''' the next lookup starts empty, and the simulated TAB moves focus away so the Leave handler
	''' validates the code and fills its description.
	''' </summary>
	Private Sub mskcdGrupoIndicador_ButtonClick() Handles mskcdGrupoIndicador.ButtonClick
		'===================================================================================================================================================================================================
		' Sub ..........: mskcdGrupoIndicador_ButtonClick
		'===================================================================================================================================================================================================
		Try
			VB6Methods.DoEvents6()
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' Informa os parametros para a chamada da janela de consultas
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Grupo Indicador Funcional"
			glbNomeTabela = "IndicadorFuncionalGrupo"
			glbCampo = "[cdGrupoIndicador][dsGrupoIndicador]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdGrupoIndicador"
			glbSQL = "Select * from IndicadorFuncionalGrupo order by dsGrupoIndicador"
			
			supConsultaTabela("", Nothing)
			
			If glbItemSelect <> "" Then
				mskcdGrupoIndicador.Text = CType(glbItemSelect, String)
				glbItemSelect = VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mskcdGrupoIndicador_Enter() Handles mskcdGrupoIndicador.Enter
		Try
			supSelecionaCampo((mskcdGrupoIndicador))
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' An invalid field stops the handler before the description lookup, so the label keeps its
	''' previous text.
	''' </summary>
	Private Sub mskcdGrupoIndicador_Leave() Handles mskcdGrupoIndicador.Leave
		Try
			If Not supValidaCampo((mskcdGrupoIndicador)) Then
				Exit Sub
			End If
			
			lbldsGrupoIndicador.Caption = BuscaDescricao("IndicadorFuncionalGrupo", mskcdGrupoIndicador.Text, "cdGrupoIndicador", "dsGrupoIndicador", "")
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Loads the functional indicator whose code is typed in mskcdIndicadorFuncional and copies its
	''' description, group code and group description onto the form. If no row matches, the labels
	''' are left unchanged.
	''' </summary>
	Private Sub Leitura()
		'===================================================================================
		' Sub ..........: Leitura
		' Objetivo .....: Leitura Indicador Funcional
		' Alterado em ..: 21/02/2013
		'===================================================================================
		Dim snpWork As DAORecordset

		' CInt(Val(...)) turns blank or non-numeric text into 0, so the query stays syntactically
		' valid and simply finds no indicator.
		glbSQL = "SELECT TOP 1 * FROM IndicadorFuncional WHERE CdIndicador = " & CInt(Val(mskcdIndicadorFuncional.Text))
		
		' Runs the block only when the recordset call reports success. The recordset is closed
		' only inside that branch.
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpWork)) = 0 Then
			If Not snpWork.EOF Then
				lbldsIndicadorFuncional.Caption = CStr(snpWork("DsIndicador").Value)
				mskcdGrupoIndicador.Text = CStr(snpWork("cdgrupoindicador").Value)
				' A group code of 0 or less is treated as "no group", and its description label is
				' not refreshed.
				If Val(mskcdGrupoIndicador.Text) > 0 Then
					lbldsGrupoIndicador.Caption = BuscaDescricao("IndicadorFuncionalGrupo", CStr(Val(mskcdGrupoIndicador.Text)), "cdGrupoIndicador", "dsGrupoIndicador", "")
				End If
			End If
			snpWork.Close()
		End If
	End Sub
	
	''' <summary>
	''' After the user picks an indicator, Leitura runs at once so the description and group fields
	''' are filled before the simulated TAB triggers the Leave validation.
	''' </summary>
	Private Sub mskcdIndicadorFuncional_ButtonClick() Handles mskcdIndicadorFuncional.ButtonClick
		'===================================================================================
		' Sub ..........: mskcdIndicadorFuncional_ButtonClick
		' Objetivo .....: Exibir consulta de Indicador Funcional
		' Alterado em ..: 21/02/2013
		'===================================================================================
		Try
			VB6Methods.DoEvents6()
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' Informa os parametros para a chamada da janela de consultas
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
			glbTituloConsulta = "Indicador Funcional"
			glbNomeTabela = "IndicadorFuncional"
			glbCampo = "[cdIndicador][dsIndicador]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdIndicador"
			glbSQL = "Select * from IndicadorFuncional order by dsIndicador"

			supConsultaTabela("", Nothing)
			If glbItemSelect <> "" Then
				mskcdIndicadorFuncional.Text = CType(glbItemSelect, String)
				
				Leitura()
				
				glbItemSelect = VB6VariantMethods.Null6
				modRotinas.SendKeys("{TAB}", False)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mskcdIndicadorFuncional_Enter() Handles mskcdIndicadorFuncional.Enter
		'===================================================================================
		' Sub ..........: mskcdIndicadorFuncional_Enter
		' Objetivo .....: mascara no TP indicador funcional
		' Alterado em ..: 21/02/2013
		'===================================================================================
		Try
			' An empty field is pre-filled with code "2" each time it gets focus, then its text is
			' selected so typing replaces it.
			If mskcdIndicadorFuncional.Text = "" Then
				mskcdIndicadorFuncional.Text = "2"
			End If
			
			supSelecionaCampo((mskcdIndicadorFuncional))
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Revalidates the field and reloads the indicator through Leitura, which keeps the labels in
	''' step with hand-typed codes.
	''' </summary>
	Private Sub mskcdIndicadorFuncional_Leave() Handles mskcdIndicadorFuncional.Leave
		'===================================================================================
		' Sub ..........: mskcdIndicadorFuncional_Leave
		' Objetivo .....: Validação Indicador Funcional
		' Alterado em ..: 21/02/2013
		'===================================================================================
		Try
			If Not supValidaCampo((mskcdIndicadorFuncional)) Then
				Exit Sub
			End If
			
			Leitura()
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Uses the shared "Texto" lookup. On a selection the code goes into the field, focus returns
	''' and a simulated TAB triggers mskcdMensagemAni_Leave to resolve the message.
	''' </summary>
	Private Sub mskcdMensagemAni_ButtonClick() Handles mskcdMensagemAni.ButtonClick
		'===================================================================================
		' Sub ..........: mskcdMensagemAni_ButtonClick
		'===================================================================================
		Try
			VB6Methods.DoEvents6()

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

			modGPLIB.ConsultaTabela("Texto", "")

			If glbItemSelect <> "" Then

				' Coloca o valor retornado da consulta na MaskEdBox
				mskcdMensagemAni.Text = CType(glbItemSelect, String)

				' Limpa a variável de retorno.
				glbItemSelect = VB6VariantMethods.Null6

				' Devolve foco ao campo
				supVoltaCampo((mskcdMensagemAni))

				' Simula o Enter.
				modRotinas.SendKeys("{TAB}", False)

			End If

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mskcdMensagemAni_Enter() Handles mskcdMensagemAni.Enter
		'===================================================================================
		' Sub ..........: mskcdMensagemAni_Enter
		'===================================================================================
		Try
			supSelecionaCampo((mskcdMensagemAni))
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Resolves the birthday message code. Both the label and LocMensagemAniversario are cleared
	''' before any check, so an invalid, zero or blank code leaves no stale message behind.
	''' </summary>
	Private Sub mskcdMensagemAni_Leave() Handles mskcdMensagemAni.Leave
		'===================================================================================
		' Sub ..........: mskcdMensagemAni_Leave
		'===================================================================================
		Try
			VB6Methods.DoEvents6()
			
			If Not supValidaCampo((mskcdMensagemAni)) Then
				Exit Sub
			End If
			
			lblMensagemAniversario.Caption = ""
			LocMensagemAniversario = ""
			
			' A code of 0 (including blank, through Val) means no birthday message, and the
			' handler stops with both values empty.
			If Val(mskcdMensagemAni.Text) = 0 Then
				Exit Sub
			End If
			
			' The label shows the text's name (nmTexto). An empty result is taken as an unknown
			' code, and focus returns to the field.
			lblMensagemAniversario.Caption = BuscaDescricao("Texto", mskcdMensagemAni.Text, "cdTexto", "nmTexto", "")

			If lblMensagemAniversario.Caption = "" Then
				supSMsgBox("Mensagem Inválida", 48)
				supVoltaCampo((mskcdMensagemAni))
			Else
				' The message body comes from the dsTexto column, upper-cased, through a second
				' lookup on the same code.
				LocMensagemAniversario = UCase(BuscaDescricao("Texto", mskcdMensagemAni.Text, "cdTexto", "dsTexto", ""))
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Returns the upper-cased, trimmed description of the role held under a registration and
	''' contract on PData for role code pCargo. The lookup uses cdFuncaoCargo in "CargoFun" when
	''' that column is filled, otherwise cdFuncao in "Cargo". The result is "" when no movement row
	''' covers the date.
	''' </summary>
	Private Function BuscaMovtoFuncao(ByVal PMatricula As Object, ByVal PContrato As Object, ByVal PData As Object, ByVal pCargo As Object) As String
		'=================================================================================================================================================================================================================================
		' Function .....: BuscaMovtoFuncao
		' Parâmetros ...: PMatricula, PData, pCargo
		'===================================================================================================================================================================================================================================
		Dim snpWork As DAORecordset

		' Pre-set to empty so every exit path without a matching row returns "".
		BuscaMovtoFuncao = ""
		
		glbSQL = "SELECT * " & "FROM MovimentoFuncao "
		
		glbSQL = glbSQL & " WHERE cdMatricula = " & PMatricula
		glbSQL = glbSQL & " AND   sqContrato = " & PContrato
		' The movement row must cover PData inclusively: dtInicio <= PData <= dtFim. Both bounds
		' use the mm/dd/yyyy # literal form.
		glbSQL = glbSQL & " AND   dtInicio <= #" & VB6Methods.Format6(VB6Methods.CDate6(PData), "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " AND   dtFim  >= #" & VB6Methods.Format6(VB6Methods.CDate6(PData), "mm/dd/yyyy", 0, 0) & "#"
		glbSQL = glbSQL & " AND   cdFuncao = " & pCargo
		
		If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpWork)) = 0 Then
			If Not snpWork.EOF Then
				' A blank cdFuncaoCargo sends the description lookup to the plain "Cargo" table
				' instead.
				If Trim(CStr(snpWork("cdFuncaoCargo").Value)) <> "" Then
					
					glbSQL = "Select * from CargoFuncao"
					glbSQL = glbSQL & " where cdCargo =" & snpWork("cdFuncao").Value
					glbSQL = glbSQL & "   and cdFuncao =""" & supDuplicaAspas(CStr(snpWork("cdFuncaoCargo").Value)) & """"
					
					Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma)
					
					If glbSnapShot.EOF Then
					End If
					
					BuscaMovtoFuncao = Trim(UCase(BuscaDescricao("CargoFun", CStr(snpWork("cdFuncaoCargo").Value), "cdCargo", "dsCargo", "")))
				Else
					BuscaMovtoFuncao = Trim(UCase(BuscaDescricao("Cargo", CStr(snpWork("cdFuncao").Value), "cdCargo", "dsCargo", "")))
				End If
			End If
			snpWork.Close()
		End If
	End Function
	
	''' <summary>
	''' An empty sequence defaults to "1", and entering the field enables the "Gera" button.
	''' </summary>
	Private Sub cboSqCalculo_Enter() Handles cboSqCalculo.Enter
		Try
			If cboSqCalculo.Text = "" Then
				cboSqCalculo.Text = "1"
			End If
			sbbButtonBar.ButtonEnabled("Gera") = True
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The sequence is mandatory. Leaving it blank shows a message and sends focus back.
	''' </summary>
	Private Sub cboSqCalculo_Leave() Handles cboSqCalculo.Leave
		Try
			If cboSqCalculo.Text = "" Then
				supSMsgBox("Sequencia de Habilitação não informada !!", 16)
				supVoltaCampo((cboSqCalculo))
				Exit Sub
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Opens the modal calendar with the reference date preselected and writes back the returned
	''' date as dd/mm/yyyy.
	''' </summary>
	Private Sub mskDataPagamentoAte_ButtonClick() Handles mskDataPagamentoAte.ButtonClick
		'===================================================================================
		' Sub ..........: mskDataPagamentoAte_ButtonClick
		'===================================================================================
		Try
			glbdtCalendario = VB6Methods.CDate6(glbDtRef)
			' Places the calendar at the field's bottom-right corner: form top plus field top plus
			' field height, and form left plus field left plus field width.
			glbTopCalendario = Top + mskDataPagamentoAte.Top + mskDataPagamentoAte.Height
			glbLeftCalendario = Left + mskDataPagamentoAte.Left + mskDataPagamentoAte.Width

			' Abre o Calendário
			GPForms.frmCalendario.Show(1, Nothing)

			' Atribui data retornada no formulário Calendário
			mskDataPagamentoAte.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

			supVoltaCampo((mskDataPagamentoAte))

			modRotinas.SendKeys("{TAB}", False)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Validates the payment-date range whenever this field gets focus. The checks run in order:
	''' both fields filled, "até" is a valid date, "até" is not earlier than "de". Each failure
	''' shows a message, returns focus and stops.
	''' </summary>
	Private Sub mskDataPagamentoAte_Enter() Handles mskDataPagamentoAte.Enter
		'===================================================================================
		' Sub ..........: mskDataPagamentoAte_Enter
		'===================================================================================
		Try
			' Skipped when focus came from the lookup button, so choosing a date through
			' cmdDataLiquidoAte does not trigger these checks.
			If GetFocus() = cmdDataLiquidoAte.hWnd Then
				Exit Sub
			End If
			
			If Not supValidaCampo((mskDataPagamentoAte)) Then
				Exit Sub
			End If
			
			If mskDataPagamentoDe.Text = "" Then
				supSMsgBox("Data Inválida!", 48)
				supVoltaCampo((mskDataPagamentoDe))
				Exit Sub
			End If
			
			If mskDataPagamentoAte.Text = "" Then
				supSMsgBox("Data Inválida!", 48)
				supVoltaCampo((mskDataPagamentoAte))
				Exit Sub
			End If
			
			If Not VB6Methods.IsDate6(mskDataPagamentoAte.Text) Then
				supSMsgBox("Data Inválida!", 48)
				supVoltaCampo((mskDataPagamentoAte))
				Exit Sub
			End If
			
			' Compared as dates, not text. For example, "até" 05/03 against "de" 10/03 in the same
			' month fails, while a later month always passes.
			If VB6Methods.IsDate6(mskDataPagamentoAte.Text) And VB6Methods.IsDate6(mskDataPagamentoDe.Text) Then
				If VB6Methods.CDate6(mskDataPagamentoAte.Text) < VB6Methods.CDate6(mskDataPagamentoDe.Text) Then
					supSMsgBox("Data (Até) < que Data (De)!", 48)
					supVoltaCampo(mskDataPagamentoAte)
					Exit Sub
				End If
			End If
			
			'====
			'** Não é permitido informar data de pagamento como domingo
			
			If VB6Support.Weekday6(CDate(mskDataPagamentoAte.Text), 1) = 1 Then
				' Only a warning: focus is not returned, and the Sunday date is kept.
				supSMsgBox("Data de Pagamento não pode ser no Domingo " & mskDataPagamentoAte.Text & "!", 48)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Same calendar flow as the "até" field, anchored at this field's bottom-right corner.
	''' </summary>
	Private Sub mskDataPagamentoDe_ButtonClick() Handles mskDataPagamentoDe.ButtonClick
		'===================================================================================
		' Sub ..........: mskDataPagamentoDe_ButtonClick
		'===================================================================================
		Try
			glbdtCalendario = VB6Methods.CDate6(glbDtRef)
			glbTopCalendario = Top + mskDataPagamentoDe.Top + mskDataPagamentoDe.Height
			glbLeftCalendario = Left + mskDataPagamentoDe.Left + mskDataPagamentoDe.Width
			
			' Abre o Calendário
			GPForms.frmCalendario.Show(1, Nothing)
			
			' Atribui data retornada no formulário Calendário
			mskDataPagamentoDe.Text = VB6Methods.Format6(glbdtCalendario, "dd/mm/yyyy", 0, 0)

			supVoltaCampo((mskDataPagamentoDe))

			modRotinas.SendKeys("{TAB}", False)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Each time this field gets focus, it is filled with the earliest payment date already in
	''' Liquido for the competency and type, because the query orders ascending and only the first
	''' row is read. That date replaces whatever was typed.
	''' </summary>
	Private Sub mskDataPagamentoDe_Enter() Handles mskDataPagamentoDe.Enter
		'===================================================================================
		' Sub ..........: mskDataPagamentoDe_Enter
		'===================================================================================
		Try
			glbSQL = "Select DISTINCT dtPagamento from Liquido "
			glbSQL = glbSQL & " where dtCompetencia = #" & VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
			
			glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo
			If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
				glbSQL = glbSQL & " and sqHabilitacao = " & Val(cboSqCalculo.Text)
			End If
				
			glbSQL = glbSQL & " order by dtPagamento"
			
			' If the query cannot be opened, the handler stops and both date fields keep their
			' current text.
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tpForwardOnly, glbPlataforma, snpWork) Then
				Exit Sub
			End If
			
			If Not snpWork.EOF Then
				mskDataPagamentoDe.Text = CStr(snpWork("DtPagamento").Value)
			End If
			
			snpWork.Close()
			
			' With no stored payment date, the reference date is used. A Saturday moves forward
			' two days and a Sunday one day, so both land on the following Monday.
			If mskDataPagamentoDe.Text = "" Then
				mskDataPagamentoDe.Text = VB6Methods.Format6(glbDtRef, "dd/mm/yyyy", 0, 0)

				Do Until VB6Methods.IsDate6(mskDataPagamentoDe.Text)

					mskDataPagamentoDe.Text = CStr(VB6VariantMethods.DateAdd6("d", 1, mskDataPagamentoDe.Text))

				Loop

				'No Sábado
				If VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), 1) = 7 Then
					mskDataPagamentoDe.Text = CStr(VB6VariantMethods.DateAdd6("d", 2, mskDataPagamentoDe.Text))
					'No Domingo
				ElseIf VB6Support.Weekday6(CDate(mskDataPagamentoDe.Text), 1) = 1 Then
					mskDataPagamentoDe.Text = CStr(VB6VariantMethods.DateAdd6("d", 1, mskDataPagamentoDe.Text))
				End If
			End If
			
			' An empty "até" copies "de", giving a one-day range by default.
			If mskDataPagamentoAte.Text = "" Then
				mskDataPagamentoAte.Text = mskDataPagamentoDe.Text
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Routes the button bar's extra actions by name. Names other than these three are ignored, and
	''' errors are shown as a translated message instead of through supTrataErro.
	''' </summary>
	Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos
		
		' Trata a ação defaut de outros eventos da Barra de Botões SUControls
		
		Try
			Select Case parEvento
				
				Case "Cancela"
					
					cmdCancelaProcesso_Click()
				
				Case "Seleciona"
					
					cmdSeleciona_Click()
				
				Case "Gera"
					
					' "Gera" runs the same routine wired to the Grava event in the constructor.
					Call sbbButtonBar_Grava()
				
			End Select
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub
	
	''' <summary>
	''' Hovering over the cancel button restores the normal pointer, so it does not show the
	''' hourglass.
	''' </summary>
	Private Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdCancelaProcesso.MouseMove
		Try
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' The calendar returns "0" when no date is chosen. In that case focus returns and the
	''' competency keeps its value; otherwise the chosen date is stored as mm/yyyy.
	''' </summary>
	Private Sub mskDataCompetencia_ButtonClick() Handles mskDataCompetencia.ButtonClick
		'===================================================================================
		' Sub ..........: mskDataCompetencia_ButtonClick
		'===================================================================================
		Try
			VB6Methods.DoEvents6()

			glbdtCalendario = VB6Methods.Format6(mskDataCompetencia.FormattedText, "dd/mm/yyyy", 0, 0)
			' The fixed offsets position the calendar relative to the form and field.
			glbTopCalendario = mskDataCompetencia.Top + Top + 1700
			glbLeftCalendario = mskDataCompetencia.Left + Left - 100

			' Abre o Calendário
			GPForms.frmCalendario.Show(1, Nothing)

			If glbdtCalendario = "0" Then
				supVoltaCampo(mskDataCompetencia)
				Exit Sub
			Else
				' Atribui data retornada no formulário Calendário
				mskDataCompetencia.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)
				supVoltaCampo(mskDataCompetencia)
				modRotinas.SendKeys("{TAB}", False)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Entering the type combo always empties the sequence list. cboTpCalculo_Leave reloads it for
	''' the chosen type.
	''' </summary>
	Private Sub cboTpCalculo_Enter() Handles cboTpCalculo.Enter
		Try
			If cboTpCalculo.ListIndex = -1 Then
				cboSqCalculo.Clear()
			End If
			cboSqCalculo.Clear()
		Catch ex As Exception
			Call supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
		End Try
	End Sub
	
	''' <summary>
	''' Converts the chosen type text into locTpCalculo, then reloads cboSqCalculo for that type and
	''' the current competency. Both must follow every type change, because the date queries read
	''' them.
	''' </summary>
	Private Sub cboTpCalculo_Leave() Handles cboTpCalculo.Leave
		Try
			modGPLIB.cboTpCalculoApurarCodigo((cboTpCalculo.Text), locTpCalculo)
			modGPLIB.cboSqCalculoCarregarTabela((cboSqCalculo), locTpCalculo, mskDataCompetencia.FormattedText)
			
			' The message identifies type 11 as the simulated monthly payroll. That type is
			' rejected and focus returns to the combo.
			If locTpCalculo = 11 Then
				Call supSMsgBox("Folha Mensal (Simulada) não pode ser impressa !", 64)
				Call supVoltaCampo((cboTpCalculo))
				Exit Sub
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	
	''' <summary>
	''' Resets the screen for a new run. LimpaForm restores the controls, the counter and cancel
	''' flag go back to 0, and focus moves to the calculation type.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

		' Trata codigo para limpar os campos
		On Error GoTo TrataErro

		Call LimpaForm()

		locQtdeRegistro = 0
		loccancela = 0

		supVoltaCampo((cboTpCalculo))

		Exit Sub
		Resume Next

TrataErro:

		Call supTrataErro(Err, Nothing)
		Exit Sub

	End Sub
	
	''' <summary>
	''' After frmSeleciona closes, "Gera" is enabled. When the selection's start month differs from
	''' the competency, the competency and the default file name are both rebuilt from it, so a
	''' custom file name is replaced in that case.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		'===========================================================================================================================================================================================================================================================================
		' Sub ..........: cmdSeleciona_Click
		'===========================================================================================================================================================================================================================================================================
		Try
			' Chama formulário Seleciona
			' Mostra formulário Seleciona
			GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)
			
			sbbButtonBar.ButtonEnabled("Gera") = True
			
			If mskDataCompetencia.FormattedText <> VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0) Then
				mskDataCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
				txtNmArquivo.Text = VB6VariantMethods.CurDir6("") & "\CChe" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mmyy", 0, 0) & ".txt"
			End If
			
			' Stores the first of the selection's end month as "01/mm/yyyy" text in locDtSelec.
			locDtSelec = "01/" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Copies the characters of parCampoNaoEditado into Mascara's pattern. "." and "-" in the mask
	''' are inserted literally; "#", "X" and "A" each take the next input character. Input that
	''' already contains "." or "-" is first unmasked with supTiraMascara. Copying stops at the end
	''' of the input, at a space in the input, or at the end of the mask. With mask "##.###-#",
	''' "123456" gives "12.345-6" and "1234" gives "12.34".
	''' </summary>
	Private Function EditaMascara(ByVal parCampoNaoEditado As Object, ByVal Mascara As Object) As String
		'===================================================================================
		' Sub ..........: EditaMascara
		'===================================================================================
		Dim locResultado As String
		Dim locPosCampoNaoEditado As Short
		Dim locPosMascara As Short
		Dim czTam As Short

		locResultado = ""
		locPosCampoNaoEditado = 1
		locPosMascara = 1

		' Without this step, pre-formatted input like "12.345-6" would have its separators copied
		' into "#" positions and shift the result.
		If InStr(parCampoNaoEditado, ".") > 0 Or InStr(parCampoNaoEditado, "-") > 0 Then
			parCampoNaoEditado = supTiraMascara(parCampoNaoEditado, czTam)
		End If

		' Trace of the trailing-dot case: mask "##.###" and input "12 " copy "1" and "2", insert
		' ".", then stop at the space. That leaves "12.", which the trim after the loop turns into
		' "12".
		Do
			If Mid(Mascara, locPosMascara, 1) = "." Then
				locResultado = locResultado & "."
				locPosMascara = locPosMascara + 1
			ElseIf Mid(Mascara, locPosMascara, 1) = "-" Then
				locResultado = locResultado & "-"
				locPosMascara = locPosMascara + 1
			ElseIf InStr("#XA", Mid(Mascara, locPosMascara, 1)) > 0 Then
				If Mid(parCampoNaoEditado, locPosCampoNaoEditado, 1) = " " Then
					Exit Do
				Else
					locResultado = locResultado & Mid(parCampoNaoEditado, locPosCampoNaoEditado, 1)
					locPosCampoNaoEditado = locPosCampoNaoEditado + 1
				End If

				' Leaves as soon as the last input character is copied, so separators after it are
				' not added. "12" with "##.###" gives "12", not "12.".
				If locPosCampoNaoEditado > VB6Methods.Len6(parCampoNaoEditado) Then
					Exit Do
				End If

				locPosMascara = locPosMascara + 1
			End If

			If locPosMascara > VB6Methods.Len6(Mascara) Then
				Exit Do
			End If
		Loop

		' Verifica se o último caracter é igual a um "." antes de remove-lo.
		If Strings.Right(locResultado, 1) = "." Then
			locResultado = Strings.Left(locResultado, VB6Methods.Len6(locResultado) - 1)
		End If
		EditaMascara = locResultado
	End Function
	
	''' <summary>
	''' The description is not set here: the simulated TAB moves focus away, and mskcdTexto_Leave
	''' fills ldldsTexto.
	''' </summary>
	Private Sub mskcdTexto_ButtonClick() Handles mskcdTexto.ButtonClick
		'===================================================================================
		' Sub ..........: mskcdTexto_ButtonClick
		'===================================================================================
		Try
			VB6Methods.DoEvents6()

			modGPLIB.ConsultaTabela("Texto", "")

			' Devolve foco ao campo
			supVoltaCampo((mskcdTexto))

			If glbItemSelect <> "" Then

				' Coloca o valor retornado da consulta na MaskEdBox
				mskcdTexto.Text = CType(glbItemSelect, String)

				' Limpa a variável de retorno.
				glbItemSelect = VB6VariantMethods.Null6

				' Simula o Enter.
				modRotinas.SendKeys("{TAB}", False)

			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub mskcdTexto_Enter() Handles mskcdTexto.Enter
		'===================================================================================
		' Sub ..........: mskcdTexto_Enter
		'===================================================================================
		Try
			supSelecionaCampo((mskcdTexto))
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Shows the name (nmtexto) of the chosen text. An unknown code gives an empty label and no
	''' message.
	''' </summary>
	Private Sub mskcdTexto_Leave() Handles mskcdTexto.Leave
		'===================================================================================
		' Sub ..........: mskcdTexto_Leave
		'===================================================================================
		Try
			If Not supValidaCampo((mskcdTexto)) Then
				Exit Sub
			End If
			
			ldldsTexto.Caption = BuscaDescricao("Texto", mskcdTexto.Text, "cdTexto", "nmtexto", "")
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub chkImprimeMsgFunc_Leave() Handles chkImprimeMsgFunc.Leave
		Try
			Call supValidaCampo((chkImprimeMsgFunc))
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Sets up the screen: position, permissions, cleared state and default selection criteria. It
	''' then loads the type combo, selecting its default entry, loads the sequences for that type,
	''' and builds the default output name from the reference date.
	''' </summary>
	Private Sub Form_Load()

		Dim loccTpCalculo As Short

		Try
			Top = 1
			Left = 25

			supTornaLabelTransparente(Me)

			' Ler TAG dos controles e atribui permissão de uso.
			supAtribuiPermissaoBotoes(Me)

			Call LimpaForm()

			' The selection starts as a single-date range on the reference date.
			dadosSelecaoFuncionario.dtAte = glbDtRef
			dadosSelecaoFuncionario.dtDe = glbDtRef

			mskDataCompetencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)

			' nrNivelTotalizacao is assigned twice; the later value, 1, is the one kept.
			dadosSelecaoFuncionario.nrNivelTotalizacao = 0
			dadosSelecaoFuncionario.inOrganogramaQuebra = -1
			dadosSelecaoFuncionario.cdOrganograma = 1
			dadosSelecaoFuncionario.inOrdemClass.Value = "A"
			dadosSelecaoFuncionario.nrNivelTotalizacao = 1
			dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

			' Starts with the box checked and the payment-date range disabled, matching the
			' checked state handled in chkImprimeAfast_Click.
			chkImprimeAfast.Value = VBRUN.CheckBoxConstants.vbChecked
			mskDataPagamentoDe.Enabled = False
			cmdDataLiquidoDe.Enabled = False
			mskDataPagamentoAte.Enabled = False
			cmdDataLiquidoAte.Enabled = False

			' Fills the combo and returns, through its arguments, the default type code in
			' locTpCalculo and the list index to select.
			modGPLIB.cboTpCalculoCarregarTabela((cboTpCalculo), locTpCalculo, loccTpCalculo, False)
			cboTpCalculo.ListIndex = loccTpCalculo

			modGPLIB.cboSqCalculoCarregarTabela((cboSqCalculo), locTpCalculo, mskDataCompetencia.FormattedText)

			' The name is the current directory, "\CChe", then the reference date as two-digit
			' month and two-digit year, then ".txt". For example, month 07 with a year ending in
			' 24 gives CChe0724.txt.
			txtNmArquivo.Text = VB6VariantMethods.CurDir6("") & "\CChe" & VB6Methods.Format6(glbDtRef, "mmyy", 0, 0) & ".txt"

			Call modGPLIB.ajustaPropriedadesPadrao(Me)
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Closes the output file number on exit. Errors are ignored, so closing also works when no
	''' file was ever opened.
	''' </summary>
	Private Sub Form_Unload(ByRef Cancel As Short)
		On Error Resume Next
		
		VB6FileMethods.FileClose6(locArquivoSaida)
		
		On Error GoTo Fim
		Exit Sub
Fim:
		Resume Next
	End Sub
	
	''' <summary>
	''' Restores the idle state: the progress panel is hidden but keeps its "Aguarde" caption, the
	''' cancel button is hidden and disabled, "Gera" is disabled, and the payment-date range is off.
	''' </summary>
	Private Sub LimpaForm()

		pnlAviso.Caption = "Aguarde... Selecionando Funcionários"
		pnlAviso.Visible = False
		pnlAviso.Refresh()

		cmdCancelaProcesso.Enabled = False
		cmdCancelaProcesso.Visible = False
		sbbButtonBar.ButtonEnabled("gera") = False

		chkImprimeAfast.Value = VBRUN.CheckBoxConstants.vbChecked
		mskDataPagamentoDe.Enabled = False
		cmdDataLiquidoDe.Enabled = False
		mskDataPagamentoAte.Enabled = False
		cmdDataLiquidoAte.Enabled = False
		
	End Sub
	
	''' <summary>
	''' A blank competency defaults to the reference month each time the field gets focus.
	''' </summary>
	Private Sub mskDataCompetencia_Enter() Handles mskDataCompetencia.Enter
		Try
			If mskDataCompetencia.Text = "" Then
				mskDataCompetencia.Text = VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Checks the competency in order: valid, present, a real date once "01/" is added, and not
	''' after the reference date. The default file name is rebuilt only when all checks pass.
	''' </summary>
	Private Sub mskDataCompetencia_Leave() Handles mskDataCompetencia.Leave
		Try
			If Not supValidaCampo((mskDataCompetencia)) Then
				Exit Sub
			End If
			
			If mskDataCompetencia.Text = "" Then
				Call supSMsgBox("Campo com conteúdo obrigatório", 16)
				Call supVoltaCampo((mskDataCompetencia))
				Exit Sub
			End If
			
			If Not VB6Methods.IsDate6("01/" & mskDataCompetencia.FormattedText) Then
				Call supSMsgBox("Data Inválida", 16)
				Call supVoltaCampo((mskDataCompetencia))
				Exit Sub
			End If
			
			' Both sides are formatted as yyyy/mm/dd text, so string comparison follows date
			' order. The competency uses day 01, so any month up to the reference date's month
			' passes.
			If VB6Methods.Format6("01/" & mskDataCompetencia.FormattedText, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(glbDtRef, "yyyy/mm/dd", 0, 0) Then
				Call supSMsgBox("Data Maior que Data Folha", 16)
				Call supVoltaCampo((mskDataCompetencia))
				Exit Sub
			End If
			
			' The name is rebuilt from glbDtRef, not from the typed competency, and any custom
			' path in the field is replaced.
			txtNmArquivo.Text = VB6VariantMethods.CurDir6("") & "\CChe" & VB6Methods.Format6(glbDtRef, "mmyy", 0, 0) & ".txt"
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	''' <summary>
	''' Returns pLinha in upper case with accented Latin letters reduced to their base letter, ç to
	''' C, ñ to N, º to O and ª to A. Any other character outside the printable range 32 to 126
	''' becomes a space. For example, "Ação nº 1" becomes "ACAO NO 1".
	''' </summary>
	Private Function TiraAcentuacao(ByVal pLinha As Object) As Object
		Dim locPosLinha As Short
		Dim LocLetra As String
		Dim locLinha As String

		locLinha = ""
		LocLetra = ""

		For locPosLinha = 1 To VB6Methods.Len6(pLinha)

			On Error GoTo Trata_Erro
			On Error Resume Next

			LocLetra = Mid(pLinha, locPosLinha, 1)
			Select Case LocLetra
				Case "á", "à", "â", "ä", "ã"
					LocLetra = "A"
				Case "Á", "À", "Â", "Ä", "Ã"
					LocLetra = "A"
				Case "é", "è", "ê", "ë"
					LocLetra = "E"
				Case "É", "È", "Ê", "Ë"
					LocLetra = "E"
				Case "í", "ì", "î", "ï"
					LocLetra = "I"
				Case "Í", "Ì", "Î", "Ï"
					LocLetra = "I"
				Case "ó", "ò", "ô", "ö", "õ"
					LocLetra = "O"
				Case "Ó", "Ò", "Ô", "Ö", "Õ"
					LocLetra = "O"
				Case "ú", "ù", "û", "ü"
					LocLetra = "U"
				Case "Ú", "Ù", "Û", "Ü"
					LocLetra = "U"
				Case "ý", "ÿ"
					LocLetra = "Y"
				Case "Ý"
					LocLetra = "Y"
				Case "ç"
					LocLetra = "C"
				Case "Ç"
					LocLetra = "C"
				Case "ñ"
					LocLetra = "N"
				Case "Ñ"
					LocLetra = "N"
				' The ordinal indicators º and ª become O and A, so abbreviations such as "nº"
				' keep a letter in the output.
				Case "º"
					LocLetra = "O"
				Case "ª"
					LocLetra = "A"
				Case Else
					' Printable ASCII, codes 32 to 126, passes through unchanged and is
					' upper-cased at the end; characters outside that range become a space.
					If Asc(LocLetra) > 31 And Asc(LocLetra) < 127 Then
					Else
						LocLetra = " "
					End If
			End Select
			locLinha = locLinha & LocLetra
		Next locPosLinha

		Return UCase(locLinha)

Trata_Erro:
		supSMsgBox("Ocorreu um erro na conversão da acentuação!", 16)
		Exit Function
	End Function
	
	''' <summary>
	''' Opens a "Salvar Como" dialog in the application folder and copies the chosen path into
	''' txtNmArquivo. Cancelling clears the field.
	''' </summary>
	Private Sub txtNmArquivo_ButtonClick() Handles txtNmArquivo.ButtonClick
		On Error Resume Next
		
		' Atribute o nome do arquivo
		
		cmdAchaArquivo.FileName = "TXT*."
		cmdAchaArquivo.Filter = "Arquivos TXT*(*.*)|*.*"
		cmdAchaArquivo.FilterIndex = 1
		' CancelError makes Cancel raise an error. Under On Error Resume Next that error only sets
		' Err.Number, which the check below reads.
		cmdAchaArquivo.CancelError = True
		cmdAchaArquivo.DefaultExt = ""
		cmdAchaArquivo.InitDir = VB6Methods.App6.Path
		cmdAchaArquivo.FileName = ""
		cmdAchaArquivo.DialogTitle = "Salvar Como"
		' Action 2 shows the common dialog as a Save dialog.
		cmdAchaArquivo.Action = 2
		
		' A non-zero Err.Number, from cancel or any dialog failure, empties the file name instead
		' of keeping the previous one.
		If Err.Number = 0 Then
			txtNmArquivo.Text = cmdAchaArquivo.FileName
		Else
			txtNmArquivo.Text = ""
		End If
		
		supVoltaCampo((txtNmArquivo))
	End Sub
	
	''' <summary>
	''' A blank file name is refilled with the default CChe&lt;mmyy&gt;.txt built from the reference
	''' date.
	''' </summary>
	Private Sub txtNmArquivo_Enter() Handles txtNmArquivo.Enter
		Try
			If txtNmArquivo.Text = "" Then
				txtNmArquivo.Text = VB6VariantMethods.CurDir6("") & "\CChe" & VB6Methods.Format6(glbDtRef, "mmyy", 0, 0) & ".txt"
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Private Sub txtNmArquivo_Leave() Handles txtNmArquivo.Leave
		Try
			If Not supValidaCampo((txtNmArquivo)) Then
				Exit Sub
			End If
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
	End Sub
	
End Class
