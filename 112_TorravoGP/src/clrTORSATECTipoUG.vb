' Maintains the TORSATECTipoUG table, a numeric code cdTipoUG plus a description dsTipoUG, through
' a single-record form. The user can type or look up a code, or move to the first, previous, next
' or last row, and then save or delete. Reads go through supCreateRecordset, which leaves rows in
' glbSnapShot unless a recordset such as snpWk is passed to it. Navigation clones glbSnapShot into
' snpWk, and TestaLido then copies snpWk onto the two fields and locks the key. Limpa_Form and
' sequencia unlock the key and propose the next code. Saves and deletes run inside
' supBeginTrans/supCommitTrans.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN.MousePointerConstants

Public Class clrTORSATECTipoUG
    Inherits SULibrary.SUControlador

    '=========================================================================
    ' VARIAVEIS LOCAIS
    '=========================================================================
    Private glfPrimeiraVez As Short
    ''' <summary>
    ''' Set True by TestaLido whenever a row is copied to the screen, and set back to False at the
    ''' end of each navigation move, before a key read and when a key read finds nothing.
    ''' </summary>
    Private glfTopicoExiste As Short
    ''' <summary>
    ''' Working recordset that TestaLido reads. Navigation fills it with a clone of glbSnapShot,
    ''' while Leitura passes it to supCreateRecordset directly; each path closes it once the fields
    ''' are filled.
    ''' </summary>
    Private snpWk As VBLibrary.DAORecordset

    ''' <summary>
    ''' Form controls used by the handlers: mskcd holds the numeric key and txtDs the description,
    ''' and their Enabled state is switched through ISUControl.
    ''' </summary>
    Public WithEvents cmdAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcd As SUControls.ISUMask
    Public WithEvents txtDs As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdProximo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimo As SUControls.ISUCommandButton

    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (BOTAO ANTERIOR)
    '=========================================================================
    Public Sub cmdAnterior_Click()

        On Error GoTo Trata_Erro

        ' The handler acts only when this button is the form's active control; otherwise it
        ' returns before any query.
        If Form.ActiveControl6 IsNot cmdAnterior Then Exit Sub

        ' The button stays disabled while the query runs, and both the not-found path and the
        ' found path enable it again.
        DirectCast(cmdAnterior, SUControls.ISUControl).Enabled = False
        ' The query below picks the largest code under Val(mskcd.Text): with codes 1, 3 and 7 and
        ' 5 on screen it returns row 3; with no lower code the subquery yields NULL, IN matches
        ' nothing, and glbSnapShot is at EOF.
        Screen6.MousePointer = vbHourglass

        '-- READ PREVIOUS
        If Not supCreateRecordset("SELECT * FROM TORSATECTipoUG" &
                                  " WHERE cdTipoUG in" &
                                  " (SELECT max(cdTipoUG)" &
                                  " FROM TORSATECTipoUG WHERE cdTipoUG < " &
                                  Val(mskcd.Text) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' No earlier record: close, restore cursor and button, and give focus to the code field if
        ' it is still editable, otherwise to the description.
        If glbSnapShot.EOF Then

            glbSnapShot.Close()
            Screen6.MousePointer = vbDefault
            DirectCast(cmdAnterior, SUControls.ISUControl).Enabled = True

            If DirectCast(mskcd, SUControls.ISUControl).Enabled Then
                supVoltaCampo(mskcd)
            Else
                supVoltaCampo(txtDs)
            End If

            Exit Sub
        End If


        ' The row is cloned into snpWk so glbSnapShot can be closed at once; TestaLido reads
        ' snpWk, not glbSnapShot.
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()

        '-- SHOW DATA ON SCREEN
        TestaLido()

        '-- ENABLE/DISABLE BUTTONS ON BUTTONBAR
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        ' Locking the code field makes the shown key the one that later saves and deletes use;
        ' editing continues in the description.
        DirectCast(mskcd, SUControls.ISUControl).Enabled = False
        supVoltaCampo(txtDs)

        DirectCast(cmdAnterior, SUControls.ISUControl).Enabled = True
        ' The values already sit in the controls, so snpWk can be closed once the screen and
        ' buttons are updated.
        snpWk.Close()
        glfTopicoExiste = False

        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (BOTAO ZOOM)
    '=========================================================================
    Public Sub mskcd_ButtonClick()
        '-------------------------------------------------------------------------------
        ' Botao Zoom do campo Topico
        '-------------------------------------------------------------------------------

        On Error GoTo Trata_Erro

        ' DoEvents6 lets pending UI work run before the cursor changes and the lookup opens.
        DoEvents6()
        Screen6.MousePointer = vbHourglass
        ' These glb values parameterize supConsultaTabela: fields are joined by @, widths and
        ' bracketed titles follow the same column order, glbRetorno names the column whose value
        ' comes back, and the list is sorted by description.
        glbTituloConsulta = "Tipo de Unidade Gestora"
        glbNomeTabela = "TORSATECTipoUG"
        glbCampo = "[cdTipoUG]@[dsTipoUG]"
        glbTamanhoColunas = "7 120"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdTipoUG"
        glbSQL = "SELECT * FROM TORSATECTipoUG"
        glbSQL = glbSQL & " ORDER BY dsTipoUG"
        glbNomeDatabase = ""

        ' The lookup takes its connection from the company ODBC database.
        glbConnect = glbDatabaseEmpresaODBC.Connect
        supConsultaTabela("", Nothing)
        ' A non-empty glbItemSelect is taken as the chosen code; it is written to mskcd and read
        ' through Leitura as if typed, otherwise focus returns to the code field.
        If glbItemSelect <> "" Then
            mskcd.Text = glbItemSelect
            Leitura()
        Else
            supVoltaCampo(mskcd)
        End If

        Screen6.MousePointer = vbDefault
        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (BOTAO EXCLUI)
    '=========================================================================
    Public Sub sbbButtonBar_Exclui()

        Dim xMsg As String = ""

        ' The confirmation text is set only for a positive code; Val turns blank or non-numeric
        ' input into 0.
        If Val(mskcd.Text) > 0 Then
            xMsg = "M0002 - Confirma a exclusão?"
        End If

        ' Any answer other than Yes cancels before the error trap or a transaction is set up.
        If supFMsgBox(xMsg, vbYesNo + vbQuestion, 0) <> vbYes Then
            Exit Sub
        End If

        On Error GoTo Trata_Erro

        ' Authorization is checked against the Exclui entry of the button bar's menu.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' The DELETE runs in a transaction: a failed execution rolls back and leaves the form as
        ' it is, while success commits and clears the form.
        supBeginTrans()

        glbSQL = "DELETE FROM " & " TORSATECTipoUG"
        ' The key is embedded as Val's number, so an entry such as "0012" is sent as 12.
        glbSQL = glbSQL & " WHERE cdTipoUG = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If

        supCommitTrans()
        supLimpaForm(Form)

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = vbDefault

        ' supVerificaErro classifies the error: 1 makes Resume run the failing statement again, 2
        ' clears the form, and any other result just leaves the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
        End Select

    End Sub

    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (BOTAO GRAVA)
    '=========================================================================
    Public Sub sbbButtonBar_Grava()

        ' Checks run in order (save permission, then code, then description), and each one exits
        ' before the cursor changes or a transaction starts.
        If Not supPermiteGravacao(Form, False, True) Then Exit Sub

        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        Screen6.MousePointer = vbHourglass

        On Error GoTo Trata_Erro

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' The transaction is opened before the existence test, so the INSERT-or-UPDATE choice and
        ' the write share it.
        supBeginTrans()

        Dim xSQL As String
        ' A TOP 1 read on the key picks the branch: no row means INSERT, and a row means UPDATE of
        ' the description only, so an existing code is never changed.
        xSQL = "SELECT TOP 1 * FROM TORSATECTipoUG where cdTipoUG = " & Val(mskcd.Text)
        If Not supCreateRecordset(xSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Exit Sub

        If snpWork.EOF Then
            xSQL = "INSERT INTO TORSATECTipoUG ("
            xSQL = xSQL & "cdTipoUG, "
            xSQL = xSQL & "dsTipoUG) VALUES ("
            xSQL = xSQL & Val(mskcd.Text) & ", "
            ' The description passes through supDuplicaAspas and is wrapped in double quotes as a
            ' string literal; the code goes in as Val's number.
            xSQL = xSQL & """" & supDuplicaAspas(txtDs.Text) & """)"
        Else
            xSQL = "UPDATE TORSATECTipoUG SET "
            xSQL = xSQL & "dsTipoUG = """ & supDuplicaAspas(txtDs.Text) & """"
            xSQL = xSQL & "WHERE cdTipoUG = " & Val(mskcd.Text)
        End If

        ' snpWork is closed before the write runs.
        snpWork.Close()
        If Not supCreateRecordset(xSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If

        ' After the commit the form is cleared, ready for the next entry.
        supCommitTrans()
        supLimpaForm(Form)

        Exit Sub

Trata_Erro:
        Screen6.MousePointer = vbDefault

        ' Same error policy as the delete: 1 retries the failing statement, and 2 clears the form.
        Select Case supVerificaErro(Err)
            Case 1
                Resume

            Case 2
                supLimpaForm(Form)

        End Select
    End Sub

    ''' <summary>
    ''' Handler for the Limpa button: blank and unlock the fields, propose the next code, and put
    ''' focus on the code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        On Error GoTo Trata_Erro

        Limpa_Form()
        sequencia()
        supVoltaCampo(mskcd)

        Exit Sub
Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (BOTAO PRIMEIRO)
    '=========================================================================
    Public Sub cmdPrimeiro_Click()

        On Error GoTo Trata_Erro

        ' Same active-control guard and disable-while-busy pattern as the other navigation
        ' buttons.
        If Form.ActiveControl6 IsNot cmdPrimeiro Then Exit Sub

        '-- DISABLE BUTTON
        DirectCast(cmdPrimeiro, SUControls.ISUControl).Enabled = False
        ' The first record is the lowest code, read with TOP 1 and ORDER BY cdTipoUG; an empty
        ' table leaves glbSnapShot at EOF.
        Screen6.MousePointer = vbHourglass
        '-- READ FIRST

        If Not supCreateRecordset("SELECT TOP 1 * FROM TORSATECTipoUG" &
                                  " ORDER BY cdTipoUG", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' On an empty table only the cursor and button are restored; unlike the previous and next
        ' moves, focus is not moved.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Screen6.MousePointer = vbDefault
            DirectCast(cmdPrimeiro, SUControls.ISUControl).Enabled = True

            Exit Sub
        End If

        ' As in the other moves, the row is cloned, shown by TestaLido, and the key field is
        ' locked.
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()

        '-- SHOW DATA ON SCREEN
        TestaLido()

        '-- ENABLE/DISABLE BUTTONS ON BUTTONBAR
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        DirectCast(mskcd, SUControls.ISUControl).Enabled = False
        supVoltaCampo(txtDs)

        DirectCast(cmdPrimeiro, SUControls.ISUControl).Enabled = True
        Screen6.MousePointer = vbDefault
        glfTopicoExiste = False
        snpWk.Close()

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (BOTAO PROXIMO)
    '=========================================================================
    Public Sub cmdProximo_Click()

        On Error GoTo Trata_Erro

        If Form.ActiveControl6 IsNot cmdProximo Then Exit Sub

        '-- DISABLE BUTTON
        DirectCast(cmdProximo, SUControls.ISUControl).Enabled = False
        ' The query below takes the smallest code above Val(mskcd.Text): with codes 1, 3 and 7 and
        ' 3 on screen it returns 7, and from 7 it returns no row.
        Screen6.MousePointer = vbHourglass

        '-- READ NEXT
        If Not supCreateRecordset("SELECT TOP 1 * FROM TORSATECTipoUG" &
                                  " WHERE cdTipoUG > " & Val(mskcd.Text) &
                                  " ORDER BY cdTipoUG ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' Past the last code, focus goes back to whichever of the two fields is editable, as in
        ' the previous-record move.
        If glbSnapShot.EOF Then

            glbSnapShot.Close()
            Screen6.MousePointer = vbDefault

            DirectCast(cmdProximo, SUControls.ISUControl).Enabled = True

            If DirectCast(mskcd, SUControls.ISUControl).Enabled Then
                supVoltaCampo(mskcd)
            Else
                supVoltaCampo(txtDs)
            End If

            Exit Sub
        End If

        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()

        '-- ENABLE DATA ON SCREEN
        TestaLido()

        '-- ENABLE/DISABLE BUTTONS ON BUTTONBAR
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        DirectCast(mskcd, SUControls.ISUControl).Enabled = False
        supVoltaCampo(txtDs)

        DirectCast(cmdProximo, SUControls.ISUControl).Enabled = True
        snpWk.Close()
        glfTopicoExiste = False
        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (BOTAO ULTIMO)
    '=========================================================================
    Public Sub cmdUltimo_Click()

        On Error GoTo Trata_Erro

        If Form.ActiveControl6 IsNot cmdUltimo Then Exit Sub

        '-- DISABLE BUTTON
        DirectCast(cmdUltimo, SUControls.ISUControl).Enabled = False
        ' The last record is the first row by descending code; glbSQL is reused for the query
        ' text, replacing any value left by the lookup or the delete.
        Screen6.MousePointer = vbHourglass
        '-- READ LAST     
        glbSQL = "SELECT TOP 1 * FROM TORSATECTipoUG" & " ORDER BY cdTipoUG DESC"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' On an empty table only the cursor and button are restored.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Screen6.MousePointer = vbDefault
            DirectCast(cmdUltimo, SUControls.ISUControl).Enabled = True

            Exit Sub
        End If
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()

        '-- SHOW DATA ON SCREEN
        TestaLido()

        '-- ENABLE/DISABLE BUTTONS ON BUTTONBAR
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons.Item("Limpa").Enabled = True
        DirectCast(mskcd, SUControls.ISUControl).Enabled = False
        supVoltaCampo(txtDs)

        DirectCast(cmdUltimo, SUControls.ISUControl).Enabled = True

        snpWk.Close()
        glfTopicoExiste = False
        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (LOAD FORM)
    '=========================================================================
    Public Sub Form_Load()

        On Error GoTo Trata_Erro

        ' Defaults are applied before the fields are cleared and a new code is proposed.
        ajustaPropriedadesPadrao(Form)

        ' Marks the first Form_Paint, which runs one more supLimpaForm; later paints skip it.
        glfPrimeiraVez = True

        Limpa_Form()
        sequencia()

        Screen6.MousePointer = vbDefault

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    '=========================================================================
    ' ROTINA ACIONADA A PARTIR DO MENU DE OPCOES (CARREGA FORM)
    '=========================================================================
    Public Sub Form_Paint()

        On Error GoTo Trata_Erro

        ' Only the first paint acts, and the flag is cleared before supLimpaForm runs so that it
        ' cannot repeat.
        If glfPrimeiraVez Then

            glfPrimeiraVez = False
            supLimpaForm(Form)

        End If

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    '=========================================================================
    '  ROTINA PARA LEITURA DA TABELA - POR CHAVE PRIMARIA (CODIGO = CD) 
    '=========================================================================
    Private Sub Leitura()


        ' Save is enabled and the key locked before the read, so a key that is not found becomes a
        ' new record: the description stays blank and the next save inserts it.
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)

        DirectCast(mskcd, SUControls.ISUControl).Enabled = False
        txtDs.Clear()

        '-- READ SELECTED REGISTER
        If Not supCreateRecordset("SELECT * FROM TORSATECTipoUG where cdTipoUG = " &
                                  Val(mskcd.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWk) Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        ' Not found: snpWk is closed and the form stays in new-record mode with the typed code.
        If snpWk.EOF Then
            glfTopicoExiste = False
            snpWk.Close()
            Exit Sub
        End If

        '-- SHOW DATA ON SCREEN
        TestaLido()

        '-- CLOSE RECORDSET
        snpWk.Close()

        '-- ENABLE/DISABLE BUTTONS ON BUTTONBAR
        sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        ' For an existing row, Exclui follows supPermiteExclusao and focus moves to the
        ' description.
        supVoltaCampo(txtDs)

        ' DoEvents6 lets the pending focus change and repaint run before returning.
        DoEvents6()

    End Sub


    '=========================================================================
    ' ROTINA PARA LIMPAR FORMULARIO (FORM DATA + BUTTON BAR)
    '=========================================================================
    Private Sub Limpa_Form()

        On Error GoTo Trata_Erro

        '-- CLEAR SCREEN

        mskcd.Clear()
        txtDs.Clear()

        ' This is the new-entry state: the key is unlocked and both save and delete are off;
        ' callers follow it with sequencia to fill mskcd.
        DirectCast(mskcd, SUControls.ISUControl).Enabled = True
        sbbButtonBar.Buttons.Item("Grava").Enabled = False
        sbbButtonBar.Buttons.Item("Exclui").Enabled = False

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    '=========================================================================
    ' ROTINA ACIONADA APOS SAIR DO CONTROLE (mskcd)
    '=========================================================================
    Public Sub mskcd_Leave()

        On Error GoTo Trata_Erro

        ' Leaving the code runs supValidaCampo first; an empty code sends focus back, and a filled
        ' one is read through Leitura.
        If Not supValidaCampo(mskcd) Then Exit Sub

        If Not supCampoPreenchido(mskcd) Then
            supVoltaCampo(mskcd)
            Exit Sub
        End If

        glfTopicoExiste = False
        Leitura()

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub


    '=========================================================================
    '  ROTINA PARA LEITURA DA SEQUENCIA NA TABELA 
    '=========================================================================
    Private Sub sequencia()

        ' Proposes MAX(cdTipoUG)+1 with 99 left out: codes 1, 2, 5 and 99 give 6, while a NULL
        ' maximum, from an empty table or one holding only 99, gives 1.
        If Not supCreateRecordset("SELECT MAX(cdTipoUG) as Ultimo" &
                                  " FROM TORSATECTipoUG WHERE cdTipoUG <> 99 ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then
            ' If the query fails, mskcd keeps whatever it held before.
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        If Not IsNull(glbSnapShot("Ultimo").Value) Then
            mskcd.Text = glbSnapShot("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub

    '=========================================================================
    '  ROTINA ACIONADA PARA DEMONSTRACAO DO SNAPSHOT NA TELA 
    '=========================================================================
    Private Sub TestaLido()

        ' Copies the current row of snpWk onto the form, so callers must have snpWk open on a row;
        ' a null or blank description clears txtDs instead of assigning it.
        mskcd.Text = snpWk("cdTipoUG").Value

        If IsNullOrSpace(snpWk("dsTipoUG").Value) Then
            txtDs.Clear()
        Else
            txtDs.Text = snpWk("dsTipoUG").Value
        End If

        glfTopicoExiste = True

    End Sub

    '=========================================================================
    ' ROTINA ACIONADA APOS SAIR DO CONTROLE (txtDs)
    '=========================================================================
    Public Sub txtDs_Leave()

        On Error GoTo Trata_Erro

        ' Validation on leaving the description does not hold focus; saving checks the field again
        ' with supCampoPreenchido.
        supValidaCampo(txtDs)

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador's constructor; no control is touched here.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
