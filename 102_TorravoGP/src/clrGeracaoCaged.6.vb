' Prepares a screen that produces a file for a chosen reference month. It names the file from the
' month and fills a CagedAgrupada table from the Caged table. On load it brings the Caged tables
' up to date and makes sure the grouped table exists. It then checks that both parameter tables
' have a row, reads the company type and resets the screen through sbbButtonBar_Limpa. The helper
' functions return -1 on failure and False (0) on success.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBRUN = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6
Imports GO.Library
Imports GO.Library.modGO
Imports GO.Library.modSQL
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SUControls
Imports GP.Comum

Partial Public Class clrGeracaoCaged
	Inherits SULibrary.SUControlador
	
	Public WithEvents optCompetencia As SUControls.ISUOptionButton
	Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
	Public WithEvents lblTotalGerado As SUControls.ISULabel

	''' <summary>
	''' Puts the screen back to its starting state. It takes the reference date from
	''' modComum.glbDtRef, sets the default file name, empties both arrays, hides progress on the
	''' desktop, re-enables generation and zeroes the counter.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		
		On Error GoTo ErrorHandler
		
		LocDtMovimento = modComum.glbDtRef
		locnmDir = CurDir6("")
		' The name is CGED, then the four-digit year, then ".M" and the two-digit month, so month
		' 7 ends in ".M07".
		locnmArquivo.Value = "CGED" & Year(LocDtMovimento) & ".M" & Format6(Month(LocDtMovimento), "00")

		Me.txtNmArquivo.Clear()

		' ReDim to (0) throws away earlier contents and leaves one-element arrays.
		ReDim locVerbaSalario(0)
		ReDim locFilial(0)

		' The progress panels are touched only when running in the desktop environment.
		If supAmbienteDesktop Then
			Me.pnlProgresso.FloodPercent = 0
			Me.pnlProcesso.Visible = False
			Me.pnlProgresso.Visible = False
		End If

		Me.sbbButtonBar.Buttons.Item("Gera").Enabled = True
		Me.lblTotalGerado.Caption = 0
		locCount = 0
		Me.mskdtMovimento.Clear()
		Me.mskData.Enabled = False
		Me.mskData.Clear()
		Me.optCompetencia.Value = True
		' Clear normally empties the field, so it is refilled with the reference month as six
		' digits, month first and then year.
		If Me.mskdtMovimento.Text = "" Then
			Me.mskdtMovimento.Text = Format6(modComum.glbDtRef, "mmyyyy")
		End If
		Me.mskdtMovimento.Enabled = True
		' Focus returns to the date field only when LocVerificaFoco is set. Form_Load clears this
		' flag around its own call, so loading does not pull focus.
		If LocVerificaFoco Then
			LocVerificaData = True
			supVoltaCampo(Me.mskdtMovimento)
		End If
		doEvents6()
		Exit Sub
		
