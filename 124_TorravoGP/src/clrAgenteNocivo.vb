' Controls a maintenance screen for the AgenteNocivo table: it proposes the next free code, reads
' a row into the masked fields, steps through rows in code order, checks fields as focus leaves
' them, saves by UPDATE or INSERT, deletes, and prints a listing. The class-level recordset
' snpAgenteNocivo links these steps: the navigation handlers and Le_Registro reopen it for the
' current code, and Grava chooses UPDATE when it holds a row and INSERT when it is at EOF, so a
' code must be read before it is saved. Le_Registro also stores the three percentages as loaded,
' and Grava compares them to decide whether to copy the new values to each Funcionario row with
' the same code. The exposure-grade code written on save comes from LocGrauExpocicao, which only
' the grade field's Leave check sets. All SQL runs through supCreateRecordset, and a True return
' from it is treated as failure throughout.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary
Imports SULibrary.modSUPRINT
Imports SUControls
Public Class clrAgenteNocivo
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Shared recordset reopened by each navigation handler and by Le_Registro; its EOF state when
    ''' Grava runs decides between UPDATE and INSERT, and Form_Unload closes it.
    ''' </summary>
    Private snpAgenteNocivo As VBLibrary.DAORecordset
    ''' <summary>
    ''' Receives the second argument of supTiraMascara in the Enter handlers of the SAT and
    ''' insalubridade fields.
    ''' </summary>
    Private locRetorno As Short
    ''' <summary>
    ''' Text of the three percentage fields as Le_Registro last loaded them; Grava compares them,
    ''' trimmed, with the current text to detect a change that must be copied to Funcionario.
    ''' </summary>
    Private LocpcSat, LocpcPericulosidade, LocpcInsalubridade As String
    ''' <summary>
    ''' Exposure-grade code confirmed by mskGrauExpocicao_Leave against
    ''' eSocial_GrauExposicaoAgenteNocivo; Grava writes this value, not the field text, into
    ''' ID_GrauExposicaoAgenteNocivo.
    ''' </summary>
    Private LocGrauExpocicao As Short

    Public WithEvents mskcdAgenteNocivo As SUControls.ISUMask
    Public WithEvents cmdAgenteNocivoAnterior As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskcdVerbaInsalubridade As SUControls.ISUMask
    Public WithEvents mskcdVerbaPericulosidade As SUControls.ISUMask
    Public WithEvents mskGrauExpocicao As SUControls.ISUMask
    Public WithEvents txtdsAgenteNocivo As SUControls.ISUMask
    Public WithEvents txtpcPericulosidade As SUControls.ISUMask
    Public WithEvents txtpcInsalubridade As SUControls.ISUMask
    Public WithEvents txtPcSat As SUControls.ISUMask
    Public WithEvents msknrAnosAposentHomem As SUControls.ISUMask
    Public WithEvents msknrAnosAposentMulher As SUControls.ISUMask
    Public WithEvents cmdPrimeiroAgenteNocivo As SUControls.ISUCommandButton
    Public WithEvents cmdProximoAgenteNocivo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoAgenteNocivo As SUControls.ISUCommandButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Returns -1 (True) when at least one Funcionario row references the code in the field, and
    ''' False otherwise, including when supCreateRecordset reports failure; sbbButtonBar_Exclui uses
    ''' it to refuse deletion.
    ''' </summary>
    Private Function AgenteNocivoFuncionario() As Short
        Dim local_snpFuncionario As DAORecordset
        AgenteNocivoFuncionario = False
        glbSQL = "Select * from Funcionario"
        glbSQL = glbSQL & " where cdAgenteNocivo =" & Val(mskcdAgenteNocivo.Text)
        If Not supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, local_snpFuncionario) Then
            If Not local_snpFuncionario.EOF Then
                AgenteNocivoFuncionario = -1
            End If
            local_snpFuncionario.Close()
        End If
    End Function

    ''' <summary>
    ''' Moves to the nearest lower code. Example with codes 1, 3 and 7 and the field at 7: the query
    ''' returns 3 then 1, and the form loads 3. With no lower code the button and the code field are
    ''' re-enabled, focus returns to the code and nothing is loaded.
    ''' </summary>
    Sub cmdAgenteNocivoAnterior_Click()

        On Error GoTo Err_cmd_Click

        cmdAgenteNocivoAnterior.Enabled = False
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "Select * from AgenteNocivo"
        ' Descending order puts the nearest lower code in the first row.
        glbSQL = glbSQL & " where cdAgenteNocivo <" & Val(mskcdAgenteNocivo.Text) & " order by cdAgenteNocivo DESC"

        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpAgenteNocivo) Then Exit Sub
        If snpAgenteNocivo.EOF Then
            mskcdAgenteNocivo.Enabled = True
            cmdAgenteNocivoAnterior.Enabled = True
            supVoltaCampo(mskcdAgenteNocivo)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' If stepping back passes the start, MoveFirst returns to the first row, which in this
        ' descending order is the nearest lower code.
        snpAgenteNocivo.MovePrevious()
        If snpAgenteNocivo.BOF Then snpAgenteNocivo.MoveFirst()

        mskcdAgenteNocivo.Text = CStr(snpAgenteNocivo("cdAgenteNocivo").Value)

        ' Le_Registro queries that code again and reopens snpAgenteNocivo on its single row, which
        ' is the state Grava later checks.
        Call Le_Registro()

        ' Delete and save availability are recomputed for the loaded record;
        ' eSocial_Desabilita_Botoes_CalculoFechado runs after these assignments, so whatever it
        ' changes is not overwritten here.
        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        cmdAgenteNocivoAnterior.Enabled = True
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        Exit Sub
Err_cmd_Click:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Opens the generic lookup for AgenteNocivo; a chosen code is placed in the field and a Tab
    ''' keystroke moves focus on, so mskcdAgenteNocivo_Leave loads the record. An empty selection
    ''' clears the form instead, which also proposes the next free code.
    ''' </summary>
    Sub mskcdAgenteNocivo_ButtonClick()

        On Error GoTo Err_ButtonClick

        ConsultaTabela("AgenteNocivo", "")
        If glbItemSelect <> "" Then
            mskcdAgenteNocivo.Enabled = True
            supVoltaCampo(mskcdAgenteNocivo)
            mskcdAgenteNocivo.Text = glbItemSelect
            SendKeys("{TAB}", False)
        Else
            Call Limpa_form()
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Err_ButtonClick:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Lookup of a Verba code for insalubridade; the Tab that follows fires
    ''' mskcdVerbaInsalubridade_Leave, which checks the code and fills its caption. Nothing is
    ''' placed in the field when the lookup returns no selection.
    ''' </summary>
    Sub mskcdVerbaInsalubridade_ButtonClick()

        On Error GoTo Err_ButtonClick

        ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            mskcdAgenteNocivo.Enabled = True
            supVoltaCampo(mskcdVerbaInsalubridade)
            mskcdVerbaInsalubridade.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Err_ButtonClick:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Lookup of a Verba code for periculosidade; the Tab that follows fires
    ''' mskcdVerbaPericulosidade_Leave, which checks the code and fills its description.
    ''' </summary>
    Sub mskcdVerbaPericulosidade_ButtonClick()

        On Error GoTo Err_ButtonClick

        ConsultaTabela("Verba", "")
        If glbItemSelect <> "" Then
            mskcdAgenteNocivo.Enabled = True
            supVoltaCampo(mskcdVerbaPericulosidade)
            mskcdVerbaPericulosidade.Text = glbItemSelect
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Err_ButtonClick:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Fills the global lookup settings (table, displayed columns, titles, widths, returned column
    ''' and SQL) before supConsultaTabela runs, since the call itself receives only an empty string
    ''' and Nothing; the selected code comes back in glbItemSelect.
    ''' </summary>
    Sub mskGrauExpocicao_ButtonClick()

        On Error GoTo Err_ButtonClick

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' The grade table is reached through the main connection glbDataBaseODBC, not the company
        ' database used for AgenteNocivo.
        glbNomeDatabase = ""
        glbConnect = glbDataBaseODBC.Connect
        glbTituloConsulta = "Grau de Exposição a Agentes Nocivos"
        glbNomeTabela = "eSocial_GrauExposicaoAgenteNocivo"
        glbCampo = "@[CD_GRAUEXPOSICAOAGENTENOCIVO][DS_GRAUEXPOSICAOAGENTENOCIVO]"
        glbNomeColunas = "[Código] [Descrição]"
        glbTamanhoColunas = "8 30"
        glbRetorno = "CD_GRAUEXPOSICAOAGENTENOCIVO"
        glbSQL = "SELECT CD_GRAUEXPOSICAOAGENTENOCIVO, DS_GRAUEXPOSICAOAGENTENOCIVO FROM eSocial_GrauExposicaoAgenteNocivo ORDER BY CD_GRAUEXPOSICAOAGENTENOCIVO"
        supConsultaTabela("", Nothing)
        supVoltaCampo(mskGrauExpocicao)
        If glbItemSelect <> "" Then
            mskGrauExpocicao.Text = CStr(glbItemSelect)
            ' Tab moves focus out so mskGrauExpocicao_Leave checks the code and sets
            ' LocGrauExpocicao.
            SendKeys("{TAB}", False)
        End If
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Err_ButtonClick:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Confirms that the typed grade exists in eSocial_GrauExposicaoAgenteNocivo; on success the
    ''' description is shown and the code is kept in LocGrauExpocicao for Grava. An unknown code
    ''' shows a message and returns focus to the field, leaving LocGrauExpocicao at its previous
    ''' value.
    ''' </summary>
    Sub mskGrauExpocicao_Leave()

        Dim local_snpGrauExposicao As DAORecordset
        On Error GoTo Err_Leave

        ' Invalid or empty input stops here without any query.
        If Not supValidaCampo(mskGrauExpocicao) Then Exit Sub
        If Not supCampoPreenchido(mskGrauExpocicao) Then Exit Sub

        ' A failed query calls supRollback before leaving.
        If supCreateRecordset("SELECT * FROM eSocial_GrauExposicaoAgenteNocivo" & " WHERE CD_GRAUEXPOSICAOAGENTENOCIVO = " & Val(mskGrauExpocicao.Text), True, glbDatabase, glbDataBaseODBC, TipoRecordset.ForwardOnly, glbPlataforma, local_snpGrauExposicao) Then
            supRollback()
            Exit Sub
        End If
        If (Not local_snpGrauExposicao.EOF) Then

            mskGrauExpocicao.Description = CStr(local_snpGrauExposicao("DS_GRAUEXPOSICAOAGENTENOCIVO").Value)
            LocGrauExpocicao = CShort(local_snpGrauExposicao("CD_GRAUEXPOSICAOAGENTENOCIVO").Value)
        Else
            supSMsgBox("Grau de Exposição a Agentes Nocivos para o eSocial não cadastrado.", vbExclamation)
            supVoltaCampo(mskGrauExpocicao)
            Exit Sub
        End If
        local_snpGrauExposicao.Close()

        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Deletes the current code after four gates in this order: no Funcionario may use it,
    ''' eSocial_TemFichaFinanceira_FolhaPagamento must return False, the user must confirm, and the
    ''' Exclui permission must be granted. The transaction starts only after all of them, so an
    ''' early exit has nothing to roll back.
    ''' </summary>
    Sub sbbButtonBar_Exclui()

        '********************************************************************************
        ' Trecho de codigo a ser incluido dentro da coluna button Exclui
        '********************************************************************************

        On Error GoTo Err_Deleta
        ' Checked before any prompt so the user is never asked to confirm deleting a code that
        ' employee rows still reference.
        If AgenteNocivoFuncionario() Then
            supSMsgBox("Existe Funcionário com este Agente Nocivo", vbExclamation)
            supVoltaCampo(txtdsAgenteNocivo)
            Exit Sub
        End If

        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If supFMsgBox("Confirma Exclusão", vbQuestion + vbYesNo, 0) <> vbYes Then Exit Sub

        ' Permission is checked only after confirmation, just before the delete runs.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        On Error GoTo Err_Deleta
        ' The DELETE, the calculation-parameter log and the update log share one transaction,
        ' committed together below.
        supBeginTrans()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        glbSQL = "Delete from AgenteNocivo"
        glbSQL = glbSQL & " where cdAgenteNocivo =" & Val(mskcdAgenteNocivo.Text)
        ' A True return means the DELETE failed; the transaction is rolled back and the form keeps
        ' its contents.
        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executable, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        ' LOG PARAMETROS DE CALCULO - MOD 04
        modeSocial.eSocial_LogParametrosCalculo_Grava("Agente Nocivo Verba", "EXC AGENTENOCIVO - cdAgenteNocivo:" & mskcdAgenteNocivo.Text)
        ' LOG PARAMETROS DE CALCULO - MOD 04

        supLogAtualizacao(sbbButtonBar.Menu, "EXC AgenteNocivo: " & Format6(mskcdAgenteNocivo.Text, "###", 0, 0))
        supCommitTrans()
        supLimpaForm(Me.Form)

        Exit Sub

