' Maintains the SELLEBEXRegime table, where each row holds a code (cdRegime) and a description
' (dsRegime), through a form that shows one record at a time. A record is reached by typing a code
' in mskcd, by picking one from the lookup opened by that field's button, or by stepping first,
' previous, next or last. Every path puts the row in snpWk and fills the fields through TestaLido.
' Loading a record locks mskcd until Limpa clears the form, and Limpa also proposes the next free
' code through sequencia. Grava checks whether the code exists to choose between insert and
' update, and Exclui deletes by code; both run inside a transaction.
Imports SULibrary
Imports VBLibrary

Public Class frmSELLEBEXRegimeJuridico
    ''' <summary>
    ''' Used as a first-paint flag: Form_Load sets it to True (-1 in a Short), and Form_Paint clears
    ''' it after clearing the form once.
    ''' </summary>
    Dim locPrimeiraVez As Short
    ''' <summary>
    ''' TestaLido sets this to True when it copies a row into the fields; mskcd_Leave and the
    ''' navigation buttons reset it to False.
    ''' </summary>
    Dim locTopicoExiste As Short
    Dim x As Short
    ''' <summary>
    ''' Holds the row being shown. It must be open and positioned when TestaLido runs, and each
    ''' caller closes it afterwards.
    ''' </summary>
    Dim snpWk As DAORecordset

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        Me.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VBLibrary.VB6ControlArray(Of SUControls.SULabel)(New SUControls.SULabel() {lbldsTopico_039, lbldsTopico_000})
        Me.ObjectIsInitializing = False
    End Sub

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        Try
            ' The search runs only when the focused window is this button itself; otherwise the
            ' click is ignored.
            If GetFocus() <> cmdAnterior.hWnd Then
                Exit Sub
            End If
            ' The button is disabled while the query runs, so a second click cannot start another
            ' query. It is enabled again on both the empty path and the loaded path.
            cmdAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            glbSQL = "SELECT * FROM SELLEBEXRegime WHERE cdRegime in"

            ' The subquery finds the largest code below the one shown. Example: with codes 3, 9
            ' and 20 and 15 in mskcd, max gives 9, so row 9 is loaded. An empty field counts as 0.
            glbSQL = glbSQL & " (SELECT max(cdRegime) FROM SELLEBEXRegime WHERE cdRegime < " & CInt(Val(mskcd.Text)) & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' When there is no earlier record, the current record stays on screen. Focus goes to
            ' the code field if it is still editable, otherwise to the description.
            If glbSnapShot.EOF Then
                ' CLOSE SNAPSHOT
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdAnterior.Enabled = True
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            ' Preenche campos da tela com o contudo de snpWork
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            'Inicializa variaveis GLOBAIS de snpWork e rotina PARSER
            TestaLido()
            ' habilita / desabilita botoes
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdAnterior.Enabled = True
            '
            ' CLOSE SNAPSHOT
            snpWk.Close()
            locTopicoExiste = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown
    End Sub

    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        Try
            VB6Methods.DoEvents6()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These globals describe the lookup grid for supConsultaTabela: the title, the table,
            ' the bracketed field list, and column widths and captions matched in order.
            ' glbRetorno names the field whose value comes back in glbItemSelect.
            glbTituloConsulta = "Regime Jurídico"
            glbNomeTabela = "SELLEBEXRegime"
            glbCampo = "[cdRegime][dsRegime]"
            glbTamanhoColunas = "7 120"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdRegime"
            glbSQL = "SELECT * FROM SELLEBEXRegime"
            glbSQL = glbSQL & " ORDER BY cdRegime"

            ' Access databases are passed by name with an empty connect string. Other platforms
            ' pass the ODBC connect string and no name.
            If glbPlataforma = TipoPlataforma.Access Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If
            ' consulta tabela
            supConsultaTabela("", Nothing)
            ' A selection writes the chosen code into mskcd and loads it through Leitura; with no
            ' selection, focus goes back to the code field.
            If glbItemSelect <> vbNullString Then
                mskcd.Text = CStr(glbItemSelect)
                Leitura()
            Else
                supVoltaCampo(mskcd)
            End If
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Dim locWarn As String
        locWarn = ""
        'Confirma a exclusão
        If Val(mskcd.Text) > 0 Then
            locWarn = "M0002 - Confirma a exclusão?"
        End If
        Select Case supFMsgBox(locWarn, vbYesNo + vbQuestion + vbDefaultButton1, 0)
            Case vbYes
                ' The handler below covers only the statements that run after the user confirms.
                On Error GoTo Erro_sbbButtonBar_Exclui
                If Not (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name)) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If
                ' The DELETE runs inside a transaction. On success it is committed and the form is
                ' cleared; otherwise it is rolled back.
                supBeginTrans()
                glbSQL = "DELETE FROM  SELLEBEXRegime"
                glbSQL = glbSQL & " WHERE cdRegime = " & Val(mskcd.Text)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma) Then
                    supRollback()
                Else
                    supCommitTrans()
                    supLimpaForm(Me)
                    Exit Sub
                End If
