' Maintains the rows of table SELLEBEXMovtoPessoal, each an integer code cdMovtoPessoal with a
' description DsMovtoPessoal. The four navigation buttons each query one neighbouring row into the
' shared glbSnapShot, clone it into snpWk, and TestaLido copies that row into the two fields.
' Typing a code or picking one from the lookup runs Leitura instead. Grava probes for the code to
' choose between INSERT and UPDATE, and Exclui deletes the row; both run inside a transaction.
' Queries go through the shared globals glbSQL and glbSnapShot, so each result is read and closed
' before the next query is built.
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VBRUN
Imports SUControls
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB

Partial Class frmSELLEBEXTipoMovimentacao

    ''' <summary>
    ''' Set in Form_Load and cleared on the first Paint, so supLimpaForm runs once after the form is
    ''' first drawn.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' TestaLido sets this to -1 when a row has been loaded. Leitura leaves it at -1 when the code
    ''' exists, but the navigation handlers reset it to 0 right after loading.
    ''' </summary>
    Private locTopicoExiste As Short
    Private x As Short
    ''' <summary>
    ''' Row source for TestaLido. Navigation fills it with a clone of glbSnapShot, while Leitura has
    ''' supCreateRecordset fill it directly. It must be open when TestaLido runs, and the caller
    ''' closes it afterwards.
    ''' </summary>
    Private snpWk As DAORecordset

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponents()
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        lbldsTopico = New VB6ControlArray(Of SULabel)(New SULabel() {lbldsTopico_039, lbldsTopico_000})
        MyBase.ObjectIsInitializing = False
    End Sub

    Private Sub cmdAnterior_Click() Handles cmdAnterior.Click
        'OBJETIVO: POSICIONAR NO REGISTRO ANTERIOR DO RECORDSET
        On Error GoTo Err_Ante

        ' Proceeds only when this button holds the keyboard focus; a Click raised while focus is
        ' elsewhere is ignored.
        If GetFocus() <> Me.cmdAnterior.hWnd Then Exit Sub

        ' Disabled while the query runs, so repeated clicks cannot start another read.
        cmdAnterior.Enabled = False
        Screen6.MousePointer = MousePointerConstants.vbHourglass
        glbSQL = "SELECT * FROM SELLEBEXMovtoPessoal WHERE cdMovtoPessoal in"
        ' The previous row is the largest code strictly below the current one. Example: with codes
        ' 2, 4 and 7 and field 5, the subquery yields 4. A blank field gives Val 0, which searches
        ' below zero.
        glbSQL = glbSQL & " (SELECT max(cdMovtoPessoal) FROM SELLEBEXMovtoPessoal WHERE cdMovtoPessoal < " & CInt(Val(mskcd.Text)) & ")"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub
        ' With no earlier row the shown record stays as it is. Focus returns to the code field if
        ' it is still editable, otherwise to the description.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            cmdAnterior.Enabled = True
            If mskcd.Enabled Then supVoltaCampo(mskcd) Else supVoltaCampo(txtDs)
            Exit Sub
        End If
        ' Cloned so the global snapshot can be closed and reused by later queries while TestaLido
        ' reads snpWk.
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()
        TestaLido()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Limpa") = True
        ' Once a stored row is shown its key is locked and only the description can be edited;
        ' Limpa_form unlocks it.
        mskcd.Enabled = False
        supVoltaCampo(txtDs)
        cmdAnterior.Enabled = True
        snpWk.Close()
        locTopicoExiste = 0
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

