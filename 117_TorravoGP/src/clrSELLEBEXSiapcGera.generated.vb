' Helper routines for a form that gathers payroll data into a text export file and a remittance
' name. Two functions query the company database for one employee contract and turn the results
' into short fixed codes. Other routines reset the form, clean text for output, build a lotação
' pattern from an organogram mask, open a file dialog, and propose default file names. The
' selection period in dadosSelecaoFuncionario (dtDe/dtAte) is shared: it sets the competence month
' for the hours query, the form's period fields and the dates in the remittance name.
Option Strict Off
Option Explicit On

Imports SUControls
Imports VBLibrary
Imports GP.Dominio
Imports GP.Comum
Imports VB6 = VBLibrary.VB6Methods

Partial Public Class clrSELLEBEXSiapcGera
	Inherits SULibrary.SUControlador
	
	''' <summary>
	''' Returns the integral hours as three digits, for example 8 becomes "008". It reads rows for
	''' verba 2100 with calculation type 1 or 9, in the month and year of dtAte. It returns "000"
	''' when no row matches and "" when the recordset cannot be created.
	''' </summary>
	Private Function funQtHorasIntegral(ByVal parMatricula As Integer, ByVal parsqContrato As Short) As String
		Dim NomeFuncao As String
		Dim rs As VBLibrary.DAORecordset
		Dim mdConsulta As String
		
		NomeFuncao = "funQtHorasIntegral"
		
		funQtHorasIntegral = ""
		
		'-------------------------------------------------
		'Verifica se h horario integral na ficha financeira
		'-------------------------------------------------
		mdConsulta = "SELECT qtHorasIntegral FROM FICHAFINANCEIRA" &  "     WHERE cdMatricula = " & parMatricula & "             AND sqContrato = " & parsqContrato & "             AND (tpCalculo = 1" &  "             OR tpCalculo = 9)" &  "             AND cdverba = 2100" &  "             AND YEAR(dtcompetencia) = " & Year(CDate(dadosSelecaoFuncionario.dtAte)) &  "             AND MONTH(dtcompetencia) = " & Month(CDate(dadosSelecaoFuncionario.dtAte)) 
		' Only a zero return from supCreateRecordset counts as success. On any other value the
		' function keeps the empty string set above.
		If SULibrary.modSUSQL.supCreateRecordset(mdConsulta, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs) = 0 Then 
			If Not rs.EOF Then 
				' Only the first matching row is used. Any further rows for the same month are
				' ignored.
				funQtHorasIntegral = Format6(rs.Item("qtHorasIntegral").Value, "000")
			Else
				funQtHorasIntegral = "000"
			End If
			rs.Close()
		End If
	End Function
	
	''' <summary>
	''' Returns the reimbursement code for one contract: "S", "N" or "X". It returns "" when the
	''' query fails, or when the first row's IN_RESSARCIMENTO is not 0, 1 or 2.
	''' </summary>
	Private Function funRessarcimentoOnus(ByVal parcdMatricula As Integer, ByVal parsqContrato As Short, ByVal pardtInicio As Date, ByVal PardtFim As Date) As String
		Dim NomeFuncao As String
		Dim rs As VBLibrary.DAORecordset
		Dim mdConsulta As String
		Dim dtInicio As Date
		
		NomeFuncao = "funRessarcimentoOnus"
		
		funRessarcimentoOnus = ""
		
		'-------------------------------------------------
		'Verifica se está em ressarcimento de ônus
		'-------------------------------------------------
		mdConsulta = "SELECT CD_MATRICULA,SQ_CONTRATO,DT_INICIO, IN_RESSARCIMENTO FROM SELLEBEX_Ressarcimento" &  "     WHERE CD_MATRICULA = " & parcdMatricula & "             AND SQ_CONTRATO = " & parsqContrato & "             AND DT_INICIO >= #" & VB6.Format6(pardtInicio, "mm/dd/yyyy") & "#" &  "             AND DT_INICIO <= #" & VB6.Format6(PardtFim, "mm/dd/yyyy") & "#" & "     ORDER BY DT_INICIO DESC  " 
		If SULibrary.modSUSQL.supCreateRecordset(mdConsulta, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs) = 0 Then 
			If Not rs.EOF Then 
				' IN_RESSARCIMENTO maps 0 to "X", 1 to "S" and 2 to "N".
				If rs.Item("IN_RESSARCIMENTO").Value = 0 Then 
					funRessarcimentoOnus = "X"
				ElseIf rs.Item("IN_RESSARCIMENTO").Value = 1 Then 
					funRessarcimentoOnus = "S"
				ElseIf rs.Item("IN_RESSARCIMENTO").Value = 2 Then 
					funRessarcimentoOnus = "N"
				End If
			Else
				' A contract with no row in the period gets the same "X" as one stored with 0.
				funRessarcimentoOnus = "X"
			End If
			rs.Close()
		End If
	End Function
	
	''' <summary>
	''' Returns the form to its initial state. It hides the progress panel, re-enables
	''' Gera/Seleciona, and clears the name, totals and counters. It reloads the competence fields
	''' from the selection period.
	''' </summary>
	Private Sub Limpa_form()
		
		On Error GoTo TrataErro
		
		VB6.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		pnlAviso.Visible = False
		lblPnlAviso.Visible = False
		cmdCancelaProcesso.Visible = False
		sbbButtonBar.Buttons("Gera").Enabled = True
		sbbButtonBar.Buttons("Seleciona").Enabled = True
		locTxtNomeArq = ""
		' ReDim to index 0 drops every accumulated total, so a new generation starts from empty
		' arrays.
		ReDim matTotFuncao(0)
		ReDim matTotReg(0)
		ReDim matTotVlrReg(0)
		cboSetorGoverno.ListIndex = -1
		mskDtCompetenciaDe.Text = VB6.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy")
		mskDtCompetenciaAte.Text = VB6.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy")
		mskDtCompetenciaDe.Enabled = False
		mskDtCompetenciaAte.Enabled = False
		
		mskCdcadastro.Clear()
		mskCdcadastro.Description = ""
		
		txtnmRemessa.Clear()
		mskcdRemessa.Clear()
		
		' The working competence date always starts at the end of the selected period.
		locDtCompetencia = dadosSelecaoFuncionario.dtAte
		
		chkCadastro_1.Value = System.Windows.Forms.CheckState.Unchecked
		chkFolha_2.Value = System.Windows.Forms.CheckState.Unchecked
		chkFuncionario_3.Value = System.Windows.Forms.CheckState.Unchecked
		chkVerbas_4.Value = System.Windows.Forms.CheckState.Unchecked
		
		' Disables and unchecks every calculation-type box.
		ControleChksCalc(False)
		
		locTotalReg = 0
		locRegProcesso = 0
		locTxtNomeArq = ""
		txtNMArquivo.Clear()
		optNovas.Value = True
		chkAtualiza.Value = System.Windows.Forms.CheckState.Unchecked
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	''' <summary>
	''' Turns the six calculation-type checkboxes on or off together. Disabling also unchecks them.
	''' Enabling keeps their current values.
	''' </summary>
	Private Sub ControleChksCalc(ByVal parHabilita As Boolean)
		
		chkCalculo1.Enabled = parHabilita
		chkCalculo3.Enabled = parHabilita
		chkCalculo6.Enabled = parHabilita
		chkCalculo9.Enabled = parHabilita
		chkCalculo10.Enabled = parHabilita
		chkCalculoOutros.Enabled = parHabilita
		
		If parHabilita = False Then 
			chkCalculo1.Value = System.Windows.Forms.CheckState.Unchecked
			chkCalculo3.Value = System.Windows.Forms.CheckState.Unchecked
			chkCalculo6.Value = System.Windows.Forms.CheckState.Unchecked
			chkCalculo9.Value = System.Windows.Forms.CheckState.Unchecked
			chkCalculo10.Value = System.Windows.Forms.CheckState.Unchecked
			chkCalculoOutros.Value = System.Windows.Forms.CheckState.Unchecked
		End If
		
	End Sub
	
	''' <summary>
	''' Keeps only letters A–Z (either case), digits and single spaces. A period becomes a space
	''' unless a space already follows it. Example: "Rua  A.B-1" gives "Rua A B1". The doubled space
	''' collapses, the period becomes a space, and the hyphen is dropped.
	''' </summary>
	Private Function LimpaCampo(ByVal parCampo As Object) As String
		
		' LocStringNova is reset on entry so that text from an earlier call is not carried over.
		LocStringNova = ""
		
		For locContador = 1 To Len6(parCampo)
			' A space followed by another space is skipped, so each run keeps only its last space.
			' At the end of the string, Mid returns "", so a single trailing space is kept.
			If Mid(parCampo, locContador, 1) <> " " Or Mid(parCampo, locContador + 1, 1) <> " " Then 
				If Mid(parCampo, locContador, 1) = " " Then 
					LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
				End If
				If Mid(parCampo, locContador, 1) = "." Then 
					If Mid(parCampo, locContador + 1, 1) <> " " Then 
						LocStringNova = LocStringNova & " "
					End If
				End If
				If Mid(parCampo, locContador, 1) = "0" Or Mid(parCampo, locContador, 1) = "1" Or Mid(parCampo, locContador, 1) = "2" Or Mid(parCampo, locContador, 1) = "3" Or Mid(parCampo, locContador, 1) = "4" Or Mid(parCampo, locContador, 1) = "5" Or Mid(parCampo, locContador, 1) = "6" Or Mid(parCampo, locContador, 1) = "7" Or Mid(parCampo, locContador, 1) = "8" Or Mid(parCampo, locContador, 1) = "9" Then 
					LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
				End If
				' The check uses UCase but appends the original character, so case is kept.
				' Accented letters are not in A–Z and are dropped.
				If UCase(Mid(parCampo, locContador, 1)) = "A" Or UCase(Mid(parCampo, locContador, 1)) = "B" Or UCase(Mid(parCampo, locContador, 1)) = "C" Or UCase(Mid(parCampo, locContador, 1)) = "D" Or UCase(Mid(parCampo, locContador, 1)) = "E" Or UCase(Mid(parCampo, locContador, 1)) = "F" Or UCase(Mid(parCampo, locContador, 1)) = "G" Or UCase(Mid(parCampo, locContador, 1)) = "H" Or UCase(Mid(parCampo, locContador, 1)) = "I" Or UCase(Mid(parCampo, locContador, 1)) = "J" Or UCase(Mid(parCampo, locContador, 1)) = "K" Or UCase(Mid(parCampo, locContador, 1)) = "L" Or UCase(Mid(parCampo, locContador, 1)) = "M" Or UCase(Mid(parCampo, locContador, 1)) = "N" Or UCase(Mid(parCampo, locContador, 1)) = "O" Then 
					LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
				End If
				If UCase(Mid(parCampo, locContador, 1)) = "P" Or UCase(Mid(parCampo, locContador, 1)) = "Q" Or UCase(Mid(parCampo, locContador, 1)) = "R" Or UCase(Mid(parCampo, locContador, 1)) = "S" Or UCase(Mid(parCampo, locContador, 1)) = "T" Or UCase(Mid(parCampo, locContador, 1)) = "U" Or UCase(Mid(parCampo, locContador, 1)) = "V" Or UCase(Mid(parCampo, locContador, 1)) = "W" Or UCase(Mid(parCampo, locContador, 1)) = "X" Or UCase(Mid(parCampo, locContador, 1)) = "Y" Or UCase(Mid(parCampo, locContador, 1)) = "Z" Then 
					LocStringNova = LocStringNova & Mid(parCampo, locContador, 1)
				End If
			End If
		Next 
		
		LimpaCampo = LocStringNova
		
	End Function
	
	''' <summary>
	''' Reads dsMascara for the organogram and returns the mask segment for level PNivel, with each
	''' "#" replaced by "?". It returns "?*" when the query fails or no row exists.
	''' </summary>
	Public Function Monta_LotacaoX(ByVal POrganograma As Object, ByVal PNivel As Object) As String
		Dim rs As VBLibrary.DAORecordset
		Dim locPosicao As Short
		Dim locCdLota As String
		Dim locMascara As String
		
		locCdLota = ""
		locMascara = ""
		Monta_LotacaoX = "?*"
		
		If SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM Organograma where cdOrganograma = " & POrganograma, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, SULibrary.modSUSQL.glbPlataforma, rs) = 0 Then 
			If Not rs.EOF Then 
				locCdLota = ""
				locMascara = rs.Item("dsMascara").Value
				' Each pass replaces locCdLota with the segment before the first "." and cuts that
				' segment off the mask. Example: mask "##.###.##" with PNivel 2 gives "##", then
				' "###", and finally "???". When no "." is left, the remaining mask is appended
				' rather than replacing.
				For locPosicao = 1 To PNivel
					If InStr(1, locMascara, ".", CompareMethod.Binary) = 0 Then 
						locCdLota = locCdLota & locMascara
					Else
						If locPosicao = PNivel Then 
							locCdLota = Mid(locMascara, 1, InStr(1, locMascara, ".", CompareMethod.Binary) - 1)
						Else
							locCdLota = Mid(locMascara, 1, InStr(1, locMascara, ".", CompareMethod.Binary) - 1)
						End If
						locMascara = Mid(locMascara, InStr(1, locMascara, ".", CompareMethod.Binary) + 1)
					End If
				Next 
				' Each pass turns the first remaining "#" into "?" until none are left.
				Do While InStr(1, locCdLota, "#", CompareMethod.Binary) <> 0
					Mid(locCdLota, InStr(1, locCdLota, "#", CompareMethod.Binary), 1) = "?"
				Loop 
				Monta_LotacaoX = locCdLota
			End If
			rs.Close()
		End If
		
	End Function
	
	''' <summary>
	''' Sets up the common dialog cmd and opens it with pAction. The starting folder is the database
	''' path plus the company code padded to four digits. It returns 0 for an empty file name, or
	''' for a missing file when pAction is above 1.
	''' </summary>
	Private Function Seleciona_Arquivo(ByVal pFlags As Object, ByVal pDefaultExt As Object, ByVal pFilename As Object, ByVal pDialogTitle As Object, ByVal pFilterIndex As Object, ByVal pFilter As Object, ByVal pAction As Object) As Short
		
		Seleciona_Arquivo = -1
		const_Seleciona_Arquivo:  
		If glbSomenteLeitura = False Then 
			On Error GoTo TrataErro
		Else
			On Error GoTo 0
		End If
		
		cmd.CancelError = True
		cmd.Flags = pFlags
		cmd.DefaultExt = pDefaultExt
		cmd.FileName = pFilename
		cmd.DialogTitle = pDialogTitle
		cmd.FilterIndex = pFilterIndex
		cmd.Filter = pFilter
		cmd.InitDir = SULibrary.modSULIB.glbPathDatabase & "\" & VB6.Format6(glbCdEmpresa, "0000")
		cmd.Action = pAction
		If Err.Number <> 0 Then 
			Seleciona_Arquivo = 0
			Exit Function
		End If
		
		If cmd.FileName = "" Then 
			Seleciona_Arquivo = 0
			Exit Function
		End If
		
		' The comparison ignores case and only needs the extension text to appear somewhere in the
		' name. If it is missing, the user is warned and the dialog reopens from the label above.
		If InStr(1, cmd.FileName, pDefaultExt, CompareMethod.Text) <= 0 Then 
			Call SULibrary.modSULIB.supSMsgBox("Extensão do arquivo difere de ." & pDefaultExt & "!", MsgBoxStyle.Exclamation)
			GoTo const_Seleciona_Arquivo
		End If
		
		If glbSomenteLeitura = False Then 
			On Error GoTo TrataErro2
		Else
			On Error GoTo 0
		End If
		
		If pAction > 1 Then 
			If VB6.Dir6(cmd.FileName) = "" Then 
				Seleciona_Arquivo = 0
				Exit Function
			End If
		End If
		
		Exit Function
		
		
