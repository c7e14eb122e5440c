' Maintains the RegimeCasamento table, a numeric code CdRegimeCasamento and a description
' DsRegimeCasamento, through a form controller with lookup, first/previous/next/last navigation,
' insert or update, delete and a printed listing. The load paths fill the two fields, lock the
' code field and enable Exclui/Grava according to the permission helpers. Limpa_Form and
' sbbButtonBar_Limpa return the form to an editable code with the next free number proposed.
' LocInclui is the shared state that tells sbbButtonBar_Grava whether to INSERT or UPDATE: Leitura
' sets it from whether the typed code exists, and the navigation handlers set it to 0. Query
' results are read from the shared glbSnapShot after each supCreateRecordset call, so handlers
' close it before issuing the next query.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN

Public Class clrRegimeCasamento
    Inherits SUControlador
    ''' <summary>
    ''' The code field is the record key: once a record is loaded or looked up it is disabled, so
    ''' only the description can be edited, and Limpa_Form re-enables it.
    ''' </summary>
    Public WithEvents mskcdRegimeCasamento As SUControls.ISUMask
    Public WithEvents txtdsRegimeCasamento As SUControls.ISUMask
    Public WithEvents cmdEstCivilAnterior As SUControls.ISUCommandButton
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents cmdPrimeiroEstCivil As SUControls.ISUCommandButton
    Public WithEvents cmdProximoEstCivil As SUControls.ISUCommandButton
    Public WithEvents cmdUltimoEstCivil As SUControls.ISUCommandButton
    ''' <summary>
    ''' -1 means Leitura did not find the code in mskcdRegimeCasamento and Grava must INSERT; 0
    ''' means an existing row is on screen and Grava must UPDATE. As a Short field it starts at 0
    ''' until Leitura or a navigation handler sets it.
    ''' </summary>
    Dim LocInclui As Short


    ''' <summary>
    ''' Opens the table lookup; a non-empty glbItemSelect afterwards is the chosen code, which is
    ''' loaded through Leitura before focus moves to the description. An empty selection leaves the
    ''' form untouched and returns focus to the code field.
    ''' </summary>
    Public Sub mskcdRegimeCasamento_ButtonClick()

        Try
            ConsultaTabela("Regime Casamento", "")
            If glbItemSelect <> "" Then
                mskcdRegimeCasamento.Text = glbItemSelect
                Call Leitura()
                supVoltaCampo(txtdsRegimeCasamento)
            Else
                supVoltaCampo(mskcdRegimeCasamento)
            End If
        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Moves to the record whose code is the largest one below the code on screen. The first Top 1
    ''' query only detects an empty table so the user gets the empty-table message; the second lists
    ''' all smaller codes in descending order and MoveFirst takes the closest. Example: with codes
    ''' 3, 5 and 9 and 7 on screen, the query returns 5 then 3, so 5 is shown; with 3 on screen the
    ''' second query is empty and only focus is restored, with no message.
    ''' </summary>
    Public Sub cmdEstCivilAnterior_Click()
        Try
            ' The button is disabled while the queries run to block a repeated click; each Exit
            ' Sub below and the normal end re-enable it and restore the default pointer.
            cmdEstCivilAnterior.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
            If Not supCreateRecordset("Select Top 1 * from RegimeCasamento", False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma) Then
                cmdEstCivilAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            ' EOF right after opening the Top 1 query means the table has no rows at all.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                supSMsgBox("Tabela vazia", vbExclamation)
                If mskcdRegimeCasamento.Enabled Then
                    supVoltaCampo(mskcdRegimeCasamento)
                Else
                    supVoltaCampo(txtdsRegimeCasamento)
                End If
                cmdEstCivilAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            glbSnapShot.Close()
            ' Val turns the field text into a number for the SQL; an empty or non-numeric field
            ' becomes 0, so the query then looks for codes below 0.
            If Not supCreateRecordset("Select * from RegimeCasamento Where " & "CdRegimeCasamento < " & CStr(Val(mskcdRegimeCasamento.Text)) & " Order by CdRegimeCasamento Desc", False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma) Then
                cmdEstCivilAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            ' No smaller code exists, so the current record is already the first: the form keeps
            ' its values and only focus returns, to the code field if it is still editable, else
            ' to the description.
            If glbSnapShot.EOF Then
                glbSnapShot.Close()
                If mskcdRegimeCasamento.Enabled Then
                    supVoltaCampo(mskcdRegimeCasamento)
                Else
                    supVoltaCampo(txtdsRegimeCasamento)
                End If
                cmdEstCivilAnterior.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            glbSnapShot.MoveFirst()
            ' The loaded row exists, so a later Grava must UPDATE it rather than insert.
            LocInclui = CShort(0)

            mskcdRegimeCasamento.Text = CStr(glbSnapShot("CdRegimeCasamento").Value)
            txtdsRegimeCasamento.Text = CStr(glbSnapShot("DSRegimeCasamento").Value)
            glbSnapShot.Close()

            ' Delete and save follow the permission helpers for this form, and the key field is
            ' locked so the loaded code cannot be retyped.
            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdRegimeCasamento.Enabled = False
            supVoltaCampo(txtdsRegimeCasamento)
            cmdEstCivilAnterior.Enabled = True
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Deletes the record on screen inside a transaction. An empty description is taken as nothing
    ''' loaded and only returns focus. Before asking for confirmation it checks the Pessoa table: -1
    ''' from procuraRegimeCasamentoPessoa means people still reference the code and the delete is
    ''' refused with a message, while 99 means that check's query failed and the handler quits
    ''' silently. Confirmation comes before the authorization check, and the form is cleared whether
    ''' the DELETE succeeded or was rolled back.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Trata_Erro

        Dim Rst As Short

        If Trim(txtdsRegimeCasamento.Text) = "" Then
            supVoltaCampo(txtdsRegimeCasamento)
        Else
            Rst = procuraRegimeCasamentoPessoa(mskcdRegimeCasamento.Text)

            Select Case Rst
                Case -1
                    supSMsgBox("Há Pessoa(s) cadastrada(s) com este estado civil.", vbExclamation)
                    supVoltaCampo(txtdsRegimeCasamento)
                    Exit Sub
                Case 99
                    Exit Sub
            End Select

            If supConfirmaExclusao() Then
                If (Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui")) Then
                    Exit Sub
                End If

                ' The DELETE, the log entry and the DeletaFiltroResultadoCod call share one
                ' transaction, committed only after all three ran; a failed DELETE rolls back
                ' before anything is logged.
                supBeginTrans()
                glbSQL = "Delete from RegimeCasamento where CdRegimeCasamento = " & CStr(Val(mskcdRegimeCasamento.Text))
                If (Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma)) Then
                    supRollback()
                Else
                    supLogAtualizacao(sbbButtonBar.Menu, "EXC RegimeCasamento-cdRegimeCasamento:" & mskcdRegimeCasamento.Text)
                    DeletaFiltroResultadoCod(0, 0, 3)
                    supCommitTrans()
                End If
                Call supLimpaForm(Form)
            Else
                supVoltaCampo(txtdsRegimeCasamento)
            End If
        End If
        Exit Sub
