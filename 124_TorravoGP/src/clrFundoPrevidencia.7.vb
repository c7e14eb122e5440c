' Part of a form controller that orders verbas for calculation by their formula dependencies,
' rewrites verba formulas, proposes the first free fund code and validates the executable-name
' field. Verba data lives in the shared array glfArrVerbaSequencia. glfArrVerbaApontador maps a
' verba code to its slot in that array. Sequencia_Verba_Pendente_Work moves one verba's SqCalculo
' after every verba its formula references, shifting the others to make room and raising
' glfAtualizar. Verba_Pendente_Work inserts, into glfVerbaPendente, the verbas whose formulas
' reference a given verba. Both methods recognise a reference by the same eleven two-letter types,
' so the two lists must stay in step.
Option Strict Off
Option Explicit On

Imports SUControls
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clrFundoPrevidencia
	Inherits SUControlador
	
	
	'=========================================================================
	' Componentes alocados pela classe
	'=========================================================================
	'=========================================================================
	' Fim de: Componentes alocados pela classe
	'=========================================================================
	
	
	'=========================================================================
	' Variáveis Globais para o Form
	'=========================================================================
	'=========================================================================
	' Fim de: Variáveis Globais para o Form
	'=========================================================================
	
	Private Function Sequencia_Verba_Pendente_Work(ByVal PVerba As Short) As Short
		Dim vlSQBase As Short
		Dim vsFormula As String
		Dim vsDado As String
		Dim vsTpDado As String
		Dim viApontaVerba As Short
		Dim viI As Integer
		
		' The formula is reached through the pointer array. Its first four characters are skipped,
		' and the literal "& #" counts as a formula with no references.
		vsFormula = glfArrVerbaSequencia(glfArrVerbaApontador(PVerba).Apontador).dsFormula
		If vsFormula <> "& #" Then
			vsFormula = Mid(vsFormula, 5)
		Else
			vsFormula = ""
		End If
		
		' Holds the highest SqCalculo among the referenced verbas; it stays 0 when the formula
		' references none.
		vlSQBase = 0
		
		If PVerba = 1158 Then
			Call MsgBox6("ok", MsgBoxStyle.OkOnly, Nothing)
		End If
		
		While vsFormula <> ""
			vsDado = Mid(vsFormula, 1, 9)
			viApontaVerba = 0
			
			' A token counts as a reference only when positions 7-8 are "00" and its two-letter
			' type is in the list. Positions 3-6 then hold the verba code, and CShort throws if
			' they are not numeric.
			If Mid(vsDado, 7, 2) = "00" Then
				vsTpDado = Mid(vsDado, 1, 2)
				
				Select Case vsTpDado
					Case "VM", "ZP", "VB", "VI", "VL", "QI", "QM", "HI", "HM", "CP", "CN"
						viApontaVerba = CShort(Mid(vsDado, 3, 4))
				End Select
				
				If viApontaVerba > 0 Then
					If vlSQBase < glfArrVerbaSequencia(glfArrVerbaApontador(viApontaVerba).Apontador).SqCalculo Then
						vlSQBase = glfArrVerbaSequencia(glfArrVerbaApontador(viApontaVerba).Apontador).SqCalculo
					End If
				End If
			End If
			
			' Drops the 8-character token. A remainder of "#" ends the scan, a separator starting
			' with "&" skips 5 more characters, and any other separator skips 3.
			vsFormula = Mid(vsFormula, 9)
			
			If Trim(vsFormula) = "#" Then
				vsFormula = ""
			ElseIf Trim(Mid(vsFormula, 1, 2)) = "&" Then
				vsFormula = Mid(vsFormula, 6)
			Else
				vsFormula = Mid(vsFormula, 4)
			End If
		End While
		
		' A result of 0 means the verba already sits after all its references and nothing changes.
		' Example: references at sequences 3 and 7 with own 5 give vlSQBase 7, so every sequence
		' above 7 moves up by one, the verba takes 8 and 8 is returned.
		If glfArrVerbaSequencia(glfArrVerbaApontador(PVerba).Apontador).SqCalculo > vlSQBase Then
			Sequencia_Verba_Pendente_Work = 0
		Else
			Sequencia_Verba_Pendente_Work = vlSQBase + 1
			
			For viI = 1 To UBound6(glfArrVerbaSequencia, 1)
				If glfArrVerbaSequencia(viI).SqCalculo > vlSQBase Then
					glfArrVerbaSequencia(viI).SqCalculo = glfArrVerbaSequencia(viI).SqCalculo + 1
				End If
			Next viI
			
			' A result of -1 signals that this verba had already been moved once. It is still
			' repositioned and flagged.
			If glfArrVerbaSequencia(glfArrVerbaApontador(PVerba).Apontador).inMovimentou = True Then
				Sequencia_Verba_Pendente_Work = -1
			End If
			
			glfArrVerbaSequencia(glfArrVerbaApontador(PVerba).Apontador).SqCalculo = vlSQBase + 1
			glfArrVerbaSequencia(glfArrVerbaApontador(PVerba).Apontador).inMovimentou = True
			glfAtualizar = True
		End If
	End Function
	
	''' <summary>
	''' Proposes the lowest unused fund code, scanning codes in ascending order and assuming they
	''' are unique.
	''' </summary>
	Private Sub SequenciaLivre()
		Dim viSequencia As Short
		
		' If the query cannot be opened, the field keeps its current value.
		If Not supCreateRecordset("SELECT * FROM TipoFundoPrevidencia ORDER BY cdFundoPrevidencia", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Sub
		
		While Not glbSnapShot.EOF
			viSequencia += 1
			' Example: codes 1, 2, 4 make the counter reach 3 at code 4, so it steps back to 2 and
			' the field gets 3. Codes 1, 2, 3 give 4, and an empty table gives 1.
			If glbSnapShot("cdFundoPrevidencia").Value > viSequencia Then
				viSequencia -= 1
				Exit While
			End If
			Call glbSnapShot.MoveNext()
		End While
		Call glbSnapShot.Close()
		
		mskcdFundoPrevidencia.Text = viSequencia + 1
		
	End Sub
	
	''' <summary>
	''' Rewrites, in place, the formulas that contain "91 " to "95 ", replacing each matching
	''' 11-character token's tail with a fixed text.
	''' </summary>
	Private Sub SubstituiVerbaMediaFormula()
		'--------------------------------------------------------------------------------------------------------
		'                      - PREPARAÇãO APENAS DE VERBAS DE MEDIA E FORMULA -
		'--------------------------------------------------------------------------------------------------------
		
		Dim vlVerba As Short
		Dim vsVerba As String
		
		For vlVerba = 1 To UBound6(glfArrVerbaSequencia, 1)
			If glfArrVerbaSequencia(vlVerba).dsFormula <> "& #" Then
				If (InStr(glfArrVerbaSequencia(vlVerba).dsFormula, "91 ") > 0) Or _
				   (InStr(glfArrVerbaSequencia(vlVerba).dsFormula, "92 ") > 0) Or _
				   (InStr(glfArrVerbaSequencia(vlVerba).dsFormula, "93 ") > 0) Or _
				   (InStr(glfArrVerbaSequencia(vlVerba).dsFormula, "94 ") > 0) Or _
				   (InStr(glfArrVerbaSequencia(vlVerba).dsFormula, "95 ") > 0) Then
					
					' The first two characters are copied unchanged before token parsing starts.
					vsVerba = Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 2)
					glfArrVerbaSequencia(vlVerba).dsFormula = Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 3)
					
					Do
						' A remainder of exactly "#" or only blanks is appended as is and closes
						' the rebuilt formula.
						If glfArrVerbaSequencia(vlVerba).dsFormula = "#" Or Trim(glfArrVerbaSequencia(vlVerba).dsFormula) = "" Then
							vsVerba &= glfArrVerbaSequencia(vlVerba).dsFormula
							Exit Do
						End If
						
						' An "&" separator is copied with the character after it, two characters
						' in all.
						If Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 1) = "&" Then
							vsVerba &= Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 2)
							glfArrVerbaSequencia(vlVerba).dsFormula = Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 3)
						Else
							' Other tokens are 11 characters long. When positions 9-10 hold 91 to
							' 95, positions 5-11 are replaced by "19nn00 ", where nn is that code.
							' Otherwise the token is copied whole.
							Select Case Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 9, 2)
								Case "91"
									vsVerba = vsVerba & Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 4) & "199100 "
								Case "92"
									vsVerba = vsVerba & Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 4) & "199200 "
								Case "93"
									vsVerba = vsVerba & Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 4) & "199300 "
								Case "94"
									vsVerba = vsVerba & Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 4) & "199400 "
								Case "95"
									vsVerba = vsVerba & Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 4) & "199500 "
								Case Else
									vsVerba &= Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 1, 11)
							End Select
							glfArrVerbaSequencia(vlVerba).dsFormula = Mid(glfArrVerbaSequencia(vlVerba).dsFormula, 12)
						End If
					Loop
					
					glfArrVerbaSequencia(vlVerba).dsFormula = vsVerba
				End If
			End If
		Next vlVerba
		
	End Sub
	
	'''''''''''''''''''''''''''''''''''''
	' Nome Executável.
	'''''''''''''''''''''''''''''''''''''
	Public Sub txtnmExecutavel_KeyPress(ByRef KeyAscii As Short)
		Try
			' KeyAscii is passed ByRef, so setting it to 0 discards the key. Only the listed codes
			' get through: control keys, digits, '.', ':', '\', A-Z and a-x.
			Select Case KeyAscii
				Case 8, 9, 46 '' 8 = [Backspace]
					'          46 = [.]
				Case 48 To 57 '' Números.
				Case 58 '' #:\#
				Case 65 To 90, 92 '' A..Z
				Case 97 To 120 '' a..x
				Case Else
					KeyAscii = 0
			End Select
		Catch ex As Exception
			Call supTrataErro(Err, Nothing)
		End Try
		
	End Sub
	
	''' <summary>
	''' An executable name is required only when a contract number above zero is present, and it
	''' must carry .exe or .Pif and point into an existing directory.
	''' </summary>
	Public Sub txtnmExecutavel_Leave()
		
		If Not supValidaCampo(txtnmExecutavel) Then Exit Sub
			
		If Val(msknrContrato.Text) > 0 Then
			If Trim(txtnmExecutavel.Text) = "" Then
				Call supSMsgBox("Quando informar o número do Contrato também deve ser informado o Nome do Executável.", vbExclamation)
				Call supVoltaCampo(txtnmExecutavel)
				Exit Sub
			End If
		ElseIf Val(msknrContrato.Text) = 0 Then
			Exit Sub
		End If
		
		If txtnmExecutavel.Text = "" Or txtnmExecutavel.Text = " " Then
			Exit Sub
		End If
		
		' Either extension may appear anywhere in the text, and the match ignores case.
		If InStr(1, txtnmExecutavel.Text, ".exe", CompareMethod.Text) <= 0 And InStr(1, txtnmExecutavel.Text, ".Pif", CompareMethod.Text) <= 0 Then
			Call supSMsgBox("Extensão do arquivo difere de (.exe).", vbInformation)
			Call supVoltaCampo(txtnmExecutavel)
			Exit Sub
		End If
		
		Dim viI As Short
		
		' Pesquisa pela ultima ocorrência de "\" para separar Diretorio e Arquivo do Caminho
		glfNmDiretorio = ""
		glfNmArquivo = ""
		' InStr from viI finds the first "\" at or after viI, so walking viI backwards hits the
		' last backslash first. Example: "C:\Prog\a.exe" gives directory "C:\Prog\" with the
		' trailing slash and file "a.exe".
		For viI = Len6(txtnmExecutavel.Text) To 1 Step -1
			If InStr(viI, txtnmExecutavel.Text, "\", CompareMethod.Text) > 0 Then
				glfNmDiretorio = Mid(txtnmExecutavel.Text, 1, InStr(viI, txtnmExecutavel.Text, "\", CompareMethod.Text))
				glfNmArquivo = Mid(txtnmExecutavel.Text, Len6(glfNmDiretorio) + 1, Len6(txtnmExecutavel.Text))
				Exit For
			End If
		Next viI
		
		' With no backslash, the directory stays empty and the whole text is the file name.
		If glfNmArquivo = "" Then
			glfNmArquivo = txtnmExecutavel.Text
		End If
		
		If Left(glfNmArquivo, 1) = "." Or Left(glfNmArquivo, 2) = "\." Then
			Call supSMsgBox("Nome do arquivo inválido.", vbInformation)
			Call supVoltaCampo(txtnmExecutavel)
			Exit Sub
		End If
		
		'''''''''''''''''''''''''''''''''''''''''''''''
		' Teste no diretorio que foi informado.
		'''''''''''''''''''''''''''''''''''''''''''''''
		' Testa se o caminho informado existe
		On Error Resume Next
		
		' On Error Resume Next keeps the handler running if Dir6 raises an error. An empty result
		' is reported as an invalid path.
		If Dir6(glfNmDiretorio, vbNormal) = "" Then
			Call supSMsgBox("O caminho informado é inválido.", vbInformation)
			Call supVoltaCampo(txtnmExecutavel)
			Exit Sub
		End If
		
	End Sub
	
	
	' Coleta todas as verbas que forem pendêntes
	Private Sub Verba_Pendente_Work(ByVal PVerba As Object, ByVal PSequencia As Object, ByVal PPosicao As Short)
		Dim viI As Integer
		Dim viJ As Short
		
		' Collects every verba that sits before PSequencia, has a formula code, and references
		' PVerba. Each one is inserted into glfVerbaPendente right after PPosicao.
		For viI = 1 To UBound6(glfArrVerbaSequencia, 1)
			If (glfArrVerbaSequencia(viI).sqCalculo < PSequencia) And (glfArrVerbaSequencia(viI).cdFormula > 0) Then
				
				' PVerba is padded to four digits, so verba 123 is sought as "VM012300",
				' "ZP012300" and so on.
				If InStr(glfArrVerbaSequencia(viI).dsFormula, "VM" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "ZP" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "VB" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "VI" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "VL" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "QI" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "QM" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "HI" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "HM" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "CP" & Format6(PVerba, "0000", 0, 0) & "00") > 0 OrElse InStr(glfArrVerbaSequencia(viI).dsFormula, "CN" & Format6(PVerba, "0000", 0, 0) & "00") > 0 Then
					' The list grows by one slot per match, keeping lower bound 0.
					Call RedimPreserve6(glfVerbaPendente, 0, UBound6(glfVerbaPendente, 1) + 1)
					
					' Entries from PPosicao+1 up to the end move one slot right, freeing
					' PPosicao+1.
					For viJ = UBound6(glfVerbaPendente, 1) To PPosicao + 1 Step -1
						glfVerbaPendente(viJ).cdVerba = glfVerbaPendente(viJ - 1).cdVerba
						glfVerbaPendente(viJ).SqCalculo = glfVerbaPendente(viJ - 1).SqCalculo
						glfVerbaPendente(viJ).CdFormula = glfVerbaPendente(viJ - 1).CdFormula
						glfVerbaPendente(viJ).InAlterouSequencia.Value = glfVerbaPendente(viJ - 1).InAlterouSequencia.Value
						glfVerbaPendente(viJ).cdverbaOrigem = glfVerbaPendente(viJ - 1).cdverbaOrigem
					Next viJ
					viJ = PPosicao + 1
					glfVerbaPendente(viJ).cdVerba = glfArrVerbaSequencia(viI).cdVerba
					glfVerbaPendente(viJ).SqCalculo = glfArrVerbaSequencia(viI).sqCalculo
					glfVerbaPendente(viJ).CdFormula = glfArrVerbaSequencia(viI).cdFormula
					glfVerbaPendente(viJ).InAlterouSequencia.Value = "N"
					glfVerbaPendente(viJ).cdverbaOrigem = PVerba
					' PPosicao is ByVal, so advancing it only keeps later matches in scan order
					' here; the caller's position is unchanged.
					PPosicao = PPosicao + 1
				End If
			End If
		Next viI
		
	End Sub
End Class