ErrorHandler: 
		supTrataErro(Err, Nothing)
	End Sub

	''' <summary>
	''' Resets the mouse cursor and lets supVerificaErro choose to retry, skip or clear the form.
	''' Resume only works while an error handler is active.
	''' </summary>
	Private Sub copia()
		
		Screen6.MousePointer = 0
		
		Select Case supVerificaErro(Err)
			
			Case [RESUME]
				Resume 
			
			Case RESUME_NEXT
				Resume Next
			
			Case PASSAR
				supLimpaForm(Me.Form)
				
		End Select
		
	End Sub

	''' <summary>
	''' Copies every Caged row into CagedAgrupada, with the inscription replaced and matricula and
	''' contract set to 0. The result stays -1 unless the loop finishes.
	''' </summary>
	Private Function CopiaEmpresaAgrupada() As Short
		
		AtualizaTabelaResponsavel42()
		
		CopiaEmpresaAgrupada = -1
		
		glbSQL = "SELECT * FROM Caged"
		' supCreateRecordset returning True means failure, so the function exits with -1 already
		' set.
		If supCreateRecordset(glbSQL, RO, LocDataBaseEmpresa, LocDataBaseEmpresaODBC, SNAPSHOT, glbPlataforma, snpWk) Then
			Exit Function
		End If
		
		Do While Not snpWk.EOF
			
			glbSQL = "INSERT INTO CagedAgrupada ("
			glbSQL = glbSQL & "NrInscricao, "
			glbSQL = glbSQL & "TpCGD, "
			glbSQL = glbSQL & "NrPisCGD, "
			glbSQL = glbSQL & "NrMatricula, "
			glbSQL = glbSQL & "SqContrato, "
			glbSQL = glbSQL & "NmFuncionarioCGD, "
			glbSQL = glbSQL & "DtNascimentoCGD, "
			glbSQL = glbSQL & "InAcertoCGD, "
			glbSQL = glbSQL & "CdInstrucaoCGD, "
			glbSQL = glbSQL & "NrCarteiraProfCGD, "
			glbSQL = glbSQL & "NrSerieCarteiraProfCGD, "
			glbSQL = glbSQL & "DtAdmissaoCGD, "
			glbSQL = glbSQL & "CdMotivoCGD, "
			glbSQL = glbSQL & "VlRemuneracaoCGD, "
			glbSQL = glbSQL & "NrDiaCGD, "
			glbSQL = glbSQL & "CdCboCargoCGD, "
			glbSQL = glbSQL & "cdGrupoCboCargoCGD, "
			glbSQL = glbSQL & "NrHorasSemCGD, "
			glbSQL = glbSQL & "CdRacaCor, "
			glbSQL = glbSQL & "CdDeficiente, "
			glbSQL = glbSQL & "SgUfCPCGD, "
			glbSQL = glbSQL & "cdFilial, "
			glbSQL = glbSQL & "cdEmpresa, "
			glbSQL = glbSQL & "CodCep, "
			glbSQL = glbSQL & "CPFPessoa, "
			glbSQL = glbSQL & "TpSexoCGD) VALUES ("
			
			' Every copied row gets the same LocInscricaoAgrupada value, which groups all rows
			' under one inscription.
			glbSQL = glbSQL & LocInscricaoAgrupada & ", "
			glbSQL = glbSQL & snpWk.Fields("TpCGD").Value & ", "
			glbSQL = glbSQL & snpWk.Fields("NrPisCGD").Value & ", "
			glbSQL = glbSQL & "0, "
			glbSQL = glbSQL & "0, "
			' Text values are quoted and any single quotes inside are doubled. Appending "" turns
			' a Null into an empty string.
			glbSQL = glbSQL & "'" & Replace(snpWk.Fields("nmFuncionarioCGD").Value & "", "'", "''") & "'" & ", "
			
			' A date becomes a #mm/dd/yyyy# literal, and a null date is written as Null.
			If modRotinas.IsNull(snpWk.Fields("DtNascimentoCGD").Value) Then
				glbSQL = glbSQL & "Null, "
			Else
				glbSQL = glbSQL & "#" & Format6(snpWk.Fields("DtNascimentoCGD").Value, "mm/dd/yyyy") & "#, "
			End If
			glbSQL = glbSQL & snpWk.Fields("InAcertoCGD").Value & ", "
			glbSQL = glbSQL & snpWk.Fields("CdInstrucaoCGD").Value & ", "
			glbSQL = glbSQL & "'" & Replace(snpWk.Fields("NrCarteiraProfCGD").Value & "", "'", "''") & "'" & ", "
			glbSQL = glbSQL & "'" & Replace(snpWk.Fields("NrSerieCarteiraProfCGD").Value & "", "'", "''") & "'" & ", "
			If modRotinas.IsNull(snpWk.Fields("DtAdmissaoCGD").Value) Then
				glbSQL = glbSQL & "Null, "
			Else
				glbSQL = glbSQL & "#" & Format6(snpWk.Fields("DtAdmissaoCGD").Value, "mm/dd/yyyy") & "#, "
			End If
			glbSQL = glbSQL & Val(snpWk.Fields("CdMotivoCGD").Value) & ", "
			locVlWk = snpWk.Fields("VlRemuneracaoCGD").Value
			' Remuneration and weekly hours pass through supConverteNumeroFormatoAmericano, so
			' their decimal separator fits the SQL text.
			glbSQL = glbSQL & supConverteNumeroFormatoAmericano(locVlWk) & ", "

			glbSQL = glbSQL & snpWk.Fields("NrDiaCGD").Value & ", "
			glbSQL = glbSQL & snpWk.Fields("CdCBOCargoCGD").Value & ", "
			glbSQL = glbSQL & snpWk.Fields("cdGrupoCBOCargoCGD").Value & ", "
			
			glbSQL = glbSQL & supConverteNumeroFormatoAmericano(snpWk.Fields("NrHorasSemCGD").Value) & ", "
			glbSQL = glbSQL & "'" & Replace(snpWk.Fields("CdRacaCor").Value & "", "'", "''") & "'" & ", "
			glbSQL = glbSQL & snpWk.Fields("cdDeficiente").Value & ", "
			glbSQL = glbSQL & "'" & Replace(snpWk.Fields("SgUFCPCGD").Value & "", "'", "''") & "'" & ", "
			glbSQL = glbSQL & snpWk.Fields("cdFilial").Value & ", "
			glbSQL = glbSQL & snpWk.Fields("cdEmpresa").Value & ", "
			
			glbSQL = glbSQL & snpWk.Fields("CodCep").Value & ", "
			glbSQL = glbSQL & snpWk.Fields("CPFPessoa").Value & ", "
			glbSQL = glbSQL & "'" & Replace(snpWk.Fields("TpSexoCGD").Value & "", "'", "''") & "'" & ")"
			
			' Each INSERT runs at once. If one fails, the function jumps to ErrorHandler and keeps
			' -1.
			If supCreateRecordset(glbSQL, RO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODEUPDATE, glbPlataforma) Then
				GoTo ErrorHandler
			End If
			
			snpWk.MoveNext()
		Loop 
		
		snpWk.Close()
		
		CopiaEmpresaAgrupada = False
		Exit Function
		