' supVerificaErro decides recovery: vbYes resumes at the statement after the one that failed, vbNo
' clears the form, and any other answer just leaves the handler.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case vbYes
                Resume Next
            Case vbNo
                supLimpaForm(Form)
        End Select
    End Sub

    ''' <summary>
    ''' Saves the description for the code on screen, as an INSERT when LocInclui is -1 and as an
    ''' UPDATE otherwise. The description is required before anything runs. The statement and its
    ''' log entry share a transaction, and the form is cleared afterwards whether it succeeded or
    ''' was rolled back.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo Trata_Erro

        Dim bInclui As Short

        If (Not supCampoPreenchido(txtdsRegimeCasamento)) Then
            Exit Sub
        End If

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

        If (Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava")) Then Exit Sub

        supBeginTrans()

        ' bInclui uses the opposite encoding of LocInclui, 0 for an insert and -1 for an update,
        ' and only selects the INC or ALT tag of the log line.
        If LocInclui = CShort(-1) Then
            bInclui = CShort(0)
            glbSQL = "INSERT INTO RegimeCasamento (CdRegimeCasamento,DsRegimeCasamento)"
            glbSQL = glbSQL & " VALUES (" & CStr(Val(mskcdRegimeCasamento.Text))
            ' The description passes through supDuplicaAspas and is enclosed in double quotes
            ' (Chr(34)) as the SQL string literal, while the code goes in as a bare number through
            ' Val.
            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas((txtdsRegimeCasamento.Text)) & Chr(34) & ")"
        Else
            bInclui = CShort(-1)
            glbSQL = "UPDATE RegimeCasamento SET"
            glbSQL = glbSQL & " DsRegimeCasamento = " & Chr(34) & supDuplicaAspas(txtdsRegimeCasamento.Text) & Chr(34)
            glbSQL = glbSQL & " WHERE CdRegimeCasamento = " & CStr(Val(mskcdRegimeCasamento.Text))
        End If

        If (Not supCreateRecordset(glbSQL, False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma)) Then
            supRollback()
        Else
            ' Example: saving a new code 12 logs "INC RegimeCasamento-cdRegimeCasamento:12"; an
            ' existing one logs the same text tagged ALT.
            supLogAtualizacao(sbbButtonBar.Menu, (If(bInclui = 0, "INC", "ALT")) & " RegimeCasamento-cdRegimeCasamento:" & mskcdRegimeCasamento.Text)
            DeletaFiltroResultadoCod(0, 0, 3)
            supCommitTrans()
        End If

        supLimpaForm(Form)

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Exit Sub

' Same recovery rules as in Exclui; on vbNo the pointer is also reset because the normal reset
' line was skipped.
Trata_Erro:
        Select Case supVerificaErro(Err)
            Case vbYes
                Resume Next
            Case vbNo
                supLimpaForm(Form)
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        End Select
    End Sub

    ''' <summary>
    ''' Prints all rows ordered by code through the report helpers, reading them from its own
    ''' recordset RstRelatorio instead of glbSnapShot, after clearing the form. An empty table shows
    ''' a message and prints nothing. Otherwise report 231 is started with a header built from
    ''' glbNomeEmpresa and glbDtRef formatted as month/year, each enclosed in &lt;@ and @&gt;, and
    ''' one detail line is printed per row.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim RstRelatorio As DAORecordset

        Try
            Call supLimpaForm(Form)
            '************************************************************************************
            '* Cria novo SnapShot
            '************************************************************************************
            If Not supCreateRecordset("Select * from RegimeCasamento order by cdRegimeCasamento", False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma, RstRelatorio) Then Exit Sub

            ' RstRelatorio is closed further down on both branches, whether or not the report was
            ' started.
            If RstRelatorio.EOF Then
                supSMsgBox("Tabela Vazia", vbExclamation)
            Else
                '************************************************************************************
                '* Exibe ampulheta
                '************************************************************************************
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass

                '************************************************************************************
                '* Inicializa Relatorio
                '************************************************************************************
                If supInicializaRelatorio(231, "<@" & glbNomeEmpresa & "@><@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>", Nothing) Then
                    '************************************************************************************
                    '* Loop no relatorio
                    '************************************************************************************
                    While (Not RstRelatorio.EOF)
                        ' glbRelatorioCancelado lets the listing stop part-way;
                        ' supFinalizaRelatorio still runs for the lines already printed.
                        If glbRelatorioCancelado Then Exit While

                        '************************************************************************************
                        '* Carrega nomes dos campos
                        '************************************************************************************
                        glbColunas(1).dsTexto = CStr(RstRelatorio("CdRegimeCasamento").Value)
                        ' Column 2 holds a single space, so each detail line reads code, blank
                        ' column, description.
                        glbColunas(2).dsTexto = " "
                        glbColunas(3).dsTexto = CStr(RstRelatorio("DSRegimeCasamento").Value)

                        supMontaImprimeLinhaDetalhe()

                        RstRelatorio.MoveNext()
                    End While
                    '************************************************************************************
                    '* Se necessario, imprime Total da Secao e/ou Total Geral
                    '************************************************************************************
                    supFinalizaRelatorio(Nothing)
                End If
            End If
            '************************************************************************************
            '* Fecha snapshot
            '************************************************************************************
            RstRelatorio.Close()

            '************************************************************************************
            '* Volta ampulheta
            '************************************************************************************
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault
            supVoltaCampo(mskcdRegimeCasamento)
        Catch EW_Err As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets the form for a new entry: buttons off, fields cleared and the code field re-enabled
    ''' through Limpa_Form, then the next code from fugBuscaProximoCodigo for
    ''' REGIMECASAMENTO.CDREGIMECASAMENTO is proposed as integer text via CInt and CStr. Grava still
    ''' relies on Leitura, run when the code field is left, to set LocInclui for the proposed code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Call Limpa_Form()

            mskcdRegimeCasamento.Text = CStr(CInt(fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "REGIMECASAMENTO", "CDREGIMECASAMENTO", "")))
            supVoltaCampo(mskcdRegimeCasamento)
        Catch EW_Err As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the lowest code through a Top 1 query in ascending order; RecordCount = 0
    ''' on that query means the table is empty, which shows a message and returns focus to the code
    ''' field.
    ''' </summary>
    Public Sub cmdPrimeiroEstCivil_Click()
        Try
            cmdPrimeiroEstCivil.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

            If Not supCreateRecordset("Select top 1 * from RegimeCasamento Order by CdRegimeCasamento", False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma) Then Exit Sub

            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela Vazia", vbExclamation)
                supVoltaCampo(mskcdRegimeCasamento)
                cmdPrimeiroEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If

            LocInclui = CShort(0)

            mskcdRegimeCasamento.Text = CStr(glbSnapShot("CdRegimeCasamento").Value)
            txtdsRegimeCasamento.Text = CStr(glbSnapShot("DSRegimeCasamento").Value)
            glbSnapShot.Close()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdRegimeCasamento.Enabled = False
            supVoltaCampo(txtdsRegimeCasamento)
            cmdPrimeiroEstCivil.Enabled = True
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the smallest code above the one on screen, mirroring cmdEstCivilAnterior:
    ''' the first query only detects an empty table, the second uses Top 1 in ascending order.
    ''' Example: with codes 3, 5 and 9 and 5 on screen, 9 is loaded; with 9 on screen nothing
    ''' changes and only focus returns.
    ''' </summary>
    Public Sub cmdProximoEstCivil_Click()
        Try
            cmdProximoEstCivil.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

            If Not supCreateRecordset("Select Top 1 * from RegimeCasamento", False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma) Then
                cmdProximoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela Vazia", vbExclamation)
                If mskcdRegimeCasamento.Enabled Then
                    supVoltaCampo(mskcdRegimeCasamento)
                Else
                    supVoltaCampo(txtdsRegimeCasamento)
                End If
                cmdProximoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            glbSnapShot.Close()
            ' An empty code field counts as 0 through Val, so this query then loads the first code
            ' above 0.
            If Not supCreateRecordset("Select Top 1 * from RegimeCasamento Where " & "CdRegimeCasamento > " & CStr(Val(mskcdRegimeCasamento.Text)) & " Order by CdRegimeCasamento", False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma) Then
                cmdProximoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                If mskcdRegimeCasamento.Enabled Then
                    supVoltaCampo(mskcdRegimeCasamento)
                Else
                    supVoltaCampo(txtdsRegimeCasamento)
                End If
                cmdProximoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            LocInclui = CShort(0)

            mskcdRegimeCasamento.Text = CStr(glbSnapShot("CdRegimeCasamento").Value)
            txtdsRegimeCasamento.Text = CStr(glbSnapShot("DSRegimeCasamento").Value)
            glbSnapShot.Close()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdRegimeCasamento.Enabled = False
            supVoltaCampo(txtdsRegimeCasamento)
            cmdProximoEstCivil.Enabled = True
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the row with the highest code through Top 1 in descending order, mirroring
    ''' cmdPrimeiroEstCivil, including its empty-table message.
    ''' </summary>
    Public Sub cmdUltimoEstCivil_Click()
        Try
            cmdUltimoEstCivil.Enabled = False
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

            If Not supCreateRecordset("Select Top 1 * from RegimeCasamento Order by CdRegimeCasamento Desc", False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma) Then Exit Sub
            If glbSnapShot.RecordCount = 0 Then
                glbSnapShot.Close()
                supSMsgBox("Tabela Vazia", vbExclamation)
                supVoltaCampo(mskcdRegimeCasamento)
                cmdUltimoEstCivil.Enabled = True
                VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
                Exit Sub
            End If
            LocInclui = CShort(0)

            mskcdRegimeCasamento.Text = CStr(glbSnapShot("CdRegimeCasamento").Value)
            txtdsRegimeCasamento.Text = CStr(glbSnapShot("DSRegimeCasamento").Value)
            glbSnapShot.Close()

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
            sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
            sbbButtonBar.Buttons("Limpa").Enabled = True
            mskcdRegimeCasamento.Enabled = False
            supVoltaCampo(txtdsRegimeCasamento)
            cmdUltimoEstCivil.Enabled = True
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Prepares the form on opening as sbbButtonBar_Limpa does, with cleared fields, an editable
    ''' code field and the next free code proposed, then applies ajustaPropriedadesPadrao to the
    ''' form.
    ''' </summary>
    Public Sub Form_Load()
        Try
            '**********************************************************************************
            '*** Exibe ampulheta
            '**********************************************************************************
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbHourglass 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

            Call Limpa_Form()
            mskcdRegimeCasamento.Text = CStr(CInt(fugBuscaProximoCodigo(glbDatabase, glbDataBaseODBC, "REGIMECASAMENTO", "CDREGIMECASAMENTO", "")))


            ajustaPropriedadesPadrao(Form)
            '**********************************************************************************
            '*** Volta ampulheta
            '**********************************************************************************
            VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault 'UPGRADE_WARNING: Screen property UserForm.MousePointer has a new behavior. Click for more: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'

        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Looks up the typed code. If it is found, LocInclui becomes 0, the stored description is
    ''' shown and Exclui follows its permission helper. If it is not found, LocInclui becomes -1 so
    ''' Grava inserts, and the description is left as typed. In both cases Grava follows its
    ''' permission helper and the code field is locked; if the query itself fails nothing changes
    ''' and the field stays editable.
    ''' </summary>
    Private Sub Leitura()
        If Not supCreateRecordset("Select * from RegimeCasamento " & "where CdRegimeCasamento = " & CStr(Val(mskcdRegimeCasamento.Text)), False, glbDatabase, glbDataBaseODBC, vbUseODBC, glbPlataforma) Then Exit Sub

        If glbSnapShot.EOF = False Then
            LocInclui = CShort(0)

            txtdsRegimeCasamento.Text = CStr(glbSnapShot("DSRegimeCasamento").Value)

            sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        Else
            LocInclui = CShort(-1)
        End If
        glbSnapShot.Close()

        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        mskcdRegimeCasamento.Enabled = False
    End Sub

    ''' <summary>
    ''' Clears both fields, turns off Grava and Exclui and re-enables the code field, undoing the
    ''' lock that Leitura and the navigation handlers apply; LocInclui keeps its value.
    ''' </summary>
    Private Sub Limpa_Form()
        Try

            '********************************************************************************************
            '*  Limpa os campos do formulario                                                           *
            '********************************************************************************************
            mskcdRegimeCasamento.Clear()
            txtdsRegimeCasamento.Clear()

            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdRegimeCasamento.Enabled = True
        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub mskcdRegimeCasamento_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            '*******************************************************************************
            '*  Usuario pressionou uma tecla                                               *
            '*                                                                             *
            '*  Argumentos:                                                                *
            '*                                                                             *
            '*      KeyCode = codigo da tecla (0 se nenhuma foi pressionada)               *
            '*                                                                             *
            '*******************************************************************************
            Select Case KeyCode
            End Select

        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Runs the lookup when focus leaves the code field, except when focus moves to one of the four
    ''' navigation buttons or the button bar, since those handlers replace or use the code
    ''' themselves. A value that fails validation or is empty stops here, leaving the field unlocked
    ''' and LocInclui unchanged.
    ''' </summary>
    Public Sub mskcdRegimeCasamento_Leave()
        Try

            If Me.Form.ActiveControl6 Is cmdPrimeiroEstCivil Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdEstCivilAnterior Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdProximoEstCivil Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is cmdUltimoEstCivil Then
                Exit Sub
            End If

            If Me.Form.ActiveControl6 Is sbbButtonBar Then
                Exit Sub
            End If

            If (Not supValidaCampo(mskcdRegimeCasamento)) Then
                Exit Sub
            End If
            If (Not supCampoPreenchido(mskcdRegimeCasamento)) Then
                Exit Sub
            End If

            Call Leitura()

        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Checks whether any Pessoa row uses the given code, reading from the company database
    ''' glbDataBaseEmpresa rather than glbDatabase. It returns 0 when none does, -1 when at least
    ''' one does and 99 when the query could not run. The parameter shadows the field of the same
    ''' name and receives its text, which Val turns into a number, so "12" becomes 12.
    ''' </summary>
    Private Function procuraRegimeCasamentoPessoa(ByVal mskcdRegimeCasamento) As Short
        Dim Rst As Short

        Rst = CShort(0)

        glbSQL = "SELECT CdRegimeCasamento from Pessoa where CdRegimeCasamento = " & CStr(Val(mskcdRegimeCasamento))
        If Not supCreateRecordset(glbSQL, False, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, vbUseODBC, glbPlataforma) Then
            Rst = 99
        Else
            If glbSnapShot.RecordCount > 0 Then
                Rst = -1
            End If
            glbSnapShot.Close()
        End If

        Return Rst
    End Function

    ''' <summary>
    ''' Validates the description and requires it to be filled when focus leaves it; nothing is
    ''' saved here, which is left to Grava.
    ''' </summary>
    Public Sub txtDsRegimeCasamento_Leave()
        Try

            If (Not supValidaCampo(txtdsRegimeCasamento)) Then
                Exit Sub
            End If

            If (Not supCampoPreenchido(txtdsRegimeCasamento)) Then Exit Sub

        Catch EW_Err As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the hosting form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
