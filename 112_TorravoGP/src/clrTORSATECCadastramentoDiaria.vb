' Controller code for a screen built around TORSATECMovimentoDiaria rows, with report-printing
' helpers that close cargo and level groups. Cargo breaks keep a running quantity and a previous
' cargo code in fields. Level breaks keep a stack of per-level accumulators, each total rolled
' into its parent before it is printed and cleared. The other handlers look up employees who have
' such rows and validate date fields when focus leaves them. They also lock or unlock grid columns
' according to DocumentoLegal, and switch between the print panel and data entry. Most of this
' works through shared globals such as glbSQL and glbSnapShot.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUCX
Imports SULibrary.modSUERRO
Imports SULibrary.modSUPRINT
Imports GP.Comum.modComum
Imports SULibrary.Declaracoes
Imports VBLibrary

Imports Torravo.GP.modGPLIB
Imports Torravo.GP.modFixedString
Imports Torravo.SU.modControleTroca

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SULibrary.SUControlador
    
#Region " Windows API "

	''' <summary>
	''' Win32 call, declared with Short for both the index and the result.
	''' </summary>
	Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Short
	' The screen width in pixels (Win32 SM_CXSCREEN).
	Private Const SM_CXSCREEN As Short = 0
	
#End Region
	
	Private locSqMovimento As Short
	''' <summary>
	''' Cargo code of the group now being printed, compared with each cargo read by
	''' Analisar_Quebra_De_Cargo.
	''' </summary>
	Private locCdCargoAnterior As Short
	''' <summary>
	''' Quantity accumulated for the current cargo; it is printed and reset to zero when the cargo
	''' changes.
	''' </summary>
	Private locVlrTotalCargo As Double
	''' <summary>
	''' Flag that uses -1 for true; Analisar_Quebra_De_Cargo raises it to request a page break.
	''' </summary>
	Private locSaltarDePagina As Short
	Private locQuebrouCargo As Short
	''' <summary>
	''' Current row of the break control; its nrNivel and cdLotacao fields drive the break
	''' decisions.
	''' </summary>
	Private snpControleQuebra As DAORecordset
	''' <summary>
	''' Stack of open hierarchy levels; locIndNivel is the index of the deepest open slot.
	''' </summary>
	Private locTabNiveis() As GlbTotais
	Private locIndNivel As Short
	Private locImprimeCabecalho As Short
	Private locTpCalculo As Short
	Private locTpCalculoImprime As Short
	'cria??o vari?veis de trabalho
	Private locPrimeiraVez As Short
	Private snpMovimento As DAORecordset
	Private snpVerbaMVFixo As DAORecordset
	Private snpDsVerba As DAORecordset
	Private locVerbas(,) As Object
	Private LoccdMatricula As Integer
	Private locRetorno As Short
	Private LocTamanhoMascara As Short
	Private locNivelCabecalho As Short
	Private loccheca As Short
	Private locContador As Short
	Private locContador2 As Short
	Private locMotivo As Short
	Private locExisteSalario As Short
	'Variaveis de Quebra
	Private ArrayAnterior(,) As Object
	Private LocCdCargo As Short
	Private ArrayDescricaoVerbas() As modFixedString.VB6FixedString_20
	''' <summary>
	''' Level totals indexed by stack slot and verba column from 1, each cell holding five
	''' accumulators; closing a slot adds its cells into the slot above.
	''' </summary>
	Private ArrayValorVerbas(,) As typQualquer
	Private locLen As Short
	''' <summary>
	''' Set to -1 when the user confirms cancellation in cmdCancelaProcesso_Click, otherwise 0.
	''' </summary>
	Private locCancelaProcesso As Short
	Private LocInCalculoFechado As Short
	Private PrimeiraVez As Short
	Private LocmatriculaAnt As Integer
	Private LocFuncDuplicado As Short
	''' <summary>
	''' When zero, trgMovimento_RowChange does nothing.
	''' </summary>
	Private locUtilizaAtoLegal As Short
	'--> Vari?veis Usadas nas Grids <--
	Private snpDataControl As DAORecordset
	Private LocMantemFormAberto As Boolean
	Private LocMovimentoDuplicado As Boolean
	Private LocNrDocto As Double
	Private loccdMunicipio As Double
	Private loccdPais As Double
	Private loccdUF As Double
	Private locCdFilial As Short

	''' <summary>
	''' Classe com dados da sele??o do funcion?rio na tela
	''' </summary>
	''' <remarks></remarks>
	Private WithEvents SelecaoFuncionario As clsSelecionarFuncionario

    Public WithEvents CmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents mskDtFim As SUControls.ISUMask
    Public WithEvents mskdtPagamento As SUControls.ISUMask
    Public WithEvents mskDtInicio As SUControls.ISUMask
    Public WithEvents optMatricula As SUControls.ISUOptionButton
    Public WithEvents mskDtFimAte As SUControls.ISUMask
    Public WithEvents mskDtInicioDe As SUControls.ISUMask
    Public WithEvents mskDtpagamento2 As SUControls.ISUMask
    Public WithEvents trgMovimento As SUControls.ISUGrid
    Public WithEvents pnlImprime As SUControls.ISUPictureBox
    Public WithEvents fraInformar As SUControls.ISUFrame
    Public WithEvents fraDados As SUControls.ISUFrame
    Public WithEvents cmdCancelaProcesso As SUControls.ISUCommandButton

	''' <summary>
	''' When the cargo read differs from the previous one, prints the previous cargo's total if it
	''' is positive, then may request a page skip. It then adopts the new cargo with a zero total.
	''' Example: previous cargo 5 with total 3, cargo 7 read: the total 3 is printed, then the state
	''' becomes cargo 7 with total 0.
	''' </summary>
	Private Sub Analisar_Quebra_De_Cargo(ByVal CargoLido As Short)
		Dim LocMensagem As String
		'Verifica se existe quebra de Cargo, caso exista a quantidade  ser?
		'impressa pelo evento trgconcCargo_CloseControl()
		If locCdCargoAnterior <> CargoLido Then
			If locVlrTotalCargo > 0 Then
				locQuebrouCargo = -1
				LocMensagem = ""
				supImprimeLinha(LocMensagem, "")
				LocMensagem = "                   Total do Cargo " 
				supImprimeLinha(LocMensagem, "<CR>")
				' The quantity sits after 61 spaces and is formatted with "@@@@", so it lands in a
				' fixed report column.
				LocMensagem = VB6Methods.String6(61, " ") & "Quantidade ==> " & VB6Methods.Format6(locVlrTotalCargo, "@@@@", 0, 0)
				supImprimeLinha(LocMensagem, "")
			End If
			' The skip is requested for levels at or above the configured skip level, or whenever
			' cargo breaks always skip. It is not requested again if a page was already skipped.
			If snpControleQuebra("nrNivel").Value <= dadosSelecaoFuncionario.nrNivelSaltoPagina Or dadosSelecaoFuncionario.inCargoSaltaPagina Then
				If (Not (glbSaltouPagina)) Then
					locSaltarDePagina = -1
				End If
			End If
			locCdCargoAnterior = CargoLido
			locVlrTotalCargo = 0
		End If
	End Sub
	
	''' <summary>
	''' The level of the current row is compared with the deepest open level to pick one of three
	''' cases.
	''' </summary>
	Private Sub Analisar_Quebra_De_Nivel(ByVal NivelLido As Short)
		'----------------------------------------------------------------
		'Verifica se existe quebra de n?vel, caso exista os totais ser?o
		'impressos pela procedure Imprimir_Totais_Por_Nivel(Nivel)
		'e totalizados pela procedure Totalizar_Por_Nivel(Nivel,Linha,coluna)
		'1?passo: totaliza de acordo com o nivel recebido
		'2?passo: imprime os totais de acordo com o Nivel recebido e suas quebras
		'3?passo: inicializa o array de trabalho na posi??o do nivel recebido
		'----------------------------------------------------------------
		
		Dim Nivel As Short
		Dim Coluna As Short
		
		' Deeper level: a new stack slot is opened with zeroed totals.
		If locTabNiveis(locIndNivel).Nivel < NivelLido Then
			' Hierarquia de N?vel n?o fechou, por?m eles n?o foram cadastrados
			' em ordem e s? foram encontados do menor para o maior. Sendo assim,
			' inicializo o array na posi??o seguinte.
			locIndNivel = locIndNivel + 1
			Inicializar_Array_De_Niveis(locIndNivel, 0)
		ElseIf locTabNiveis(locIndNivel).Nivel = NivelLido Then 
			' Same level but a different lotacao: the slot's five accumulators are added into the
			' parent slot, then printed and cleared.
			If locTabNiveis(locIndNivel).cdLotacao <> snpControleQuebra("cdLotacao").Value Then
				For Coluna = 1 To VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
					ArrayValorVerbas(locIndNivel - 1, Coluna).campo1 = CDbl(ArrayValorVerbas(locIndNivel - 1, Coluna).campo1) + CDbl(ArrayValorVerbas(locIndNivel, Coluna).campo1)
					ArrayValorVerbas(locIndNivel - 1, Coluna).campo2 = CDbl(ArrayValorVerbas(locIndNivel - 1, Coluna).campo2) + CDbl(ArrayValorVerbas(locIndNivel, Coluna).campo2)
					ArrayValorVerbas(locIndNivel - 1, Coluna).campo3 = CDbl(ArrayValorVerbas(locIndNivel - 1, Coluna).campo3) + CDbl(ArrayValorVerbas(locIndNivel, Coluna).campo3)
					ArrayValorVerbas(locIndNivel - 1, Coluna).campo4 = CDbl(ArrayValorVerbas(locIndNivel - 1, Coluna).campo4) + CDbl(ArrayValorVerbas(locIndNivel, Coluna).campo4)
					ArrayValorVerbas(locIndNivel - 1, Coluna).campo5 = CDbl(ArrayValorVerbas(locIndNivel - 1, Coluna).campo5) + CDbl(ArrayValorVerbas(locIndNivel, Coluna).campo5)
				Next Coluna
				Imprimir_Totais_Por_Nivel(locIndNivel)
				Inicializar_Array_De_Niveis(locIndNivel, 0)
			End If
		Else
			' Shallower level: slots are closed from the deepest down, each rolled into its
			' parent, printed and cleared. Example: locIndNivel 3 and NivelLido 1 close slots 3, 2
			' and 1, and slot 0 receives their sums.
			For Nivel = locIndNivel To NivelLido Step - 1
				If Nivel > 0 Then
					For Coluna = 1 To VB6ArrayMethods.UBound6(ArrayValorVerbas, 2)
						ArrayValorVerbas(Nivel - 1, Coluna).campo1 = CDbl(ArrayValorVerbas(Nivel - 1, Coluna).campo1) + CDbl(ArrayValorVerbas(Nivel, Coluna).campo1)
						ArrayValorVerbas(Nivel - 1, Coluna).campo2 = CDbl(ArrayValorVerbas(Nivel - 1, Coluna).campo2) + CDbl(ArrayValorVerbas(Nivel, Coluna).campo2)
						ArrayValorVerbas(Nivel - 1, Coluna).campo3 = CDbl(ArrayValorVerbas(Nivel - 1, Coluna).campo3) + CDbl(ArrayValorVerbas(Nivel, Coluna).campo3)
						ArrayValorVerbas(Nivel - 1, Coluna).campo4 = CDbl(ArrayValorVerbas(Nivel - 1, Coluna).campo4) + CDbl(ArrayValorVerbas(Nivel, Coluna).campo4)
						ArrayValorVerbas(Nivel - 1, Coluna).campo5 = CDbl(ArrayValorVerbas(Nivel - 1, Coluna).campo5) + CDbl(ArrayValorVerbas(Nivel, Coluna).campo5)
					Next Coluna
				End If
				Imprimir_Totais_Por_Nivel(Nivel)
				' Slots deeper than the level read are cleared with -1 and the slot at that level
				' with 0.
				If Nivel > NivelLido Then
					Inicializar_Array_De_Niveis(Nivel, - 1)
				Else
					Inicializar_Array_De_Niveis(Nivel, 0)
				End If
			Next Nivel
			' After the loop the counter is one step past NivelLido, so Nivel + 1 reopens the slot
			' at NivelLido. In the example above Nivel ends at 0 and locIndNivel becomes 1.
			If Nivel >= 0 Then
				locIndNivel = Nivel + 1
			Else
				locIndNivel = 0
			End If
		End If
	End Sub
	
	Private Sub Cabecalho()
		' The header text reuses glbSQL as a buffer, so any SQL text held there is overwritten.
		glbSQL = "Nome                           Matricula     Valor Dt.Pagto   Dt.Inicio  Dt.Fim     Municipio                                       Nr/Ano Ato"
		supImprimeLinha(glbSQL, "")
		' Motivo is padded to print on a second line beneath the first header.
		glbSQL = "                                                   Motivo"
		supImprimeLinha(glbSQL, "")
	End Sub
	
	''' <summary>
	''' Opens the generic lookup over employees who have at least one TORSATECMovimentoDiaria row.
	''' The chosen matricula and contract are then passed to SelecaoFuncionario.
	''' </summary>
	Public Sub CmdBotaoConsultaEspecifica_Click()
		Try
			CmdBotaoConsultaEspecifica.Enabled = False
			
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
			
			' Access uses the database name with an empty connect string; other platforms use the
			' ODBC connect string with an empty name.
			If modSUSQL.glbPlataforma = TipoPlataforma.Access Then
				modSUSQL.glbConnect = ""
				modSULIB.glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				modSULIB.glbNomeDatabase = ""
				modSUSQL.glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
					
			modSULIB.glbTituloConsulta = "Cadastro Diária"
			modSULIB.glbNomeTabela = "TORSATECMovimentoDiaria"
			modSULIB.glbCampo = "@[nmFuncionario][cdMatricula][sqContrato]"
			modSULIB.glbNomeColunas = "[Nome] [Matrícula] [Contrato]  "
			modSULIB.glbTamanhoColunas = "30 9 5 "
			' The two return fields line up with the two globals filled after selection.
			modSULIB.glbRetorno = "cdmatricula sqContrato"
			
			modSULIB.glbSQL = "Select Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario from Pessoa, Funcionario"
			modSULIB.glbSQL = modSULIB.glbSQL & " where Pessoa.cdPessoa = Funcionario.cdPessoa"
			' EXISTS matches both matricula and contract, so an employee appears only for
			' contracts that have rows.
			modSULIB.glbSQL = modSULIB.glbSQL & " and EXISTS(select TORSATECMovimentoDiaria.cdMatricula from TORSATECMovimentoDiaria "
			modSULIB.glbSQL = modSULIB.glbSQL & "                   where (Funcionario.cdMatricula = TORSATECMovimentoDiaria.cdMatricula"
			modSULIB.glbSQL = modSULIB.glbSQL & "                      and Funcionario.sqContrato = TORSATECMovimentoDiaria.sqContrato))"
			
			modSULIB.supConsultaTabela("", Nothing)
			
			CmdBotaoConsultaEspecifica.Enabled = True
			
			' An empty selection sends focus back to the matricula field.
			If modSULIB.glbItemSelect <> "" Then
				' The matricula comes from supRetiraRetorno, and the contract is read from
				' glbItemSelect only after that call, so the two lines keep this order.
				modComum.glbCdMatricula = modSULIB.supRetiraRetorno
				modComum.glbSqContrato = glbItemSelect
				
				' Carrega funcion?rio no objeto respons?vel pela
				' sele??o
				SelecaoFuncionario.CarregarFuncionario(modComum.glbCdMatricula, modComum.glbSqContrato)
				
			Else
				modSULIB.supVoltaCampo(txtCdMatricula)
				Exit Sub
			End If

			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskDtFim_Leave()
		Try
			' Moving to the payment date, the start date or the matricula option skips validation.
			If Form.ActiveControl6 Is mskdtPagamento Then
				Exit Sub
			End If
			If Form.ActiveControl6 Is mskDtInicio Then Exit Sub
			If Form.ActiveControl6 Is optMatricula Then Exit Sub
			
			If Not modSULIB.supValidaCampo(mskDtFim) Then
				Exit Sub
			End If
			
			' The start date is checked through ValidaData before the end date is marked filled.
			If Not ValidaData(mskDtInicio) Then Exit Sub
			
			modSULIB.supCampoPreenchido(mskDtFim)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskDtFimAte_Leave()
		Try
			' The result of supValidaCampo is not used here, nor in the other two range-date
			' handlers.
			modSULIB.supValidaCampo(mskDtFimAte)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskDtInicio_Leave()
		Try
			' Leaving for the same control or for the matricula option skips validation.
			If Form.ActiveControl6 Is mskDtInicio Then
				Exit Sub
			End If
			If Form.ActiveControl6 Is optMatricula Then Exit Sub
			
			If Not modSULIB.supValidaCampo(mskDtInicio) Then
				Exit Sub
			End If
			
			If Not ValidaData(mskDtInicio) Then Exit Sub
			
			modSULIB.supCampoPreenchido(mskDtInicio)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskDtInicioDe_Leave()
		Try
			modSULIB.supValidaCampo(mskDtInicioDe)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub mskDtpagamento2_Leave()
		Try
			modSULIB.supValidaCampo(mskDtpagamento2)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try
			' Only "Seleciona" is handled; other event names are ignored. Errors are shown as a
			' translated message box instead of going through supTrataErro.
			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
			End Select
		Catch ex As Exception
			modSULIB.supSMsgBox(modSULIB.supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
		End Try
	End Sub
	
	Public Sub trgDataControl_ColumnChange()
	End Sub
	
	''' <summary>
	''' Locks columns 13 and 15 when the row's act number, with year column 14 if positive, matches
	''' a DocumentoLegal record, and unlocks them otherwise.
	''' </summary>
	Public Sub trgMovimento_RowChange() Handles trgMovimento.RowChange
		Try
			If Not locUtilizaAtoLegal Then Exit Sub
			
			If Val(LocMovimento(13, trgMovimento.RowIndex)) > 0 Then
				Dim LocVarAto As Integer
				' The first comma is removed before the numeric test, so "12,5" becomes 125.
				If InStr(LocMovimento(13, trgMovimento.RowIndex), ",") Then
					LocVarAto = Mid(LocMovimento(13, trgMovimento.RowIndex), 1, InStr(LocMovimento(13, trgMovimento.RowIndex), ",") - 1) & Mid(LocMovimento(13, trgMovimento.RowIndex), InStr(LocMovimento(13, trgMovimento.RowIndex), ",") + 1)
				Else
					LocVarAto = LocMovimento(13, trgMovimento.RowIndex)
				End If
				If Not VB6Methods.IsNumeric6(LocVarAto) Or Val(LocMovimento(13, trgMovimento.RowIndex)) = 0 Then
					Exit Sub
				End If
				glbSQL = "SELECT * FROM DocumentoLegal "
				
				' A year of zero or blank adds no year filter, and the act number then becomes the
				' first condition.
				If Val(LocMovimento(14, trgMovimento.RowIndex)) > 0 Then
					glbSQL = glbSQL & " WHERE DtAnoDocumentoLegal = " & Val(LocMovimento(14, trgMovimento.RowIndex))
				End If
				
				If InStr(glbSQL, "WHERE") = 0 Then
					glbSQL = glbSQL & " WHERE "
				Else
					glbSQL = glbSQL & " AND "
				End If
				
				' Quotes in the act number are doubled before it is embedded in the LIKE literal.
				glbSQL = glbSQL & "  NrDocumentoLegal LIKE """ & modSULIB.supDuplicaAspas(LocMovimento(13, trgMovimento.RowIndex)) & """"
				
				' If the query cannot be opened, the pointer is reset and column editability is
				' left unchanged.
				If Not modSUSQL.supCreateRecordset(glbSQL, TipoOpenSQL.SQLOpenPadrao, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, modSUSQL.glbPlataforma) Then
					VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
					Exit Sub
				End If
				If glbSnapShot.EOF Then
					trgMovimento.Column(13).Editable = True
					trgMovimento.Column(15).Editable = True
					glbSnapShot.Close()
				Else
					trgMovimento.Column(13).Editable = False
					trgMovimento.Column(15).Editable = False
					glbSnapShot.Close()
				End If
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub cmdCancela_Click()
		Try
			' Returns from the print panel to data entry by hiding the panel and showing both
			' frames and the grid.
			pnlImprime.Visible = False
			fraInformar.Visible = True
			fraDados.Visible = True
			trgMovimento.Visible = True
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub cmdCancelaProcesso_Click()
		Try
			' Only the flag is set here; any running process has to read locCancelaProcesso to
			' stop.
			If modSULIB.supFMsgBox("M0001 - Confirma o cancelamento?", MsgBoxStyle.YesNo + MsgBoxStyle.Question, 0) = MsgBoxResult.Yes Then
				locCancelaProcesso = -1
			Else
				locCancelaProcesso = 0
			End If
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
	Public Sub cmdCancelaProcesso_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
		Try
			' Puts back the default pointer over this button even while an hourglass is showing.
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			
			modSULIB.supVoltaCampo(cmdCancelaProcesso)
		Catch ex As Exception
			modRotinas.supTrataErro(Err, Nothing)
		End Try
	End Sub
	
End Class
