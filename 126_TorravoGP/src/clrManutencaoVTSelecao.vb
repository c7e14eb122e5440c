' Drives a screen that bulk-updates transport-line quantities for a chosen set of employees. It
' can update the per-employee FuncionarioLinha quantities, the MovimentoTransporte informed
' quantities for one reference month, or both. Form_Load reads InstalacaoGeral to decide whether a
' Lotacao filter is required. The checkbox handlers keep the quantity fields consistent with each
' other. cmdSeleciona fills the shared Seleciona criteria, and the field Leave handlers validate
' the lotacao, company, line and month filters. cmdAtualiza then builds one employee query,
' updates each matching employee inside a single transaction, and prints one report line per
' update.
Imports System.Runtime.InteropServices

Imports SULibrary
Imports GP.Comum
Imports SUControls

Imports VBLibrary
Imports VBLibrary.ADO
Imports VBLibrary.DAO
Imports VBLibrary.Socket
Imports VBLibrary.VB6Form
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Imports VBLibrary.VBRUN

''' <summary>
''' Screen controller attached to an ISUForm through SUControlador. Its Public handlers are wired by
''' control and event name, and shared state lives in the glf fields below.
''' </summary>
Public Class clrManutencaoVTSelecao
	Inherits SUControlador

#Region "Controls"
''' <summary>
''' The plain quantity controls feed the FuncionarioLinha update in cmdAtualiza. The *Info controls
''' feed the MovimentoTransporte update for the month in mskDtRefDesconto.
''' </summary>
Public WithEvents chkEmpRes As SUControls.ISUCheckBox

Public WithEvents chkMensal As SUControls.ISUCheckBox

Public WithEvents txtqtEmpRes As SUControls.ISUMask

Public WithEvents chkResEmp As SUControls.ISUCheckBox

Public WithEvents chkEmpResInfo As SUControls.ISUCheckBox

Public WithEvents chkMensalInfo As SUControls.ISUCheckBox

Public WithEvents txtqtEmpResInfo As SUControls.ISUMask

Public WithEvents chkResEmpInfo As SUControls.ISUCheckBox

Public WithEvents chkExtra As SUControls.ISUCheckBox

Public WithEvents txtQtExtra As SUControls.ISUMask

Public WithEvents chkExtraInfo As SUControls.ISUCheckBox

Public WithEvents txtqtExtraInfo As SUControls.ISUMask

Public WithEvents txtqtMensal As SUControls.ISUMask

Public WithEvents txtqtMensalInfo As SUControls.ISUMask

Public WithEvents chkMovto As SUControls.ISUCheckBox

Public WithEvents frmMovimento As SUControls.ISUFrame

Public WithEvents mskDtRefDesconto As SUControls.ISUMask

Public WithEvents txtqtResEmpInfo As SUControls.ISUMask

Public WithEvents txtqtResEmp As SUControls.ISUMask

Public WithEvents chkUsuario As SUControls.ISUCheckBox

Public WithEvents frmUsuario As SUControls.ISUFrame

Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

Public WithEvents txtCdLotacao As SUControls.ISUMask

Public WithEvents mskCdEmpresaTransp As SUControls.ISUMask

Public WithEvents mskCdLinhaTransp As SUControls.ISUMask

Public WithEvents lblFuncionario As SUControls.ISULabel

#End Region

#Region "Constants and Properties"