Err_Ante:

        supTrataErro(Err, Nothing) : Exit Sub

    End Sub

    Private Sub cmdAnterior_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdAnterior.MouseDown

    End Sub
    ''' <summary>
    ''' Fills the globals that supConsultaTabela reads (table, fields, column widths, headers,
    ''' return field), then takes the chosen code back from glbItemSelect.
    ''' </summary>
    Private Sub mskcd_ButtonClick() Handles mskcd.ButtonClick
        'OBJETIVO: ATIVAR A TELA DE CONSULTA DA TABELA ASSOCIADA A CHAVE
        On Error GoTo Err_Consulta

        DoEvents6()

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        glbTituloConsulta = "Tipo Movimentação Pessoal"
        glbNomeTabela = "SELLEBEXMovtoPessoal"
        glbCampo = "[cdMovtoPessoal][DsMovtoPessoal]"
        glbTamanhoColunas = "7 120"
        glbNomeColunas = "[Código] [Descrição]"
        glbRetorno = "cdMovtoPessoal"
        glbSQL = "SELECT * FROM SELLEBEXMovtoPessoal"
        glbSQL = glbSQL & " ORDER BY cdMovtoPessoal"

        ' Platform 1 identifies the database by name; any other value uses the ODBC connect
        ' string. The unused one is blanked so no value from an earlier lookup is left in it.
        If glbPlataforma = 1 Then
            glbConnect = ""
            glbNomeDatabase = glbDataBaseEmpresa.Name
        Else
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
        End If

        supConsultaTabela("", Nothing)

        ' An empty selection means nothing was chosen, so focus goes back to the code field and
        ' nothing is read.
        If glbItemSelect <> "" Then
            mskcd.Text = glbItemSelect
            Call Leitura()
        Else
            supVoltaCampo(mskcd)
        End If

        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub

Err_Consulta:

        supTrataErro(Err, Nothing) : Exit Sub
    End Sub
    '
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui

        Dim msg As String
        'OBJETIVO: EXCLUIR O REGISTRO ATUAL DA TABELA PRINCIPAL
        msg = ""

        ' The confirmation text is built only for a code above zero.
        If Val(mskcd.Text) > 0 Then msg = "M0002 - Confirma a exclusão?"

        If supFMsgBox(msg, vbYesNo + vbQuestion, 0) = vbYes Then

            On Error GoTo Err_Exclusao

            ' Authorization is checked against the bar's menu and the pressed button before any
            ' transaction starts.
            If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
                Screen6.MousePointer = MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            glbSQL = "DELETE FROM  SELLEBEXMovtoPessoal"
            glbSQL = glbSQL & " WHERE cdMovtoPessoal = " & Val(mskcd.Text)

            ' On success the row is committed and the form cleared; on failure the transaction is
            ' rolled back.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
                supRollback()
            Else
                supCommitTrans()
                supLimpaForm(Me)
                Exit Sub
            End If



Err_Exclusao:

            Screen6.MousePointer = MousePointerConstants.vbDefault
            ' supVerificaErro picks the recovery. 1 retries the failing statement with Resume. 2
            ' leaves the Select and reaches the supLimpaForm call below. Any other value exits and
            ' keeps the form as it is.
            Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
            Case Else
                Exit Sub
            End Select

            'VALIDA ERROS:
            supLimpaForm(Me)
        End If

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        'OBJETIVO: GRAVAR O TIPO DE MOVIMENTAÇÃO NA TABELA DE TIPOS DE MOVIMENTAÇÃO
        If Not supPermiteGravacao(Me, False, True) Then Exit Sub
        ' Both the code and the description must be filled before anything is written.
        If Not supCampoPreenchido(mskcd) Then Exit Sub
        If Not supCampoPreenchido(txtDs) Then Exit Sub

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        On Error GoTo Err_Grava

        If Not supVerificaAutorizacao(Me.sbbButtonBar.Menu, Me.sbbButtonBar.ActiveButton.Name) Then
            Screen6.MousePointer = MousePointerConstants.vbDefault
            Exit Sub
        End If

        supBeginTrans()

        'Gravação da tabela

        glbSQL = "SELECT TOP 1 * FROM SELLEBEXMovtoPessoal "
        glbSQL = glbSQL & " where   cdMovtoPessoal = " & Val(mskcd.Text)
        ' Probes for the code to decide between INSERT, when the result is at EOF, and UPDATE,
        ' when a row exists.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWork) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub

        If snpWork.EOF Then
            glbSQL = "INSERT INTO SELLEBEXMovtoPessoal ("
            glbSQL = glbSQL & "cdMovtoPessoal, "
            glbSQL = glbSQL & "DsMovtoPessoal) VALUES ("
            glbSQL = glbSQL & Val(mskcd.Text) & ", "
            ' The description passes through supDuplicaAspas and is then enclosed in Chr(34)
            ' double quotes inside the SQL text.
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34) & ")"
        Else
            glbSQL = "UPDATE SELLEBEXMovtoPessoal SET "
            glbSQL = glbSQL & "DsMovtoPessoal = " & Chr(34) & supDuplicaAspas(txtDs.Text) & Chr(34)
            glbSQL = glbSQL & "WHERE cdMovtoPessoal = " & Val(mskcd.Text)

        End If
        ' The probe is closed before the write statement is run.
        snpWork.Close()

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execucao, glbPlataforma) Then
            supRollback()
        Else
            supCommitTrans()
        End If

        ' The form is cleared whether the write was committed or rolled back.
        supLimpaForm(Me)

        Exit Sub
        'GRAVA ERROS:

