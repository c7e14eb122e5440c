' Maintains rows of the Texto table (code, name, description) behind a form, with lookup,
' first/previous/next/last navigation, save and delete. The lookup, the navigation buttons and
' leaving the code field each load one record. Reading methods open the shared glbSnapShot through
' supCreateRecordset, copy its fields into the controls and close it. The LocInIncluir flag, set
' by Leitura and cleared by navigation, decides whether Grava inserts or updates. Grava and Exclui
' run their statement inside supBeginTrans/supCommitTrans, roll back when it fails, log the change
' and clear the form.
Option Explicit On
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Public Class clrTexto
	Inherits SUControlador
	Private snpRelatorio As DAORecordset
	''' <summary>
	''' Used as a boolean. Nonzero means Leitura found no row for the typed code, so Grava inserts;
	''' zero means Grava updates. Assigning True stores -1.
	''' </summary>
	Private LocInIncluir As Short

	''' <summary>
	''' Configures the shared lookup globals that supConsultaTabela reads, then takes the chosen
	''' code from glbItemSelect and loads that record.
	''' </summary>
	Public Sub mskcdTexto_ButtonClick()
		Try
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			glbTituloConsulta = "Texto de Relatório Legal"
			' When glbPlataforma is 1 the lookup gets the database name and an empty connect
			' string; otherwise it gets the ODBC connect string and an empty name.
			If glbPlataforma = 1 Then
				glbConnect = ""
				glbNomeDatabase = glbDatabase.Name
			Else
				glbNomeDatabase = ""
				glbConnect = glbDataBaseODBC.Connect
			End If
			glbNomeTabela = "Texto"
			glbCampo = "[cdTexto] [NmTexto]"
			glbNomeColunas = "[Código] [Descrição]"
			glbRetorno = "cdTexto"
			glbSQL = "select * from Texto order by CdTexto"
			supConsultaTabela("", Nothing)
			' An empty glbItemSelect means nothing was chosen. Focus returns to the code field,
			' and the pointer is reset here because the early exit skips the reset at the end.
			If glbItemSelect <> "" Then
				mskcdTexto.Text = glbItemSelect
			Else
				supVoltaCampo(mskcdTexto)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				Exit Sub
			End If
			If mskcdTexto.Text = "" Then
				supVoltaCampo(mskcdTexto)
			Else
				Leitura()
				supVoltaCampo(txtdsTexto)
			End If
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Deletes the current code only if no EventoOcorrencia row refers to it, the user confirms,
	''' and authorisation passes. Every path that reaches L0 clears the form.
	''' </summary>
	Public Sub sbbButtonBar_Exclui()
		On Error GoTo L1
		Dim strSQL As String

		If supNumericoPreenchido(mskcdTexto, False) = False Then Exit Sub
		VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
		glbErro = 0

		' TOP 1 is enough because only the existence of a referring row matters, not how many
		' there are. The check runs against glbDataBaseEmpresa, while the delete runs against
		' glbDatabase.
		strSQL = "SELECT TOP 1 * from EventoOcorrencia where cdTexto = " & CInt(mskcdTexto.Text)
		If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, modSUSQL.tpSnapShot, glbPlataforma) Then Exit Sub
		If Not glbSnapShot.EOF Then
			glbErro = -1
			supSMsgBox("Existe Evento Ocorrência cadastrada com este texto!", 0 + 48)
		End If
		glbSnapShot.Close()
		' glbErro is -1 when a reference was found, which If treats as true, so the flow skips
		' straight to L0 and the row is kept.
		If glbErro Then GoTo L0
		If supConfirmaExclusao() = False Then GoTo L0
		If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub
		supBeginTrans()
		strSQL = "DELETE * FROM Texto WHERE CdTexto = " & CInt(mskcdTexto.Text)
		If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, modSUSQL.tpQuery, glbPlataforma) Then
			supRollback()
			GoTo L0
		End If
		' The log entry is written inside the open transaction, before the commit.
		supLogAtualizacao(sbbButtonBar.Menu, "EXC Texto-cdTexto:" & mskcdTexto.Text)
		supCommitTrans()
L0:
		supLimpaForm(Form)
		VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Exit Sub