TrataErro2: 
		
TrataErro: 
		
	End Function
	
	Public Sub txtnmArquivo_Enter()
		
		On Error GoTo TrataErro
		
		If txtNMArquivo.Text = "" Then 
			' When the path already ends in "\", no separator is added. Example: "C:\GP\", company
			' 7 and "REM" give "C:\GP\0007\REM.TXT".
			If Microsoft.VisualBasic.Right(SULibrary.modSULIB.glbPathDatabase, 1) = "\" Then 
				txtNMArquivo.Text = SULibrary.modSULIB.glbPathDatabase & VB6.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
			Else
				txtNMArquivo.Text = SULibrary.modSULIB.glbPathDatabase & "\" & VB6.Format6(glbCdEmpresa, "0000") & "\" & Trim(locTxtNomeArq) & ".TXT"
			End If
		End If
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub txtNMArquivo_KeyPress(ByRef KeyAscii As Short)
		
		On Error GoTo TrataErro
		
		' Accepted keys are backspace, null, tab, ".", digits, ":" (58), "\" and ASCII letters.
		' Any other key becomes 0, which discards the keystroke.
		Select Case KeyAscii
			'Backspace,Nulo,Tab,Ponto
			Case 8, 0, 9, 46
				'0 até 9
			Case 48 To 57
			Case 58
				'A até Z
			Case 65 To 90
				'\
			Case 92
				'A até z
			Case 97 To 122
			Case Else
				KeyAscii = 0
		End Select
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub txtNMArquivo_Leave()
		
		On Error GoTo TrataErro
		
		' If supValidaCampo returns False, supCampoPreenchido is not called.
		If Not SULibrary.modSULIB.supValidaCampo(txtNMArquivo) Then Exit Sub
		
		Call SULibrary.modSULIB.supCampoPreenchido(txtNMArquivo)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub txtnmRemessa_Enter()
		
		On Error GoTo TrataErro
		
		' Builds a default name only when the box is empty and snpCadastro is on a row, because
		' nrCNPJ is read from it.
		If Trim(txtnmRemessa.Text) = "" And Not snpCadastro.EOF Then 
			' The CNPJ is zero-padded to 14 digits, for example 123 becomes "00000000000123". It
			' is followed by dtDe, dtAte and today's date as ddmmyyyy, each ending in ".".
			locnmRemessa = Format6(Format6(snpCadastro.Item("nrCNPJ").Value, "00000000000000"), "@@@@@@@@@@@@@@") & "." & Format6(dadosSelecaoFuncionario.dtDe, "ddmmyyyy") & "." & Format6(dadosSelecaoFuncionario.dtAte, "ddmmyyyy") & "." & Format6(Now, "ddmmyyyy") & "."
			locnmRemessa = locnmRemessa & Mid(cboSetorGoverno.Text, 1, 1) & "."
			' The remittance code is padded to 12 digits after the first character of the
			' government sector and ".". The name ends in ".ZIP".
			locnmRemessa = locnmRemessa & Format6(Format6(mskcdRemessa.Text, "000000000000"), "@@@@@@@@@@@@") & ".ZIP"
			txtnmRemessa.Text = locnmRemessa
			
		End If
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
	Public Sub txtnmRemessa_Leave()
		
		On Error GoTo TrataErro
		
		If Not SULibrary.modSULIB.supValidaCampo(txtnmRemessa) Then Exit Sub
		
		Call SULibrary.modSULIB.supCampoPreenchido(txtnmRemessa)
		
		Exit Sub
		
TrataErro: 
		Call supTrataErro(Err, Nothing)
		
	End Sub
	
End Class
