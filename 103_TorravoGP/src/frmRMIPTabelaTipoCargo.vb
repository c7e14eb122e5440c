' Maintains the rows of table RMIPGrauInstrucao, each a numeric code (cdGrauInstrucao) with a
' description (dsGrauInstrucao), through a code field, a description field and a button bar. The
' first/previous/next/last buttons and the code lookup share one loading path: a query fills the
' shared glbSnapShot (or snpWk directly), TestaLido copies the row into mskcd and txtDs, and the
' code field is then locked. Save decides between INSERT and UPDATE by looking for the code, and
' Delete refuses while a mapping row in RMIP2GrauInstrucao points at the code. Both writes run
' inside supBeginTrans/supCommitTrans. Clearing the form suggests the next free code as the
' current maximum plus one. Every query reuses the globals glbSQL and glbSnapShot, so each one
' overwrites the text and result of the one before.
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants
Imports SUControls
Imports SULibrary


Partial Friend Class frmRMIPTabelaTipoCargo
    Inherits frmBase

	''' <summary>
	''' Set in Form_Load and cleared on the first Form_Paint, so supLimpaForm runs only on the first
	''' paint.
	''' </summary>
	Dim locPrimeiraVez As Short
	''' <summary>
	''' Set to True (-1 in a Short) by TestaLido and reset to 0 after each navigation, when leaving
	''' the code field, and when Leitura finds no row.
	''' </summary>
	Dim locTopicoExiste As Short
    Dim x As Short
	''' <summary>
	''' Working recordset read by TestaLido: navigation clones glbSnapShot into it, and Leitura
	''' fills it through the last argument of supCreateRecordset. It is closed after each load.
	''' </summary>
	Dim snpWk As DAORecordset
    ''' <summary>
    ''' Control array built in InitializeComponents from the two labels lbldsTopico_039 and
    ''' lbldsTopico_000.
    ''' </summary>
    Public lbldsTopico As VB6ControlArray(Of SULabel)

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VB6ControlArray(Of SULabel)(New SULabel() {lbldsTopico_039, lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    ''' <summary>
    ''' Moves to the record with the nearest code below the current one.
    ''' </summary>
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Try
            ' Parsed as (GetFocus = hWnd) = False, so the click is handled only while the button
            ' itself holds the focus, the same guard the other navigation buttons use.
            If modRotinas.GetFocus = cmdAnterior.hWnd = False Then Exit Sub
            cmdAnterior.Enabled = False
            Screen6.MousePointer = vbHourglass
            ' The subquery takes the largest code below the current one. With codes 3, 5 and 9 and
            ' the field at 7, MAX gives 5 and row 5 loads. With nothing below, MAX is NULL, IN
            ' matches no row, and the EOF branch runs.
            glbSQL = "SELECT * FROM RMIPGrauInstrucao WHERE cdGrauInstrucao in"
            glbSQL += " (SELECT max(cdGrauInstrucao) FROM RMIPGrauInstrucao WHERE cdGrauInstrucao < " & CInt(Val(mskcd.Text)) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, _
                                 glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
            ' Nothing earlier exists: re-enable the button and send focus back to the code field
            ' if it is still editable, otherwise to the description.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdAnterior.Enabled = True

                If mskcd.Enabled = True Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            'gravar snapshot para uso posterior
            snpWk = glbSnapShot.Clone

            ' The clone must be taken before the shared snapshot is closed, because TestaLido
            ' reads only snpWk.
            glbSnapShot.Close()
            TestaLido()

            'Animação do botao grava
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True

            ' Locking the code after a load means a later save updates this row instead of
            ' changing its key; Limpa_form unlocks it.
            mskcd.Enabled = False

            'posicionar o foco no primeiro campo disponível para digitação
            supVoltaCampo(txtDs)

            cmdAnterior.Enabled = True
            snpWk.Close()
            ' Undoes the True that TestaLido just stored.
            locTopicoExiste = 0
            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown
		
	End Sub
	
    ''' <summary>
    ''' Opens the generic lookup over RMIPGrauInstrucao by filling the glb* settings that
    ''' supConsultaTabela reads, then loads the chosen code.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        Try
            DoEvents6()
            Screen6.MousePointer = vbHourglass
            glbTituloConsulta = "Tipo Cargo"
            glbNomeTabela = "RMIPGrauInstrucao"
            glbCampo = "[cdGrauInstrucao][dsGrauInstrucao]" 'required
            glbTamanhoColunas = "7 120" 'required
            glbNomeColunas = "[Código] [Descrição]" 'optional
            glbRetorno = "cdGrauInstrucao" 'optional
            glbSQL = "SELECT * FROM RMIPGrauInstrucao"
            glbSQL = glbSQL & " ORDER BY cdGrauInstrucao"
            ' Platform 1 passes the name of the DAO database; any other value passes the ODBC
            ' connection string and leaves the name blank.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            supConsultaTabela("", Nothing)

            ' A non-empty glbItemSelect means a row was chosen; its code goes into the field and
            ' Leitura loads it.
            If glbItemSelect <> "" Then
                mskcd.Text = glbItemSelect
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If
            Screen6.MousePointer = vbDefault
        Catch es As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim parMsg As String
        parMsg = ""

        ' The confirmation text is set only for a code above zero; otherwise parMsg stays empty
        ' when it is passed to supFMsgBox.
        If Val(mskcd.Text) > 0 Then
            parMsg = "M0002 - Confirma a exclusão?"
        End If


        ' A mapping row in RMIP2GrauInstrucao blocks the delete before any confirmation is asked.
        If PossuiDePara() = True Then
            supSMsgBox("Existe De/Para cadastrado para este código, para alterar exclua ou altere o De/Para!", vbExclamation)

        ElseIf supFMsgBox(parMsg, vbQuestion + vbYesNo, 0) = vbYes Then

            ' From here on, runtime errors jump to L0 instead of raising.
            On Error GoTo L0

            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If

            ' The DELETE runs inside a transaction that is rolled back if supCreateRecordset
            ' reports failure.
            supBeginTrans()

            ''APAGAR GrauInstrucao
            glbSQL = "DELETE FROM  RMIPGrauInstrucao"
            glbSQL = glbSQL & " WHERE cdGrauInstrucao = " & CLng(Val(mskcd.Text))

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, _
                                 glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            supCommitTrans()
            supLimpaForm(Me)
            Exit Sub
L0:
            Screen6.MousePointer = vbDefault
            ' Result 1 from supVerificaErro retries the failing statement, 2 falls through to
            ' clear the form, and any other value leaves the form as it is.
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
	''' Saves the current code and description: an UPDATE if the code exists, otherwise an INSERT.
	''' </summary>
	Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
		' Permission and both fields are checked before the hourglass is shown, so these early
		' exits leave the pointer unchanged.
		If supPermiteGravacao(Me, False, True) = False Then Exit Sub
		If supCampoPreenchido(mskcd) = False Then Exit Sub

        If supCampoPreenchido(txtDs) = False Then Exit Sub
		
		
		Screen6.MousePointer = vbHourglass
		
		On Error GoTo L2
		
		If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If


        ' Any nonzero platform value performs the write. With zero, only the form is cleared.
        If glbPlataforma Then
			'INSERIR VBSP-73
			
			
			supBeginTrans()
			
            ' Looks up the code to choose between INSERT and UPDATE; the result lands in snpWork.
            glbSQL = "SELECT TOP 1 * FROM RMIPGrauInstrucao "

            glbSQL = glbSQL & " where   cdGrauInstrucao = " & CLng(Val(mskcd.Text))
			
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, _
                                 glbPlataforma, snpWork) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
			
			
			' No row for the code. For example, code 12 and description Gerente build INSERT INTO
			' RMIPGrauInstrucao (cdGrauInstrucao, dsGrauInstrucao) VALUES (12, "Gerente").
			If snpWork.EOF Then
                glbSQL = "INSERT INTO RMIPGrauInstrucao ("

                glbSQL = glbSQL & "cdGrauInstrucao, "
				glbSQL = glbSQL & "dsGrauInstrucao) VALUES ("
				
				
				glbSQL = glbSQL & (CLng(Val(mskcd.Text)) & ", ")
                ' The description goes through supDuplicaAspas and is wrapped in double quotes as
                ' a string literal in the SQL text.
                glbSQL = glbSQL & ("""" & supDuplicaAspas(txtDs.Text) & """" & ")")


            Else
                ' The row exists, so only the description changes; the code stays the key in the
                ' WHERE clause.
                glbSQL = "UPDATE RMIPGrauInstrucao SET "

                glbSQL = glbSQL & "dsGrauInstrucao = """ & supDuplicaAspas(txtDs.Text) & """"

                glbSQL = glbSQL & " WHERE cdGrauInstrucao = " & CLng(Val(mskcd.Text))
            End If
			
			' The existence check is closed before the write statement is run.
			snpWork.Close()
			
			
			If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.DynaSet, _
                                 glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
			
			supCommitTrans()
		End If
		
		supLimpaForm(Me)
		
		Exit Sub
' Result 1 from supVerificaErro resumes at the failing statement and 2 clears the form; any other
' value returns with the form unchanged.
L2: 
		Screen6.MousePointer = vbDefault
		Select Case supVerificaErro(Err)
			Case 1
				Resume 
			Case 2
				supLimpaForm(Me)
		End Select
	End Sub
	
	''' <summary>
	''' Resets the form for a new record: the fields are cleared, the next code is suggested, and
	''' focus goes to the code field.
	''' </summary>
	Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
            Me.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	''' <summary>
	''' Loads the record with the lowest code. On an empty table it only re-enables the button.
	''' </summary>
	Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try

            If GetFocus <> cmdPrimeiro.hWnd Then Exit Sub

            cmdPrimeiro.Enabled = False
            Screen6.MousePointer = vbHourglass

            ' Ascending order with TOP 1 yields the smallest code.
            glbSQL = "SELECT TOP 1 * FROM RMIPGrauInstrucao ORDER BY cdGrauInstrucao"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, _
                                 glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If

            'gravar snapshot para uso posterior
            snpWk = glbSnapShot.Clone

            glbSnapShot.Close()

            TestaLido()

            'Animação do botao grava
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True

            mskcd.Enabled = False

            'posicionar o foco no primeiro campo disponível para digitação
            supVoltaCampo(txtDs)

            cmdPrimeiro.Enabled = True
            Screen6.MousePointer = vbDefault
            locTopicoExiste = 0
            snpWk.Close()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown
		
	End Sub
	
    ''' <summary>
    ''' Loads the record with the nearest code above the current one. With codes 3, 5 and 9 and the
    ''' field at 5, TOP 1 in ascending order returns 9.
    ''' </summary>
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try

            If GetFocus <> cmdProximo.hWnd Then Exit Sub

            cmdProximo.Enabled = False
            Screen6.MousePointer = vbHourglass


            glbSQL = "SELECT TOP 1 * FROM RMIPGrauInstrucao WHERE cdGrauInstrucao > " & CInt(Val(mskcd.Text)) & " ORDER BY cdGrauInstrucao "


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, _
                                 glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
            ' No higher code exists: focus goes back as in the previous-button handler.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdProximo.Enabled = True

                If mskcd.Enabled = True Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If

            'gravar snapshot para uso posterior
            snpWk = glbSnapShot.Clone

            glbSnapShot.Close()

            TestaLido()

            'Animação do botao grava
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True

            mskcd.Enabled = False

            'posicionar o foco no primeiro campo disponível para digitação
            supVoltaCampo(txtDs)

            cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown
		
	End Sub
	
    ''' <summary>
    ''' Loads the record with the highest code, using descending order with TOP 1.
    ''' </summary>
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try

            If GetFocus <> cmdUltimo.hWnd Then Exit Sub

            cmdUltimo.Enabled = False
            Screen6.MousePointer = vbHourglass

            glbSQL = "SELECT TOP 1 * FROM RMIPGrauInstrucao ORDER BY cdGrauInstrucao DESC"


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                 glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, _
                                 glbPlataforma) Then
                Screen6.MousePointer = vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                Screen6.MousePointer = vbDefault
                cmdUltimo.Enabled = True
                Exit Sub
            End If

            'gravar snapshot para uso posterior
            snpWk = glbSnapShot.Clone

            glbSnapShot.Close()
            TestaLido()

            'Animação do botao grava
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True

            mskcd.Enabled = False

            'posicionar o foco no primeiro campo disponível para digitação
            supVoltaCampo(txtDs)

            cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown
		
	End Sub
	
    ''' <summary>
    ''' Sets up the form once, then clears it and suggests the next code.
    ''' </summary>
    Private Sub Form_Load()
        Try
            modGPLIB.ajustaPropriedadesPadrao(Me)
            ' Arms the one-time clear done in Form_Paint.
            locPrimeiraVez = True

            Limpa_form()

            sequencia()

            Screen6.MousePointer = vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when any row in RMIP2GrauInstrucao has cdGrauInstrucaoRMIP equal to the current
    ''' code. If the query fails, the result stays False.
    ''' </summary>
    Function PossuiDePara() As Boolean
        PossuiDePara = False
        glbSQL = "Select * from RMIP2GrauInstrucao "
        glbSQL = glbSQL + " Where cdGrauInstrucaoRMIP = " + CStr(CLng(Val(mskcd.Text)))

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, _
                             glbPlataforma) Then

        ElseIf Not glbSnapShot.EOF Then
            PossuiDePara = True
        End If

    End Function
    ''' <summary>
    ''' Only the first paint clears the form, because locPrimeiraVez is dropped before supLimpaForm
    ''' runs.
    ''' </summary>
    Private Sub Form_Paint()
        Try

            If locPrimeiraVez = True Then
                locPrimeiraVez = False
                supLimpaForm(Me)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Any error raised here resumes at the next statement.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo L0

        Exit Sub
L0:
        Resume Next
    End Sub
	
	''' <summary>
	''' Reads the typed code from the table and fills the description if the code exists.
	''' </summary>
	Private Sub Leitura()

		sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
		
		' The code is locked even when no row is found, so a new code stays fixed and a save
		' inserts it.
		mskcd.Enabled = False
		txtDs.Text = ""
		
		glbSQL = "SELECT * FROM RMIPGrauInstrucao where cdGrauInstrucao = " & Val(mskcd.Text)
		If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma, snpWk) Then
			Screen6.MousePointer = vbDefault
			Exit Sub
		End If
		' Unknown code: the description is left blank, and the state of the Delete button is not
		' changed here.
		If snpWk.EOF Then

			locTopicoExiste = 0
			
			snpWk.Close()
			
			Exit Sub
		End If
		
		' Found: TestaLido copies the row into the fields, and Delete is then enabled according to
		' permission.
		TestaLido()
		
		
		snpWk.Close()
		
		sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
		
		supVoltaCampo(txtDs)

        DoEvents6()
    End Sub
    ''' <summary>
    ''' Returns the form to entry mode: both fields empty, code editable, Save and Delete disabled
    ''' until a record is read.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcd.Text = ""

            txtDs.Text = ""
            mskcd.Enabled = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        Try

            Select Case KeyCode
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' When focus leaves the code field, it must pass supValidaCampo and be non-empty before
    ''' Leitura looks the code up.
    ''' </summary>
    Private Sub mskcd_Leave() Handles mskcd.Leave
        Try

            If supValidaCampo(mskcd) = False Then Exit Sub

            'não pode deixar em branco
            If supCampoPreenchido(mskcd) = False Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If

            locTopicoExiste = 0

            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
	
	''' <summary>
	''' Suggests the next code as the highest existing code plus one.
	''' </summary>
	Private Sub sequencia()


        glbSQL = "SELECT MAX(cdGrauInstrucao) as Ultimo FROM RMIPGrauInstrucao "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If
		
		' MAX returns NULL on an empty table, which gives "1". Otherwise, for example, a maximum
		' of 9 gives "10".
		If IsNull(glbSnapShot("Ultimo").Value) = False Then
			mskcd.Text = glbSnapShot("Ultimo").Value + 1
		Else
			mskcd.Text = "1"
		End If
		
		glbSnapShot.Close()
		
	End Sub
	
	''' <summary>
	''' Copies the current snpWk row into the fields; a description that IsNullOrSpace flags is
	''' shown as empty.
	''' </summary>
	Private Sub TestaLido()
		
		mskcd.Text = snpWk("CdGrauInstrucao").Value
		If IsNullOrSpace(snpWk("DsGrauInstrucao").Value) = True Then
			txtDs.Text = ""
        Else
            txtDs.Text = snpWk("DsGrauInstrucao").Value
        End If

        ' True assigned to a Short field stores -1.
        locTopicoExiste = True
		
	End Sub
	
	''' <summary>
	''' Runs supValidaCampo on the description when it loses focus; the result is not used here.
	''' </summary>
	Private Sub txtDs_Leave() Handles txtDs.Leave
        Try
            supValidaCampo(txtDs)
        Catch es As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
