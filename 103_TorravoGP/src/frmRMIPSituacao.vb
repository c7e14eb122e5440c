' Maintains the RMIPMotivoAfastamento table, which holds a numeric code (cdAfastamento) and a
' description (dsAfastamento). The first/previous/next/last buttons, the lookup on the mskcd
' button, and leaving the code field each run a query; the row found is copied into the two text
' boxes by TestaLido, which reads the shared snpWk recordset. Saving inserts or updates depending
' on whether the code already exists. Deleting is refused while RMIP2MotivoAfastamento references
' the code. Both run inside a transaction and then clear the form. Queries are built in the shared
' glbSQL string and return in glbSnapShot or a passed recordset, so each result must be read
' before the next query replaces it.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum
Imports GP.Comum.modComum


Partial Friend Class frmRMIPSituacao
    Inherits Torravo.GP.frmBase

    ''' <summary>
    ''' Set to True (stored as -1) in Form_Load so that Form_Paint clears the form only on the first
    ''' paint.
    ''' </summary>
    Dim locPrimeiraVez As Short
    Dim locTopicoExiste As Short

	Dim x As Short
    ''' <summary>
    ''' Recordset that TestaLido reads from, so it must be open on a row before TestaLido is called
    ''' and is closed by the caller afterwards.
    ''' </summary>
    Dim snpWk As DAORecordset

	''' <summary>
	''' Loads the record with the largest code below the one shown in mskcd.
	''' </summary>
	Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
		On Error GoTo trata_erro


		' Acts only when this button's window holds the focus, so a click raised while focus is
		' elsewhere does nothing.
		If GetFocus <> cmdAnterior.hWnd Then
			Exit Sub
		End If

		' Disabled while the query runs so repeated clicks cannot start a second load; it is
		' re-enabled on both the found and the not-found paths.
		cmdAnterior.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		SULibrary.modSULIB.glbSQL = "SELECT * FROM RMIPMotivoAfastamento WHERE cdAfastamento in"
		' The subquery picks the nearest lower code. For example, with codes 2, 4 and 7 and mskcd
		' showing 5, max(<5) is 4. An empty field gives Val 0. If no code is lower, the subquery
		' yields NULL, IN matches nothing and the recordset is EOF.
		SULibrary.modSULIB.glbSQL = glbSQL & " (SELECT max(cdAfastamento) FROM RMIPMotivoAfastamento WHERE cdAfastamento < " & CInt(Val(mskcd.Text)) & ")"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirTabela, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' No earlier record: the form keeps its contents and focus returns to the code field if it
		' is still editable, otherwise to the description.
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdAnterior.Enabled = True
			If mskcd.Enabled = True Then
				supVoltaCampo(mskcd)
			Else
				supVoltaCampo(txtDs)
			End If
			Exit Sub
		Else
			' A clone is kept in snpWk so TestaLido can read the row after the shared glbSnapShot
			' is closed.
			snpWk = glbSnapShot.Clone
			glbSnapShot.Close()
		End If

		TestaLido()

		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
		sbbButtonBar.ButtonEnabled("Limpa") = True

		' Once an existing record is shown, the key is locked and only the description can change;
		' Limpa_form unlocks it again.
		mskcd.Enabled = False
		supVoltaCampo(txtDs)
		cmdAnterior.Enabled = True
		snpWk.Close()
		locTopicoExiste = 0
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef [Y] As Single) Handles cmdAnterior.MouseDown
	End Sub

	''' <summary>
	''' Fills the globals that supConsultaTabela reads to show a code/description lookup ordered by
	''' code; the chosen code comes back in glbItemSelect.
	''' </summary>
	Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
		On Error GoTo trata_erro

		VB6Methods.DoEvents6()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		glbTituloConsulta = "Situação"
		glbNomeTabela = "RMIPMotivoAfastamento"
		glbCampo = "[cdAfastamento][dsAfastamento]"
		glbTamanhoColunas = "7 120"
		glbNomeColunas = "[Código] [Descrição]"
		glbRetorno = "cdAfastamento"
		glbSQL = "SELECT * FROM RMIPMotivoAfastamento"
		glbSQL = glbSQL & " ORDER BY cdAfastamento"

		' Platform 1 passes the database name with an empty connect string; any other platform
		' passes the ODBC connect string and an empty name.
		If glbPlataforma = 1 Then
			glbConnect = ""
			glbNomeDatabase = glbDataBaseEmpresa.Name
		Else
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
		End If

		supConsultaTabela("", (Nothing))

		' An empty selection is treated as a cancelled lookup and focus returns to the code field.
		If glbItemSelect <> "" Then
			mskcd.Text = glbItemSelect
			Leitura()
		Else
			supVoltaCampo(mskcd)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Dim locMsg As String
		locMsg = ""

		' When the code is blank or 0, locMsg stays empty and the confirmation prompt has no text.
		If Val(mskcd.Text) > 0 Then
			locMsg = "M0002 - Confirma a exclusão?"
		End If


        ' The dependency check runs before confirmation, so a referenced code is never offered for
        ' deletion.
        If PossuiDePara() = True Then
            supSMsgBox("Existe De/Para cadastrado para este código, para alterar exclua ou altere o De/Para!", 48)
            Exit Sub
        End If

		If supFMsgBox(locMsg, 36, 0) = 6 Then
			On Error GoTo trata_erro

			' Authorization is checked against the menu and the pressed button before any
			' transaction is opened.
			If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			' The delete runs in a transaction: a failed statement rolls back, and a successful
			' one commits and clears the form.
			supBeginTrans()


            SULibrary.modSULIB.glbSQL = "DELETE FROM  RMIPMotivoAfastamento"
			SULibrary.modSULIB.glbSQL = glbSQL & " WHERE cdAfastamento = " & Val(mskcd.Text)


			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
				supRollback()
			Else
				supCommitTrans()
				supLimpaForm(Me)

				Exit Sub
			End If
' supVerificaErro decides the outcome. Result 1 retries the failing statement, 2 falls through to
' clear the form, and any other value leaves without clearing.
trata_erro: 
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Select Case supVerificaErro(Err)
				Case 1
					Resume
				Case 2
				Case Else
					Exit Sub
			End Select

			supLimpaForm(Me)
		End If
	End Sub

	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

		' Saving requires permission and a non-empty code and description; each check exits
		' silently on failure.
		If supPermiteGravacao(Me, False, True) = False Then Exit Sub

		If supCampoPreenchido(mskcd) = False Then
			Exit Sub
		End If
		If supCampoPreenchido(txtDs) = False Then
			Exit Sub
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		On Error GoTo trata_erro

		If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		supBeginTrans()

        ' Probes for the code so the same button either inserts a new row or updates the
        ' description of an existing one.
        SULibrary.modSULIB.glbSQL = "SELECT TOP 1 * FROM RMIPMotivoAfastamento "
		SULibrary.modSULIB.glbSQL = glbSQL & " where   cdAfastamento = " & Val(mskcd.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirTabela, glbPlataforma, snpWork) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		If snpWork.EOF = True Then
            SULibrary.modSULIB.glbSQL = "INSERT INTO RMIPMotivoAfastamento ("
			SULibrary.modSULIB.glbSQL = glbSQL & "cdAfastamento, "
			SULibrary.modSULIB.glbSQL = glbSQL & "dsAfastamento) VALUES ("
			SULibrary.modSULIB.glbSQL = glbSQL & Val(mskcd.Text) & ", "
			' The description is passed through supDuplicaAspas before being placed inside double
			' quotes in the SQL text.
			SULibrary.modSULIB.glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """)"
		Else


			SULibrary.modSULIB.glbSQL = "UPDATE RMIPMotivoAfastamento SET "
			SULibrary.modSULIB.glbSQL = glbSQL & "dsAfastamento = """ & supDuplicaAspas(txtDs.Text) & """"
			SULibrary.modSULIB.glbSQL = glbSQL & " WHERE cdAfastamento = " & Val(mskcd.Text)
		End If

		' The probe is closed before the INSERT or UPDATE is executed.
		snpWork.Close()
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ExecutaSQL, glbPlataforma) Then
			supRollback()
		Else
			supCommitTrans()
		End If

		' The form is cleared whether the statement committed or rolled back.
		supLimpaForm(Me)

		Exit Sub

' Result 1 retries the failing statement, 2 clears the form, and other results leave the form as
' it was.
trata_erro: 
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Select Case supVerificaErro(Err)
			Case 1
				Resume
			Case 2
				supLimpaForm(Me)
		End Select
	End Sub

	''' <summary>
	''' Clears the fields, suggests the next free code and puts focus on the code field.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		On Error GoTo trata_erro
		Limpa_form()
		sequencia()
		supVoltaCampo(mskcd)
		MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub
trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub

	''' <summary>
	''' Loads the record with the lowest code; EOF here means the table is empty.
	''' </summary>
	Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
		On Error GoTo trata_erro

		If GetFocus <> cmdPrimeiro.hWnd Then
			Exit Sub
		End If

		cmdPrimeiro.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        SULibrary.modSULIB.glbSQL = "SELECT TOP 1 * FROM RMIPMotivoAfastamento ORDER BY cdAfastamento"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirTabela, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdPrimeiro.Enabled = True
			Exit Sub
		Else
			snpWk = glbSnapShot.Clone
			glbSnapShot.Close()
		End If

		TestaLido()

		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
		sbbButtonBar.ButtonEnabled("Limpa") = True

		mskcd.Enabled = False
		supVoltaCampo(txtDs)
		cmdPrimeiro.Enabled = True
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		locTopicoExiste = 0
		snpWk.Close()
		Exit Sub

trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef [Y] As Single) Handles cmdPrimeiro.MouseDown
	End Sub

	''' <summary>
	''' Loads the record with the smallest code above the current one. For example, with codes 2, 4
	''' and 7 and 4 shown, it loads 7; from 7 the recordset is EOF and nothing changes.
	''' </summary>
	Private Sub cmdProximo_Click() Handles cmdProximo.Click
		On Error GoTo trata_erro

		If GetFocus <> cmdProximo.hWnd Then
			Exit Sub
		End If

		cmdProximo.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		SULibrary.modSULIB.glbSQL = "SELECT TOP 1 * FROM RMIPMotivoAfastamento WHERE cdAfastamento > " & CInt(Val(mskcd.Text)) & " ORDER BY cdAfastamento "

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirTabela, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdProximo.Enabled = True
			If mskcd.Enabled = True Then
				supVoltaCampo(mskcd)
			Else
				supVoltaCampo(txtDs)
			End If
			Exit Sub
		Else
			snpWk = glbSnapShot.Clone
			glbSnapShot.Close()
		End If

		TestaLido()

		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
		sbbButtonBar.ButtonEnabled("Limpa") = True

		mskcd.Enabled = False
		supVoltaCampo(txtDs)
		cmdProximo.Enabled = True
		snpWk.Close()
		locTopicoExiste = 0
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef [Y] As Single) Handles cmdProximo.MouseDown
	End Sub

	''' <summary>
	''' Loads the record with the highest code; EOF means the table is empty.
	''' </summary>
	Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
		On Error GoTo trata_erro

		If GetFocus <> cmdUltimo.hWnd Then
			Exit Sub
		End If

		cmdUltimo.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		SULibrary.modSULIB.glbSQL = "SELECT TOP 1 * FROM RMIPMotivoAfastamento ORDER BY cdAfastamento DESC"

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirTabela, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdUltimo.Enabled = True
			Exit Sub
		Else
			snpWk = glbSnapShot.Clone
			glbSnapShot.Close()
		End If

		TestaLido()

		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
		sbbButtonBar.ButtonEnabled("Limpa") = True

		mskcd.Enabled = False
		supVoltaCampo(txtDs)
		cmdUltimo.Enabled = True
		snpWk.Close()
		locTopicoExiste = 0
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub

	Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef [Y] As Single) Handles cmdUltimo.MouseDown
	End Sub

	''' <summary>
	''' Clears the form and pre-fills the code with the next number after the current maximum.
	''' </summary>
	Private Sub Form_Load()
		On Error GoTo trata_erro

		Call ajustaPropriedadesPadrao(Me)

		locPrimeiraVez = True

		Limpa_form()

		sequencia()

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
		Exit Sub

trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub

    ''' <summary>
    ''' Returns True when some RMIP2MotivoAfastamento row has cdMotivoAfastRMIP equal to the code in
    ''' mskcd.
    ''' </summary>
    Function PossuiDePara() As Boolean
        PossuiDePara = False

        SULibrary.modSULIB.glbSQL = "Select * from RMIP2MotivoAfastamento "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " Where cdMotivoAfastRMIP = " & Val(mskcd.Text)


        ' Not applied to a successful (True) result gives False, which equals 0, so the EOF test
        ' runs only when the query opened.
        If (Not supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.AbrirTabela, glbPlataforma)) = 0 Then
            If SULibrary.modSUSQL.glbSnapShot.EOF = False Then
                PossuiDePara = True
            End If
        End If
    End Function

	''' <summary>
	''' The form is cleared only on the first paint, using the flag set in Form_Load.
	''' </summary>
	Private Sub Form_Paint()
		On Error GoTo trata_erro
		If locPrimeiraVez = True Then
			locPrimeiraVez = False

			supLimpaForm(Me)
		End If
		Exit Sub
trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub


	Private Sub Form_Unload(ByRef Cancel As Short)
		On Error GoTo trata_erro
		Exit Sub
trata_erro: 
		Resume Next
	End Sub

	''' <summary>
	''' Looks up the typed code. The description is blanked first, so a code that is not found
	''' leaves an empty description ready for a new record.
	''' </summary>
	Private Sub Leitura()
		
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
		mskcd.Enabled = False
        txtDs.Text = ""

        SULibrary.modSULIB.glbSQL = "SELECT * FROM RMIPMotivoAfastamento where cdAfastamento = " & Val(mskcd.Text)

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirTabela, glbPlataforma, snpWk) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		' Not found: the code stays locked and Exclui keeps its previous state, so the form acts
		' as entry of a new record under that code.
		If snpWk.EOF Then
			locTopicoExiste = 0
			snpWk.Close()
			Exit Sub
		End If

		TestaLido()

		snpWk.Close()

		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		supVoltaCampo(txtDs)
		VB6Methods.DoEvents6()
	End Sub

	''' <summary>
	''' Also disables Grava and Exclui until a record is loaded or a code is entered.
	''' </summary>
	Private Sub Limpa_form()
        On Error GoTo trata_erro
		mskcd.Text = ""
		txtDs.Text = ""
		mskcd.Enabled = True
		sbbButtonBar.ButtonEnabled("Grava") = False
		sbbButtonBar.ButtonEnabled("Exclui") = False


        Exit Sub
