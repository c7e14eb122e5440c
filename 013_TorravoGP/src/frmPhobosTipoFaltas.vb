' Maintains the PhobosTipoFaltas table of absence types, each a numeric cdFalta code and a dsFalta
' description, through one code field and one description field. Typing a code, picking one from
' the lookup screen or pressing a first, previous, next or last button loads a row: the query
' result is cloned into snpWk, and TestaLido copies it into the controls. Save chooses INSERT or
' UPDATE depending on whether the code already exists, and delete removes the row by code, each
' inside a transaction. Clearing the form proposes the highest code plus one as the next new code.
' Queries share the global glbSQL and glbSnapShot, so each result must be copied or read before
' the next query starts.
Imports VBLibrary
Imports SULibrary

Friend Class frmPhobosTipoFaltas
	
	
	'Database Variables
	Private locPrimeiraVez As Short
    ''' <summary>
    ''' Set to -1 by TestaLido when a row has been loaded, and to 0 when navigation ends or a lookup
    ''' finds no row.
    ''' </summary>
    Private locTopicoExiste As Short
	Private x As Short
	''' <summary>
	''' Holds the current row while TestaLido copies it into the controls; every path closes it
	''' right after that copy.
	''' </summary>
	Private snpWk As VBLibrary.DAORecordset
	
    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        On Error GoTo ErrorHandler
        ' Runs only when this button's own window holds focus; a click arriving any other way does
        ' nothing.
        If GetFocus() <> cmdAnterior.hWnd Then
            Exit Sub
        End If
        ' The button stays disabled while the query runs, so a second click cannot start an
        ' overlapping read.
        cmdAnterior.Enabled = False
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbSQL = "SELECT * FROM PhobosTipoFaltas WHERE cdFalta in"
        ' The previous record is the largest code below the current one. With codes 3, 5 and 9 and
        ' the field showing 5, the subquery gives 3. An empty field gives Val = 0, so only codes
        ' below 0 would match.
        glbSQL = glbSQL & " (SELECT max(cdFalta) FROM PhobosTipoFaltas WHERE cdFalta < " & CInt(Val(Me.mskcd.Text)) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' No earlier code: the shown record stays, and focus returns to the code field if it is
        ' still editable, otherwise to the description.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            cmdAnterior.Enabled = True
            If mskcd.Enabled = True Then
                supVoltaCampo(mskcd)
            Else
                supVoltaCampo(txtDs)
            End If
            Exit Sub
        Else
            ' glbSnapShot is shared by later queries, so the row is cloned into snpWk before
            ' closing it; TestaLido reads snpWk and must run before snpWk is closed.
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            ' Once a stored record is shown, its code is locked so that save and delete act on
            ' that same key.
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown
        
    End Sub
	
    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        On Error GoTo ErrorHandler
        sbbButtonBar.ButtonEnabled("Grava") = False
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        On Error GoTo ErrorHandler
        VBLibrary.VB6Methods.DoEvents6()
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        'Variáveis para a tela de consulta
        glbTituloConsulta = "Tipo Falta - Phobos "
        glbNomeTabela = "PhobosTipoFaltas"
        glbCampo = "[cdFalta][dsFalta]"
        glbTamanhoColunas = "7 120"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdFalta"
        glbSQL = "SELECT * FROM PhobosTipoFaltas"
        glbSQL = glbSQL & " ORDER BY cdFalta"
        ' Platform 1 passes the DAO database name and leaves the connect string empty; any other
        ' platform passes the ODBC connect string instead.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If
        supConsultaTabela("", Nothing)
        'Se um registro foi selecionado
        If glbItemSelect <> "" Then
            mskcd.Text = glbItemSelect
            Leitura()
        Else 'Usuário cancelou
            supVoltaCampo(mskcd)
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim msg As String
        msg = ""
        ' The confirmation text is set only when the code is above zero; otherwise msg stays
        ' empty.
        If Val(Me.mskcd.Text) > 0 Then
            msg = "M0002 - Confirma a exclusão?"
        End If
        If supFMsgBox(msg, vbQuestion + vbYesNo, 0) = vbYes Then
            On Error GoTo ErrorHandler
            ' The permission check runs only after the user confirms, and uses the menu and the
            ' name of the button that was pressed.
            If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name()) = False Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            supBeginTrans()
            glbSQL = "DELETE FROM  PhobosTipoFaltas"
            glbSQL = glbSQL & " WHERE cdFalta = " & mskcd.Text
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                supLimpaForm(Me)
                Exit Sub
            End If
            ErrorHandler:
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
            ' falls through to clear the form, and any other value leaves the form as it is.
            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                'Naõ faz nada
                Case Else
                    Exit Sub
            End Select
            supLimpaForm(Me)
        End If
    End Sub
	
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Three checks run before anything touches the database: save permission, a filled code
        ' and a filled description. Any failure ends the save quietly.
        If supPermiteGravacao(Me, False, True) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskcd) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(txtDs) = False Then
            Exit Sub
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo ErrorHandler
        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name()) = False Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        supBeginTrans()
        ' Looks up the code first so the same button both creates and edits. For example, if code
        ' 7 has no row, the statement becomes INSERT ... VALUES (7, "text"); otherwise it updates
        ' dsFalta where cdFalta = 7.
        glbSQL = "SELECT TOP 1 * FROM PhobosTipoFaltas "
        glbSQL = glbSQL & " where   cdFalta = " & mskcd.Text
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWork) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If snpWork.EOF = True Then
            glbSQL = "INSERT INTO PhobosTipoFaltas ("
            glbSQL = glbSQL & "cdFalta, "
            glbSQL = glbSQL & "dsFalta) VALUES ("
            glbSQL = glbSQL & mskcd.Text & ", "
            ' The description is passed through supDuplicaAspas and wrapped in double quotes to
            ' form the SQL string literal.
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """)"
        Else
            glbSQL = "UPDATE PhobosTipoFaltas SET "
            glbSQL = glbSQL & "dsFalta = """ & supDuplicaAspas(txtDs.Text) & """"
            glbSQL = glbSQL & "WHERE cdFalta = " & mskcd.Text
        End If
        ' The lookup recordset is closed before the write runs, because the write goes through
        ' supCreateRecordset again.
        snpWork.Close()
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If
        ' The form is cleared after both commit and rollback.
        supLimpaForm(Me)
        Exit Sub
        ErrorHandler:
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' A result of 1 retries the failing statement, and 2 clears the form. Any other value
        ' leaves the sub with the hourglass already reset.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
                Exit Sub
        End Select
    End Sub
	
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo ErrorHandler
        ' The form is reset, then sequencia fills the code field with the next free number, and
        ' focus goes to that field.
        Limpa_form()
        sequencia()
        supVoltaCampo(mskcd)
        Me.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        On Error GoTo ErrorHandler
        If GetFocus() <> cmdPrimeiro.hWnd Then
            Exit Sub
        End If
        cmdPrimeiro.Enabled = False
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Same flow as the previous-record button, but takes the lowest code. If the table is
        ' empty, the button is simply re-enabled.
        glbSQL = "SELECT TOP 1 * FROM PhobosTipoFaltas ORDER BY cdFalta"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            cmdPrimeiro.Enabled = True
            Exit Sub
        Else
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdPrimeiro.Enabled = True
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            locTopicoExiste = 0
            snpWk.Close()
        End If
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown
        
    End Sub
	
    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        On Error GoTo ErrorHandler
        If GetFocus() <> cmdProximo.hWnd Then
            Exit Sub
        End If
        cmdProximo.Enabled = False
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The next record is the smallest code above the current one. With codes 3, 5 and 9 and
        ' the field showing 5, this returns 9; an empty field counts as 0.
        glbSQL = "SELECT TOP 1 * FROM PhobosTipoFaltas WHERE cdFalta > " & CInt(Val(Me.mskcd.Text)) & " ORDER BY cdFalta "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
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
            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdProximo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown
        
    End Sub
	
    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        On Error GoTo ErrorHandler
        If GetFocus() <> cmdUltimo.hWnd Then
            Exit Sub
        End If
        cmdUltimo.Enabled = False
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' Same as the first-record button, but sorts descending to take the highest code.
        glbSQL = "SELECT TOP 1 * FROM PhobosTipoFaltas ORDER BY cdFalta DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            cmdUltimo.Enabled = True
            Exit Sub
        Else
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            TestaLido()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdUltimo.Enabled = True
            snpWk.Close()
            locTopicoExiste = 0
        End If
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown
        
    End Sub
	
    Private Sub Form_Load()
        On Error GoTo ErrorHandler
        ajustaPropriedadesPadrao(Me)
        locPrimeiraVez = -1
        Limpa_form()
        sequencia()
        VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub Form_Paint()
        On Error GoTo ErrorHandler
        ' locPrimeiraVez holds -1 from Form_Load, which equals True, so the clearing runs only on
        ' the first paint.
        If locPrimeiraVez = True Then
            locPrimeiraVez = False
            supLimpaForm(Me)
        End If
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)
        On Error GoTo ErrorHandler
        Exit Sub
        ErrorHandler:
        ' Any error raised while unloading is skipped, so unloading goes on.
        Resume Next
    End Sub
	
    ''' <summary>
    ''' Loads the row for the typed code. The code field is locked and the description cleared
    ''' before the query. If no row exists, the form stays ready for a new entry with that code, and
    ''' the delete button keeps its previous state.
    ''' </summary>
    Private Sub Leitura()
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        mskcd.Enabled = False
        txtDs.Text = ""
        ' Val turns the field into a number, so a code typed with leading zeros, such as "007",
        ' still matches 7.
        glbSQL = "SELECT * FROM PhobosTipoFaltas where cdFalta = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, snpWk) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' On a miss, only the flag is reset; the save button was already set from permissions at
        ' the top.
        If snpWk.EOF = True Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        Else
            TestaLido()
        End If
        snpWk.Close()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        supVoltaCampo(txtDs)
        VBLibrary.VB6Methods.DoEvents6()
    End Sub
	
    Private Sub Limpa_form()
        ' ***  FUNCAO QUE LIMPA OS CAMPOS DA TELA    ***
        On Error GoTo ErrorHandler
        mskcd.Text = ""
        txtDs.Text = ""
        ' The code field is re-enabled here because loading a record locks it.
        mskcd.Enabled = True
        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        On Error GoTo ErrorHandler
        Select Case KeyCode
            Case System.Windows.Forms.Keys.Return 'ENTER
        End Select
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    Private Sub mskcd_Leave() Handles mskcd.Leave
        On Error GoTo ErrorHandler
        ' A code that fails validation ends the handler without moving focus; an empty code sends
        ' focus back to the field.
        If supValidaCampo(mskcd) = False Then
            Exit Sub
        End If
        If supCampoPreenchido(mskcd) = False Then
            supVoltaCampo(mskcd)
            Exit Sub
        End If
        ' The flag is reset before Leitura, which sets it to -1 again only if the code exists.
        locTopicoExiste = 0
        Leitura()
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
	
    Private Sub sequencia()
        ' Proposes the next code as MAX + 1. If the largest code is 9, the field shows 10. On an
        ' empty table MAX returns NULL, so the field shows 1.
        glbSQL = "SELECT MAX(cdFalta) as Ultimo FROM PhobosTipoFaltas "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If IsNull(glbSnapShot("Ultimo").Value) = False Then
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If
        glbSnapShot.Close()
    End Sub
	
	
    Private Sub TestaLido()
        ' ***  TESTE SE EXISTE REGISTRO CHAMADA EM DOS PONTOS LEITURA E SEQUENCIAL ***
        mskcd.Text = snpWk("cdFalta").Value
        ' A null or blank description is shown as an empty text box rather than assigned directly.
        If IsNullOrSpace(snpWk("dsFalta").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk("dsFalta").Value
        End If
        locTopicoExiste = -1
    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave
        On Error GoTo ErrorHandler
        ' The validation result is ignored; leaving the description never blocks focus.
        supValidaCampo(txtDs)
        Exit Sub
        ErrorHandler:
        supTrataErro(Err, Nothing)
    End Sub
	
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub
End Class