Private Declare Function GetSystemMetrics Lib "User" (ByVal nIndex As Short) As Short

	''' <summary>
	''' Employee selection criteria shared across the screen. Form_Load, cmdSeleciona_Click and
	''' mskDtRefDesconto_Leave fill it, and cmdAtualiza_Click turns it into SQL through
	''' funSQLSelecao and the work-table routines.
	''' </summary>
	Dim dadosSelecaoFuncionario As New Seleciona

	''' <summary>
	''' First-paint flag, set True in Form_Load and cleared by Form_Paint so the form is cleared
	''' only once.
	''' </summary>
	Dim glfPrimeiraVez As Short

	Dim glfDtRef As String = ""

	''' <summary>
	''' Lotacao mask of the current organogram, used to edit, complete and strip txtCdLotacao.
	''' </summary>
	Dim glfMascara As String = ""

	''' <summary>
	''' Lotacao level read from InstalacaoGeral.InQuebraValeTransporte. Zero hides txtCdLotacao and
	''' drops every lotacao filter; any other value makes a Lotacao of exactly that level mandatory.
	''' </summary>
	Dim glfInQuebraVale As Short

	Dim glfRetorno As Short

	''' <summary>
	''' Lotacao code with the mask removed, or a single space when glfInQuebraVale is 0. It is the
	''' CdLotacao key for the EmpresaTransporte, LinhaTransporte and Lotacao lookups and for the
	''' update filters.
	''' </summary>
	Dim glfTeste As String = ""

	''' <summary>
	''' Organogram used by the Lotacao lookup and validation; Form_Load sets it from
	''' glbcdOrganogramaPrincipal.
	''' </summary>
	Dim glfCdOrganograma As Short

	''' <summary>
	''' Set once any employee row has been processed in cmdAtualiza_Click; Form_KeyDown reads it on
	''' Escape to show the recalculation notice.
	''' </summary>
	Dim glfAviso As Boolean

	''' <summary>
	''' Reference month as "01/" plus the mask's formatted text, that is the first day of the month.
	''' It is used in MovimentoTransporte filters and in DeletaCalculoMatricula.
	''' </summary>
	Dim glfDtRefDesconto As String = ""

#End Region

	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

#Region " Rotinas Gen?icas and Default Events"
	''' <summary>
	''' Prints the report column header. The first rule is String6(141, "_"), a line of 141
	''' underscores, which matches the report width. Column order is matricula, name, the quantity
	''' groups, then the USUÁRIO and MOVTO markers that cmdAtualiza puts under each updated table.
	''' </summary>
	Private Sub Cabecalho()
		Dim traco As String
		traco = String6(141, "_")
		supImprimeLinha(traco)
		traco = "                                             _____________________________ _________ _______"
		supImprimeLinha(traco, "<CR>")
		traco = "MATRICULA  NOME SERVIDOR                    |         QUANTIDADES         | USUÁRIO | MOVTO |"
		supImprimeLinha(traco)
		traco = "                                             ____ ____ ____ ____ ____ ____ _________ _______ "
		supImprimeLinha(traco, "<CR>")
		traco = "                                            | POR DIA |  MENSAL |  EXTRA  |         |       |"
		supImprimeLinha(traco)
		traco = String6(141, "_")
		supImprimeLinha(traco, "<CR>")
		traco = "                                            | R/E| E/R|         |         |         |       |"
		supImprimeLinha(traco)

	End Sub


	''' <summary>
	''' Checking this per-day box disables chkMensal, so monthly and per-day quantities are not
	''' edited together. Unchecking re-enables chkMensal only when chkResEmp is also clear, then
	''' clears and disables its quantity field.
	''' </summary>
	Public Sub chkEmpRes_Click()
		Try

			If Me.chkEmpRes.Value = vbChecked Then Me.chkMensal.Enabled = False : Me.txtqtEmpRes.Enabled = True : supVoltaCampo(Me.txtqtEmpRes) : Exit Sub
			If Me.chkResEmp.Value <> vbChecked Then Me.chkMensal.Enabled = True
			Me.txtqtEmpRes.Clear()
			Me.txtqtEmpRes.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' On leaving, re-applies the quantity field state after supValidaCampo succeeds. Unlike the
	''' Click handler, it does not touch chkMensal.
	''' </summary>
	Public Sub chkEmpRes_Leave()
		Try

			If supValidaCampo(Me.chkEmpRes) = False Then Exit Sub
			If Me.chkEmpRes.Value = vbChecked Then Me.txtqtEmpRes.Enabled = True : supVoltaCampo(Me.txtqtEmpRes) : Exit Sub
			Me.txtqtEmpRes.Clear()
			Me.txtqtEmpRes.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Same mutual exclusion as chkEmpRes_Click, applied to the MovimentoTransporte group, so
	''' chkMensalInfo comes back only when chkResEmpInfo is also clear.
	''' </summary>
	Public Sub chkEmpResInfo_Click()
		Try

			If Me.chkEmpResInfo.Value = vbChecked Then Me.chkMensalInfo.Enabled = False : Me.txtqtEmpResInfo.Enabled = True : supVoltaCampo(Me.txtqtEmpResInfo) : Exit Sub
			If Me.chkResEmpInfo.Value <> vbChecked Then Me.chkMensalInfo.Enabled = True
			Me.txtqtEmpResInfo.Clear()
			Me.txtqtEmpResInfo.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkEmpResInfo_Leave()
		Try

			If supValidaCampo(Me.chkEmpResInfo) = False Then Exit Sub
			If Me.chkEmpResInfo.Value = vbChecked Then Me.txtqtEmpResInfo.Enabled = True : supVoltaCampo(Me.txtqtEmpResInfo) : Exit Sub
			Me.txtqtEmpResInfo.Clear()
			Me.txtqtEmpResInfo.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' The extra quantity has no exclusion rule; the box only enables, focuses or clears
	''' txtQtExtra.
	''' </summary>
	Public Sub chkExtra_Click()
		Try

			If Me.chkExtra.Value = vbChecked Then Me.txtQtExtra.Enabled = True : supVoltaCampo(Me.txtQtExtra) : Exit Sub
			Me.txtQtExtra.Clear()
			Me.txtQtExtra.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkExtra_Leave()
		Try

			If supValidaCampo(Me.chkExtra) = False Then Exit Sub
			If Me.chkExtra.Value = vbChecked Then Me.txtQtExtra.Enabled = True : supVoltaCampo(Me.txtQtExtra) : Exit Sub
			Me.txtQtExtra.Clear()
			Me.txtQtExtra.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkExtraInfo_Click()
		Try

			If Me.chkExtraInfo.Value = vbChecked Then Me.txtqtExtraInfo.Enabled = True : supVoltaCampo(Me.txtqtExtraInfo) : Exit Sub
			Me.txtqtExtraInfo.Clear()
			Me.txtqtExtraInfo.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkExtraInfo_Leave()
		Try

			If supValidaCampo(Me.chkExtraInfo) = False Then Exit Sub
			If Me.chkExtraInfo.Value = vbChecked Then Me.txtqtExtraInfo.Enabled = True : supVoltaCampo(Me.txtqtExtraInfo) : Exit Sub
			Me.txtqtExtraInfo.Clear()
			Me.txtqtExtraInfo.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Checking monthly disables both per-day boxes. Unchecking re-enables both unconditionally,
	''' because while chkMensal was checked neither of them could be checked.
	''' </summary>
	Public Sub chkMensal_Click()
		Try

			If Me.chkMensal.Value = vbChecked Then Me.chkResEmp.Enabled = False : Me.chkEmpRes.Enabled = False : Me.txtqtMensal.Enabled = True : supVoltaCampo(Me.txtqtMensal) : Exit Sub
			Me.chkResEmp.Enabled = True
			Me.chkEmpRes.Enabled = True
			Me.txtqtMensal.Clear()
			Me.txtqtMensal.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkMensal_Leave()
		Try

			If supValidaCampo(Me.chkMensal) = False Then Exit Sub
			If Me.chkMensal.Value = vbChecked Then Me.txtqtMensal.Enabled = True : supVoltaCampo(Me.txtqtMensal) : Exit Sub
			Me.txtqtMensal.Clear()
			Me.txtqtMensal.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Mirror of chkMensal_Click for the MovimentoTransporte group.
	''' </summary>
	Public Sub chkMensalInfo_Click()
		Try

			If Me.chkMensalInfo.Value = vbChecked Then Me.chkResEmpInfo.Enabled = False : Me.chkEmpResInfo.Enabled = False : Me.txtqtMensalInfo.Enabled = True : supVoltaCampo(Me.txtqtMensalInfo) : Exit Sub
			Me.chkResEmpInfo.Enabled = True
			Me.chkEmpResInfo.Enabled = True
			Me.txtqtMensalInfo.Clear()
			Me.txtqtMensalInfo.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkMensalInfo_Leave()
		Try

			If supValidaCampo(Me.chkMensalInfo) = False Then Exit Sub
			If Me.chkMensalInfo.Value = vbChecked Then Me.txtqtMensalInfo.Enabled = True : supVoltaCampo(Me.txtqtMensalInfo) : Exit Sub
			Me.txtqtMensalInfo.Clear()
			Me.txtqtMensalInfo.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Checking opens the frmMovimento block and moves focus to the month. Unchecking clears the
	''' month and the per-day Info boxes and quantities, then closes the block. chkMensalInfo and
	''' chkExtraInfo keep their values here.
	''' </summary>
	Public Sub chkMovto_Click()
		Try

			If Me.chkMovto.Value = vbChecked Then
				Me.frmMovimento.Enabled = True
				supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
			End If
			Me.mskDtRefDesconto.Clear()
			Me.chkResEmpInfo.Value = 0
			Me.chkEmpResInfo.Value = 0
			Me.txtqtResEmpInfo.Clear()
			Me.txtqtEmpResInfo.Clear()
			Me.frmMovimento.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Same effect as chkMovto_Click, but it runs only after supValidaCampo accepts the checkbox.
	''' </summary>
	Public Sub chkMovto_Leave()
		Try

			If supValidaCampo(Me.chkMovto) = False Then Exit Sub
			If Me.chkMovto.Value = vbChecked Then
				Me.frmMovimento.Enabled = True
				supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
			End If
			Me.mskDtRefDesconto.Clear()
			Me.chkResEmpInfo.Value = 0
			Me.chkEmpResInfo.Value = 0
			Me.txtqtResEmpInfo.Clear()
			Me.txtqtEmpResInfo.Clear()
			Me.frmMovimento.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Counterpart of chkEmpRes_Click: it re-enables chkMensal only if chkEmpRes is not checked.
	''' </summary>
	Public Sub chkResEmp_Click()
		Try

			If Me.chkResEmp.Value = vbChecked Then Me.chkMensal.Enabled = False : Me.txtqtResEmp.Enabled = True : supVoltaCampo(Me.txtqtResEmp) : Exit Sub
			If Me.chkEmpRes.Value <> vbChecked Then Me.chkMensal.Enabled = True
			Me.txtqtResEmp.Clear()
			Me.txtqtResEmp.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkResEmp_Leave()
		Try

			If supValidaCampo(Me.chkResEmp) = False Then Exit Sub
			If Me.chkResEmp.Value = vbChecked Then Me.txtqtResEmp.Enabled = True : supVoltaCampo(Me.txtqtResEmp) : Exit Sub
			Me.txtqtResEmp.Clear()
			Me.txtqtResEmp.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkResEmpInfo_Click()
		Try

			If Me.chkResEmpInfo.Value = vbChecked Then Me.chkMensalInfo.Enabled = False : Me.txtqtResEmpInfo.Enabled = True : supVoltaCampo(Me.txtqtResEmpInfo) : Exit Sub
			If Me.chkEmpResInfo.Value <> vbChecked Then Me.chkMensalInfo.Enabled = True
			Me.txtqtResEmpInfo.Clear()
			Me.txtqtResEmpInfo.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub chkResEmpInfo_Leave()
		Try

			If supValidaCampo(Me.chkResEmpInfo) = False Then Exit Sub
			If Me.chkResEmpInfo.Value = vbChecked Then Me.txtqtResEmpInfo.Enabled = True : supVoltaCampo(Me.txtqtResEmpInfo) : Exit Sub
			Me.txtqtResEmpInfo.Clear()
			Me.txtqtResEmpInfo.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Checking opens frmUsuario and focuses chkMensal. Unchecking resets all four FuncionarioLinha
	''' checkboxes, clears and disables their quantity fields, and closes the frame, so a later
	''' update sees no user quantities.
	''' </summary>
	Public Sub chkUsuario_Click()
		Try

			If Me.chkUsuario.Value = vbChecked Then Me.frmUsuario.Enabled = True : supVoltaCampo(Me.chkMensal) : Exit Sub
			Me.chkMensal.Value = 0
			Me.chkExtra.Value = 0
			Me.chkResEmp.Value = 0
			Me.chkEmpRes.Value = 0
			Me.txtqtMensal.Clear()
			Me.txtQtExtra.Clear()
			Me.txtqtResEmp.Clear()
			Me.txtqtEmpRes.Clear()
			Me.txtqtMensal.Enabled = False
			Me.txtQtExtra.Enabled = False
			Me.txtqtResEmp.Enabled = False
			Me.txtqtEmpRes.Enabled = False
			Me.frmUsuario.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Leave variant of chkUsuario_Click. When checked it only enables the frame and does not move
	''' focus.
	''' </summary>
	Public Sub chkUsuario_Leave()
		Try

			If supValidaCampo(Me.chkUsuario) = False Then Exit Sub
			If Me.chkUsuario.Value = vbChecked Then Me.frmUsuario.Enabled = True : Exit Sub
			Me.chkMensal.Value = 0
			Me.chkExtra.Value = 0
			Me.chkResEmp.Value = 0
			Me.chkEmpRes.Value = 0
			Me.txtqtMensal.Clear()
			Me.txtQtExtra.Clear()
			Me.txtqtResEmp.Clear()
			Me.txtqtEmpRes.Clear()
			Me.txtqtMensal.Enabled = False
			Me.txtQtExtra.Enabled = False
			Me.txtqtResEmp.Enabled = False
			Me.txtqtEmpRes.Enabled = False
			Me.frmUsuario.Enabled = False
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Dispatches the custom button-bar events by name; names other than "Seleciona" and "Atualiza"
	''' are ignored. Errors here go to a translated critical message box rather than supTrataErro.
	''' </summary>
	Public Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String)
		Try

			Select Case parEvento
				Case "Seleciona"
					cmdSeleciona_Click()
				Case "Atualiza"
					cmdAtualiza_Click()
			End Select

			Exit Sub
		Catch e As Exception
			supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)

		End Try
	End Sub
	''' <summary>
	''' Validates the filters, builds the employee query, then updates FuncionarioLinha and/or
	''' MovimentoTransporte row by row inside one transaction while printing a report. Every
	''' validation failure returns focus to the offending field and exits before anything is
	''' written.
	''' </summary>
	Private Sub cmdAtualiza_Click()
		Dim rs As DAORecordset
		Dim rsQuantidade As DAORecordset
		Dim contador As Short
		Dim workFuncionario As String
		Dim inManutencao As Short
		Dim linhaCabecalho As String = ""
		Dim sql As String
		Dim linhaDetalhe As String
		Try
			' At least one target table must be chosen.
			If Me.chkUsuario.Value <> vbChecked And Me.chkMovto.Value <> vbChecked Then supSMsgBox("Falta selecionar qual a tabela será atualizada. ", vbExclamation) : supVoltaCampo(Me.chkUsuario) : Exit Sub
			If Me.chkMovto.Value = vbChecked Then
				If supValidaData(Me.mskDtRefDesconto) = False Then supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
				' If the month belongs to the payroll movement and VerificaCalculoFechadoVT
				' returns non-zero, the update is refused; glbParametro is cleared before that
				' call.
				If VerificaDataMovimentoFolha(Me.glfDtRefDesconto) = True Then
					glbParametro = ""
					If VerificaCalculoFechadoVT(True, Me.glfDtRefDesconto, False) <> 0 Then supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
				End If
				If Me.mskDtRefDesconto.Text = "" Or Me.mskDtRefDesconto.Text = "" Then supSMsgBox("Data inválida ", vbExclamation) : supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
				' Rebuilds the month as the first day, "01/mm/yyyy", which IsDate6 and CDate6
				' below can parse.
				Me.glfDtRefDesconto = "01/" & Me.mskDtRefDesconto.FormattedText
				If IsDate6(Me.glfDtRefDesconto) = False Then supSMsgBox("Data inválida ", vbExclamation) : supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
				' A month earlier than the global reference date glbDtRef cannot be changed.
				If CDate6(glbDtRef) > CDate6(Me.glfDtRefDesconto) Then supSMsgBox("Movimento Vale Transporte impedido de alteração devido o Cálculo da folha ja está fechado. ", vbExclamation) : supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
				' The month must already have at least one MovimentoTransporte row; TOP 1 is
				' enough to test existence. The date is written as #mm/dd/yyyy#, the literal form
				' Access SQL expects.
				sql = String.Format("Select top 1 * from MovimentoTransporte where DtRefDesconto = #{0}# ", Format6(Me.glfDtRefDesconto, "mm/dd/yyyy"))
				If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsQuantidade) Then Exit Sub
				If rsQuantidade.EOF Then supSMsgBox("Não encontrado dados no Movimento Vale Transporte com esta data. ", vbExclamation) : supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
				rsQuantidade.Close()


			End If

			' When lotacao break is on, the Lotacao must be filled and must pass LeituraLotacao,
			' which leaves Description empty when no Lotacao row matches.
			If Me.glfInQuebraVale <> 0 Then
				If Me.txtCdLotacao.Text = "" Then supSMsgBox("Falta informar a Lotação!", vbExclamation) : supVoltaCampo(Me.txtCdLotacao) : Exit Sub
				LeituraLotacao()
				If Me.txtCdLotacao.Description = "" Then supSMsgBox("Lotação Inválida!", vbExclamation) : supVoltaCampo(Me.txtCdLotacao) : Exit Sub
			End If

			' Only a non-zero company code filters; 0 or blank means all companies.
			If Val(Me.mskCdEmpresaTransp.Text) > 0 Then
				Me.mskCdEmpresaTransp.Description = LeituraEmpresaTransp(Me.mskCdEmpresaTransp.Text)
				If Me.mskCdEmpresaTransp.Description = "" Then supSMsgBox("Empresa de Transporte não cadastrada.", vbExclamation) : supVoltaCampo(Me.mskCdEmpresaTransp) : Exit Sub
			End If
			' The line code is checked through the same EmpresaTransporte lookup as the company
			' code, and the check runs only for a non-zero value.
			If Val(Me.mskCdLinhaTransp.Text) > 0 Then
				Me.mskCdLinhaTransp.Description = LeituraEmpresaTransp(Me.mskCdLinhaTransp.Text)
				If Me.mskCdLinhaTransp.Description = "" Then supSMsgBox("Linha de Transporte não cadastrada.", vbExclamation) : supVoltaCampo(Me.mskCdLinhaTransp) : Exit Sub
			End If

			If supFMsgBox("Confirma Atualização?", vbYesNo + vbQuestion) <> vbYes Then supVoltaCampo(Me.chkUsuario) : Exit Sub
			If Me.chkMovto.Value = vbChecked Then
				' When the month equals glbDtRef, a second confirmation is required, because the
				' MovimentoTransporte branch calls DeletaCalculoMatricula for each employee.
				If CDate6(glbDtRef) = CDate6(glfDtRefDesconto) Then
					If supFMsgBox("Este processo elimina a Ficha Financeira Mensal dos Funcionário selecionados. Confirma o PROCESSO e Exclusao da Ficha Financeira?", vbYesNo + vbQuestion) <> vbYes Then supVoltaCampo(Me.chkMovto) : Exit Sub
				End If
			End If

			' glfTeste is refreshed as the unmasked lotacao code. A lotacao of "0" leaves it
			' unchanged, and with no break it is a single space.
			If Me.glfInQuebraVale <> 0 Then
				If Me.txtCdLotacao.Text <> "0" Then glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno)
			Else
				glfTeste = Space(1)
			End If
			' A missing organogram defaults to the principal one, and its mask is reloaded to
			' match.
			If Me.dadosSelecaoFuncionario.cdOrganograma = 0 Then Me.dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
			glfMascara = ProcuraMascaraLotacao(Me.dadosSelecaoFuncionario.cdOrganograma)
			' inManutencao is the larger of the two levels. For example, totalizacao 2 and salto
			' de página 3 gives 3.
			If Me.dadosSelecaoFuncionario.nrNivelTotalizacao <= Me.dadosSelecaoFuncionario.nrNivelSaltoPagina Then
				inManutencao = Me.dadosSelecaoFuncionario.nrNivelSaltoPagina
			Else
				inManutencao = Me.dadosSelecaoFuncionario.nrNivelTotalizacao
			End If

			Dim tamanhoLotacao As Short
			' Length of the lotacao code built for the organogram at level inManutencao; it stays
			' 0 when that level is 0.
			If inManutencao > 0 Then tamanhoLotacao = Len6(Monta_Lotacao(Me.dadosSelecaoFuncionario.cdOrganograma, inManutencao))
			Screen6.MousePointer = vbHourglass
			workFuncionario = "Funcionario"
			' The plain Funcionario table is used only when the selection ends in the glbDtRef
			' month and neither cedência nor função is set. Otherwise a work table named "Work"
			' plus Timer6 formatted to six digits is built from the selection, and the Finally
			' block drops it.
			If Format6(Me.dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or Me.dadosSelecaoFuncionario.inCedencia Or Me.dadosSelecaoFuncionario.inFuncao Then
				workFuncionario = "Work" & Format6(Timer6(), "000000")
				subTabWorkFuncionarioCriacao(workFuncionario, Me.dadosSelecaoFuncionario, False, False, False)
			End If

			' DISTINCT collapses the duplicates produced by joining FuncionarioLinha, and
			' MovimentoTransporte when it is added, without limiting joins. Each employee/contract
			' therefore appears once.
			sql = "Select distinct Pessoa.cdPessoa, Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario "
			sql = sql & " FROM Funcionario, Pessoa , Lotacao, FuncionarioLinha"
			If Me.chkMovto.Value = vbChecked Then sql = sql & ",MovimentoTransporte "
			sql = sql & " WHERE Funcionario.CdPessoa = Pessoa.CdPessoa"
			sql = sql & " AND Funcionario.CdLocal = Lotacao.cdLocal"
			sql = sql & String.Format(" AND Lotacao.cdOrganograma = {0}", Me.dadosSelecaoFuncionario.cdOrganograma)
			sql = sql & funSQLSelecao(workFuncionario, dadosSelecaoFuncionario)
			' Joins FuncionarioLinha on matricula and contract and narrows it by the lotacao,
			' company and line filters. Every filter value is applied only when set.
			If Me.chkUsuario.Value = vbChecked Then
				sql = sql & " AND (FuncionarioLinha.cdMatricula = Funcionario.cdMatricula"
				sql = sql & " AND FuncionarioLinha.sqContrato = Funcionario.sqContrato "
				If Me.glfInQuebraVale <> 0 Then If Me.txtCdLotacao.Text <> "0" Then sql = sql & String.Format(" and FuncionarioLinha.cdLotacao = '{0}'", Replace(Me.glfTeste, "'", "''"))
				If Val(Me.mskCdEmpresaTransp.Text) > 0 Then sql = sql & String.Format(" and FuncionarioLinha.CdEmpresaTransp = {0}", Val(Me.mskCdEmpresaTransp.Text))
				If Val(Me.mskCdLinhaTransp.Text) > 0 Then sql = sql & String.Format(" and FuncionarioLinha.cdLinhaTransp = {0}", Val(Me.mskCdLinhaTransp.Text))
				sql = sql & ")"
			End If
			' Restricts to MovimentoTransporte rows of the chosen month with the same filters.
			' Those rows are linked to both Funcionario and FuncionarioLinha by matricula and
			' contract.
			If Me.chkMovto.Value = vbChecked Then
				sql = sql & String.Format(" AND (MovimentoTransporte.DtRefDesconto = #{0}# ", Format6(glfDtRefDesconto, "mm/dd/yyyy"))
				If Me.glfInQuebraVale <> 0 Then If Me.txtCdLotacao.Text <> "0" Then sql = sql & String.Format(" and MovimentoTransporte.cdLotacao = '{0}'", Replace(Me.glfTeste, "'", "''"))
				If Val(Me.mskCdEmpresaTransp.Text) > 0 Then sql = sql & String.Format(" and MovimentoTransporte.CdEmpresaTransp = {0}", Val(Me.mskCdEmpresaTransp.Text))
				If Val(Me.mskCdLinhaTransp.Text) > 0 Then sql = sql & String.Format(" and MovimentoTransporte.cdLinhaTransp = {0}", Val(Me.mskCdLinhaTransp.Text))
				sql = sql & " AND MovimentoTransporte.cdMatricula = Funcionario.cdMatricula"
				sql = sql & " AND MovimentoTransporte.sqContrato = Funcionario.sqContrato "
				sql = sql & " AND MovimentoTransporte.cdMatricula = FuncionarioLinha.cdMatricula"
				sql = sql & " AND MovimentoTransporte.sqContrato = FuncionarioLinha.sqContrato "
				sql = sql & ")"
			End If
			' Redirects the finished query from Funcionario to the work table built above.
			If workFuncionario <> "Funcionario" Then sql = subTabWorkFuncionarioSubstituicao(workFuncionario, sql)

			If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then Exit Sub
			' No employees means nothing is written, and the report is closed at once.
			If rs.EOF Then supSMsgBox("Não encontrado dados para Atualização", vbExclamation) : supFinalizaRelatorio() : Exit Sub
			supParametrosConfiguracaoRelatorio("C", 0, "VTmse@@@.rel", 0, -1, 1)
			frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
			glbItemSelect = "Movimento Selecionado Vale Transporte Data Ref. Desconto em " & Format6(Me.glfDtRefDesconto, "dd/mm/yyyy")
			' The report header receives four <@...@> fields: company name, the item description
			' from glbItemSelect, the glbDtRef month, and a blank.
			If supInicializaRelatorio(222, "<@" & glbNomeEmpresa & "@><@" & glbItemSelect & "@><@" & Format6(glbDtRef, "mm/yyyy") & "@><@ @>") = False Then supFinalizaRelatorio() : Exit Sub
			Me.lblFuncionario.Visible = True
			Me.lblFuncionario.Caption = "Atualizando Dados"
			DoEvents6()
			' glfAviso is reset here, so only rows processed in this run trigger the Escape
			' warning.
			Me.glfAviso = False
			' Every update for every employee runs in one transaction. Any exception rolls it back
			' and is rethrown to the outer handler, which reports it through supTrataErro.
			Try
				supBeginTrans()

				While Not rs.EOF
					' contador counts every employee read, including those with no matching rows.
					' It is shown on the label and printed as the TOTAL line.
					contador = contador + 1
					Me.lblFuncionario.Caption = String.Format("Atualizando Dados({0})", contador)
					DoEvents6()
					' Cancelling the report stops the loop but still commits what was already
					' updated.
					If glbRelatorioCancelado Then Exit While

					' A new page gets the column header again.
					If glbSaltouPagina Then
						If glbSaltouPagina = False Then linhaDetalhe = "" : supImprimeLinha(linhaDetalhe) : linhaDetalhe = "" : supImprimeLinha(linhaDetalhe)
						Cabecalho()
					End If
					linhaDetalhe = ""
					supImprimeLinha(linhaDetalhe)
					linhaCabecalho = ""
					' Right-aligns the formatted matricula in a 10-character field; for example, a
					' 6-character formatted value gets 4 leading spaces. The name is then cut to
					' 29 characters and padded to 29.
					linhaCabecalho = linhaCabecalho & Space(10 - Len6(Format6(rs("cdMatricula").Value, "######-#")))
					linhaCabecalho = linhaCabecalho & Format6(rs("cdMatricula").Value, "######-#") & " "
					linhaCabecalho = linhaCabecalho & UCase(Mid(rs("nmFuncionario").Value, 1, 29))
					linhaCabecalho = linhaCabecalho & Space(29 - Len6(Mid(rs("nmFuncionario").Value, 1, 29))) & "    "
					' The FuncionarioLinha update runs only when at least one quantity box is
					' checked; otherwise the employee goes straight to the MovimentoTransporte
					' part.
					If Me.chkUsuario.Value = vbChecked And (Me.chkResEmp.Value = vbChecked Or Me.chkEmpRes.Value = vbChecked Or Me.chkMensal.Value = vbChecked Or Me.chkExtra.Value = vbChecked) Then
						sql = "Select distinct cdMatricula FROM  FuncionarioLinha "
						sql = sql & String.Format(" Where (cdMatricula = {0}", rs("cdMatricula").Value)
						sql = sql & String.Format(" and   sqContrato = {0})", rs("sqContrato").Value)
						If Me.glfInQuebraVale <> 0 Then If Me.txtCdLotacao.Text <> "0" Then sql = sql & String.Format(" and cdLotacao = '{0}'", Replace(Me.glfTeste, "'", "''"))
						If Val(Me.mskCdEmpresaTransp.Text) > 0 Then sql = sql & String.Format(" and CdEmpresaTransp = {0}", Val(Me.mskCdEmpresaTransp.Text))
						If Val(Me.mskCdLinhaTransp.Text) > 0 Then sql = sql & String.Format(" and cdLinhaTransp = {0}", Val(Me.mskCdLinhaTransp.Text))
						If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsQuantidade) Then Exit Sub
						' When the employee has no FuncionarioLinha row under the current filters,
						' the user update and its report line are skipped and the
						' MovimentoTransporte part still runs.
						If rsQuantidade.EOF = False Then rsQuantidade.Close() : sql = "Update FuncionarioLinha set " Else rsQuantidade.Close() : GoTo ImprimeDetalhado
						' Each checked box adds "column = value,". Val turns a blank quantity into
						' 0.
						If Me.chkResEmp.Value = vbChecked Then sql = sql & String.Format(" qtResEmp = {0},", Val(Me.txtqtResEmp.Text))
						If Me.chkEmpRes.Value = vbChecked Then sql = sql & String.Format(" qtEmpRes = {0},", Val(Me.txtqtEmpRes.Text))
						If Me.chkMensal.Value = vbChecked Then sql = sql & String.Format(" QtMensal = {0},", Val(Me.txtqtMensal.Text))
						If Me.chkExtra.Value = vbChecked Then sql = sql & String.Format(" QtExtra = {0},", Val(Me.txtQtExtra.Text))
						' Drops the trailing comma. For example, "Update FuncionarioLinha set
						' qtResEmp = 3," becomes "... qtResEmp = 3".
						sql = Mid(sql, 1, Len6(sql) - 1)
						' The WHERE clause repeats the filters of the existence query above, so
						' the rows updated are the rows that were found.
						sql = sql & String.Format(" Where (cdMatricula = {0}", rs("cdMatricula").Value)
						sql = sql & String.Format(" and   sqContrato = {0})", rs("sqContrato").Value)
						If Me.glfInQuebraVale <> 0 Then If Me.txtCdLotacao.Text <> "0" Then sql = sql & String.Format(" and cdLotacao = '{0}'", Replace(Me.glfTeste, "'", "''"))
						If Val(Me.mskCdEmpresaTransp.Text) > 0 Then sql = sql & String.Format(" and CdEmpresaTransp = {0}", Val(Me.mskCdEmpresaTransp.Text))
						If Val(Me.mskCdLinhaTransp.Text) > 0 Then sql = sql & String.Format(" and cdLinhaTransp = {0}", Val(Me.mskCdLinhaTransp.Text))
						supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)
						' The log text uses glbCdMatricula, which is set only later in the
						' MovimentoTransporte branch. It may therefore carry the matricula of an
						' earlier employee.
						supLogAtualizacao(sbbButtonBar.Menu, "ALT   FuncionarioLinha(SEL)  - Matrícula:" & glbCdMatricula)
						linhaCabecalho = linhaCabecalho & "| "
						' Each quantity is printed as a two-character field, for example 5 becomes
						' " 5". Unchecked quantities print as two spaces, and the trailing X marks
						' the USUÁRIO column.
						If Me.chkResEmp.Value = vbChecked Then linhaCabecalho = linhaCabecalho & Format6(Format6(Val(Me.txtqtResEmp.Text), "#0"), "@@") & " | " Else linhaCabecalho = linhaCabecalho & Space(2) & " | "
						If Me.chkEmpRes.Value = vbChecked Then linhaCabecalho = linhaCabecalho & Format6(Format6(Val(Me.txtqtEmpRes.Text), "#0"), "@@") & " |   " Else linhaCabecalho = linhaCabecalho & Space(2) & " |   "
						If Me.chkMensal.Value = vbChecked Then linhaCabecalho = linhaCabecalho & Format6(Format6(Val(Me.txtqtMensal.Text), "#0"), "@@") & "    |    " Else linhaCabecalho = linhaCabecalho & Space(2) & "    |    "
						If Me.chkExtra.Value = vbChecked Then linhaCabecalho = linhaCabecalho & Format6(Format6(Val(Me.txtQtExtra.Text), "#0"), "@@") & "   |    " Else linhaCabecalho = linhaCabecalho & Space(2) & "   |   "
						linhaCabecalho = linhaCabecalho & " X   |       |"
						supImprimeLinha(linhaCabecalho)
						' Resets the line to 44 spaces, so a MovimentoTransporte line for the same
						' employee prints under the quantity columns without repeating matricula
						' and name.
						linhaCabecalho = Space(44)
					End If