Err_Grava:
        Screen6.MousePointer = MousePointerConstants.vbDefault
        ' 1 retries the failing statement, 2 clears the form, and any other value leaves the form
        ' untouched.
        Select Case supVerificaErro(Err)

        Case 1
            Resume
        Case 2
            supLimpaForm(Me)
        End Select

    End Sub
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        On Error GoTo Err_Limpa
        ' Clears the fields first; then sequencia proposes the next free code, so the clear does
        ' not erase it.
        Limpa_form()
        sequencia()
        supVoltaCampo(mskcd)
        ' Resets this form's own pointer, not Screen6's as the other handlers do.
        MousePointer = MousePointerConstants.vbDefault

        'VALIDA ERROS:
        Exit Sub
Err_Limpa:

        supTrataErro(Err, Nothing) : Exit Sub

    End Sub

    Private Sub cmdPrimeiro_Click() Handles cmdPrimeiro.Click
        'OBJETIVO: POSICIONAR NO PRIMEIRO REGISTRO DO RECORDSET
        On Error GoTo Err_Prim

        If GetFocus() <> Me.cmdPrimeiro.hWnd Then Exit Sub

        cmdPrimeiro.Enabled = False

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'Define o SQL que será executado

        glbSQL = "SELECT TOP 1 * FROM SELLEBEXMovtoPessoal ORDER BY cdMovtoPessoal"
        ' TOP 1 ordered by code returns the lowest code.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub
        ' On an empty table nothing changes, and focus stays where it is.
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            cmdPrimeiro.Enabled = True
            Exit Sub
        End If
        snpWk = glbSnapShot.Clone
        glbSnapShot.Close()
        TestaLido()
        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        sbbButtonBar.ButtonEnabled("Limpa") = True
        mskcd.Enabled = False
        supVoltaCampo(txtDs)
        cmdPrimeiro.Enabled = True
        Screen6.MousePointer = MousePointerConstants.vbDefault
        locTopicoExiste = 0
        snpWk.Close()

        'VALIDA ERROS:
        Exit Sub
