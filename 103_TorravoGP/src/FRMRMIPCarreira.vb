' Maintains the RMIPCarreira table, whose rows pair an integer code cdcarreira with a description
' dsCarreira, through a form with a code field (mskcd) and a description field (txtDs). The
' navigation buttons and the lookup query a row, keep it in snpWk, and TestaLido copies it onto
' the screen; leaving the code field reads the typed code through Leitura. The button bar's Grava
' inserts or updates and Exclui deletes, each inside supBeginTrans/supCommitTrans, while Limpa
' resets the form and proposes the next code from sequencia. Queries share the glbSQL string and
' the glbSnapShot recordset, so each step builds glbSQL right before opening its recordset.
Imports VBLibrary
Imports SULibrary

Partial Friend Class frmRMIPCarreira
    Inherits frmBase

    ''' <summary>
    ''' Set True in Form_Load and cleared by the first Form_Paint, so supLimpaForm runs on that
    ''' paint only.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' TestaLido sets it to True, stored in a Short as -1; navigation, Leitura on a missing code
    ''' and mskcd_Leave reset it to 0.
    ''' </summary>
    Dim locTopicoExiste As Short
    Public lbldsTopico As VB6ControlArray(Of SUControls.SULabel)
    ''' <summary>
    ''' Holds the row being shown; TestaLido reads from it and the caller closes it right after.
    ''' </summary>
    Dim snpWk As DAORecordset
    Dim x As Short

	''' <summary>
	''' Moves to the largest code below the one on screen; with codes 3, 5 and 9 and 9 shown, the
	''' subquery returns 5, and with 3 shown it finds nothing.
	''' </summary>
	Private Sub cmdAnterior_Click() Handles cmdAnterior.Click

		On Error GoTo TrataErro

		' Acts only when this button holds the keyboard focus.
		If GetFocus() <> cmdAnterior.hWnd Then Exit Sub

		' Disabled while the query runs and re-enabled once a row is shown or none is found.
		cmdAnterior.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		glbSQL = "SELECT * FROM RMIPCarreira WHERE cdcarreira in"
		' CInt(Val(...)) turns blank or non-numeric text into 0, so an empty code asks for codes
		' below 0.
		glbSQL = glbSQL &
			" (SELECT max(cdcarreira) FROM RMIPCarreira WHERE cdcarreira < " & CInt(Val(mskcd.Text)) & ")"

		If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsForwardOnly, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		' No earlier code: focus returns to the code field if it is still editable, otherwise to
		' the description.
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
		End If
		' The clone keeps the row readable after glbSnapShot is closed for the next query.
		snpWk = glbSnapShot.Clone
		glbSnapShot.Close()

		TestaLido()
		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me)
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)
		sbbButtonBar.ButtonEnabled("Limpa") = True
		' Once a stored row is shown its key is locked, so Grava updates that row rather than
		' creating another.
		mskcd.Enabled = False
		supVoltaCampo(txtDs)
		cmdAnterior.Enabled = True
		snpWk.Close()

		locTopicoExiste = 0

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

    End Sub


    ''' <summary>
    ''' Fills the glb* search settings that supConsultaTabela uses to list RMIPCarreira by code and
    ''' description; the chosen cdcarreira comes back in glbItemSelect.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
		On Error GoTo TrataErro

		VB6Methods.DoEvents6()
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		glbTituloConsulta = "Carreira"
		glbNomeTabela = "RMIPCarreira"
		glbCampo = "[cdcarreira][dsCarreira]"
        glbTamanhoColunas = "7 20"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdcarreira"

        glbSQL = "SELECT * FROM RMIPCarreira"
        glbSQL += " ORDER BY cdcarreira"

        ' A local database is passed by name and a remote one by its ODBC connect string; the
        ' unused setting is cleared.
        If glbPlataforma = TipoPlataforma.dsPlataformaLocal Then
            glbConnect = ""
			glbNomeDatabase = glbDataBaseEmpresa.Name
		Else
			glbNomeDatabase = ""
			glbConnect = glbDatabaseEmpresaODBC.Connect
		End If

		supConsultaTabela("", Nothing)

		' An empty selection means nothing was chosen, so focus just returns to the code field.
		If glbItemSelect <> "" Then
			mskcd.Text = CType(glbItemSelect, String)
			Leitura()
		Else
			supVoltaCampo(mskcd)
		End If

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub

    ''' <summary>
    ''' Refuses when RMIP2Carreira still refers to the code, asks for confirmation, then deletes the
    ''' row by code inside a transaction and clears the form.
    ''' </summary>
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
		Dim Msg As String

		Msg = ""

        ' The confirmation text is set only for a positive code; for 0 or blank the question is
        ' shown with an empty message.
        If Val(mskcd.Text) > 0 Then
            Msg = "M0002 - Confirma a exclusão?"
        End If


        If PossuiDePara() = True Then
            supSMsgBox("Existe De/Para cadastrado para este código, para alterar exclua ou altere o De/Para!", vbExclamation + vbOKOnly)
			Exit Sub
		End If

		If supFMsgBox(Msg, vbYesNo + vbQuestion, 0) = vbYes Then

			' The error handler is installed only after the user confirms.
			On Error GoTo TrataErro

			If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
				VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
				Exit Sub
			End If

			supBeginTrans()

            glbSQL = "DELETE FROM  RMIPCarreira"
            glbSQL = glbSQL & " WHERE cdcarreira = " & Val(mskcd.Text)

            ' The DELETE runs through supCreateRecordset; if it fails the transaction is rolled
            ' back.
            If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsSNAPSHOTReadOnly, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()

            supLimpaForm(Me)
            Exit Sub
TrataErro:
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' supVerificaErro picks the outcome: 1 retries the failing statement, 2 clears the
            ' form, any other value leaves it as it was.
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
    ''' <summary>
    ''' Needs write permission and both fields filled, then upserts: a TOP 1 read by code decides
    ''' between INSERT and UPDATE.
    ''' </summary>
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        If supPermiteGravacao(Me, , True) = False Then Exit Sub


        If supCampoPreenchido(mskcd) = False Then Exit Sub
        If supCampoPreenchido(txtDs) = False Then Exit Sub


        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        On Error GoTo TrataErro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If glbPlataforma = TipoPlataforma.dsPlataformaRemota Then
        Else
            supBeginTrans()

            glbSQL = "SELECT TOP 1 * FROM RMIPCarreira "
            glbSQL = glbSQL & " where   cdcarreira = " & Val(mskcd.Text)

            If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsForwardOnly, glbPlataforma, snpWork) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' No row with this code yet, so it is inserted; otherwise only its description is
            ' updated.
            If snpWork.EOF Then
                glbSQL = "INSERT INTO RMIPCarreira ("
                glbSQL = glbSQL & "cdcarreira, "
                glbSQL = glbSQL & "dsCarreira) VALUES ("
                glbSQL = glbSQL & Val(Me.mskcd.Text) & ", "
                ' The description is put between double quotes after supDuplicaAspas; code 7 with
                ' "Técnico" gives INSERT INTO RMIPCarreira (cdcarreira, dsCarreira) VALUES (7,
                ' "Técnico").
                glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ")"
            Else
                glbSQL = "UPDATE RMIPCarreira SET "
                glbSQL = glbSQL & "dsCarreira = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34)

                glbSQL = glbSQL & " WHERE cdcarreira = " & Val(mskcd.Text)

            End If

            ' The lookup recordset is closed before the INSERT or UPDATE is sent.
            snpWork.Close()

            If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsSNAPSHOTReadOnly, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If

            supCommitTrans()
            supLimpaForm(Me)
        End If

        Exit Sub
TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Result 1 retries the failing statement and 2 clears the form; other results leave the
        ' form as it was.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Clears both fields, proposes the next free code and puts focus on the code field for a new
    ''' entry.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
		On Error GoTo TrataErro

		Limpa_form()
		sequencia()
		supVoltaCampo(mskcd)

		Me.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub


    ''' <summary>
    ''' Loads the lowest code; on an empty table it only re-enables the button.
    ''' </summary>
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click

		On Error GoTo TrataErro

		If GetFocus() <> cmdPrimeiro.hWnd Then Exit Sub

		cmdPrimeiro.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		glbSQL = "SELECT TOP 1 * FROM RMIPCarreira ORDER BY cdcarreira"

		If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsForwardOnly, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdPrimeiro.Enabled = True
			Exit Sub
		End If
		snpWk = glbSnapShot.Clone
		glbSnapShot.Close()

		TestaLido()
		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me)
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)
		sbbButtonBar.ButtonEnabled("Limpa") = True
		mskcd.Enabled = False
		supVoltaCampo(txtDs)
		cmdPrimeiro.Enabled = True

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		locTopicoExiste = 0

		snpWk.Close()

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click

		On Error GoTo TrataErro

		If GetFocus() <> cmdProximo.hWnd Then Exit Sub

		cmdProximo.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        ' Takes the smallest code above the one on screen; a blank code becomes 0, so this gives
        ' the first positive code.
        glbSQL = "SELECT TOP 1 * FROM RMIPCarreira WHERE cdcarreira > " & CInt(Val(mskcd.Text)) & " ORDER BY cdcarreira "


        If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsForwardOnly, glbPlataforma) Then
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
		End If
		snpWk = glbSnapShot.Clone
		glbSnapShot.Close()

		TestaLido()
		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me)
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)
		sbbButtonBar.ButtonEnabled("Limpa") = True
		mskcd.Enabled = False
		supVoltaCampo(txtDs)
		cmdProximo.Enabled = True
		snpWk.Close()

		locTopicoExiste = 0

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click


		On Error GoTo TrataErro

		If GetFocus() <> cmdUltimo.hWnd Then Exit Sub

		cmdUltimo.Enabled = False
		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

		' Loads the highest code by sorting in descending order and taking the top row.
		glbSQL = "SELECT TOP 1 * FROM RMIPCarreira ORDER BY cdcarreira DESC"


		If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsForwardOnly, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		If glbSnapShot.EOF Then
			glbSnapShot.Close()
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			cmdUltimo.Enabled = True
			Exit Sub
		End If
		snpWk = glbSnapShot.Clone
		glbSnapShot.Close()

		TestaLido()
		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me)
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)
		sbbButtonBar.ButtonEnabled("Limpa") = True
		mskcd.Enabled = False
		supVoltaCampo(txtDs)
		cmdUltimo.Enabled = True
		snpWk.Close()

		locTopicoExiste = 0

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub

    ''' <summary>
    ''' Applies the default form settings, clears the fields and fills in the next code; the first
    ''' paint then runs supLimpaForm.
    ''' </summary>
    Private Sub Form_Load()

		On Error GoTo TrataErro


		ajustaPropriedadesPadrao(Me)

		locPrimeiraVez = True

		Limpa_form()
		sequencia()

		VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub

    ''' <summary>
    ''' True when RMIP2Carreira has a row whose cdCarreiraRMIP equals the code on screen; if the
    ''' query fails the result stays False.
    ''' </summary>
    Public Function PossuiDePara() As Boolean
        Dim achei As Boolean = False
     
            glbSQL = "Select * from RMIP2Carreira "
            glbSQL += " Where cdCarreiraRMIP = " & Val(Me.mskcd.Text)

            ' Not(...) = False holds only when supCreateRecordset succeeded.
            If (Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsForwardOnly, glbPlataforma)) = False Then
                If glbSnapShot.EOF() = False Then
                    achei = True
                End If
            End If


            Return achei
	End Function

    Private Sub Form_Paint()
		On Error GoTo TrataErro

		If locPrimeiraVez = True Then
			locPrimeiraVez = False
            supLimpaForm(Me)
		End If

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub

    ''' <summary>
    ''' Any error raised here moves on to the next statement instead of reaching supTrataErro.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
		On Error GoTo TrataErro

		Exit Sub
TrataErro:
		Resume Next

	End Sub

	''' <summary>
	''' Reads the typed code into snpWk; the description is cleared first, so a code not found
	''' leaves it empty while the code stays locked and Grava can create it.
	''' </summary>
	Private Sub Leitura()


		' Grava is enabled from permissions before the read, so it applies to new and existing
		' codes alike.
		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me)
		mskcd.Enabled = False
		txtDs.Text = ""

		glbSQL = "SELECT * FROM RMIPCarreira where cdcarreira = " & Val(mskcd.Text)

		If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsForwardOnly, glbPlataforma, snpWk) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If
		If snpWk.EOF Then
			locTopicoExiste = 0
			snpWk.Close()
			Exit Sub
		End If

		TestaLido()
		snpWk.Close()
		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me)
		supVoltaCampo(txtDs)

		VB6Methods.DoEvents6()

		Exit Sub


	End Sub
	Private Sub Limpa_form()

		On Error GoTo TrataErro

		Me.mskcd.Text = ""
		Me.txtDs.Text = ""
		Me.mskcd.Enabled = True
		sbbButtonBar.ButtonEnabled("Grava") = False
		sbbButtonBar.ButtonEnabled("Exclui") = False

		Exit Sub
TrataErro:
		supTrataErro(Err, vbNullString)

	End Sub

	Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown

		On Error GoTo TrataErro

		Select Case KeyCode

		End Select

		Exit Sub
TrataErro:
        supTrataErro(Err, vbNullString)

    End Sub

    ''' <summary>
    ''' After the code passes supValidaCampo and is filled, its row is read; an empty code keeps
    ''' focus here.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave


        On Error GoTo TrataErro

        If supValidaCampo(mskcd) = False Then Exit Sub
        If supCampoPreenchido(mskcd) = False Then
            supVoltaCampo(mskcd)
            Exit Sub
        End If

        locTopicoExiste = 0

        Leitura()

        Exit Sub