' When supVerificaErro returns 1, Resume retries the failing statement. When it returns 2, the
' form is cleared and the pointer reset. Any other value leaves without cleanup.
L1:
		Select Case supVerificaErro(Err())
			Case 1
				Resume
			Case 2
				supLimpaForm(Form)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		End Select
	End Sub

	''' <summary>
	''' Both name and description must be filled before anything is written. The code goes through
	''' CInt, so non-numeric text raises an error that the L2 handler catches.
	''' </summary>
	Public Sub sbbButtonBar_Grava()
		On Error GoTo L2
		Dim strINS As String
		Dim strSQL As String
		Dim intInc As Short

		If supCampoPreenchido(txtNmTexto) = False Then Exit Sub
		If supCampoPreenchido(txtdsTexto) = False Then Exit Sub
		VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
		If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub
		' glbEditGeral is set only for platform 1.
		If glbPlataforma = 1 Then
			glbEditGeral = True
		End If
		supBeginTrans()
		' intInc records which branch ran so the log can label it: 0 for insert, -1 for update.
		If LocInIncluir Then
			intInc = 0
			strSQL = "INSERT INTO Texto (CdTexto, NmTexto, DsTexto) VALUES ("
			strSQL = strSQL & CInt(mskcdTexto.Text) & ", "
			' Text values pass through supDuplicaAspas and are then wrapped in Chr(34) double
			' quotes inside the SQL literal.
			strSQL = strSQL & Chr(34) & supDuplicaAspas(txtNmTexto.Text) & Chr(34) & ", "
			strSQL = strSQL & Chr(34) & supDuplicaAspas(txtdsTexto.Text) & Chr(34) & ")"
		Else
			intInc = -1
			strSQL = "UPDATE Texto SET "
			strSQL = strSQL & "NmTexto = " & Chr(34) & supDuplicaAspas(txtNmTexto.Text) & Chr(34) & ", "
			strSQL = strSQL & "DsTexto = " & Chr(34) & supDuplicaAspas(txtdsTexto.Text) & Chr(34) & "  "
			strSQL = strSQL & "WHERE CdTexto = " & CInt(mskcdTexto.Text)
		End If
		If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, modSUSQL.tpQuery, glbPlataforma) Then
			supRollback()
			GoTo L0
		End If
		' Switch picks "INC" when intInc is 0 and "ALT" when it is -1. For example, updating code
		' 7 logs "ALT Texto-cdTexto:7".
		supLogAtualizacao(sbbButtonBar.Menu, Interaction.Switch(intInc = 0, "INC", intInc = -1, "ALT") & " Texto-cdTexto:" & mskcdTexto.Text)
		supCommitTrans()
' The form is cleared after saving, so the record must be loaded again to keep editing it.
L0:
		supLimpaForm(Form)
		VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Exit Sub