Err_Prim:

        supTrataErro(Err, Nothing) : Exit Sub

    End Sub

    Private Sub cmdPrimeiro_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdPrimeiro.MouseDown

    End Sub

    Private Sub cmdProximo_Click() Handles cmdProximo.Click
        'OBJETIVO: POSICIONAR NO PROXIMO REGISTRO DO RECORDSET
        On Error GoTo Err_Prox

        If GetFocus() <> Me.cmdProximo.hWnd Then Exit Sub

        cmdProximo.Enabled = False

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'Define o SQL que será executado
        glbSQL = "SELECT TOP 1 * FROM SELLEBEXMovtoPessoal WHERE cdMovtoPessoal > " & CInt(Val(mskcd.Text)) & " ORDER BY cdMovtoPessoal "

        ' The next row is the lowest code strictly above the current one. Example: with codes 2, 4
        ' and 7 and field 4, it yields 7. A blank field gives 0, so the first positive code is
        ' read.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            cmdProximo.Enabled = True
            If mskcd.Enabled Then supVoltaCampo(mskcd) Else supVoltaCampo(txtDs)
            Exit Sub
        End If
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
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
Err_Prox:

        supTrataErro(Err, Nothing) : Exit Sub

    End Sub

    Private Sub cmdProximo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdProximo.MouseDown

    End Sub

    Private Sub cmdUltimo_Click() Handles cmdUltimo.Click
        'OBJETIVO: POSICIONAR NO ULTIMO REGISTRO DO RECORDSET
        On Error GoTo Err_Ult

        If GetFocus() <> Me.cmdUltimo.hWnd Then Exit Sub

        cmdUltimo.Enabled = False

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        'Define o SQL que será executado

        glbSQL = "SELECT TOP 1 * FROM SELLEBEXMovtoPessoal ORDER BY cdMovtoPessoal DESC"
        ' Descending order with TOP 1 returns the highest code.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub
        If glbSnapShot.EOF Then
            glbSnapShot.Close()
            Screen6.MousePointer = MousePointerConstants.vbDefault
            cmdUltimo.Enabled = True
            Exit Sub
        End If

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
        Screen6.MousePointer = MousePointerConstants.vbDefault

        Exit Sub
Err_Ult:

        supTrataErro(Err, Nothing) : Exit Sub


    End Sub

    Private Sub cmdUltimo_MouseDown(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single) Handles cmdUltimo.MouseDown

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        'OBJETIVO: INICIALZAR O FORMULÁRIO
        On Error GoTo Err_Form_Load
        ' The defaults are applied first. The flag is then armed for Form_Paint, and Limpa_form
        ' runs before sequencia so the proposed code survives the clear.
        ajustaPropriedadesPadrao(Me)
        locPrimeiraVez = True
        Limpa_form()
        sequencia()
        Screen6.MousePointer = MousePointerConstants.vbDefault

        'VALIDA ERROS:
        Exit Sub
Err_Form_Load:

        supTrataErro(Err, Nothing) : Exit Sub

    End Sub

    Private Sub Form_Paint() Handles MyBase.Paint

        'OBJETIVO: Carrega as informacoes de configuracao do formulario
        On Error GoTo Err_Form_Paint

        ' Paint fires repeatedly, so the flag lets supLimpaForm run only on the first paint.
        If locPrimeiraVez = True Then
            locPrimeiraVez = False
            supLimpaForm(Me)
        End If

        Exit Sub

Err_Form_Paint:

        supTrataErro(Err, Nothing) : Exit Sub

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload

        On Error GoTo Err_Form_Unload

        Exit Sub
Err_Form_Unload:
        ' Any error while unloading is ignored and the unload continues.
        Resume Next

    End Sub

    ''' <summary>
    ''' Reads the row for the code typed or picked. The key is locked and Grava follows
    ''' supPermiteGravacao whether or not the row exists, so a new code can be saved.
    ''' </summary>
    Private Sub Leitura()
        'OBJETIVO: FAZER OS CAMPOS DA CHAVE FICAREM DISABLE

        sbbButtonBar.ButtonEnabled("Grava") = supPermiteGravacao(Me, False, False)
        mskcd.Enabled = False
        ' The description is cleared before the query, so a code with no row leaves an empty
        ' description ready for a new entry.
        txtDs.Text = ""

        glbSQL = "SELECT * FROM SELLEBEXMovtoPessoal where cdMovtoPessoal = " & Val(mskcd.Text)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma, snpWk) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub
        ' For an unknown code, Exclui keeps its previous state, because it is only re-evaluated
        ' after a row is found.
        If snpWk.EOF Then
            locTopicoExiste = 0
            snpWk.Close()
            Exit Sub
        End If

        TestaLido()
        snpWk.Close()

        sbbButtonBar.ButtonEnabled("Exclui") = supPermiteExclusao(Me, False, False)
        supVoltaCampo(txtDs)
        DoEvents6()

    End Sub

    ''' <summary>
    ''' Returns to the new-entry state: empty fields, an editable key, and Grava and Exclui disabled
    ''' until a code is read.
    ''' </summary>
    Private Sub Limpa_form()
        'OBJETIVO: LIMPAR OS CAMPOS
        On Error GoTo Err_Limpa_form

        mskcd.Text = ""
        txtDs.Text = ""
        mskcd.Enabled = True

        sbbButtonBar.ButtonEnabled("Grava") = False
        sbbButtonBar.ButtonEnabled("Exclui") = False

        'VALIDA ERROS:

        Exit Sub