Err_Deleta:
        ' supVerificaErro decides the outcome: 1 retries the failing statement with Resume, 2
        ' clears the form and restores the pointer, and any other value just ends the routine.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Me.Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select

    End Sub

    ''' <summary>
    ''' Validates the fields, then writes the record and, when percentages changed, copies them to
    ''' the employees that use this code, all inside one transaction. Each verba code and its
    ''' percentage must be filled together: a periculosidade verba of 12 with an empty percentage
    ''' stops at the percentage field, and a percentage of 20 with no verba stops at the verba
    ''' field.
    ''' </summary>
    Sub sbbButtonBar_Grava()

        If Not supCampoPreenchido(txtdsAgenteNocivo) Then Exit Sub
        If Val(mskcdVerbaPericulosidade.Text) > 0 Then
            If Not supCampoPreenchido(txtpcPericulosidade) Then Exit Sub
        End If
        If Val(txtpcPericulosidade.Text) > 0 Then
            If Not supCampoPreenchido(mskcdVerbaPericulosidade) Then Exit Sub
        End If
        If Val(mskcdVerbaInsalubridade.Text) > 0 Then
            If Not supCampoPreenchido(txtpcInsalubridade) Then Exit Sub
        End If
        If Val(txtpcInsalubridade.Text) > 0 Then
            If Not supCampoPreenchido(mskcdVerbaInsalubridade) Then Exit Sub
        End If
        ' When SAT is above zero exactly one of the two percentages must be set. Example: SAT 3,
        ' insalubridade 20, periculosidade 0 passes; both 0 or both above 0 are rejected with a
        ' message and focus on periculosidade.
        If Val(txtPcSat.Text) > 0 Then
            If Val(txtpcInsalubridade.Text) = 0 And Val(txtpcPericulosidade.Text) = 0 Then
                supSMsgBox("Percentual de Insalubridade ou Periculosidade deve ser informado", vbExclamation)
                supVoltaCampo(txtpcPericulosidade)
                Exit Sub
            ElseIf Val(txtpcInsalubridade.Text) > 0 And Val(txtpcPericulosidade.Text) > 0 Then
                supSMsgBox("Percentual de Insalubridade e Periculosidade não deve ser informado", vbExclamation)
                supVoltaCampo(txtpcPericulosidade)
                Exit Sub
            End If
        End If

        ' Runs after the pairing checks and before the retirement-years, grade and permission
        ' checks; a True result ends the save with nothing written.
        If eSocial_TemFichaFinanceira_FolhaPagamento() Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not supCampoPreenchido(msknrAnosAposentHomem) Then Exit Sub
        If Not supCampoPreenchido(msknrAnosAposentMulher) Then Exit Sub

        If Not supCampoPreenchido(mskGrauExpocicao) Then Exit Sub
        ' Blank percentages become "0,00" so that each percentage put into the SQL below comes
        ' from non-empty text.
        If txtpcInsalubridade.Text = "" Then txtpcInsalubridade.Text = "0,00"
        If txtPcSat.Text = "" Then txtPcSat.Text = "0,00"
        If txtpcPericulosidade.Text = "" Then txtpcPericulosidade.Text = "0,00"

        On Error GoTo Err_Grava

        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' The transaction opens only after authorization; each failed statement below rolls it
        ' back before exiting.
        supBeginTrans()

        '************************************************
        'Inclusão / Alteração
        '************************************************
        Dim cdInsert As Short
        ' An open row in snpAgenteNocivo means the code was read by Le_Registro, so it is updated;
        ' at EOF, as after reading a code with no row, a new row is inserted. cdInsert records the
        ' choice, -1 for update and 0 for insert, for the log text.
        If Not snpAgenteNocivo.EOF Then
            glbSQL = "UPDATE AgenteNocivo SET"
            glbSQL = glbSQL & "  cdAgenteNocivo= " & Val(mskcdAgenteNocivo.Text)
            ' Single quotes are doubled so a description containing an apostrophe stays inside the
            ' SQL literal.
            glbSQL = glbSQL & ", dsAgenteNocivo= '" & Replace(txtdsAgenteNocivo.Text, "'", "''") & "'"
            glbSQL = glbSQL & ", pcSat= " & supConverteNumeroFormatoAmericano(txtPcSat.Text)
            glbSQL = glbSQL & ", pcPericulosidade= " & supConverteNumeroFormatoAmericano(txtpcPericulosidade.Text)
            glbSQL = glbSQL & ", pcInsalubridade= " & supConverteNumeroFormatoAmericano(txtpcInsalubridade.Text)
            glbSQL = glbSQL & ", NrAnosAposentadoriaHomem= " & Val(msknrAnosAposentHomem.Text)
            glbSQL = glbSQL & ", nrAnosAposentadoriaMulher= " & Val(msknrAnosAposentMulher.Text)
            glbSQL = glbSQL & ", cdVerbaInsalubridade= " & Val(mskcdVerbaInsalubridade.Text)
            glbSQL = glbSQL & ", cdVerbaPericulosidade= " & Val(mskcdVerbaPericulosidade.Text)
            ' The grade comes from LocGrauExpocicao, not from the text of mskGrauExpocicao.
            glbSQL = glbSQL & ", ID_GrauExposicaoAgenteNocivo= " & Val(LocGrauExpocicao)
            glbSQL = glbSQL & " where cdAgenteNocivo =" & Val(mskcdAgenteNocivo.Text)
            cdInsert = -1
            ' LOG PARAMETROS DE CALCULO - MOD 04
            modeSocial.eSocial_LogParametrosCalculo_Grava("Agente Nocivo Verba", "ALT AGENTENOCIVO - cdAgenteNocivo:" & mskcdAgenteNocivo.Text)
            ' LOG PARAMETROS DE CALCULO - MOD 04
        Else
            glbSQL = "INSERT INTO AgenteNocivo ("
            glbSQL &= "cdAgenteNocivo, "
            glbSQL &= "dsAgenteNocivo, "
            glbSQL &= "pcSat, "
            glbSQL &= "pcPericulosidade, "
            glbSQL &= "pcInsalubridade, "
            glbSQL &= "nrAnosAposentadoriaHomem, "
            glbSQL &= "nrAnosAposentadoriaMulher, "
            glbSQL &= "cdVerbaInsalubridade, "
            glbSQL &= "cdVerbaPericulosidade, "
            glbSQL &= "ID_GrauExposicaoAgenteNocivo "
            glbSQL &= ") VALUES ("

            ' Values follow the column list above in the same order; numeric fields pass through
            ' Val, so blank text becomes 0.
            glbSQL = glbSQL & Val(mskcdAgenteNocivo.Text) & ","
            glbSQL = glbSQL & "'" & Replace(txtdsAgenteNocivo.Text, "'", "''") & "',"
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(txtPcSat.Text) & ","
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(txtpcPericulosidade.Text) & ","
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(txtpcInsalubridade.Text) & ","
            glbSQL = glbSQL & Val(msknrAnosAposentHomem.Text) & ","
            glbSQL = glbSQL & Val(msknrAnosAposentMulher.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaInsalubridade.Text) & ","
            glbSQL = glbSQL & Val(mskcdVerbaPericulosidade.Text) & ","
            glbSQL = glbSQL & Val(LocGrauExpocicao)
            glbSQL = glbSQL & ")"
            cdInsert = False
            ' LOG PARAMETROS DE CALCULO - MOD 04
            modeSocial.eSocial_LogParametrosCalculo_Grava("Agente Nocivo Verba", "INC AGENTENOCIVO - cdAgenteNocivo:" & mskcdAgenteNocivo.Text)
            ' LOG PARAMETROS DE CALCULO - MOD 04
        End If

        ' A True return means the UPDATE or INSERT failed; the transaction is rolled back before
        ' leaving.
        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executable, glbPlataforma) Then
            supRollback()
            Exit Sub
        End If
        ' If any of the three percentages differs from what Le_Registro loaded, the current values
        ' are pushed to every Funcionario row with this code. Example: SAT loaded as "3,00" and
        ' edited to "4,00" gives those employees the new SAT together with the current
        ' insalubridade and periculosidade.
        If Trim(LocpcSat) <> Trim(txtPcSat.Text) Or Trim(LocpcPericulosidade) <> Trim(txtpcPericulosidade.Text) _
            Or Trim(LocpcInsalubridade) <> Trim(txtpcInsalubridade.Text) Then
            mdiPrincipal.stbMDI.Panels("Descrição").Text = "Aguarde... Atualizando Funcionários"
            glbSQL = "update Funcionario set"
            glbSQL = glbSQL & "  PcInsalubridade =" & supConverteNumeroFormatoAmericano(txtpcInsalubridade.Text)
            glbSQL = glbSQL & ", PcSAt =" & supConverteNumeroFormatoAmericano(txtPcSat.Text)
            glbSQL = glbSQL & ", PcPericulosidade =" & supConverteNumeroFormatoAmericano(txtpcPericulosidade.Text)
            glbSQL = glbSQL & " where cdAgenteNocivo =" & Val(mskcdAgenteNocivo.Text)
            ' A failure here rolls back the whole transaction, including the AgenteNocivo write
            ' made above.
            If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executable, glbPlataforma) Then
                supRollback()
                Exit Sub
            End If
            mdiPrincipal.stbMDI.Panels("Descrição").Text = ""
            ' LOG PARAMETROS DE CALCULO - MOD 04
            modeSocial.eSocial_LogParametrosCalculo_Grava("Agente Nocivo Verba", "ALT FUNCIONARIO - cdAgenteNocivo:" & mskcdAgenteNocivo.Text)
            ' LOG PARAMETROS DE CALCULO - MOD 04
        End If

        ' cdInsert = 0 marks an insert, so the log reads INC; -1 gives ALT.
        supLogAtualizacao(sbbButtonBar.Menu, IIf(cdInsert = 0, "INC", "ALT") & " Agente Nocivo: " & Format6(mskcdAgenteNocivo.Text, "###", 0, 0))
        supCommitTrans()
        '************************************************
        'Fim de Inclusão / Alteração
        '************************************************

        snpAgenteNocivo.Close()
        ' The shared recordset was closed just above; the next navigation or Le_Registro reopens
        ' it.
        supLimpaForm(Me.Form)

        Exit Sub
Err_Grava:
        ' Same handling as the delete: 1 retries with Resume, 2 jumps to Trata_Erro to clear the
        ' form, and any other value leaves the form as it is.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                GoTo Trata_Erro
            Case Else
                Exit Sub
        End Select
Trata_Erro:
        supLimpaForm(Me.Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Prints every AgenteNocivo row in code order as two lines per record: code and description,
    ''' then SAT, periculosidade with verba code and name, insalubridade with verba code and name,
    ''' and the retirement years for men and women. An empty table only shows a message.
    ''' </summary>
    Sub sbbButtonBar_Imprime()
        Dim La As String = ""
        Dim RsImprime As DAORecordset

        On Error GoTo Err_Imprime

        glbSQL = "Select * from AgenteNocivo order by cdAgenteNocivo"

        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, RsImprime) Then Exit Sub
        If RsImprime.EOF Then
            supSMsgBox("Tabela Vazia", vbExclamation)
        Else
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If supInicializaRelatorio(171, "<@" & glbNomeEmpresa & "@>" & "<@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then

                ' The header is built in a 96-character line; the first header line holds the
                ' retirement-years title over the two year columns, and the second labels each
                ' column at about the same start positions used for the data lines below.
                La = Space(96)
                supMontaLinha(La, "Anos Aposent.", 13, "D", 83)
                supImprimeLinha(La, "")
                supMontaLinha(La, "%Sat.", 6, "D", 1)
                supMontaLinha(La, "%Per.", 6, "D", 8)
                supMontaLinha(La, "Verba", 5, "D", 15)
                supMontaLinha(La, "%Ins.", 6, "D", 46)
                supMontaLinha(La, "Verba", 5, "D", 53)
                supMontaLinha(La, "Hom. ", 5, "D", 84)
                supMontaLinha(La, "Mulh.", 5, "D", 89)
                supImprimeLinha(La, "")
                While Not RsImprime.EOF
                    ' A cancelled report stops reading rows but still finalizes the report and
                    ' closes the recordset.
                    If glbRelatorioCancelado Then Exit While
                    ' The code is padded to three digits, so 7 prints as 007.
                    supMontaLinha(La, Format6(RsImprime("cdAgenteNocivo").Value, "000", 0, 0), 3, "D", 1)
                    supMontaLinha(La, CStr(RsImprime("dsAgenteNocivo").Value), 50, "E", 5)
                    supImprimeLinha(La, "")
                    supMontaLinha(La, Format6(RsImprime("PcSat").Value, "###.00", 0, 0), 6, "D", 1)
                    supMontaLinha(La, Format6(RsImprime("PcPericulosidade").Value, "###.00", 0, 0), 6, "D", 8)
                    supMontaLinha(La, Format6(RsImprime("cdVerbaPericulosidade").Value, "0000", 0, 0), 4, "D", 15)
                    ' Procuraverba with "A" supplies the verba name printed beside its code.
                    supMontaLinha(La, Procuraverba(CStr(RsImprime("cdVerbaPericulosidade").Value), "A"), 25, "E", 20)
                    supMontaLinha(La, Format6(RsImprime("PcInsalubridade").Value, "###.00", 0, 0), 6, "D", 46)
                    supMontaLinha(La, Format6(RsImprime("cdVerbaInsalubridade").Value, "0000", 0, 0), 4, "D", 53)
                    supMontaLinha(La, Procuraverba(CStr(RsImprime("cdVerbaInsalubridade").Value), "A"), 25, "E", 58)
                    ' Retirement years print as two digits, so 5 prints as 05.
                    supMontaLinha(La, Format6(RsImprime("nrAnosAposentadoriaHomem").Value, "00", 0, 0), 2, "D", 85)
                    supMontaLinha(La, Format6(RsImprime("nrAnosAposentadoriaMulher").Value, "00", 0, 0), 2, "D", 90)
                    supImprimeLinha(La, "")
                    RsImprime.MoveNext()
                End While
                supFinalizaRelatorio(Nothing)
            End If
        End If
        RsImprime.Close()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' Focus returns to the code field when it is editable, otherwise to the description, since
        ' the first and last navigation buttons disable the code field.
        If mskcdAgenteNocivo.Enabled Then
            supVoltaCampo(mskcdAgenteNocivo)
        Else
            supVoltaCampo(txtdsAgenteNocivo)
        End If

        Exit Sub
Err_Imprime:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Resets to a new entry: save and delete are disabled until a record is read, and Limpa_form
    ''' proposes the next free code.
    ''' </summary>
    Sub sbbButtonBar_Limpa()

        On Error GoTo Err_frmAgenteNocivo

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        Call Limpa_form()
        supVoltaCampo(mskcdAgenteNocivo)

        Exit Sub
Err_frmAgenteNocivo:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0

    End Sub

    ''' <summary>
    ''' Clears the form and loads the lowest code; the code field is then disabled so the key of the
    ''' loaded record cannot be edited.
    ''' </summary>
    Sub cmdPrimeiroAgenteNocivo_Click()

        On Error GoTo Err_Primeiro
        cmdPrimeiroAgenteNocivo.Enabled = False

        Call Limpa_form()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "Select TOP 1 * from AgenteNocivo order by cdAgenteNocivo"
        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpAgenteNocivo) Then Exit Sub
        ' Empty table: the button and the code field are re-enabled, keeping the code proposed by
        ' Limpa_form.
        If snpAgenteNocivo.EOF Then
            cmdPrimeiroAgenteNocivo.Enabled = True
            mskcdAgenteNocivo.Enabled = True
            supVoltaCampo(mskcdAgenteNocivo)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        snpAgenteNocivo.MoveFirst()
        mskcdAgenteNocivo.Text = CStr(snpAgenteNocivo("cdAgenteNocivo").Value)

        Call Le_Registro()

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        mskcdAgenteNocivo.Enabled = False
        cmdPrimeiroAgenteNocivo.Enabled = True

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub
Err_Primeiro:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Moves to the next higher code. With codes 1, 3 and 7: from 3 the query returns 3 and 7 and
    ''' MoveNext lands on 7; from 7 only 7 is returned, MoveNext reaches EOF and MoveLast stays on
    ''' 7; from 5, a code with no row, the query returns 7, MoveNext reaches EOF and MoveLast gives
    ''' 7 again.
    ''' </summary>
    Sub cmdProximoAgenteNocivo_Click()

        On Error GoTo Err_frmAgenteNocivo
        cmdProximoAgenteNocivo.Enabled = False

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "Select * from AgenteNocivo"
        ' The >= includes the current code so that MoveNext below steps past it.
        glbSQL = glbSQL & " where cdAgenteNocivo >=" & Val(mskcdAgenteNocivo.Text) & " order by cdAgenteNocivo "

        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpAgenteNocivo) Then Exit Sub
        If snpAgenteNocivo.EOF Then
            mskcdAgenteNocivo.Enabled = True
            cmdProximoAgenteNocivo.Enabled = True
            supVoltaCampo(mskcdAgenteNocivo)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        snpAgenteNocivo.MoveNext()
        If snpAgenteNocivo.EOF Then snpAgenteNocivo.MoveLast(0)
        mskcdAgenteNocivo.Text = CStr(snpAgenteNocivo("cdAgenteNocivo").Value)
        Call Le_Registro()

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        cmdProximoAgenteNocivo.Enabled = True

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        Exit Sub
Err_frmAgenteNocivo:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Clears the form and loads the highest code, then disables the code field as the first-record
    ''' button does.
    ''' </summary>
    Sub cmdUltimoAgenteNocivo_Click()

        On Error GoTo Err_Ultimo

        cmdUltimoAgenteNocivo.Enabled = False

        Call Limpa_form()

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        glbSQL = "Select TOP 1 * from AgenteNocivo order by cdAgenteNocivo DESC"

        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpAgenteNocivo) Then Exit Sub
        If snpAgenteNocivo.EOF Then
            cmdUltimoAgenteNocivo.Enabled = True
            mskcdAgenteNocivo.Enabled = True
            supVoltaCampo(mskcdAgenteNocivo)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        snpAgenteNocivo.MoveLast(0)
        mskcdAgenteNocivo.Text = CStr(snpAgenteNocivo("cdAgenteNocivo").Value)

        Call Le_Registro()

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        mskcdAgenteNocivo.Enabled = False

        cmdUltimoAgenteNocivo.Enabled = True

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub
Err_Ultimo:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Applies the standard form properties, then clears the form, which fills the code field with
    ''' the next free code.
    ''' </summary>
    Sub Form_Load()
        On Error GoTo Err_Gerencia
        Call ajustaPropriedadesPadrao(Me.Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Call Limpa_form()
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)

        Exit Sub