L2:
		Select Case supVerificaErro(Err())
			Case 1
				Resume
			Case 2
				supLimpaForm(Form)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		End Select
	End Sub

	''' <summary>
	''' Resets the form for a new entry and proposes the next code from fugBuscaProximoCodigo over
	''' TEXTO.CDTEXTO.
	''' </summary>
	Public Sub sbbButtonBar_Limpa()
		Try
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			Limpa_Form()
			mskcdTexto.Text = CInt(fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "TEXTO", "CDTEXTO", ""))
			supVoltaCampo(mskcdTexto)
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Finds the nearest lower code. The query returns every row below the current code, sorted
	''' descending, and only the first row is used. For example, with codes 3, 5 and 9 and the field
	''' at 9, code 5 is loaded.
	''' </summary>
	Public Sub cmdNacionalAnterior_Click()
		Try
			cmdNacionalAnterior.Enabled = False
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			' Val turns an empty or non-numeric field into 0, so the condition becomes "< 0".
			glbSQL = "SELECT * FROM Texto WHERE CdTexto < " & CInt(Val(mskcdTexto.Text)) & " ORDER BY CdTexto DESC"
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, modSUSQL.tpSnapShot, glbPlataforma) Then
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				Exit Sub
			End If
			' When there is no lower code the fields stay unchanged. Focus goes to the code field
			' if it is still editable, otherwise to the name field.
			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				cmdNacionalAnterior.Enabled = True
				If mskcdTexto.Enabled Then
					supVoltaCampo(mskcdTexto)
				Else
					supVoltaCampo(txtNmTexto)
				End If
				Exit Sub
			End If
			glbSnapShot.MoveFirst()
			' After a record is copied in, the code field is locked and LocInIncluir is cleared,
			' so Grava issues an UPDATE.
			mskcdTexto.Text = glbSnapShot("CdTexto").Value
			txtNmTexto.Text = glbSnapShot("NmTexto").Value
			txtdsTexto.Text = glbSnapShot("dsTexto").Value
			' Whether the delete and save buttons are enabled comes from supPermiteExclusao and
			' supPermiteGravacao, not from this class.
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True
			mskcdTexto.Enabled = False
			supVoltaCampo(txtdsTexto)
			cmdNacionalAnterior.Enabled = True
			LocInIncluir = False
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Loads the lowest code in the table.
	''' </summary>
	Public Sub cmdPrimeiroNacional_Click()
		Try
			cmdPrimeiroNacional.Enabled = False
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			glbSQL = "SELECT TOP 1 * FROM Texto ORDER BY CdTexto"
			If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, modSUSQL.tpSnapShot, glbPlataforma) Then
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				Exit Sub
			End If
			' An empty table leaves the form untouched and returns focus to the code field.
			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				supVoltaCampo(mskcdTexto)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				cmdPrimeiroNacional.Enabled = True
				Exit Sub
			End If
			mskcdTexto.Text = glbSnapShot("CdTexto").Value
			txtNmTexto.Text = glbSnapShot("NmTexto").Value
			txtdsTexto.Text = glbSnapShot("dsTexto").Value
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True
			mskcdTexto.Enabled = False
			supVoltaCampo(txtdsTexto)
			cmdPrimeiroNacional.Enabled = True
			LocInIncluir = False
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Loads the smallest code greater than the current one. With an empty field, Val gives 0, so
	''' the first code above 0 is loaded.
	''' </summary>
	Public Sub cmdProximoNacional_Click()
		Try
			cmdProximoNacional.Enabled = False
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			If Not supCreateRecordset("SELECT TOP 1 * FROM Texto WHERE CdTexto > " & CInt(Val(mskcdTexto.Text)) & " ORDER BY CdTexto ", 0, glbDatabase, glbDataBaseODBC, modSUSQL.tpSnapShot, glbPlataforma) Then
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				Exit Sub
			End If
			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				cmdProximoNacional.Enabled = True
				If mskcdTexto.Enabled Then
					supVoltaCampo(mskcdTexto)
				Else
					supVoltaCampo(txtNmTexto)
				End If
				Exit Sub
			End If
			mskcdTexto.Text = glbSnapShot("CdTexto").Value
			txtNmTexto.Text = glbSnapShot("NmTexto").Value
			txtdsTexto.Text = glbSnapShot("dsTexto").Value
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True
			mskcdTexto.Enabled = False
			supVoltaCampo(txtdsTexto)
			cmdProximoNacional.Enabled = True
			LocInIncluir = False
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Loads the highest code in the table.
	''' </summary>
	Public Sub cmdUltimoNacional_Click()
		Try
			cmdUltimoNacional.Enabled = False
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			If Not supCreateRecordset("SELECT TOP 1 * FROM Texto ORDER BY CdTexto DESC", 0, glbDatabase, glbDataBaseODBC, modSUSQL.tpSnapShot, glbPlataforma) Then
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				Exit Sub
			End If
			If glbSnapShot.EOF Then
				glbSnapShot.Close()
				supVoltaCampo(mskcdTexto)
				VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
				cmdUltimoNacional.Enabled = True
				Exit Sub
			End If
			mskcdTexto.Text = glbSnapShot("CdTexto").Value
			txtNmTexto.Text = glbSnapShot("NmTexto").Value
			txtdsTexto.Text = glbSnapShot("dsTexto").Value
			sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
			sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
			sbbButtonBar.Buttons("Limpa").Enabled = True
			mskcdTexto.Enabled = False
			supVoltaCampo(txtdsTexto)
			cmdUltimoNacional.Enabled = True
			LocInIncluir = False
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Same reset as Limpa, with ajustaPropriedadesPadrao applied to the form afterwards.
	''' Limpa_Form already disables the save and delete buttons.
	''' </summary>
	Public Sub Form_Load()
		Try
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass
			Limpa_Form()
			mskcdTexto.Text = CInt(fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "TEXTO", "CDTEXTO", ""))
			ajustaPropriedadesPadrao(Form)
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Loads the row for the typed code. LocInIncluir is cleared and the code field locked before
	''' the query, so the code is locked whether or not a row is found. Grava is enabled in both
	''' cases, Exclui only when a row exists.
	''' </summary>
	Private Sub Leitura()
		LocInIncluir = False
		sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
		mskcdTexto.Enabled = False
		If Not supCreateRecordset("SELECT * FROM Texto WHERE CdTexto = " & CInt(Val(mskcdTexto.Text)), 0, glbDatabase, glbDataBaseODBC, modSUSQL.tpSnapShot, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
			Exit Sub
		End If
		' No row for this code means a new record: LocInIncluir becomes True and the name and
		' description keep whatever they currently hold.
		If glbSnapShot.EOF Then
			LocInIncluir = True
			glbSnapShot.Close()
			Exit Sub
		End If
		txtNmTexto.Text = glbSnapShot("NmTexto").Value
		txtdsTexto.Text = glbSnapShot("dsTexto").Value
		sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
		glbSnapShot.Close()
	End Sub

	''' <summary>
	''' Clears the three fields, disables save and delete, and unlocks the code field. LocInIncluir
	''' is not changed here.
	''' </summary>
	Private Sub Limpa_Form()
		Try
			mskcdTexto.Clear()
			txtNmTexto.Clear()
			txtdsTexto.Clear()
			sbbButtonBar.Buttons("Grava").Enabled = False
			sbbButtonBar.Buttons("Exclui").Enabled = False
			mskcdTexto.Enabled = True
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' If focus moves from the code field to a navigation button or the button bar, no load
	''' happens, so those handlers act on the typed code. Otherwise the record is loaded only when
	''' the field validates and is filled.
	''' </summary>
	Public Sub mskcdTexto_Leave()
		Try
			If Form.ActiveControl6 Is cmdPrimeiroNacional Then
			ElseIf Form.ActiveControl6 Is cmdNacionalAnterior Then
			ElseIf Form.ActiveControl6 Is cmdProximoNacional Then
			ElseIf Form.ActiveControl6 Is cmdUltimoNacional Then
			ElseIf Form.ActiveControl6 Is sbbButtonBar Then
			ElseIf supValidaCampo(mskcdTexto) = False Then
			ElseIf supCampoPreenchido(mskcdTexto) = False Then
			Else
				Leitura()
			End If
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' The result of supCampoPreenchido is not used here.
	''' </summary>
	Public Sub txtdsTexto_Leave()
		Try
			If supValidaCampo(txtdsTexto) = False Then Exit Sub
			supCampoPreenchido(txtdsTexto)
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	Public Sub txtNmTexto_Leave()
		Try
			If supValidaCampo(txtNmTexto) = False Then Exit Sub
			supCampoPreenchido(txtNmTexto)
		Catch ex As Exception
			supTrataErro(Err(), Nothing)
		End Try
	End Sub

	''' <summary>
	''' Passes the form to SUControlador, which this class inherits from.
	''' </summary>
	Public Sub New(ByVal parForm As SUControls.ISUForm)
		MyBase.New(parForm)
	End Sub

	Public WithEvents mskcdTexto As ISUMask
	Public WithEvents txtdsTexto As ISUMask
	Public WithEvents sbbButtonBar As ISUButtonBar
	Public WithEvents txtNmTexto As ISUMask
	Public WithEvents cmdNacionalAnterior As ISUCommandButton
	Public WithEvents cmdPrimeiroNacional As ISUCommandButton
	Public WithEvents cmdProximoNacional As ISUCommandButton
	Public WithEvents cmdUltimoNacional As ISUCommandButton
End Class