trata_erro:
        supTrataErro(Err, vbNullString)
    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        On Error GoTo trata_erro

        Select Case KeyCode
        End Select


        Exit Sub
trata_erro:
        supTrataErro(Err, vbNullString)
    End Sub

	''' <summary>
	''' A code that fails supValidaCampo exits without moving focus; an empty code sends focus back;
	''' otherwise the record is read.
	''' </summary>
	Private Sub mskcd_Leave() Handles mskcd.Leave
		On Error GoTo trata_erro

		If supValidaCampo(mskcd) = False Then
			Exit Sub
		End If

		If supCampoPreenchido(mskcd) = False Then
			supVoltaCampo(mskcd)
			Exit Sub
		End If
		locTopicoExiste = 0
        Leitura()
		Exit Sub

trata_erro:
		supTrataErro(Err, vbNullString)
	End Sub
	''' <summary>
	''' Suggests MAX(cdAfastamento)+1. For example, a maximum of 12 gives "13". On an empty table
	''' MAX is NULL, and the suggestion is "1".
	''' </summary>
	Private Sub sequencia()
		' Sugere Sequencia
        SULibrary.modSULIB.glbSQL = "SELECT MAX(cdAfastamento) as Ultimo FROM RMIPMotivoAfastamento "

		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.AbrirTabela, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

		If Not IsNull(glbSnapShot("Ultimo").Value) Then
			mskcd.Text = glbSnapShot("Ultimo").Value + 1
		Else
			mskcd.Text = "1"
		End If
		glbSnapShot.Close()
	End Sub

	''' <summary>
	''' Copies the current snpWk row into the fields; a null or blank description becomes an empty
	''' text box.
	''' </summary>
	Private Sub TestaLido()

        mskcd.Text = snpWk("cdAfastamento").Value

		If IsNullOrSpace(snpWk("dsAfastamento").Value) Then
			txtDs.Text = ""
		Else
            txtDs.Text = snpWk("dsAfastamento").Value
        End If

		locTopicoExiste = True
	End Sub


	Private Sub txtDs_Leave() Handles txtDs.Leave
		On Error GoTo trata_erro
		If supValidaCampo(txtDs) = False Then
			Exit Sub
		End If
		Exit Sub
trata_erro: 
		supTrataErro(Err, vbNullString)
	End Sub
End Class