Err_Gerencia:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Closes the shared recordset; the empty handler swallows any error, such as the recordset
    ''' never having been opened.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        On Error GoTo Err_Unload

        snpAgenteNocivo.Close()

        Exit Sub
Err_Unload:

    End Sub

    ''' <summary>
    ''' Reads the row for the code in the field into snpAgenteNocivo and the form fields, and stores
    ''' the three percentages for Grava's comparison. When no row exists, the fields are left
    ''' untouched and Exclui is not changed, but Grava is still enabled, so the typed code can be
    ''' saved as a new row because snpAgenteNocivo is then at EOF.
    ''' </summary>
    Private Sub Le_Registro()

        On Error GoTo Err_Registro

        glbSQL = "Select * from AgenteNocivo"
        glbSQL = glbSQL & " where cdAgenteNocivo =" & Val(mskcdAgenteNocivo.Text)

        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpAgenteNocivo) Then Exit Sub
        If Not snpAgenteNocivo.EOF Then
            mskcdAgenteNocivo.Text = CStr(snpAgenteNocivo("cdAgenteNocivo").Value)
            txtdsAgenteNocivo.Text = CStr(snpAgenteNocivo("dsAgenteNocivo").Value)
            ' Percentages are shown with two decimals through Format6, and these formatted texts
            ' are what the stored copies below hold.
            txtPcSat.Text = Format6(snpAgenteNocivo("PcSat").Value, "0.00", 0, 0)
            txtpcPericulosidade.Text = Format6(snpAgenteNocivo("PcPericulosidade").Value, "0.00", 0, 0)
            txtpcInsalubridade.Text = Format6(snpAgenteNocivo("PcInsalubridade").Value, "0.00", 0, 0)
            mskcdVerbaPericulosidade.Text = CStr(snpAgenteNocivo("cdVerbaPericulosidade").Value)
            ' Procuraverba fills the verba name shown beside each code.
            mskcdVerbaPericulosidade.Description = Procuraverba(mskcdVerbaPericulosidade.Text, "")
            mskcdVerbaInsalubridade.Text = CStr(snpAgenteNocivo("cdVerbaInsalubridade").Value)
            mskcdVerbaInsalubridade.Description = Procuraverba(mskcdVerbaInsalubridade.Text, "")
            msknrAnosAposentHomem.Text = CStr(snpAgenteNocivo("nrAnosAposentadoriaHomem").Value)
            msknrAnosAposentMulher.Text = CStr(snpAgenteNocivo("nrAnosAposentadoriaMulher").Value)
            ' LOG PARAMETROS DE CALCULO - MOD 04
            LocpcSat = txtPcSat.Text
            LocpcPericulosidade = txtpcPericulosidade.Text
            LocpcInsalubridade = txtpcInsalubridade.Text
            ' LOG PARAMETROS DE CALCULO - MOD 04
            mskGrauExpocicao.Text = BuscaDescricaoGPG("eSocial_GrauExposicaoAgenteNocivo", CStr(IIf(IsNull(snpAgenteNocivo("ID_GrauExposicaoAgenteNocivo").Value), 0, snpAgenteNocivo("ID_GrauExposicaoAgenteNocivo").Value)), "ID", "ID", "")
            mskGrauExpocicao.Description = BuscaDescricaoGPG("eSocial_GrauExposicaoAgenteNocivo", CStr(IIf(IsNull(snpAgenteNocivo("ID_GrauExposicaoAgenteNocivo").Value), 0, snpAgenteNocivo("ID_GrauExposicaoAgenteNocivo").Value)), "ID", "DS_GRAUEXPOSICAOAGENTENOCIVO", "")
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
        End If
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Me.Form, False, False)

        eSocial_Desabilita_Botoes_CalculoFechado(sbbButtonBar)
        Exit Sub
Err_Registro:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Clears the fields through LimpaFormNovo and then calls sequencia, so a cleared form shows
    ''' the next free code.
    ''' </summary>
    Private Sub Limpa_form()
        On Error GoTo Err_Limpa
        Call modGPLIB.LimpaFormNovo(Form)
        sequencia()
        Exit Sub
Err_Limpa:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Reloads the record for the typed code when focus leaves the field, unless focus went to one
    ''' of the four navigation buttons, whose handlers run their own query and call Le_Registro
    ''' themselves.
    ''' </summary>
    Sub mskcdAgenteNocivo_Leave()

        On Error GoTo Err_Leave

        If Not Me.Form.ActiveControl6 Is cmdProximoAgenteNocivo Then
            If Not Me.Form.ActiveControl6 Is cmdAgenteNocivoAnterior Then
                If Not Me.Form.ActiveControl6 Is cmdPrimeiroAgenteNocivo Then
                    If Not Me.Form.ActiveControl6 Is cmdUltimoAgenteNocivo Then
                        If Not supValidaCampo(mskcdAgenteNocivo) Then Exit Sub
                        Call Le_Registro()
                    End If
                End If
            End If
        End If

        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Zero or blank clears the field; any other code must be found by Procuraverba, whose empty
    ''' result means the verba is not registered and sends focus back to the field.
    ''' </summary>
    Sub mskcdVerbaInsalubridade_Leave()

        On Error GoTo Err_Leave

        If Not supValidaCampo(mskcdVerbaInsalubridade) Then Exit Sub
        If Val(mskcdVerbaInsalubridade.Text) = 0 Then
            mskcdVerbaInsalubridade.Clear()

        Else
            mskcdVerbaInsalubridade.Caption = Procuraverba(mskcdVerbaInsalubridade.Text, "")
            If mskcdVerbaInsalubridade.Caption = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(mskcdVerbaInsalubridade)
            End If
        End If

        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Same rule as the insalubridade verba, except that a zero code only blanks the description
    ''' and leaves the text.
    ''' </summary>
    Sub mskcdVerbaPericulosidade_Leave()

        On Error GoTo Err_Leave

        If Not supValidaCampo(mskcdVerbaPericulosidade) Then Exit Sub
        If Val(mskcdVerbaPericulosidade.Text) = 0 Then
            mskcdVerbaPericulosidade.Description = ""

        Else
            mskcdVerbaPericulosidade.Description = Procuraverba(mskcdVerbaPericulosidade.Text, "")
            If mskcdVerbaPericulosidade.Description = "" Then
                supSMsgBox("Verba não cadastrada.", vbExclamation)
                supVoltaCampo(mskcdVerbaPericulosidade)
            End If
        End If

        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Checks validity and then that the field is filled; Grava repeats the filled check before
    ''' saving.
    ''' </summary>
    Sub msknrAnosAposentHomem_Leave()
        On Error GoTo Err_Leave
        If Not supValidaCampo(msknrAnosAposentHomem) Then Exit Sub
        supCampoPreenchido(msknrAnosAposentHomem)
        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    Sub msknrAnosAposentMulher_Leave()
        On Error GoTo Err_Leave
        If Not supValidaCampo(msknrAnosAposentMulher) Then Exit Sub
        supCampoPreenchido(msknrAnosAposentMulher)
        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Proposes the next code as the highest existing code plus one, or 1 for an empty table.
    ''' Example: codes 1, 3 and 7 give 8, and a gap such as 2 is never proposed.
    ''' </summary>
    Private Sub sequencia()

        glbSQL = "Select * from AgenteNocivo order by cdAgenteNocivo"

        Dim snpSequencia As DAORecordset
        If supCreateRecordset(glbSQL, True, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.ForwardOnly, glbPlataforma, snpSequencia) Then Exit Sub
        If Not snpSequencia.EOF Then
            ' Ascending order makes the last row the highest code.
            snpSequencia.MoveLast(0)
            mskcdAgenteNocivo.Text = CStr(snpSequencia("cdAgenteNocivo").Value + 1)
        Else
            mskcdAgenteNocivo.Text = "1"
        End If
        snpSequencia.Close()

    End Sub

    ''' <summary>
    ''' Checks the description as focus leaves; Grava checks it again before saving.
    ''' </summary>
    Sub txtdsAgenteNocivo_Leave()
        On Error GoTo Err_Leave
        If Not supValidaCampo(txtdsAgenteNocivo) Then Exit Sub
        supCampoPreenchido(txtdsAgenteNocivo)
        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Strips the mask from the value before editing begins.
    ''' </summary>
    Sub txtpcInsalubridade_Enter()
        On Error GoTo Err_Enter
        txtpcInsalubridade.Text = supTiraMascara(txtpcInsalubridade.Text, locRetorno)
        Exit Sub