TrataErro:
        supTrataErro(Err, vbNullString)
    End Sub

    ''' <summary>
    ''' Proposes MAX(cdcarreira) + 1 as the code; with 12 the highest it writes "13", and an empty
    ''' table gives "1".
    ''' </summary>
    Private Sub sequencia()

		glbSQL = "SELECT MAX(cdcarreira) as Ultimo FROM RMIPCarreira "

		If Not supCreateRecordset(glbSQL, ModoConcorrencia.dsOtimista, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dsForwardOnly, glbPlataforma) Then
			VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
			Exit Sub
		End If

        ' MAX on an empty table returns Null, which cannot be added to.
        If IsNull(glbSnapShot("Ultimo").Value) = False Then
            Me.mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            Me.mskcd.Text = "1"
        End If


		glbSnapShot.Close()

	End Sub

	''' <summary>
	''' Copies the current snpWk row to the form; a Null or blank description is shown as empty
	''' text.
	''' </summary>
	Private Sub TestaLido()
		Me.mskcd.Text = snpWk("cdcarreira").Value

		If IsNullOrSpace(snpWk("dsCarreira").Value) Then
			Me.txtDs.Text = ""
		Else
			Me.txtDs.Text = snpWk("dsCarreira").Value
		End If

        locTopicoExiste = True
    End Sub


    ''' <summary>
    ''' Runs supValidaCampo on the description when focus leaves it; errors go to supTrataErro.
    ''' </summary>
    Private Sub txtDs_Leave() Handles txtDs.Leave

		On Error GoTo TrataErro

		supValidaCampo(txtDs)

		Exit Sub
TrataErro:
        supTrataErro(Err, vbNullString)

	End Sub

End Class
