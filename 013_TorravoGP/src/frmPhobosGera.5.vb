' Builds a delimited export file of fixed-width text records. Each record begins and ends with its
' two-digit type code ("04", "10", "11", "99"), and its fields are joined by LocSeparador. Every
' detail routine reads a recordset, assembles locRegistro and calls TiraEnter. When
' chkAtualizaMovimento is checked, it writes the line to the open file locNroArquivo and passes it
' to subGravaHistoricoGeracao; otherwise it hands the line to subGeraConformeHistoricoGeracao. The
' form-level counters LocTotalArq, LocTotalReg and locRegProcesso are shared across routines, and
' Gera drives the whole run through GeraPhobos.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Partial Friend Class frmPhobosGera
	Inherits frmBase
	
	''' <summary>
	''' Emits one type-04 record per Lotacao row of the selected organogram, up to level LocNivel,
	''' ordered by level. LocTotalReg is reset here but LocTotalArq is not, so the file-wide count
	''' keeps accumulating across record types.
	''' </summary>
	Private Sub GeraDetalheUnidadesLotacao()
		
		Dim snpUniLot As DAORecordset
		Dim locN1, locN2, locN3, locN4 As String
		
		locN1 = ""
		locN2 = ""
		locN3 = ""
		locN4 = ""
		
		LocTotalReg = 0
		locRegProcesso = 0
		
		glbSQL = "SELECT DISTINCT Lotacao.* "
		glbSQL = glbSQL & " FROM  Lotacao "
		
		glbSQL = glbSQL & " WHERE (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma & ")"
		glbSQL = glbSQL & " AND nrNivel <= " & LocNivel
		glbSQL = glbSQL & " order by NrNivel "
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpUniLot) Then Exit Sub
		' In update mode, type-04 history goes to subExcluiHistoricoRegistro before this loop logs
		' each new record under the same type.
		If chkAtualizaMovimento.Value = 1 Then subExcluiHistoricoRegistro(04)
		
		Do While snpUniLot.EOF = False
			LocTotalReg = LocTotalReg + 1
			LocTotalArq = LocTotalArq + 1
			
			pnlAviso.Caption = "Aguarde...Gerando detalhe Lotação " & LocTotalReg & " de " & snpUniLot.RecordCount
			
			locRegistro = "04" & LocSeparador
			locRegistro = locRegistro & Format6(snpUniLot("cdLotacao").Value, "00000000000000000000", 0, 0) & LocSeparador
			locchave = snpUniLot("cdLotacao").Value
			locNome = funTiraAcentuacao(snpUniLot("nmLotacao").Value)
			locNome = LimpaDados(locNome, 1)
			locNome = UCase(Trim(VB.Left(locNome, 100)))
			' The name is truncated to 100 and then to 45 characters and right-padded to exactly
			' 45, so a 10-character name gets 35 trailing spaces.
			locRegistro = locRegistro & Mid(locNome, 1, 45) & Space(45 - Len6(Mid(locNome, 1, 45))) & LocSeparador
			' Fills the next column by level. Levels 2 to 5 cut LocMascara to level plus one
			' levels and pass that to supDesceNivelMascara with the row's code. Level 6 uses its
			' own code, and level 1 gets twenty zeros. Any other level adds no field here.
			If snpUniLot("nrNivel").Value = 2 Then
				locN1 = supRetornaNNiveisMascara(LocMascara, 3)
				glbItemSelect = supDesceNivelMascara(snpUniLot("cdLotacao").Value, locN1)
				locRegistro = locRegistro & Format6(Trim(glbItemSelect), "00000000000000000000", 0, 0) & LocSeparador
			ElseIf snpUniLot("nrNivel").Value = 3 Then 
				locN2 = supRetornaNNiveisMascara(LocMascara, 4)
				glbItemSelect = supDesceNivelMascara(snpUniLot("cdLotacao").Value, locN2)
				locRegistro = locRegistro & Format6(Trim(glbItemSelect), "00000000000000000000", 0, 0) & LocSeparador
			ElseIf snpUniLot("nrNivel").Value = 4 Then 
				locN3 = supRetornaNNiveisMascara(LocMascara, 5)
				glbItemSelect = supDesceNivelMascara(snpUniLot("cdLotacao").Value, locN3)
				locRegistro = locRegistro & Format6(Trim(glbItemSelect), "00000000000000000000", 0, 0) & LocSeparador
			ElseIf snpUniLot("nrNivel").Value = 5 Then 
				locN4 = supRetornaNNiveisMascara(LocMascara, 6)
				glbItemSelect = supDesceNivelMascara(snpUniLot("cdLotacao").Value, locN4)
				locRegistro = locRegistro & Format6(Trim(glbItemSelect), "00000000000000000000", 0, 0) & LocSeparador
			ElseIf snpUniLot("nrNivel").Value = 6 Then 
				locRegistro = locRegistro & Format6(Trim(snpUniLot("cdLotacao").Value), "00000000000000000000", 0, 0) & LocSeparador
			ElseIf snpUniLot("nrNivel").Value = 1 Then 
				locRegistro = locRegistro & "00000000000000000000" & LocSeparador
			End If
			' Level is written as two digits, for example 3 becomes "03".
			locRegistro = locRegistro & Format6(snpUniLot("nrNivel").Value, "00", 0, 0) & LocSeparador
			locRegistro = locRegistro & Space(158) & LocSeparador
			locRegistro = locRegistro & "0" & LocSeparador
			locRegistro = locRegistro & "04" & LocSeparador
			TiraEnter()
			If chkAtualizaMovimento.Value = 1 Then 
				FilePrintLine6(locNroArquivo, locRegistro)
				locRegProcesso = locRegProcesso + 1
				subGravaHistoricoGeracao(04, locchave, locRegistro)
			Else
				subGeraConformeHistoricoGeracao(04, locchave, locRegistro)
			End If
			snpUniLot.MoveNext()
		Loop 
		
		snpUniLot.Close()
		Exit Sub
				
	End Sub
	
	''' <summary>
	''' Emits one type-10 record per PeriodoConcessao row of this employee contract whose start or
	''' end date lies within dtDe..dtAte. Dates are built as mm/dd/yyyy literals between #
	''' delimiters.
	''' </summary>
	Private Sub GeraDetalheFerias(ByVal PcdMatricula As Object, ByVal PsqContrato As Short)
		
		Dim snpFerias As DAORecordset
		
		glbSQL = "Select * From PeriodoConcessao"
		glbSQL = glbSQL & " Where (CdMatricula=" & PcdMatricula
		glbSQL = glbSQL & "    and SqContrato=" & PsqContrato & ")"
		glbSQL = glbSQL & " and ((DtInicioConcessao Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"
		glbSQL = glbSQL & "   or (DtFimConcessao Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#))"
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpFerias) Then Exit Sub
		Do While snpFerias.EOF = False
			
			LocTotalArq = LocTotalArq + 1
			LocTotalReg = LocTotalReg + 1
			
			locRegistro = "10" & LocSeparador
			' With FunUtilizaMatriculaSequencia, the ID field is the registration followed by a
			' two-digit contract: 1234 and 5 give "123405", formatted through "@@@@@@@@@@". The
			' history key joins them unpadded, giving "12345".
			If FunUtilizaMatriculaSequencia Then 
				locRegistro = locRegistro & Format6(PcdMatricula & Format6(PsqContrato, "00", 0, 0), "@@@@@@@@@@", 0, 0) & LocSeparador
				locchave = PcdMatricula & PsqContrato
			Else
				locRegistro = locRegistro & Format6(PcdMatricula, "@@@@@@@@@@", 0, 0) & LocSeparador
				locchave = PcdMatricula
			End If
			
			' The start date carries time as DDMMYYYYHHmm, 12 characters, the same width as the
			' zero fallback.
			If IsDate6(snpFerias("dtInicioConcessao").Value) Then
				locRegistro = locRegistro & Format6(snpFerias("dtInicioConcessao").Value, "DDMMYYYYHHmm", 0, 0) & LocSeparador
			Else
				locRegistro = locRegistro & "000000000000" & LocSeparador
			End If
			
			' A dated end produces DDMMYYYY and a literal "2359" as two separate fields, while a
			' missing end produces one 12-zero field.
			If IsDate6(snpFerias("DtFimConcessao").Value) Then
				locRegistro = locRegistro & Format6(snpFerias("DtFimConcessao").Value, "DDMMYYYY", 0, 0) & LocSeparador
				locRegistro = locRegistro & "2359" & LocSeparador
			Else
				locRegistro = locRegistro & "000000000000" & LocSeparador
			End If
			
			locRegistro = locRegistro & 0 & LocSeparador
			locRegistro = locRegistro & "1" & LocSeparador
			locRegistro = locRegistro & Space(210) & LocSeparador
			locRegistro = locRegistro & "10"
			
			TiraEnter()
			If chkAtualizaMovimento.Value = 1 Then 
				FilePrintLine6(locNroArquivo, locRegistro)
				locRegProcesso = locRegProcesso + 1
				subGravaHistoricoGeracao(10, locchave, locRegistro)
			Else
				subGeraConformeHistoricoGeracao(10, locchave, locRegistro)
			End If
			
			snpFerias.MoveNext()
		Loop 
		
		snpFerias.Close()
		
	End Sub
	
	''' <summary>
	''' Emits one type-11 record per HistoricoCargo row of this contract whose DtHistorico lies
	''' within dtDe..dtAte. Only the cargo code is filled; the remaining fields are blanks or zero.
	''' </summary>
	Private Sub GeraDetalheHistCargo(ByVal PcdMatricula As Object, ByVal PsqContrato As Short)
		
		Dim snpHistCargo As DAORecordset
		
		glbSQL = "Select * From HistoricoCargo"
		glbSQL = glbSQL & " Where (CdMatricula=" & PcdMatricula
		glbSQL = glbSQL & "    and SqContrato=" & PsqContrato & ")"
		glbSQL = glbSQL & "  and ((DtHistorico "
		glbSQL = glbSQL & "         Between #" & Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# "
		glbSQL = glbSQL & "             and #" & Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)) "
		
		If Not supCreateRecordset(glbSQL, 0, glbDatabaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, snpHistCargo) Then Exit Sub
		Do While snpHistCargo.EOF = False
			
			LocTotalReg = LocTotalReg + 1
			LocTotalArq = LocTotalArq + 1
			
			locRegistro = "11" & LocSeparador
			If FunUtilizaMatriculaSequencia Then 
				locRegistro = locRegistro & Format6(PcdMatricula & Format6(PsqContrato, "00", 0, 0), "@@@@@@@@@@", 0, 0) & LocSeparador
				locchave = PcdMatricula & PsqContrato
				
			Else
				locRegistro = locRegistro & Format6(PcdMatricula, "@@@@@@@@@@", 0, 0) & LocSeparador
				locchave = PcdMatricula
			End If
			' The cargo code goes into the same 10-character "@" format used for the registration
			' field.
			locRegistro = locRegistro & Format6(snpHistCargo("cdCargo").Value, "@@@@@@@@@@", 0, 0) & LocSeparador
			locRegistro = locRegistro & Space(8) & LocSeparador
			locRegistro = locRegistro & 0 & LocSeparador
			locRegistro = locRegistro & Space(8) & LocSeparador
			locRegistro = locRegistro & Space(10) & LocSeparador
			locRegistro = locRegistro & Space(199) & LocSeparador
			locRegistro = locRegistro & "11"
			TiraEnter()
			If chkAtualizaMovimento.Value = 1 Then 
				FilePrintLine6(locNroArquivo, locRegistro)
				locRegProcesso = locRegProcesso + 1
				subGravaHistoricoGeracao(11, locchave, locRegistro)
			Else
				subGeraConformeHistoricoGeracao(11, locchave, locRegistro)
			End If
			
			snpHistCargo.MoveNext()
		Loop 
		
		snpHistCargo.Close()
		
	End Sub
	
	
	''' <summary>
	''' Writes the closing type-99 record. LocTotalArq is incremented first, so the count includes
	''' the trailer itself; with 20 counted records, the field carries 21. Because of On Error
	''' Resume Next, errors in these steps do not stop the routine.
	''' </summary>
	Private Sub GravaTrailer()
		On Error Resume Next
		
		LocTotalArq = LocTotalArq + 1
		locRegistro = "99" & LocSeparador
		locRegistro = locRegistro & Format6(LocTotalArq, "@@@@@@@@@", 0, 0) & LocSeparador
		locRegistro = locRegistro & Space(237) & LocSeparador
		locRegistro = locRegistro & "99"
		TiraEnter()
		FilePrintLine6(locNroArquivo, locRegistro)
		' LocTotalReg is cleared here, but LocTotalArq keeps its final value until Gera resets it.
		LocTotalReg = 0
	End Sub
	
	''' <summary>
	''' Runs one generation. It requires a file name, shows progress, enables cancelling and
	''' disables the Gera button while GeraPhobos runs.
	''' </summary>
	Private Sub Gera()
		If supCampoPreenchido(txtNMArquivo) = False Then Exit Sub
		pnlAviso.Caption = "Aguarde... Gerando Arquivo Phobos"
		pnlAviso.Visible = True
		cmdCancelaProcesso.Visible = True
		cmdCancelaProcesso.Enabled = True
		sbbButtonBar.ButtonEnabled("Gera") = False
		Call supVoltaCampo(cmdCancelaProcesso)
		' The cancel flag and both counters are reset before each run, so a previous run cannot
		' inflate the trailer count.
		locCancela = False
		LocTotalArq = 0
		LocTotalReg = 0
		' On failure without cancellation, an error message is shown. On cancellation, the code
		' silently falls through to cleanup. On success, the user is offered a preview, the form
		' is cleared, and the routine exits before the cleanup below.
		If Not GeraPhobos() Then 
			If Not locCancela Then 
				supSMsgBox("Ocorreu erro na geração do Arquivo !" & vbCr & "Processo Cancelado!", vbExclamation + vbOKOnly)
			End If
		ElseIf locCancela = True Then 
		Else
			pnlAviso.Visible = False
			cmdCancelaProcesso.Visible = False
			If supFMsgBox("Processo concluído. Deseja visualizar arquivo?", vbQuestion + vbYesNo, 0) = vbYes Then supVisualizacaoRelatorio(True, txtNMArquivo.Text)
			supLimpaForm(Me)
			' After supLimpaForm, the period fields are refilled from dadosSelecaoFuncionario as
			' mm/yyyy.
			mskdtInicio.Text = Format6(CDate6((dadosSelecaoFuncionario.dtDe)), "mm/yyyy", 0, 0)
			mskDtFim.Text = Format6(CDate6((dadosSelecaoFuncionario.dtAte)), "mm/yyyy", 0, 0)
			Exit Sub
		End If
		' Failure and cancel path: snpFuncionario is closed only when locSelecionou is set.
		If locSelecionou Then snpFuncionario.Close()
		pnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		On Error Resume Next
		' The partial file locNmArquivo is deleted; On Error Resume Next keeps a missing file from
		' raising.
		Kill(locNmArquivo)
		supLimpaForm(Me)
		mskdtInicio.Text = Format6(CDate6((dadosSelecaoFuncionario.dtDe)), "mm/yyyy", 0, 0)
		mskDtFim.Text = Format6(CDate6((dadosSelecaoFuncionario.dtAte)), "mm/yyyy", 0, 0)
	End Sub
End Class