Err_Enter:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Each key press is passed to supVerificaTeclasEspeciais together with the field it came from.
    ''' </summary>
    Sub txtpcInsalubridade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo Err_KeyDown
        Call supVerificaTeclasEspeciais(txtpcInsalubridade, KeyCode)
        Exit Sub
Err_KeyDown:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Blank becomes "0" and any value above 100 is refused with focus returned; with Option Strict
    ''' Off the text is converted to a number for the comparison with 100.
    ''' </summary>
    Sub txtpcInsalubridade_Leave()
        On Error GoTo Err_Leave
        If Not supValidaCampo(txtpcInsalubridade) Then Exit Sub
        If Trim(txtpcInsalubridade.Text) = "" Then txtpcInsalubridade.Text = "0"
        If txtpcInsalubridade.Text > 100 Then
            supSMsgBox("Percentual não Pode ser maior que 100.", vbExclamation)
            supVoltaCampo(txtpcInsalubridade)
            Exit Sub
        End If
        If txtpcInsalubridade.Text = "" Then txtpcInsalubridade.Text = "0,00"
        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    Sub txtpcPericulosidade_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo Err_KeyDown
        Call supVerificaTeclasEspeciais(txtpcPericulosidade, KeyCode)
        Exit Sub
Err_KeyDown:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    Sub txtpcPericulosidade_Leave()
        On Error GoTo Err_Leave
        If Not supValidaCampo(txtpcPericulosidade) Then Exit Sub
        If Trim(txtpcPericulosidade.Text) = "" Then txtpcPericulosidade.Text = "0"

        ' Same range rule as insalubridade: blank becomes 0 and values above 100 are refused.
        If txtpcPericulosidade.Text > 100 Then
            supSMsgBox("Percentual não Pode ser maior que 100.", vbExclamation)
            supVoltaCampo(txtpcPericulosidade)
            Exit Sub
        End If
        If txtpcPericulosidade.Text = "" Then txtpcPericulosidade.Text = "0,00"
        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    Sub txtPcSat_Enter()
        On Error GoTo Err_Enter
        txtPcSat.Text = supTiraMascara(txtPcSat.Text, locRetorno)
        Exit Sub
Err_Enter:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    Sub txtPcSat_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        On Error GoTo Err_KeyDown
        Call supVerificaTeclasEspeciais(txtPcSat, KeyCode)
        Exit Sub
Err_KeyDown:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub

    ''' <summary>
    ''' Besides the 0 to 100 rule, SAT drives the other fields: 0 sets both percentages and both
    ''' verba codes to 0 and disables them, and any value above 0 enables them again. Example: SAT 0
    ''' leaves periculosidade and insalubridade at 0 with verbas 0, which also satisfies every
    ''' pairing check in Grava.
    ''' </summary>
    Sub txtPcSat_Leave()
        On Error GoTo Err_Leave
        If Not supValidaCampo(txtPcSat) Then Exit Sub
        If Trim(txtPcSat.Text) = "" Then txtPcSat.Text = "0"

        If txtPcSat.Text > 100 Then
            supSMsgBox("Percentual não Pode ser maior que 100!", vbExclamation)
            supVoltaCampo(txtPcSat)
            Exit Sub
        End If
        If txtPcSat.Text = "" Then txtPcSat.Text = "0,00"
        If Val(txtPcSat.Text) = 0 Then
            txtpcPericulosidade.Text = "0"
            txtpcInsalubridade.Text = "0"
            mskcdVerbaPericulosidade.Text = "0"
            mskcdVerbaInsalubridade.Text = "0"
            txtpcPericulosidade.Enabled = False
            txtpcInsalubridade.Enabled = False
            mskcdVerbaPericulosidade.Enabled = False
            mskcdVerbaInsalubridade.Enabled = False
        Else
            txtpcPericulosidade.Enabled = True
            txtpcInsalubridade.Enabled = True
            mskcdVerbaPericulosidade.Enabled = True
            mskcdVerbaInsalubridade.Enabled = True
        End If
        Exit Sub
Err_Leave:
        supTrataErro(Err, vbNullString)
        On Error GoTo 0
    End Sub
End Class