ImprimeDetalhado:
					' The MovimentoTransporte update runs only when the month table was chosen and
					' at least one Info box is checked.
					If Me.chkMovto.Value = vbChecked And (Me.chkMensalInfo.Value = vbChecked Or Me.chkExtraInfo.Value = vbChecked Or Me.chkResEmpInfo.Value = vbChecked Or Me.chkEmpResInfo.Value = vbChecked) Then
						sql = "Select distinct cdMatricula FROM  MovimentoTransporte "
						sql = sql & String.Format(" Where (cdMatricula = {0}", rs("cdMatricula").Value)
						sql = sql & String.Format(" and   sqContrato = {0})", rs("sqContrato").Value)
						If Me.glfInQuebraVale <> 0 Then If Me.txtCdLotacao.Text <> "0" Then sql = sql & String.Format(" and cdLotacao = '{0}'", Replace(Me.glfTeste, "'", "''"))
						If Val(Me.mskCdEmpresaTransp.Text) > 0 Then sql = sql & String.Format(" and CdEmpresaTransp = {0}", Val(Me.mskCdEmpresaTransp.Text))
						If Val(Me.mskCdLinhaTransp.Text) > 0 Then sql = sql & String.Format(" and cdLinhaTransp = {0}", Val(Me.mskCdLinhaTransp.Text))
						If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsQuantidade) Then Exit Sub
						' No MovimentoTransporte row for this employee under the filters means
						' nothing is updated for the month.
						If rsQuantidade.EOF = False Then rsQuantidade.Close() : sql = "Update MovimentoTransporte set " Else rsQuantidade.Close() : GoTo ProximoFuncionario
						If Me.chkMensalInfo.Value = vbChecked Then sql = sql & String.Format(" QtMensalInformado = {0},", Val(Me.txtqtMensalInfo.Text))
						If Me.chkExtraInfo.Value = vbChecked Then sql = sql & String.Format(" QtExtraInformado = {0},", Val(Me.txtqtExtraInfo.Text))
						If Me.chkResEmpInfo.Value = vbChecked Then sql = sql & String.Format(" qtDiasInformado = {0},", Val(Me.txtqtResEmpInfo.Text))
						If Me.chkEmpResInfo.Value = vbChecked Then sql = sql & String.Format(" qtDiasInformado = {0},", Val(Me.txtqtEmpResInfo.Text))
						sql = Mid(sql, 1, Len6(sql) - 1)
						sql = sql & String.Format(" Where (cdMatricula = {0}", rs("cdMatricula").Value)
						sql = sql & String.Format(" and   sqContrato = {0}", rs("sqContrato").Value)
						' The month is part of the key, so only rows of glfDtRefDesconto are
						' changed.
						sql = sql & String.Format(" AND   DtRefDesconto = #{0}#) ", Format6(Me.glfDtRefDesconto, "mm/dd/yyyy"))
						' In this query the lotacao filter is applied when the numeric value of
						' the text is non-zero, and glfTeste is recomputed from the field first.
						If Me.glfInQuebraVale <> 0 Then If Val(Me.txtCdLotacao.Text) <> 0 Then Me.glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno) : sql = sql & String.Format(" and cdLotacao = '{0}'", Replace(Me.glfTeste, "'", "''"))
						If Val(Me.mskCdEmpresaTransp.Text) > 0 Then sql = sql & String.Format(" and CdEmpresaTransp = {0}", Val(Me.mskCdEmpresaTransp.Text))
						If Val(Me.mskCdLinhaTransp.Text) > 0 Then sql = sql & String.Format(" and cdLinhaTransp = {0}", Val(Me.mskCdLinhaTransp.Text))
						' InSentido "1" goes with the R/E quantity and "2" with E/R, so each
						' per-day value reaches only rows of its own sense.
						If Me.chkResEmpInfo.Value = vbChecked Then sql = sql & String.Format(" and   InSentido = ""{0}""", supDuplicaAspas("1"))
						If Me.chkEmpResInfo.Value = vbChecked Then sql = sql & String.Format(" and   InSentido = ""{0}""", supDuplicaAspas("2"))
						' A failed update or a failed log write rolls back everything and stops
						' the run.
						If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then supRollback() : Exit Sub
						Me.glfAviso = True
						' The global employee keys are set here because DeletaCalculoMatricula and
						' the following log call work on that employee.
						glbCdPessoa = rs("cdPessoa").Value
						glbCdMatricula = rs("cdMatricula").Value
						glbSqContrato = rs("sqContrato").Value
						DeletaCalculoMatricula(glbCdPessoa, glbCdMatricula, glbSqContrato, Me.glfDtRefDesconto, 9, 1, False, False, False, 0, True, 0)
						If supLogAtualizacao(sbbButtonBar.Menu, "ALT   MovimentoTransporte(SEL)  - Matrícula:" & glbCdMatricula) = False Then supRollback() : Exit Sub
						linhaCabecalho = linhaCabecalho & "| "
						If Me.chkResEmpInfo.Value = vbChecked Then linhaCabecalho = linhaCabecalho & Format6(Format6(Val(Me.txtqtResEmpInfo.Text), "#0"), "@@") & " | " Else linhaCabecalho = linhaCabecalho & Space(2) & " | "
						If Me.chkEmpResInfo.Value = vbChecked Then linhaCabecalho = linhaCabecalho & Format6(Format6(Val(Me.txtqtEmpResInfo.Text), "#0"), "@@") & " |   " Else linhaCabecalho = linhaCabecalho & Space(2) & " |   "
						If Me.chkMensalInfo.Value = vbChecked Then linhaCabecalho = linhaCabecalho & Format6(Format6(Val(Me.txtqtMensalInfo.Text), "#0"), "@@") & "    |    " Else linhaCabecalho = linhaCabecalho & Space(2) & "    |    "
						If Me.chkExtraInfo.Value = vbChecked Then linhaCabecalho = linhaCabecalho & Format6(Format6(Val(Me.txtqtExtraInfo.Text), "#0"), "@@") & "   |    " Else linhaCabecalho = linhaCabecalho & Space(2) & "   |    "
						' The X in the last column marks the line as a MOVTO update.
						linhaCabecalho = linhaCabecalho & "     |   X   |"
						supImprimeLinha(linhaCabecalho)
					End If