Erro_sbbButtonBar_Exclui:
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                ' supVerificaErro picks the recovery: 1 retries the failing statement with Resume,
                ' 2 falls through to clear the form, and any other value leaves the form as it is.
                ' After a rollback, control also reaches this block by falling through.
                Select Case supVerificaErro(Err)
                    Case 1
                        Resume
                    Case 2
                    Case Else
                        Exit Sub
                End Select
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' Saving requires write permission and a filled code and description. Each check exits
        ' before any transaction starts.
        If Not supPermiteGravacao(Me, False, True) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskcd) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(txtDs) Then
            Exit Sub
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        On Error GoTo Erro_sbbButtonBar_Grava
        If Not (supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name)) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' The transaction is opened before the existence check and ends with a commit or rollback
        ' after the write.
        supBeginTrans()
        glbSQL = "SELECT TOP 1 * FROM SELLEBEXRegime "
        glbSQL = glbSQL & " where   cdRegime = " & Val(mskcd.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.Snapshot, glbPlataforma, snpWork) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' If no row has this code, the record is new and an INSERT is built; otherwise only
        ' dsRegime is updated. In both cases the description goes through supDuplicaAspas and is
        ' wrapped in double quotes inside the SQL text.
        If snpWork.EOF Then
            glbSQL = "INSERT INTO SELLEBEXRegime ("
            glbSQL = glbSQL & "cdRegime, "
            glbSQL = glbSQL & "dsRegime) VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(txtDs.Text) & """)"
        Else
            glbSQL = "UPDATE SELLEBEXRegime SET "
            glbSQL = glbSQL & "dsRegime = """ & supDuplicaAspas(txtDs.Text) & """"
            glbSQL = glbSQL & "WHERE cdRegime = " & Val(mskcd.Text)
        End If
        ' snpWork is closed before the write is sent.
        snpWork.Close()
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, _
                            glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If
        ' The form is cleared whether the write was committed or rolled back.
        supLimpaForm(Me)
        Exit Sub

Erro_sbbButtonBar_Grava:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' The recovery codes work as in Exclui: 1 retries the statement, 2 clears the form, and
        ' other values leave the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me)
        End Select
    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            ' Clears the fields and proposes the next free code in mskcd, ready for a new record.
            Limpa_form()
            sequencia()
            supVoltaCampo(mskcd)
            MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        Try
            If GetFocus() <> cmdPrimeiro.hWnd Then
                Exit Sub
            End If
            cmdPrimeiro.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Ascending order with TOP 1 yields the lowest code.
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXRegime ORDER BY cdRegime"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' An empty table leaves the screen untouched and only enables the button again.
            If glbSnapShot.EOF Then
                '	CLOSE SNAPSHOT
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiro.Enabled = True
                Exit Sub
            End If
            ' Preenche campos da tela com o contudo de snpWork
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            'Inicializa variaveis GLOBAIS de snpWork e rotina PARSER
            TestaLido()
            ' habilita / desabilita botoes
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdPrimeiro.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            ' Unlike Leitura, navigation leaves locTopicoExiste False even though TestaLido has
            ' just set it to True.
            locTopicoExiste = False
            '	CLOSE SNAPSHOT
            snpWk.Close()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown
    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        Try
            If GetFocus() <> cmdProximo.hWnd Then
                Exit Sub
            End If
            cmdProximo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' TOP 1 over the codes above the one shown, in ascending order, gives the next record.
            ' Example: with codes 3, 9 and 20 and 15 shown, row 20 is loaded. An empty field
            ' counts as 0.
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXRegime WHERE cdRegime > " & CInt(Val(mskcd.Text)) & " ORDER BY cdRegime "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                '	CLOSE SNAPSHOT
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximo.Enabled = True
                ' Past the last record, focus returns to whichever field is still editable.
                If mskcd.Enabled Then
                    supVoltaCampo(mskcd)
                Else
                    supVoltaCampo(txtDs)
                End If
                Exit Sub
            End If
            ' Preenche campos da tela com o contudo de snpWork
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            'Inicializa variaveis GLOBAIS de snpWork e rotina PARSER
            TestaLido()
            ' habilita / desabilita botoes
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdProximo.Enabled = True
            '	CLOSE SNAPSHOT
            snpWk.Close()
            locTopicoExiste = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown
    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        Try
            If GetFocus() <> cmdUltimo.hWnd Then
                Exit Sub
            End If
            cmdUltimo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Descending order with TOP 1 yields the highest code.
            glbSQL = "SELECT TOP 1 * FROM SELLEBEXRegime ORDER BY cdRegime DESC"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                '	CLOSE SNAPSHOT
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimo.Enabled = True
                Exit Sub
            End If
            ' Preenche campos da tela com o contudo de snpWork
            snpWk = glbSnapShot.Clone
            glbSnapShot.Close()
            'Inicializa variaveis GLOBAIS de snpWork e rotina PARSER
            TestaLido()
            ' habilita / desabilita botoes
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
            sbbButtonBar.ButtonEnabled("Limpa") = True
            mskcd.Enabled = False
            supVoltaCampo(txtDs)
            cmdUltimo.Enabled = True
            '	CLOSE SNAPSHOT
            snpWk.Close()
            locTopicoExiste = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown
    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Try
            ' The form opens empty with the next free code already proposed.
            ajustaPropriedadesPadrao(Me)
            locPrimeiraVez = True
            Limpa_form()
            sequencia()
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint
        Try
            ' supLimpaForm runs only on the first paint; clearing the flag keeps later repaints
            ' from wiping entered data.
            If locPrimeiraVez = True Then
                locPrimeiraVez = 0
                supLimpaForm(Me)
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        ' Any error during unload is ignored by resuming at the next statement.
        On Error GoTo Erro_Form_Unload
        Exit Sub
Erro_Form_Unload:
        Resume Next
    End Sub

    Private Sub Leitura()
        ' Loads the record whose code is in mskcd. The code field is locked and the description
        ' cleared first, so if the row is missing the typed code stays locked with an empty
        ' description, ready to be saved as a new record.
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        mskcd.Enabled = False
        txtDs.Text = ""
        glbSQL = "SELECT * FROM SELLEBEXRegime where cdRegime = " & Val(mskcd.Text)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, _
                            glbPlataforma, snpWk) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        ' Exclui is enabled only when the row exists; a missing row does not change it.
        If snpWk.EOF Then
            locTopicoExiste = False
            '		CLOSE SNAPSHOT
            snpWk.Close()
            Exit Sub
        Else
            TestaLido()
            ' CLOSE SNAPSHOT
            snpWk.Close()
            sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
            supVoltaCampo(txtDs)
            VB6Methods.DoEvents6()
        End If
    End Sub

    Private Sub Limpa_form()
        Try
            ' Unlocks the code field and disables save and delete until a record is read.
            mskcd.Text = ""
            'Funcionalidade como Acessar
            txtDs.Text = ""
            mskcd.Enabled = True
            sbbButtonBar.ButtonEnabled("Grava") = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        Try
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub mskcd_Leave() Handles mskcd.Leave
        Try
            ' Leaving the code field loads its record; an empty field sends focus back to it
            ' instead.
            If Not supValidaCampo(mskcd) Then Exit Sub
            If Not supCampoPreenchido(mskcd) Then
                supVoltaCampo(mskcd)
                Exit Sub
            End If
            locTopicoExiste = False
            Leitura()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    Private Sub sequencia()
        ' Proposes the next code as the current maximum plus one. Example: a maximum of 41 gives
        ' 42; an empty table returns Null, which gives 1.
        glbSQL = "SELECT MAX(cdRegime) as Ultimo FROM SELLEBEXRegime "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If Not IsNull(glbSnapShot![Ultimo].Value) Then
            mskcd.Text = CStr(glbSnapShot![Ultimo].Value + 1)
        Else
            mskcd.Text = "1"
        End If
        '	CLOSE SNAPSHOT
        glbSnapShot.Close()
    End Sub

    Private Sub TestaLido()
        ' Copies the current snpWk row into the fields; a null or blank description shows as empty
        ' text.
        mskcd.Text = CStr(snpWk![cdRegime].Value)
        If IsNullOrSpace(snpWk![dsRegime].Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = CStr(snpWk![dsRegime].Value)
        End If
        locTopicoExiste = True
    End Sub

    Private Sub txtDs_Leave() Handles txtDs.Leave
        Try
            ' Only validates the field; Grava reads the description from txtDs when it runs.
            supValidaCampo(txtDs)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub
End Class