ErrorHandler: 
		
	End Function

	''' <summary>
	''' Drops CagedAgrupada and creates it again, then calls AtualizaTabelaCagedAgrupada42 on the
	''' new table.
	''' </summary>
	Private Function CriaTabelaAgrupada() As Short
		
		' Errors from the DROP are ignored so that a missing table does not stop the CREATE.
		On Error Resume Next
		
		CriaTabelaAgrupada = -1
		
		glbSQL = "Drop Table CagedAgrupada"
		If supCreateRecordset(glbSQL, DB_CONSISTENCY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODEUPDATE, glbPlataforma) Then
		End If
		
		On Error GoTo ErrorHandler
		
		glbSQL = "CREATE TABLE CagedAgrupada ("
		glbSQL = glbSQL & "NrInscricao Float NOT NULL,"
		glbSQL = glbSQL & "TpCGD SMALLINT NOT NULL,"
		glbSQL = glbSQL & "CodCep TEXT (8),"
		glbSQL = glbSQL & "NrPisCGD Float NOT NULL,"
		glbSQL = glbSQL & "nrMatricula int NOT NULL,"
		glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
		glbSQL = glbSQL & "NmFuncionarioCGD varchar (50) NOT NULL,"
		glbSQL = glbSQL & "DtNascimentoCGD datetime ,"
		glbSQL = glbSQL & "InAcertoCGD SMALLINT NOT NULL,"
		glbSQL = glbSQL & "CdInstrucaoCGD SMALLINT NOT NULL,"
		glbSQL = glbSQL & "NrCarteiraProfCGD varchar (10) NOT NULL,"
		glbSQL = glbSQL & "NrSerieCarteiraProfCGD varchar (10) NOT NULL,"
		glbSQL = glbSQL & "DtAdmissaoCGD datetime NOT NULL,"
		glbSQL = glbSQL & "CdMotivoCGD SMALLINT NOT NULL,"
		glbSQL = glbSQL & "VlRemuneracaoCGD Float NOT NULL,"
		glbSQL = glbSQL & "NrDiaCGD SMALLINT NOT NULL,"
		glbSQL = glbSQL & "CdCboCargoCGD SMALLINT NOT NULL,"
		glbSQL = glbSQL & "cdGrupoCboCargoCGD SMALLINT NOT NULL,"
		glbSQL = glbSQL & "NrHorasSemCGD Float NOT NULL,"
		glbSQL = glbSQL & "CdRacaCor varchar (1) NOT NULL,"
		glbSQL = glbSQL & "TpSexoCGD TEXT (1) NOT NULL,"
		glbSQL = glbSQL & "SgUfCPCGD TEXT (2) NOT NULL,"
		glbSQL = glbSQL & "cdDeficiente SMALLINT NOT NULL,"
		glbSQL = glbSQL & "cdFilial SMALLINT NOT NULL,"
		glbSQL = glbSQL & "cdEmpresa SMALLINT NOT NULL)"
		
		If supCreateRecordset(glbSQL, RO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODEUPDATE, glbPlataforma) Then
			Exit Function
		End If
		
		AtualizaTabelaCagedAgrupada42()
		
		CriaTabelaAgrupada = False
		Exit Function
		