ProximoFuncionario:
					' Reached for every employee, including skipped ones, so any processed row
					' arms the Escape warning.
					Me.glfAviso = True
					rs.MoveNext()
				End While
				supCommitTrans()

			Catch ex As Exception
				supRollback()
				Throw
			End Try

			' After the commit, prints a blank line and the TOTAL count, then closes the report.
			linhaDetalhe = ""
			supImprimeLinha(linhaDetalhe)
			linhaCabecalho = "TOTAL - " & CStr(contador)
			supImprimeLinha(linhaCabecalho)
			supFinalizaRelatorio()
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)
		Finally
			' Cleanup runs on every exit path: it closes the recordsets and drops the work table
			' when one was used. Errors from the drop are ignored, so the label and mouse pointer
			' are always reset.
			If rs IsNot Nothing Then rs.Close()
			If rsQuantidade IsNot Nothing Then rsQuantidade.Close()
			Try
				If workFuncionario <> "Funcionario" Then subTabWorkFuncionarioDelecao(workFuncionario)
			Catch
			End Try
			Me.lblFuncionario.Visible = False
			Screen6.MousePointer = vbDefault
		End Try
	End Sub


	''' <summary>
	''' Opens the company lookup keyed by the current lotacao code, which goes into glbParametro. A
	''' selected code is described and focus moves on to the line field.
	''' </summary>
	Public Sub mskCdEmpresaTransp_ButtonClick()
		Try
			Screen6.MousePointer = vbHourglass
			DoEvents6()
			TrataMascaraLotacao()
			glbParametro = glfTeste
			ConsultaTabela("Empresas de Transporte")
			If glbItemSelect <> "" Then Me.mskCdEmpresaTransp.Text = glbItemSelect
			If Me.mskCdEmpresaTransp.Text <> "" Then
				Me.mskCdEmpresaTransp.Description = LeituraEmpresaTransp(Me.mskCdEmpresaTransp.Text)
				supVoltaCampo(Me.mskCdLinhaTransp)
			Else
				supVoltaCampo(Me.mskCdEmpresaTransp)
			End If

			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		Finally
			Screen6.MousePointer = vbDefault
		End Try
	End Sub

	''' <summary>
	''' Line lookup keyed by lotacao (glbParametro) and the company number (glbParametro1). An empty
	''' selection clears the field; otherwise Leitura fills the line description.
	''' </summary>
	Public Sub mskCdLinhaTransp_ButtonClick()
		Try
			Screen6.MousePointer = vbHourglass
			DoEvents6()
			TrataMascaraLotacao()
			glbParametro = glfTeste
			glbParametro1 = Val(Me.mskCdEmpresaTransp.Text)
			ConsultaTabela("Linhas de Transporte")
			If glbItemSelect <> "" Then Me.mskCdLinhaTransp.Text = glbItemSelect Else Me.mskCdLinhaTransp.Clear()
			If Me.mskCdLinhaTransp.Text <> "" Then Leitura() Else supVoltaCampo(Me.mskCdLinhaTransp)

			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		Finally
			Screen6.MousePointer = vbDefault
		End Try
	End Sub

	''' <summary>
	''' Lookup of Lotacao restricted to the organogram and to the level glfInQuebraVale, the same
	''' level LeituraLotacao requires.
	''' </summary>
	Public Sub txtCdLotacao_ButtonClick()
		Try
			DoEvents6()
			Screen6.MousePointer = vbHourglass
			glbTituloConsulta = "Lotação"
			glbNomeTabela = "Lotacao"
			glbCampo = "[cdLotacao][nmLotacao]"
			glbNomeColunas = "[Código] [Descrição]"
			glbTamanhoColunas = "30 50"
			glbRetorno = "cdLotacao"
			glbSQL = String.Format("SELECT * FROM Lotacao WHERE cdOrganograma = {0} AND NrNivel = {1} ORDER BY CdLotacao", Me.glfCdOrganograma, Me.glfInQuebraVale)
			' Platform 1 passes the DAO database name; any other platform passes the ODBC connect
			' string.
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDataBaseEmpresa.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDatabaseEmpresaODBC.Connect
			End If
			supConsultaTabela("")
			' The chosen raw code is re-edited with the lotacao mask before it is validated.
			If glbItemSelect <> "" Then Me.txtCdLotacao.Text = supEditaMascara(glbItemSelect, Me.glfMascara) Else supVoltaCampo(Me.txtCdLotacao) : Exit Sub
			LeituraLotacao()
			supVoltaCampo(Me.mskCdEmpresaTransp)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		Finally
			Screen6.MousePointer = vbDefault
		End Try
	End Sub


	Public Sub sbbButtonBar_Limpa()
		Try
			Me.Limpa_Form()

			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub
	''' <summary>
	''' Shows the shared selection form with demitidos, cedência, função and the other screens
	''' enabled, and hides the from/to date range.
	''' </summary>
	Private Sub cmdSeleciona_Click()
		Try

			Me.dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
			Me.dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"
			Me.dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
			Me.dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
			Me.dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
			Me.dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
			GPForms.frmSeleciona.Show(Me.dadosSelecaoFuncionario)
			' With the month table chosen, the selection's start date becomes the month. It is
			' written to the mask as mmyyyy and the month field is then focused for validation.
			If Me.chkMovto.Value = vbChecked Then Me.glfDtRef = Me.dadosSelecaoFuncionario.dtDe : Me.glfDtRefDesconto = Me.dadosSelecaoFuncionario.dtDe : Me.mskDtRefDesconto.Text = Format6(Me.glfDtRefDesconto, "mmyyyy")
			If Me.chkMovto.Value = vbChecked Then supVoltaCampo(Me.mskDtRefDesconto)

			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Escape after any processed row warns that the transport and payroll calculations must be run
	''' again for the changes to take effect.
	''' </summary>
	Public Sub Form_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try

			Select Case KeyCode

				Case System.Windows.Forms.Keys.Escape
					If Me.glfAviso Then supSMsgBox("Atenção houve alteração, é necessário fazer o cálculo do Vale Transporte e Folha Mensal para que estas alterações tenham efeito.", vbInformation)

			End Select
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Sets the initial state. The Atualiza button starts disabled. The selection covers the whole
	''' glbDtRef month: dtAte is one month later minus one day, which gives the last day of that
	''' month.
	''' </summary>
	Public Sub Form_Load()
		Dim rs As DAORecordset
		Try
			ajustaPropriedadesPadrao(Me.Form)
			Screen6.MousePointer = vbHourglass
			Me.sbbButtonBar.Buttons("Atualiza").Enabled = False
			Me.glfPrimeiraVez = True
			' Without a valid glbDtRef, or without a usable InstalacaoGeral row, the screen closes
			' itself by sending Ctrl+F4.
			If IsDate6(glbDtRef) = False Then supSMsgBox("Falta a data de referência", vbExclamation) : modRotinas.SendKeys("^{F4}", False) : Exit Sub
			Me.glfDtRef = glbDtRef
			Me.glfDtRefDesconto = glbDtRef
			Me.dadosSelecaoFuncionario.dtDe = Format6(glbDtRef, "dd/mm/yyyy")
			Me.dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, glbDtRef)), "dd/mm/yyyy")
			If Not supCreateRecordset("SELECT * FROM InstalacaoGeral", 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rs) Then supSMsgBox("Instalação Geral não está cadastrada", vbExclamation) : modRotinas.SendKeys("^{F4}", False) : Exit Sub
			If rs.EOF Then supSMsgBox("Instalação Geral não está cadastrada", vbExclamation) : rs.Close() : modRotinas.SendKeys("^{F4}", False) : Exit Sub
			' The indicator must be present and non-blank before it is converted to the level
			' number.
			If IsNull(rs("InQuebraValeTransporte").Value) Then supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não está cadastrado", vbCritical) : rs.Close() : modRotinas.SendKeys("^{F4}", False) : Exit Sub
			If Trim(rs("InQuebraValeTransporte").Value & "") = "" Then supSMsgBox("Indicador de quebra do Vale Transporte na Instalação não está cadastrado", vbCritical) : rs.Close() : modRotinas.SendKeys("^{F4}", False) : Exit Sub
			Me.glfInQuebraVale = rs("InQuebraValeTransporte").Value
			' With no break level, glfTeste is a single space and the lotacao field is hidden.
			' Lookups keyed by CdLotacao then use that space.
			If Me.glfInQuebraVale = 0 Then
				Me.glfTeste = Space(1)
				Me.txtCdLotacao.Visible = False
			Else
				Me.glfCdOrganograma = glbcdOrganogramaPrincipal
				Me.glfMascara = ProcuraMascaraLotacao(Me.glfCdOrganograma)
			End If
			rs.Close()
			' Organogram and mask are set on both branches, so they are available even when the
			' lotacao field is hidden.
			Me.glfCdOrganograma = glbcdOrganogramaPrincipal
			Me.glfMascara = ProcuraMascaraLotacao(Me.glfCdOrganograma)
			glbCdAtivo = 0
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		Finally
			If rs IsNot Nothing Then rs.Close()
			Screen6.MousePointer = vbDefault
		End Try
	End Sub

	''' <summary>
	''' The first paint clears the form and focuses chkUsuario. This runs after Form_Load, once the
	''' controls can take focus.
	''' </summary>
	Public Sub Form_Paint()
		Try
			If Me.glfPrimeiraVez = True Then Me.glfPrimeiraVez = False : sbbButtonBar_Limpa() : supVoltaCampo(Me.chkUsuario)
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Fills the line description from LinhaTransporte using lotacao, company and line. The
	''' description is left unchanged when no row matches.
	''' </summary>
	Private Sub Leitura()
		Dim rsVale As DAORecordset
		Try
			TrataMascaraLotacao()
			If Not supCreateRecordset(String.Format("SELECT *
                    FROM LinhaTransporte
                    WHERE CdLotacao = '{0}'
                        AND CdEmpresaTransp = {1}
                        AND CdLinhaTransp = {2}", Replace(Me.glfTeste, "'", "''"), Val(Me.mskCdEmpresaTransp.Text), Val(Me.mskCdLinhaTransp.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsVale) Then Exit Sub
			Select Case Me.glfInQuebraVale
				Case Else
					If Not rsVale.EOF Then Me.mskCdLinhaTransp.Description = rsVale("DsLinhaTransp").Value
			End Select

		Finally
			If rsVale IsNot Nothing Then rsVale.Close()
		End Try
	End Sub

	''' <summary>
	''' Returns the company description for the current lotacao and the given code. It returns ""
	''' when the query fails or finds nothing, and callers treat "" as not registered.
	''' </summary>
	Private Function LeituraEmpresaTransp(ByVal pEmp) As String
		Dim rsVale As DAORecordset
		Try
			If Not supCreateRecordset(String.Format("SELECT DsEmpresaTransp FROM EmpresaTransporte WHERE CdLotacao = '{0}' AND CdEmpresaTransp = {1}", Replace(Me.glfTeste, "'", "''"), Val(pEmp)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsVale) Then LeituraEmpresaTransp = "" : Exit Function
			If Not rsVale.EOF Then LeituraEmpresaTransp = rsVale("DsEmpresaTransp").Value Else LeituraEmpresaTransp = ""

		Finally
			If rsVale IsNot Nothing Then rsVale.Close()
		End Try
	End Function

	''' <summary>
	''' Validates the lotacao code in glfTeste. A missing row clears Description. A row of a
	''' different level shows a message but keeps the old Description. A match sets Description to
	''' the Lotacao name.
	''' </summary>
	Private Sub LeituraLotacao()
		TrataMascaraLotacao()
		Dim rsLotacao As DAORecordset
		If Not supCreateRecordset(String.Format("SELECT * FROM Lotacao WHERE cdOrganograma = {0} AND cdLotacao = '{1}'", Me.glfCdOrganograma, Replace(Me.glfTeste, "'", "''")), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, rsLotacao) Then Exit Sub
		If rsLotacao.EOF Then Me.txtCdLotacao.Description = "" : supSMsgBox("Lotação não cadastrada", vbExclamation) : Exit Sub
		If rsLotacao("nrNivel").Value <> Me.glfInQuebraVale Then supSMsgBox("Lotação incompatível com o nível de quebra do Vale Transporte na Instalação", vbExclamation) : Exit Sub
		Me.txtCdLotacao.Description = rsLotacao("nmLotacao").Value
	End Sub
	''' <summary>
	''' Returns the form to its initial state: both table choices and all quantity boxes unchecked,
	''' quantities cleared and disabled, both frames closed, filters cleared, and Atualiza disabled.
	''' </summary>
	Private Sub Limpa_Form()
		Try
			DoEvents6()

			Me.chkMovto.Value = 0
			Me.chkUsuario.Value = 0
			Me.chkMensal.Value = 0
			Me.chkExtra.Value = 0
			Me.chkResEmp.Value = 0
			Me.chkEmpRes.Value = 0
			Me.chkResEmpInfo.Value = 0
			Me.chkEmpResInfo.Value = 0
			Me.mskDtRefDesconto.Clear()
			Me.txtqtMensal.Clear()
			Me.txtQtExtra.Clear()
			Me.txtqtResEmp.Clear()
			Me.txtqtEmpRes.Clear()
			Me.txtqtResEmpInfo.Clear()
			Me.txtqtEmpResInfo.Clear()
			Me.txtqtMensal.Enabled = False
			Me.txtQtExtra.Enabled = False
			Me.txtqtResEmp.Enabled = False
			Me.txtqtEmpRes.Enabled = False
			Me.txtqtResEmpInfo.Enabled = False
			Me.txtqtEmpResInfo.Enabled = False
			Me.frmMovimento.Enabled = False
			Me.frmUsuario.Enabled = False
			Me.mskCdEmpresaTransp.Clear()
			' The lotacao field is cleared and enabled only when the break level makes it visible.
			If Me.glfInQuebraVale <> 0 Then Me.txtCdLotacao.Clear()
			Me.mskCdLinhaTransp.Clear()
			Me.mskCdEmpresaTransp.Enabled = True
			Me.mskCdLinhaTransp.Enabled = True
			If Me.glfInQuebraVale <> 0 Then Me.txtCdLotacao.Enabled = True
			glbCdAtivo = 0
			Me.sbbButtonBar.Buttons("Atualiza").Enabled = False

		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' A blank or zero company means all companies, and it also forces the line to 0 with
	''' description "Todas".
	''' </summary>
	Public Sub mskCdEmpresaTransp_Leave()
		Try

			If supValidaCampo(Me.mskCdEmpresaTransp) = False Then Exit Sub
			TrataMascaraLotacao()

			If Me.mskCdEmpresaTransp.Text = "" Then Me.mskCdEmpresaTransp.Text = "0"
			If Val(Me.mskCdEmpresaTransp.Text) = 0 Then
				Me.mskCdEmpresaTransp.Description = "Todas"
				Me.mskCdLinhaTransp.Text = "0"
				Me.mskCdLinhaTransp.Description = "Todas"
				Exit Sub
			End If

			' A specific company needs a lotacao when the break is on, because EmpresaTransporte
			' is keyed by CdLotacao.
			If Me.glfInQuebraVale <> 0 Then
				If Me.txtCdLotacao.Text = "" Then supSMsgBox("Lotação Inválida para a empresa.", vbExclamation) : supVoltaCampo(Me.txtCdLotacao) : Exit Sub
			End If

			Dim vDsEmp As String
			vDsEmp = LeituraEmpresaTransp(Me.mskCdEmpresaTransp.Text)
			Me.mskCdEmpresaTransp.Description = vDsEmp
			' An unknown company returns focus to the field, but the handler still exits normally.
			If Me.mskCdEmpresaTransp.Description = "" Then supSMsgBox("Empresa de Transporte não cadastrada.", vbExclamation) : supVoltaCampo(Me.mskCdEmpresaTransp)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' A blank line becomes "0", meaning all lines. A non-zero line is described through Leitura.
	''' </summary>
	Public Sub mskCdLinhaTransp_Leave()
		Try

			If supValidaCampo(Me.mskCdLinhaTransp) = False Then Exit Sub
			If Me.mskCdLinhaTransp.Text = "" Then Me.mskCdLinhaTransp.Text = "0"
			If Val(Me.mskCdLinhaTransp.Text) = 0 Then
				Me.mskCdLinhaTransp.Description = "Todas"
			Else
				If Me.mskCdLinhaTransp.Text = "" Or Val(Me.mskCdLinhaTransp.Text) = 0 Then supSMsgBox("Informe o Código da Linha de Transporte.", vbExclamation) : supVoltaCampo(Me.mskCdLinhaTransp) : Exit Sub
				Leitura()
			End If
			' Atualiza is enabled from here only when a target table is chosen;
			' mskDtRefDesconto_Leave can also enable or disable it.
			If Me.chkUsuario.Value = vbChecked Or Me.chkMovto.Value = vbChecked Then
				Me.sbbButtonBar.Buttons("Atualiza").Enabled = True

			End If
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Prefills an empty month from the selection's start date, but only while the month table is
	''' chosen.
	''' </summary>
	Public Sub mskDtRefDesconto_Enter()
		Try

			If Me.chkMovto.Value <> vbChecked Then Exit Sub
			If Me.mskDtRefDesconto.Text = "" Then Me.mskDtRefDesconto.Text = Format6(Me.dadosSelecaoFuncionario.dtDe, "mmyyyy")

			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub


	''' <summary>
	''' Validates the month and re-syncs the selection to cover exactly that month.
	''' </summary>
	Public Sub mskDtRefDesconto_Leave()
		Try

			If Me.chkMovto.Value <> vbChecked Then Exit Sub
			If supValidaCampo(Me.mskDtRefDesconto) = False Then Exit Sub
			If supValidaData(Me.mskDtRefDesconto) = False Then supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
			If Me.mskDtRefDesconto.Text = "" Or Me.mskDtRefDesconto.Text = "" Then supSMsgBox("Data inválida ", vbExclamation) : supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
			Me.glfDtRefDesconto = "01/" & Me.mskDtRefDesconto.FormattedText
			' Months up to glbDtRef are checked against a closed calculation. Later months skip
			' that check. A closed month disables Atualiza and keeps focus on the field.
			If CDate6(Format6("01/" & Me.mskDtRefDesconto.FormattedText, "yyyymm")) <= CDate6(Format6(glbDtRef, "yyyymm")) Then
				Dim verificaCalculo As Boolean = False
				If VerificaDataMovimentoFolha(Me.glfDtRefDesconto) = True Then
					If VerificaCalculoFechadoVT(True, Me.glfDtRefDesconto, False) <> 0 Then verificaCalculo = True
				End If
				If verificaCalculo Then Me.sbbButtonBar.Buttons("Atualiza").Enabled = False : supSelecionaCampo(Me.mskDtRefDesconto) : supVoltaCampo(Me.mskDtRefDesconto) : Exit Sub
			End If
			Me.sbbButtonBar.Buttons("Atualiza").Enabled = True
			' Sets dtDe to the first day and dtAte to that day plus one month minus one day, the
			' month's last day.
			Me.dadosSelecaoFuncionario.dtDe = Me.glfDtRefDesconto
			Me.dadosSelecaoFuncionario.dtAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, Me.glfDtRefDesconto)), "dd/mm/yyyy")
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	''' <summary>
	''' Recomputes glfTeste from the visible lotacao, or sets it to a single space when the break is
	''' off. Every lookup keyed by lotacao calls this first.
	''' </summary>
	Private Sub TrataMascaraLotacao()
		If Me.glfInQuebraVale <> 0 Then Me.glfTeste = supTiraMascara(Me.txtCdLotacao.Text, glfRetorno) Else Me.glfTeste = Space(1)
	End Sub

	Public Sub txtCdLotacao_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)

		Try

			' The Delete key is swallowed (KeyCode becomes 0) and character 255 is sent to the
			' control instead.
			If KeyCode = vbKeyDelete Then KeyCode = 0 : modRotinas.SendKeys(Chr6(255), False)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try

	End Sub

	Public Sub txtCdLotacao_KeyPress(ByRef keyascii As Short)

		Try

			' Each keystroke passes through supDigitaMascara, which keeps the field in the lotacao
			' mask format.
			supDigitaMascara(Me.txtCdLotacao, keyascii, Me.glfMascara)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try

	End Sub

	''' <summary>
	''' An empty lotacao means all ("Todas"). A filled one is completed to the mask with "0",
	''' rejected when VerificaMascaraZerada says it is zeroed, and otherwise checked by
	''' LeituraLotacao.
	''' </summary>
	Public Sub txtCdLotacao_Leave()
		Try

			If supValidaCampo(Me.txtCdLotacao) = False Then Exit Sub
			If Me.txtCdLotacao.Text <> "" Then Me.txtCdLotacao.Text = supCompletaMascara(Me.txtCdLotacao.Text, Me.glfMascara, "0")
			If Me.txtCdLotacao.Text <> "" Then
				If VerificaMascaraZerada(Me.txtCdLotacao.Text) Then supSMsgBox("Lotacao Inválida.", vbExclamation) : supVoltaCampo(Me.txtCdLotacao) : Exit Sub
				LeituraLotacao()
			Else
				Me.txtCdLotacao.Description = "Todas"
			End If
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub


	''' <summary>
	''' The quantity field handlers pass special keys to supVerificaTeclasEspeciais and validate on
	''' leave. The result of supValidaCampo is not used.
	''' </summary>
	Public Sub txtqtEmpRes_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try

			supVerificaTeclasEspeciais(Me.txtqtEmpRes, KeyCode)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtqtEmpRes_Leave()
		Try

			supValidaCampo(Me.txtqtEmpRes)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtqtEmpResInfo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try

			supVerificaTeclasEspeciais(Me.txtqtEmpResInfo, KeyCode)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtqtEmpResInfo_Leave()
		Try

			supValidaCampo(Me.txtqtEmpResInfo)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtQtExtra_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try

			supVerificaTeclasEspeciais(Me.txtQtExtra, KeyCode)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtQtExtra_Leave()
		Try

			supValidaCampo(Me.txtQtExtra)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtQtMensal_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try

			supVerificaTeclasEspeciais(Me.txtqtMensal, KeyCode)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtQtMensal_Leave()
		Try

			supValidaCampo(Me.txtqtMensal)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtqtResEmp_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try

			supVerificaTeclasEspeciais(Me.txtqtResEmp, KeyCode)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtqtResEmp_Leave()
		Try

			supValidaCampo(Me.txtqtResEmp)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtqtResEmpInfo_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
		Try

			supVerificaTeclasEspeciais(Me.txtqtResEmpInfo, KeyCode)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub

	Public Sub txtqtResEmpInfo_Leave()
		Try

			supValidaCampo(Me.txtqtResEmpInfo)
			Exit Sub
		Catch e As Exception
			supTrataErro(Err)

		End Try
	End Sub
	''' <summary>
	''' Returns True when the code is zero once the mask is removed. It also returns True when, at
	''' any level reached, the last segment after the final "." is all zeros, for example
	''' "01.02.00". Otherwise it moves one mask level down through supDesceNivelMascara and re-edits
	''' the result. It returns False once that string becomes empty.
	''' </summary>
	Private Function VerificaMascaraZerada(ByVal txtCdLotacao) As Object
		Dim wAux As String
		Dim wInd1 As Short
		Dim wInd2 As Short
		wAux = txtCdLotacao
		VerificaMascaraZerada = True
		If Val(supTiraMascara(txtCdLotacao, glfRetorno)) = 0 Then Exit Function
		Do While wAux <> ""
			' wInd2 starts as True (-1 as Short) and drops to 0 at the first non-zero digit of the
			' last segment. A "." ends the scan of that segment.
			wInd2 = True
			For wInd1 = Len6(wAux) To 1 Step -1
				If Mid(wAux, wInd1, 1) = "." Then Exit For
				If Mid(wAux, wInd1, 1) <> "0" Then wInd2 = False : Exit For
			Next wInd1
			If wInd2 <> 0 Then Exit Function
			wAux = supEditaMascara(supDesceNivelMascara(supTiraMascara(wAux, glfRetorno), glfMascara), glfMascara)
		Loop
		VerificaMascaraZerada = False
	End Function


#End Region

End Class