Err_Limpa_form:

        supTrataErro(Err, Nothing) : Exit Sub
    End Sub

    Private Sub mskcd_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskcd.KeyDown
        On Error GoTo Err_Chave_KeyDown
        Select Case KeyCode
        Case Keys.PageDown
        Case Keys.PageUp
        End Select
        'VALIDA ERROS:

        Exit Sub
Err_Chave_KeyDown:

        supTrataErro(Err, Nothing) : Exit Sub
    End Sub
    Private Sub mskcd_Leave() Handles mskcd.Leave
        On Error GoTo Err_Chave_LostFocus

        'Verifica se o campo que esta perdendo o foco foi realmente alterado. Se for, executa a funcao supValidaCampo, que chamara a funcao supValidaForm, que eh a funcao de validacao dos campos da janela.

        If Not supValidaCampo(Me.mskcd) Then Exit Sub
        ' An empty code sends focus back to the field and skips the read.
        If Not supCampoPreenchido(Me.mskcd) Then supVoltaCampo(mskcd) : Exit Sub

        ' The flag is reset before Leitura, so it is -1 afterwards only if the code exists.
        locTopicoExiste = 0



        Call Leitura()


        'VALIDA ERROS:


        Exit Sub

Err_Chave_LostFocus:

        supTrataErro(Err, Nothing) : Exit Sub

    End Sub

    Private Sub sequencia()
        'OBJETIVO: BUSCAR O ULTIMO CODIGO DA TABELA DE TIPO DE MOVIMENTAÇÃO PARA GERAR
        '          UM NOVO CODIGO.

        glbSQL = "SELECT MAX(cdMovtoPessoal) as Ultimo FROM SELLEBEXMovtoPessoal "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Consulta, glbPlataforma) Then Screen6.MousePointer = MousePointerConstants.vbDefault : Exit Sub

        ' MAX on an empty table returns Null, so numbering starts at "1". Otherwise, a maximum of
        ' 7 proposes 8.
        If Not IsNull(glbSnapShot.Item("Ultimo").Value) Then
            mskcd.Text = glbSnapShot.Item("Ultimo").Value + 1
        Else
            mskcd.Text = "1"
        End If
        glbSnapShot.Close()


    End Sub

    Private Sub TestaLido()

        ' Copies the current row of snpWk into the form; the caller must have positioned and
        ' opened it.
        mskcd.Text = snpWk.Item("cdMovtoPessoal").Value

        ' A null or blank description is shown as an empty field.
        If IsNullOrSpace(snpWk.Item("DsMovtoPessoal").Value) Then
            txtDs.Text = ""
        Else
            txtDs.Text = snpWk.Item("DsMovtoPessoal").Value
        End If

        ' Marks that the fields now hold a stored row.
        locTopicoExiste = -1

    End Sub
    Private Sub txtDs_Leave() Handles txtDs.Leave

        'OBJETIVO: USADA PARA FORMATACAO DO DESCRICAO
        On Error GoTo Err_Txt_Leave

        'VERIFICA SE O CAMPO QUE ESTA PERDENDO O FOCO FOI ALTERADO
        If Not supValidaCampo(txtDs) Then Exit Sub

        'VALIDA ERROS:

        Exit Sub

Err_Txt_Leave:

        supTrataErro(Err, Nothing) : Exit Sub

    End Sub

End Class