ErrorHandler: 
		
		' For error 3262 or 3010 it reports that the process is locked by another user and returns
		' -1. Other error numbers return False.
		If Err.Number = 3262 Or Err.Number = 3010 Then
			supSMsgBox("Processo bloqueado por outro usuário. Aguarde um momento e tente novamente!", vbCritical)
			CriaTabelaAgrupada = -1
		Else
			CriaTabelaAgrupada = False
		End If
	End Function


	''' <summary>
	''' Order matters here: update the Caged tables, make sure the grouped table exists, check the
	''' parameter tables, read TpEmpresa, then reset the screen.
	''' </summary>
	Public Sub Form_Load()

		On Error GoTo ErrorHandler

		Dim lSnp As DAORecordset
		
		locPrimeiraVez = True

		AtualizaTabelaCaged()

		Call AtualizaTabelaCaged42()

		'Verifica existência das tabelas temporárias
		'Caged Agrupada
		If Not ExisteTabelaCagedAgrupada Then
			CriaTabelaAgrupada()
		Else
			AtualizaTabelaCagedAgrupada42()
		End If
		
		'Controle de Foco em Tela
		ajustaPropriedadesPadrao(Me.Form)
		
		glbContextIDFuncao = 117000
		glbSQL = "Select TOP 1 * from InstalacaoBiro"
		If supCreateRecordset(glbSQL, RO, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, MODEUPDATE, glbPlataforma, lSnp) Then
			Exit Sub
		End If
		
		' An empty InstalacaoBiro shows a message and sends Ctrl+F4 to close the window. Execution
		' still carries on to the next check.
		If lSnp.EOF Then
			supSMsgBox("Falta Parametrização do Caged!", vbCritical)
			modRotinas.SendKeys("^{F4}", False)
		End If
		lSnp.Close()
		
		glbSQL = "SELECT TOP 1 * FROM Instalacaocaged"
		If supCreateRecordset(glbSQL, DB_READONLY, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, DB_OPEN_DYNASET, glbPlataforma, snpInstalacaoBiro) Then
			Exit Sub
		End If

		' Instalacaocaged must have a row, and its TpEmpresa goes into locTipoEmpresa.
		If snpInstalacaoBiro.EOF Then
			snpInstalacaoBiro.Close()
			supSMsgBox("Falta Parametrização do Caged!", vbCritical)
			modRotinas.SendKeys("^{F4}", False)
			Exit Sub
		End If
		
		locTipoEmpresa = snpInstalacaoBiro.Fields("TpEmpresa").Value
		snpInstalacaoBiro.Close()

		'Atribui Diretório
		locnmDir = CurDir6("")
		' sbbButtonBar_Limpa recomputes this name right after, once LocDtMovimento has been
		' assigned.
		locnmArquivo.Value = "CGED" & Year(LocDtMovimento) & ".M" & Format6(Month(LocDtMovimento), "00")

		Me.txtNmArquivo.Clear()
		' Stops sbbButtonBar_Limpa from moving focus during load. The flag is set again
		' afterwards, so later resets do move focus.
		LocVerificaFoco = False
		Call sbbButtonBar_Limpa()
		LocVerificaFoco = True
		mskData.Enabled = False
		Me.optCompetencia.Value = True
		Me.lblTotalGerado.Caption = 0
		Exit Sub

