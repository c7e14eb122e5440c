' Runs a maintenance screen for the TipoContaCorrente table, where each row is a numeric code plus
' a description. Form_Load and the Limpa action clear the fields and propose the next free code.
' Leaving the code field, or picking a code from the lookup, loads the row through Leitura, which
' sets LocInclui so that Grava later knows whether to insert or update. The four navigation
' buttons fetch the first, next, previous or last row by code and put the form into edit mode in
' the same way. Queries go through supCreateRecordset, and single-row results are read from the
' shared glbSnapShot, which the methods close before moving on.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

''' <summary>
''' Works on the form handed to the constructor, reached here as Form, and on the control fields
''' declared below.
''' </summary>
Public Class clrTipoContaCorrente
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Set to True (-1) when the code on screen has no row yet and to False when a row was loaded.
    ''' Leitura and the navigation handlers set it, and Grava reads it to choose INSERT or UPDATE
    ''' and the INC/ALT log tag.
    ''' </summary>
    Dim LocInclui As Int16
    Dim x As Int16

    ''' <summary>
    ''' Key field. It is disabled as soon as a row is loaded or looked up, so an edit can only
    ''' update the row that was read.
    ''' </summary>
    Public WithEvents mskcdTipoContaCorrente As SUControls.ISUMask
    Public WithEvents txtdsTipoContaCorrente As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiroTipoContaCorrente As SUControls.ISUCommandButton
    Public WithEvents cmdProximoTipoContaCorrente As SUControls.ISUCommandButton
    Public WithEvents cmdTipoContaCorrenteAnterior As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoTipoContaCorrente As SUControls.ISUCommandButton

    ''' <summary>
    ''' Opens the generic lookup for this table; ConsultaTabela leaves the chosen code in
    ''' glbItemSelect, and an empty value means nothing was picked.
    ''' </summary>
    Public Sub mskcdTipoContaCorrente_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ConsultaTabela("Tipo de Conta Corrente", "")
            If glbItemSelect <> "" Then
                mskcdTipoContaCorrente.Text = glbItemSelect
                ' Loads the chosen row, or switches to insert mode if it no longer exists, before
                ' focus moves on to the description.
                Leitura()
                supVoltaCampo(txtdsTipoContaCorrente)
            Else
                supVoltaCampo(mskcdTipoContaCorrente)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()
        ' Errors jump to TrataErro, where supVerificaErro decides: 1 retries the failing statement
        ' with Resume, 2 clears the form and resets the pointer, and any other value just ends the
        ' sub.
        On Error GoTo TrataErro

        ' An empty description means no row has been loaded or typed, so there is nothing to
        ' delete.
        If Trim(txtdsTipoContaCorrente.Text) = "" Then
            supVoltaCampo(txtdsTipoContaCorrente)
            Exit Sub
        End If

        ' procuraTipoContaCorrenteFuncionario returns -1 when the code is still referenced by
        ' employee data and 99 when a check query failed; both block the delete, and only -1 shows
        ' a message.
        Select Case procuraTipoContaCorrenteFuncionario(mskcdTipoContaCorrente.Text)
            Case -1
                supSMsgBox("Existe pessoa cadastrada com esta conta corrente.", 48)
                supVoltaCampo(txtdsTipoContaCorrente)
                Exit Sub
            Case 99
                Exit Sub
        End Select

        If supConfirmaExclusao() Then
            ' Authorization is checked only after the user confirms, and a refusal leaves focus
            ' wherever it was.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            supBeginTrans()
            Dim strSQL As String = "Delete from TipoContaCorrente where CdTipoContaCorrente = " & mskcdTipoContaCorrente.Text
            If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa, glbPlataforma) Then
                supRollback()
            Else
                ' The log entry and the DeletaFiltroResultadoCod call run inside the transaction,
                ' before commit; Grava instead logs after committing.
                supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoContaCorrente-cdTipoContaCorrente:" & mskcdTipoContaCorrente.Text)
                DeletaFiltroResultadoCod(0, 0, 17)
                supCommitTrans()
            End If
            ' The form is cleared whether the delete committed or rolled back.
            supLimpaForm(Form)
            Exit Sub
        End If
        ' Reached when the user declines the confirmation; the record stays on screen.
        supVoltaCampo(txtdsTipoContaCorrente)
        Exit Sub

TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Public Sub sbbButtonBar_Grava()
        On Error GoTo TrataErro

        ' A description is mandatory for both insert and update.
        If Trim(txtdsTipoContaCorrente.Text) = "" Then
            supSMsgBox("Informe a descrição da conta corrente.", 48)
            supVoltaCampo(txtdsTipoContaCorrente)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub
        supBeginTrans()

        Dim strSQL As String
        ' The choice of INSERT versus UPDATE depends on the last Leitura or navigation call having
        ' set LocInclui for the code now on screen.
        If LocInclui = True Then
            strSQL = "Insert into TipoContaCorrente (CdTipoContaCorrente,DsTipoContaCorrente) "
            ' The code goes into the SQL as a bare number. Single quotes in the description are
            ' doubled, so d'Água is sent as 'd''Água'.
            strSQL = strSQL & "Values (" & mskcdTipoContaCorrente.Text & ",'" & Replace(txtdsTipoContaCorrente.Text, "'", "''") & "')"
        Else
            strSQL = "Update TipoContaCorrente Set DsTipoContaCorrente = '" & Replace(txtdsTipoContaCorrente.Text, "'", "''") & "' "
            strSQL = strSQL & "Where CdTipoContaCorrente = " & mskcdTipoContaCorrente.Text
        End If

        ' supCreateRecordset with TipoRecordset.Executa runs the statement, and a False result
        ' rolls back the transaction opened above.
        If Not supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa, glbPlataforma) Then
            supRollback()
        Else
            DeletaFiltroResultadoCod(0, 0, 17)
            supCommitTrans()
            ' The log is written only after a successful commit, tagged INC for an insert or ALT
            ' for an update.
            supLogAtualizacao(sbbButtonBar.Menu, If(LocInclui = True, "INC", "ALT") & " TipoContaCorrente-cdTipoContaCorrente:" & mskcdTipoContaCorrente.Text)
        End If
        ' The form is cleared after both success and rollback, so the user starts again from an
        ' empty screen.
        supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Exit Sub

TrataErro:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    Public Sub sbbButtonBar_Imprime()
        Dim rsTipoContaCorrente As DAORecordset = Nothing
        Try
            ' The form is cleared first, so printing abandons any unsaved edit on screen.
            supLimpaForm(Form)
            ' Unlike the other reads, this one returns its recordset in rsTipoContaCorrente
            ' instead of glbSnapShot, ordered by code so the report lists the rows in ascending
            ' order.
            If Not supCreateRecordset("Select * from TipoContaCorrente order by cdTipoContaCorrente", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma, rsTipoContaCorrente) Then Exit Sub
            If rsTipoContaCorrente.EOF Then
                supSMsgBox("Tabela vazia!", 48)
            Else
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                ' Report 121 receives header tokens in <@...@> form: the company name and the
                ' reference date formatted as month/year. Rows are printed only if initialization
                ' succeeds.
                If supInicializaRelatorio(121, "<@" & glbNomeEmpresa & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    Do While Not rsTipoContaCorrente.EOF
                        ' Stops between lines when the report has been cancelled, and the report
                        ' is still finalized.
                        If glbRelatorioCancelado Then Exit Do
                        glbColunas(1).dsTexto = rsTipoContaCorrente!cdTipoContaCorrente.Value
                        ' Column 2 is printed blank; column 1 holds the code and column 3 the
                        ' description.
                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = rsTipoContaCorrente!dsTipoContaCorrente.Value
                        supMontaImprimeLinhaDetalhe()
                        rsTipoContaCorrente.MoveNext()
                    Loop
                    rsTipoContaCorrente.Close()
                    supFinalizaRelatorio(Nothing)
                End If
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            supVoltaCampo(mskcdTipoContaCorrente)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            ' Both actions are disabled until a row is loaded or a new code is validated.
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            Limpa_Form()
            ' Proposes a fresh code after clearing, so the next Grava would insert a new row.
            sequencia()
            supVoltaCampo(mskcdTipoContaCorrente)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdPrimeiroTipoContaCorrente_Click()
        Try
            ' The handler acts only while this button actually holds focus, so a call made while
            ' focus is elsewhere is ignored.
            If Form.ActiveControl6 IsNot cmdPrimeiroTipoContaCorrente Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Takes the row with the lowest code.
            If Not supCreateRecordset("Select top 1 * from TipoContaCorrente Order by CdTipoContaCorrente", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia!", 48)
                ' Focus goes back to the code field if it is still editable, otherwise to the
                ' description.
                If mskcdTipoContaCorrente.Enabled Then
                    supVoltaCampo(mskcdTipoContaCorrente)
                Else
                    supVoltaCampo(txtdsTipoContaCorrente)
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            mskcdTipoContaCorrente.Text = glbSnapShot!cdTipoContaCorrente.Value
            txtdsTipoContaCorrente.Text = glbSnapShot!dsTipoContaCorrente.Value
            glbSnapShot.Close()
            ' The next four steps put the form into edit mode, shared by all four navigation
            ' handlers: update on save, delete and save allowed by permission, and a locked key.
            LocInclui = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdTipoContaCorrente.Enabled = False
            supVoltaCampo(txtdsTipoContaCorrente)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdProximoTipoContaCorrente_Click()
        Try
            If Form.ActiveControl6 IsNot cmdProximoTipoContaCorrente Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' This first query only checks that the table has any row at all, so the empty-table
            ' message is shown.
            If Not supCreateRecordset("Select Top 1 CdTipoContaCorrente From TipoContaCorrente", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia!", 48)
                If mskcdTipoContaCorrente.Enabled Then
                    supVoltaCampo(mskcdTipoContaCorrente)
                Else
                    supVoltaCampo(txtdsTipoContaCorrente)
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            glbSnapShot.Close()
            ' Looks for the smallest code above the current one. With codes 3, 5 and 8 and 5 on
            ' screen, this loads 8; an empty code field gives Val = 0, which loads 3.
            If Not supCreateRecordset("Select Top 1 * from TipoContaCorrente Where " &
                                      "CdTipoContaCorrente > " & Val(mskcdTipoContaCorrente.Text) & " " &
                                      "Order by CdTipoContaCorrente", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' When no higher code exists, the current row stays on screen and no message is shown.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                If mskcdTipoContaCorrente.Enabled Then
                    supVoltaCampo(mskcdTipoContaCorrente)
                Else
                    supVoltaCampo(txtdsTipoContaCorrente)
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            mskcdTipoContaCorrente.Text = glbSnapShot!cdTipoContaCorrente.Value
            txtdsTipoContaCorrente.Text = glbSnapShot!dsTipoContaCorrente.Value
            glbSnapShot.Close()
            LocInclui = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdTipoContaCorrente.Enabled = False
            supVoltaCampo(txtdsTipoContaCorrente)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdTipoContaCorrenteAnterior_Click()
        Try
            If Form.ActiveControl6 IsNot cmdTipoContaCorrenteAnterior Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Same empty-table check as the Proximo button.
            If Not supCreateRecordset("Select Top 1 CdTipoContaCorrente From TipoContaCorrente", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia!", 48)
                If mskcdTipoContaCorrente.Enabled Then
                    supVoltaCampo(mskcdTipoContaCorrente)
                Else
                    supVoltaCampo(txtdsTipoContaCorrente)
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            glbSnapShot.Close()
            ' Reads every code below the current one in descending order. With codes 3, 5 and 8
            ' and 5 on screen, the first row is 3.
            If Not supCreateRecordset("Select * From TipoContaCorrente Where " &
                                      "CdTipoContaCorrente < " & Val(mskcdTipoContaCorrente.Text) &
                                      " Order by CdTipoContaCorrente Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' When no lower code exists, the current row stays and no message is shown.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                If mskcdTipoContaCorrente.Enabled Then
                    supVoltaCampo(mskcdTipoContaCorrente)
                Else
                    supVoltaCampo(txtdsTipoContaCorrente)
                End If
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' Moves to the first row of the descending set, which is the nearest lower code.
            glbSnapShot.MoveFirst()
            mskcdTipoContaCorrente.Text = glbSnapShot!cdTipoContaCorrente.Value
            txtdsTipoContaCorrente.Text = glbSnapShot!dsTipoContaCorrente.Value
            glbSnapShot.Close()
            LocInclui = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdTipoContaCorrente.Enabled = False
            supVoltaCampo(txtdsTipoContaCorrente)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmdUltimoTipoContaCorrente_Click()
        Try
            If Form.ActiveControl6 IsNot cmdUltimoTipoContaCorrente Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' Descending order with Top 1 returns the highest code.
            If Not supCreateRecordset("Select Top 1 * from TipoContaCorrente Order by CdTipoContaCorrente Desc", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia!", 48)
                ' Unlike the other buttons, this handler sends focus to the code field without
                ' checking whether that field is enabled.
                supVoltaCampo(mskcdTipoContaCorrente)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            mskcdTipoContaCorrente.Text = glbSnapShot!cdTipoContaCorrente.Value
            txtdsTipoContaCorrente.Text = glbSnapShot!dsTipoContaCorrente.Value
            glbSnapShot.Close()
            LocInclui = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons.Item("Limpa").Enabled = True
            mskcdTipoContaCorrente.Enabled = False
            supVoltaCampo(txtdsTipoContaCorrente)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' Default properties are applied before the fields are cleared and the first code is
            ' proposed.
            ajustaPropriedadesPadrao(Form)
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            Limpa_Form()
            sequencia()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Fallback used by sequencia once max+1 would pass 999. It runs one count query per code from
    ''' 1 upward and puts the first unused code in the field; with 1, 2 and 4 taken, it proposes 3.
    ''' This search uses the glbDataBaseEmpresa connection, while sequencia uses glbDatabase.
    ''' </summary>
    Private Sub ProcuraCodigoLivre()
        x = 1

        While x <= 999
            If Not supCreateRecordset("SELECT Count(CdTipoContaCorrente) as Contador FROM TipoContaCorrente where CdTipoContaCorrente = " & Val(x), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' A null count leaves the field untouched, and the search moves on to the next code.
            If Not IsNull(glbSnapShot!Contador.Value) Then
                If glbSnapShot!Contador.Value = 0 Then
                    mskcdTipoContaCorrente.Text = x
                    Exit Sub
                ElseIf x = 999 Then
                    If glbSnapShot!Contador.Value = 0 Then
                        mskcdTipoContaCorrente.Text = x
                    End If
                End If
            End If
            x = x + 1
        End While
    End Sub

    ''' <summary>
    ''' Expects the code field to hold a numeric code, because the value is put straight into the
    ''' SQL.
    ''' </summary>
    Private Sub Leitura()
        If Not supCreateRecordset("Select Top 1 * from TipoContaCorrente where " &
                              "CdTipoContaCorrente = " & mskcdTipoContaCorrente.Text, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then Exit Sub
        ' Saving is allowed whether the code exists or not; only deleting depends on finding the
        ' row.
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False, False)
        ' The key is locked from here on; only Limpa_Form makes it editable again.
        mskcdTipoContaCorrente.Enabled = False
        If Not glbSnapShot.EOF Then
            LocInclui = False
            txtdsTipoContaCorrente.Text = glbSnapShot!dsTipoContaCorrente.Value
            sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Else
            ' A code that is not found means a new row. The description keeps whatever the user
            ' has typed.
            LocInclui = True
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Resets the fields and buttons without touching the database. Callers then run sequencia to
    ''' propose a code.
    ''' </summary>
    Private Sub Limpa_Form()
        Try
            mskcdTipoContaCorrente.Clear()
            txtdsTipoContaCorrente.Clear()
            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False
            mskcdTipoContaCorrente.Enabled = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Validates the typed code and loads its row when focus leaves the field.
    ''' </summary>
    Public Sub mskcdTipoContaCorrente_Leave()
        Try
            ' Skips loading when focus moved to a navigation button or the button bar, so those
            ' actions run on their own without a Leitura first.
            If Form.ActiveControl6 Is cmdProximoTipoContaCorrente Then Exit Sub
            If Form.ActiveControl6 Is cmdTipoContaCorrenteAnterior Then Exit Sub
            If Form.ActiveControl6 Is cmdPrimeiroTipoContaCorrente Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoTipoContaCorrente Then Exit Sub
            If Form.ActiveControl6 Is sbbButtonBar Then Exit Sub

            If Not supValidaCampo(mskcdTipoContaCorrente) Then Exit Sub
            If Not supCampoPreenchido(mskcdTipoContaCorrente) Then Exit Sub

            ' Val turns an empty or non-numeric entry into 0, so "0" and text such as "abc" are
            ' both rejected here.
            If Val(mskcdTipoContaCorrente.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                supVoltaCampo(mskcdTipoContaCorrente)
                Exit Sub
            End If

            Leitura()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The parameter shadows the control field of the same name and is untyped, so it is treated as
    ''' Object and concatenated into both queries. The result is 0 when nothing references the code,
    ''' -1 when Funcionario or FuncionarioPadrao references it, and 99 when a query failed.
    ''' </summary>
    Private Function procuraTipoContaCorrenteFuncionario(mskcdTipoContaCorrente) As Int16

        procuraTipoContaCorrenteFuncionario = 0
        If Not supCreateRecordset("SELECT CdTipoContaCorrente from Funcionario where CdTipoContaCorrente = " & mskcdTipoContaCorrente,
                              0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
            procuraTipoContaCorrenteFuncionario = 99
        Else
            If glbSnapShot.RecordCount > 0 Then procuraTipoContaCorrenteFuncionario = -1
            glbSnapShot.Close()

            ' The second table is checked even after a hit in the first. A failure here overwrites
            ' an earlier -1 with 99.
            If Not supCreateRecordset("SELECT CdTipoContaCorrente from FuncionarioPadrao where CdTipoContaCorrente = " & mskcdTipoContaCorrente,
                                  0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpContador, glbPlataforma) Then
                procuraTipoContaCorrenteFuncionario = 99
            Else
                If glbSnapShot.RecordCount > 0 Then procuraTipoContaCorrenteFuncionario = -1
                glbSnapShot.Close()
            End If
        End If

    End Function

    ''' <summary>
    ''' Proposes max(code)+1 for a new row; with 12 as the highest code, the field shows 13.
    ''' </summary>
    Private Sub sequencia()

        If Not supCreateRecordset("Select max(CdTipoContaCorrente) as ProxSeq from TipoContaCorrente", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.snpContador, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not IsNull(glbSnapShot!ProxSeq.Value) Then
            ' When max+1 would be 1000 or more, the code range is capped at 999 and
            ' ProcuraCodigoLivre searches for a gap instead.
            If (glbSnapShot!ProxSeq.Value + 1) > 999 Then ProcuraCodigoLivre() Else _
                mskcdTipoContaCorrente.Text = glbSnapShot!ProxSeq.Value + 1
        Else
            ' Reached when max() returns null, which happens when the table has no rows.
            mskcdTipoContaCorrente.Text = glbSnapShot!ProxSeq.Value + 1
        End If

        glbSnapShot.Close()

    End Sub

    ''' <summary>
    ''' Only validates the description; nothing is saved until Grava runs.
    ''' </summary>
    Public Sub txtdsTipoContaCorrente_Leave()
        Try
            If Not supValidaCampo(txtdsTipoContaCorrente) Then Exit Sub

            If Not supCampoPreenchido(txtdsTipoContaCorrente) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador; no further setup happens here, because Form_Load does the
    ''' initial clearing and numbering.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