ErrorHandler:
	
		ExibirTelaDeErro()

		supTrataErro(Err, Nothing)

	End Sub

	Public Sub Form_Paint()
	
		On Error GoTo ErrorHandler
	
		' locPrimeiraVez makes the form clear and focus the date field only on the first paint
		' after load.
		If locPrimeiraVez = True Then
			supLimpaForm(Me.Form)
			locPrimeiraVez = False
			supVoltaCampo(mskdtMovimento)
		End If
	
		Exit Sub
	
ErrorHandler:
		
		supTrataErro(Err, Nothing)

	End Sub

	Public Sub Form_Unload(ByRef Cancel As Short)
		
		' Errors are ignored so that unloading works even when the recordset or file number 1 is
		' not open.
		On Error Resume Next
		
		snpInstalacaoBiro.Close()
		
		FileClose6((1))
		
	End Sub

	''' <summary>
	''' Returns "areacode@number" with the hyphen removed, or "0" when the input is "0". For
	''' example, 1133334444 becomes "(113)333-4444" and returns "113@3334444".
	''' </summary>
	Private Function funEditaTelefoneFax(parTelefone As Object) As Object
		
		Dim stWk As String
		Dim stWk1 As String
		Dim strTelefone As String
		Dim telefonesemddd As String
		
		funEditaTelefoneFax = "0"
		
		If parTelefone = "0" Then
			Exit Function
		End If
		
		'Sempre formatando pela máscara do telefone com 10 dígitos
		'será gerado um pequeno erro na string telefone sem ddd do FAX
		'Essa correção resolve esta pequena alteração de problema
		If Len6(Format6(CDec(Trim(parTelefone)), "#")) <= 7 Then
			' With seven digits or fewer there is no area code, so stWk1 stays empty. For example,
			' 3334444 becomes "333-4444" and returns "@3334444".
			stWk = Format6(parTelefone, "######-0000")
			stWk1 = ""
			
		Else
			stWk = Format6(parTelefone, "\(000\)000-0000")
			' The area code starts just after "(" at position 2, and its length is the position of
			' ")" minus 2, which is 3.
			stWk1 = Mid(stWk, InStr(stWk, "(") + 1, InStr(stWk, ")") - 2)
			
		End If
		
		' When there is no ")", InStr returns 0 and Mid starts at position 1. Up to 8 characters
		' are kept, which covers "333-4444".
		telefonesemddd = Trim(Mid(stWk, InStr(stWk, ")") + 1, 8))
		' The part before the hyphen is joined to the four digits after it.
		strTelefone = Mid(telefonesemddd, 1, InStr(telefonesemddd, "-") - 1)
		strTelefone = strTelefone & Mid(telefonesemddd, InStr(telefonesemddd, "-") + 1, 4)
		
		funEditaTelefoneFax = stWk1 & "@" & strTelefone
		
	End Function
End Class
