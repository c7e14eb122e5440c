' Edits the list of fixation entries (a start-of-validity date and a fixation code) held in
' TCSPAgentesPoliticosFixacao for one agent code from TCSPAgentesPoliticos. An agent code is
' chosen by typing it, through a lookup, or with the first/previous/next/last buttons.
' LeituraAgente then loads the description and the entries into the in-memory array
' locTabelaCampo. The grid reads that array through its Fetch event and writes it back through
' CellValidate. Saving replaces every stored entry for the agent with the array's non-blank
' entries inside one transaction.
Imports SUControls
Imports SULibrary
Imports VBLibrary


Public Class clrTCSPFormasFixacao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Set True in Form_Load and read in Form_Paint, so the form is cleared only on the first
    ''' paint.
    ''' </summary>
    Private LocPrimeiraVez As Short
    ''' <summary>
    ''' Set True by LeituraAgente when the agent row exists; reset to False in mskcdAgente_Leave
    ''' before a new lookup.
    ''' </summary>
    Private locTopicoExiste As Short
    ''' <summary>
    ''' Shared loop counter for Grava, excluilinha and IncluiNovaLinha; any of these loops
    ''' overwrites it.
    ''' </summary>
    Private x As Short
    Private locTabItens() As String

    ''' <summary>
    ''' Backing store for the grid: slot 0 is never shown, so array index n is grid row n. campo1 is
    ''' the date text (LeituraAgente writes it as DD/MM/YYYY) and campo2 is the fixation code text.
    ''' </summary>
    Private locTabelaCampo() As typQualquer

    ''' <summary>
    ''' Holds a clone of glbSnapShot so the shared snapshot can be closed before the agent code is
    ''' copied out.
    ''' </summary>
    Private snpWk As DAORecordset

    Public WithEvents cmdAnterior As SUControls.ISUCommandButton
    Public WithEvents mskcdAgente As SUControls.ISUMask
    Public WithEvents txtDsAgente As SUControls.ISUMask
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrnrCampo As SUControls.ISUGrid
    Public WithEvents cmdPrimeiro As SUControls.ISUCommandButton
    Public WithEvents cmdProximo As SUControls.ISUCommandButton
    Public WithEvents cmdUltimo As SUControls.ISUCommandButton

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Loads the agent whose code is the largest one below the code currently typed. Empty or
    ''' non-numeric text gives 0 through Val, so only codes below 0 would match.
    ''' </summary>
    Public Sub cmdAnterior_Click()

        Try

            'Movimenta Registro
            cmdAnterior.Enabled = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
            "SELECT * FROM TCSPAgentesPoliticos " &
            "WHERE cdAgente in" &
            " (SELECT max(cdAgente) FROM TCSPAgentesPoliticos " &
            "WHERE cdAgente < " & CStr(CInt(Val(mskcdAgente.Text))) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' EOF means no smaller code exists; the current record stays on screen and focus goes
            ' back to whichever key field is editable.
            If glbSnapShot.EOF = True Then

                glbSnapShot.Close()

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                cmdAnterior.Enabled = True

                If mskcdAgente.Enabled = True Then
                    supVoltaCampo(mskcdAgente)
                Else
                    supVoltaCampo(txtDsAgente)
                End If

                Exit Sub

            End If

            ' The code is read from the clone because glbSnapShot is closed first.
            snpWk = glbSnapShot.Clone()

            glbSnapShot.Close()

            mskcdAgente.Text = snpWk.Item("cdAgente").Value
            snpWk.Close()
            ' LeituraAgente takes the code from mskcdAgente.Text, so the field must be set before
            ' this call.
            LeituraAgente()


            cmdAnterior.Enabled = True

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            supVoltaCampo(txtDsAgente)

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' Fills the global lookup parameters, opens the lookup screen, and loads the agent whose
    ''' cdAgente comes back in glbItemSelect.
    ''' </summary>
    Public Sub mskcdAgente_ButtonClick()

        Try
            VB6Methods.DoEvents6()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass


            glbTituloConsulta = "Agentes Políticos"
            glbNomeTabela = "TCSPAgentesPoliticos"
            glbCampo = "cdAgente @dsAgente"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "cdAgente"
            glbSQL = "SELECT * FROM TCSPAgentesPoliticos"
            glbSQL = glbSQL & " ORDER BY cdAgente"
            ' Platform 1 identifies the company database by name with a blank connect string; any
            ' other platform uses the ODBC connect string with a blank database name.
            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If


            'Chama tela de consultas
            supConsultaTabela("", Nothing)

            ' An empty selection means the lookup was dismissed, so nothing is loaded and focus
            ' returns to the code field.
            If glbItemSelect <> "" Then
                mskcdAgente.Text = glbItemSelect
                LeituraAgente()
            Else
                supVoltaCampo(mskcdAgente)
            End If


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try


    End Sub

    ''' <summary>
    ''' The competence field must pass validation and be filled. Its year later filters the date
    ''' lookup in tgrnrCampo_ButtonClick.
    ''' </summary>
    Public Sub mskdtCompetencia_Leave()
        Try

            If supValidaCampo(mskdtCompetencia) = False Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskdtCompetencia) Then
                supVoltaCampo(mskdtCompetencia)
                Exit Sub
            End If


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' After confirmation and an authorization check, deletes all TCSPAgentesPoliticosFixacao rows
    ''' for the agent code in one transaction, logs it, commits and clears the form. The only
    ''' statement run targets the fixation table.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        'Declaração de Variáveis
        Dim locMensagem As String

        Try

            ' The confirmation text is assigned only when the code is positive.
            If Val(mskcdAgente.Text) > 0 Then

                locMensagem = "M0002 - Confirma a exclusão do Agente Político e seus Cargos?"

            End If

            If supFMsgBox(locMensagem, vbYesNo + vbQuestion, 0) = vbYes Then

                If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If


                ' The delete and the log entry share one transaction; if the delete fails, it is
                ' rolled back and the form keeps its contents.
                supBeginTrans()

                If Not supCreateRecordset(
                "DELETE FROM  TCSPAgentesPoliticosFixacao" &
                " WHERE cdAgente = " & CStr(Val(mskcdAgente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then

                    supRollback()

                    Exit Sub

                End If

                supLogAtualizacao("Exclui", "EXC TCSPAgentesPoliticosCargos: " &
                    "Código:" & mskcdAgente.Text)

                supCommitTrans()

                supLimpaForm(Form)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Saves by replace-all: permission, required fields and authorization are checked first. The
    ''' agent's fixation rows are then deleted and every non-blank array entry is inserted again.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            If supPermiteGravacao(Form, False, True) = False Then Exit Sub

            If supCampoPreenchido(mskcdAgente) = False Then Exit Sub
            If supCampoPreenchido(txtDsAgente) = False Then Exit Sub


            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If


            Select Case glbPlataforma

                Case 1

                Case 0

            End Select

            supBeginTrans()

            ' An upper bound of 0 means the array holds only the unused slot, so nothing is
            ' deleted or inserted and an empty transaction is committed.
            If VB6ArrayMethods.UBound6(locTabelaCampo, 1) > 0 Then
                'Deleta tudo !
                If Not supCreateRecordset(
                    "DELETE FROM  TCSPAgentesPoliticosFixacao" &
                    " WHERE cdAgente = " & CStr(Val(mskcdAgente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then

                    supRollback()
                    ' On any failure, the transaction is rolled back and the form is cleared, so
                    ' unsaved grid edits are lost.
                    supLimpaForm(Form)

                    Exit Sub

                End If

                'Insere de Novo !
                For x = 1 To VB6ArrayMethods.UBound6(locTabelaCampo, 1)

                    ' The date text is reformatted month-first between # delimiters, the
                    ' Jet/Access date literal form. The code goes through Val, so non-numeric text
                    ' is stored as 0.
                    If Trim(locTabelaCampo(x).campo1) <> "" Then
                        If Not supCreateRecordset(
                            "INSERT INTO TCSPAgentesPoliticosFixacao (" &
                            "dtInicioValidade, " &
                            "cdAgente, " &
                            "cdFixacao" &
                             ") VALUES (" &
                            "#" & VB6Methods.Format6(locTabelaCampo(x).campo1, "MM/DD/YYYY", 0, 0) & "#," &
                             CStr(Val(mskcdAgente.Text)) & "," &
                             Val(locTabelaCampo(x).campo2) & ") ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then

                            supRollback()

                            supLimpaForm(Form)

                            Exit Sub

                        End If
                    End If

                Next

            End If


            supCommitTrans()

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try
    End Sub

    ''' <summary>
    ''' Resets the form for a new agent: the array goes back to slot 0 only, the grid to zero rows,
    ''' and the key field is re-enabled. Save and delete are disabled until an agent is loaded.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()


        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            tgrnrCampo.Refresh(0)

            mskcdAgente.Clear()

            txtDsAgente.Clear()

            mskcdAgente.Enabled = True
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            ' Runs after the code field was cleared, so the field ends up proposing the next
            ' unused code.
            sequencia()
            supVoltaCampo(mskcdAgente)

            ' Only the year of the reference date is kept in the competence field.
            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "yyyy", 0, 0)


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try


    End Sub

    ''' <summary>
    ''' TOP 1 in ascending order gives the smallest agent code. An empty table ends at EOF with the
    ''' button re-enabled.
    ''' </summary>
    Public Sub cmdPrimeiro_Click()

        Try
            cmdPrimeiro.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
                "SELECT TOP 1 * FROM TCSPAgentesPoliticos " &
                "ORDER BY cdAgente", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdPrimeiro.Enabled = True

                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()

            mskcdAgente.Text = snpWk.Item("cdAgente").Value
            snpWk.Close()

            LeituraAgente()

            cmdPrimeiro.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            supVoltaCampo(txtDsAgente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Loads the smallest code greater than the current one. Example: current 7 with codes 5, 9 and
    ''' 12 stored gives 9. At EOF, nothing changes and focus returns to the editable key field.
    ''' </summary>
    Public Sub cmdProximo_Click()
        Try
            cmdProximo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
            "SELECT TOP 1 * FROM TCSPAgentesPoliticos " &
            "WHERE cdAgente > " & CStr(CInt(Val(mskcdAgente.Text))) & " " &
            "ORDER BY cdAgente ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdProximo.Enabled = True

                If mskcdAgente.Enabled = True Then
                    supVoltaCampo(mskcdAgente)
                Else
                    supVoltaCampo(txtDsAgente)
                End If

                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()

            mskcdAgente.Text = snpWk.Item("cdAgente").Value
            snpWk.Close()

            LeituraAgente()

            cmdProximo.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            supVoltaCampo(txtDsAgente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Descending order with TOP 1 gives the largest agent code.
    ''' </summary>
    Public Sub cmdUltimo_Click()

        Try
            cmdUltimo.Enabled = False
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset(
            "SELECT TOP 1 * FROM TCSPAgentesPoliticos " &
            "ORDER BY cdAgente DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If glbSnapShot.EOF = True Then
                glbSnapShot.Close()
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                cmdUltimo.Enabled = True

                Exit Sub
            End If

            snpWk = glbSnapShot.Clone()
            glbSnapShot.Close()

            mskcdAgente.Text = snpWk.Item("cdAgente").Value
            snpWk.Close()
            LeituraAgente()

            cmdUltimo.Enabled = True
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            supVoltaCampo(txtDsAgente)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Removes the current grid row from the array by shifting each later entry down one slot and
    ''' then shrinking the array by one. Example: Rows 3 and RowIndex 2 copy entry 3 into slot 2,
    ''' and the upper bound goes from 3 to 2.
    ''' </summary>
    Private Sub excluilinha()

        ' RowIndex 0 or below means no data row is current, so nothing is removed.
        If tgrnrCampo.RowIndex <= 0 Then

            Exit Sub

        End If

        For x = tgrnrCampo.RowIndex + 1 To tgrnrCampo.Rows
            locTabelaCampo(x - 1).campo1 = locTabelaCampo(x).campo1
            locTabelaCampo(x - 1).campo2 = locTabelaCampo(x).campo2
            locTabelaCampo(x - 1).campo3 = locTabelaCampo(x).campo3
        Next

        ReDim Preserve locTabelaCampo(VB6ArrayMethods.UBound6(locTabelaCampo, 1) - 1)

        ' When the last entry is removed, a blank line is added so the grid always has a row to
        ' type into.
        If VB6ArrayMethods.UBound6(locTabelaCampo, 1) = 0 Then
            IncluiNovaLinha()
            Exit Sub
        End If
        tgrnrCampo.Rows = VB6ArrayMethods.UBound6(locTabelaCampo, 1)
        tgrnrCampo.Refresh(0)

    End Sub

    ''' <summary>
    ''' Applies the form defaults and arms the first-paint clear. It requires a valid reference
    ''' date, and seeds the competence year and the proposed next code.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)
            LocPrimeiraVez = True

            ' Without a valid reference date, a message is shown and Ctrl+F4 is queued to close
            ' the window.
            If VB6Methods.IsDate6(glbDtRef) = False Then

                supSMsgBox("Falta Data da Folha!", vbCritical)

                SendKeys("^{F4}", False)

            End If

            ' Column 1 holds the date, which tgrnrCampo_ButtonClick can fill from the lookup it
            ' opens.
            tgrnrCampo.Column(1).HelpButton = True

            mskdtCompetencia.Text = VB6Methods.Format6(VB6Methods.CDate6(glbDtRef), "yyyy", 0, 0)

            VB6Methods.DoEvents6()

            sequencia()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Public Sub Form_Paint()

        Try

            If LocPrimeiraVez = True Then

                LocPrimeiraVez = False

                supLimpaForm(Form)

            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Appends one blank line only when every existing entry has a date. Val reads the leading
    ''' digits up to the first slash, so a filled DD/MM/YYYY gives the day (1 to 31) and a blank
    ''' gives 0. This keeps at most one trailing blank line.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        For x = 1 To UBound(locTabelaCampo)
            If Val(locTabelaCampo(x).campo1) = 0 Then
                Exit Sub
            End If
        Next x

        ReDim Preserve locTabelaCampo(UBound(locTabelaCampo) + 1)
        tgrnrCampo.Rows = UBound(locTabelaCampo)
        tgrnrCampo.Refresh()

    End Sub

    ''' <summary>
    ''' Loads the agent named by mskcdAgente.Text: its description first, then its fixation rows
    ''' into slots 1..n of the array. It then adds the trailing blank line, sets the buttons from
    ''' the permission checks and locks the key field. Only Limpa re-enables the key field.
    ''' </summary>
    Private Sub LeituraAgente()
        'Declaração de Variáveis
        Dim rsAgente As DAORecordset

        txtDsAgente.Clear()

        If Not supCreateRecordset(
            "SELECT * FROM TCSPAgentesPoliticos " &
            "where cdAgente = " & CStr(Val(mskcdAgente.Text)) & " " &
            "ORDER BY cdAGente", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsAgente) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If rsAgente.EOF = False Then
            locTopicoExiste = True

            ' A Null description is shown as a single space. When no agent row exists, the field
            ' stays cleared, and mskcdAgente_Leave treats that as a new agent.
            txtDsAgente.Text = IIf(IsNull(rsAgente.Item("dsAgente").Value), " ", rsAgente.Item("dsAgente").Value)

        End If

        rsAgente.Close()

        ' Resets to slot 0 only before refilling, so stale entries from a previous agent never
        ' survive.
        ReDim locTabelaCampo(0)


        If Not supCreateRecordset(
            "SELECT * FROM TCSPAgentesPoliticosFixacao " &
            "where cdAgente = " & CStr(Val(mskcdAgente.Text)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rsAgente) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        Do While rsAgente.EOF = False
            ' Grows by one slot per record, and the grid row count follows the upper bound, so
            ' record k lands in slot and grid row k.
            ReDim Preserve locTabelaCampo(0 To UBound(locTabelaCampo) + 1)

            locTabelaCampo(UBound(locTabelaCampo)).campo1 = VB6Methods.Format6(rsAgente.Item("DtInicioValidade").Value, "DD/MM/YYYY", 0, 0)
            locTabelaCampo(UBound(locTabelaCampo)).campo2 = CStr(rsAgente.Item("cdFixacao").Value)

            tgrnrCampo.Rows = UBound(locTabelaCampo)
            tgrnrCampo.RowIndex = UBound(locTabelaCampo)

            rsAgente.MoveNext()

        Loop

        If rsAgente.EOF = False Then
            tgrnrCampo.Refresh()
        End If

        rsAgente.Close()

        ' Adds the blank line for a new entry after the stored ones, and the grid is then
        ' positioned on the last line.
        IncluiNovaLinha()
        supTGPosicionaUltimaLinha(tgrnrCampo)

        sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
        sbbButtonBar.Buttons("Limpa").Enabled = True

        mskcdAgente.Enabled = False

        VB6Methods.DoEvents6()

    End Sub

    ''' <summary>
    ''' Moving from the code field to a navigation button skips the lookup, because those buttons
    ''' load the agent themselves.
    ''' </summary>
    Public Sub mskcdAgente_Leave()

        Try
            If Form.ActiveControl6 Is cmdAnterior Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdPrimeiro Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdProximo Then
                Exit Sub
            End If
            If Form.ActiveControl6 Is cmdUltimo Then
                Exit Sub
            End If

            If supValidaCampo(mskcdAgente) = False Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskcdAgente) Then
                supVoltaCampo(mskcdAgente)
                Exit Sub
            End If


            ' Clears the grid and the array before loading, so a code with no rows shows an empty
            ' list.
            ReDim locTabelaCampo(0)
            tgrnrCampo.Rows = 0
            tgrnrCampo.Refresh(0)
            locTopicoExiste = False

            LeituraAgente()

            ' An empty description means the code is not yet registered, so focus goes to the
            ' description for a new entry.
            If txtDsAgente.Text = "" Then
                IncluiNovaLinha()
                supVoltaCampo(txtDsAgente)
            End If


        Catch ex As Exception

            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Proposes the next code as the highest stored code plus one. Example: MAX 41 gives "42". An
    ''' empty table returns Null, which gives "1".
    ''' </summary>
    Private Sub sequencia()

        If Not supCreateRecordset(
            "SELECT MAX(cdAgente) as Ultimo " &
            "FROM TCSPAgentesPoliticos ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If IsNull(glbSnapShot.Item("Ultimo").Value) = False Then
            mskcdAgente.Text = glbSnapShot.Item("Ultimo").Value + 1
        Else
            mskcdAgente.Text = "1"
        End If

        glbSnapShot.Close()

    End Sub

    Public Sub tgrnrCampo_CellChange()

        Try

            supTGCellChange(tgrnrCampo)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' A click on column 2 is sent back to column 1. Column 3 is reachable only when the row
    ''' already has a date.
    ''' </summary>
    Public Sub tgrnrCampo_Click()
        Try
            If tgrnrCampo.ColumnIndex = 2 Then
                tgrnrCampo.ColumnIndex = 1
            End If

            If tgrnrCampo.ColumnIndex = 3 Then
                If locTabelaCampo(tgrnrCampo.RowIndex).campo1 = "" Then
                    tgrnrCampo.ColumnIndex = 1
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' Opens a lookup of MovimentoAtoLegalTabela rows whose cdChave is the agent code, whose
    ''' cdTabela is 1, and whose start-of-validity year equals the competence year. The chosen
    ''' dtInicioValidade is written into the grid.
    ''' </summary>
    Public Sub tgrnrCampo_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Configura Consulta

            If glbPlataforma = 1 Then
                glbConnect = ""
                glbNomeDatabase = glbDataBaseEmpresa.Name
            Else
                glbNomeDatabase = ""
                glbConnect = glbDatabaseEmpresaODBC.Connect
            End If

            glbTituloConsulta = "Movimento Ato Legal Tabela"
            glbNomeTabela = "MovimentoAtoLegalTabela"
            glbCampo = "[cdTipoMovimentoAto][DsTipoMovimentoAto][cdTipoDocumentoLegal]" &
            "[dsTipoDocumentoLegal][DtInicioValidade][DtAnoDocumentoLegal]" &
            "[NrDocumentoLegal]"

            glbNomeColunas = "[Tipo] [Ato] [Tipo] [Docto] " &
            "[Data Movto] [Ano] [Número]"

            glbTamanhoColunas = "5 20 5 20 12 5 15"


            glbRetorno = "dtInicioValidade"

            glbSQL = "Select MovimentoAtoLegalTabela.*, "

            glbSQL = glbSQL & " (Select DsTipoMovimentoAto from AtoTipoMovimento "
            glbSQL = glbSQL & "  where AtoTipoMovimento.CdTipoMovimentoAto = MovimentoAtoLegalTabela.CdTipoMovimentoAto) as DsTipoMovimentoAto,"

            glbSQL = glbSQL & " (Select dsTipoDocumentoLegal from TipoDocumentoLegal"
            glbSQL = glbSQL & "  where   TipoDocumentoLegal.CdTipoDocumentoLegal = MovimentoAtoLegalTabela.CdTipoDocumentoLegal) as dsTipoDocumentoLegal "

            glbSQL = glbSQL & "  from MovimentoAtoLegalTabela"

            glbSQL = glbSQL & " where cdChave = " & CStr(Val(mskcdAgente.Text))
            glbSQL = glbSQL & " and   cdTabela = 1"


            ' Val of the formatted competence text yields the year number compared with
            ' year(DtInicioValidade).
            glbSQL = glbSQL & " AND year(MovimentoAtoLegalTabela.DtInicioValidade) " &
                " = " & CStr(Val(mskdtCompetencia.FormattedText))

            supConsultaTabela("", Nothing)
            ' After the selection is placed in the grid, TAB moves on and glbItemSelect is reset
            ' to Null so later lookups do not see this value.
            If glbItemSelect <> "" Then
                supTGItemSelect(tgrnrCampo)
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    Public Sub tgrnrCampo_ColumnChange()
        Try

            ' Help context IDs are set only in the desktop environment; both columns share the
            ' same ID.
            If supAmbienteDesktop() Then

                Select Case tgrnrCampo.ColumnIndex

                    Case 1
                        CObj(tgrnrCampo).HelpContextID = 325040

                    Case 2
                        CObj(tgrnrCampo).HelpContextID = 325040

                End Select

            End If


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The grid asks for each cell's text, which is served from the array slot with the same index
    ''' as the row. The handler returns without a value while the current row index is 0.
    ''' </summary>
    Public Sub tgrnrCampo_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try
            'Retorna Valores para o Grid

            If tgrnrCampo.RowIndex = 0 Then
                Exit Sub
            End If

            Select Case col

                Case 1 : Value = locTabelaCampo(Row).campo1

                Case 2 : Value = locTabelaCampo(Row).campo2

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_Enter()
        Try
            supTGGotFocus(tgrnrCampo)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub tgrnrCampo_RowInsert(ByVal Row As Integer)

        Try

            IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrnrCampo_RowDelete(ByVal Row As Integer)

        Try
            excluilinha()


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Stores an edited cell into the array slot matching its row. Cells that fail validation are
    ''' not stored.
    ''' </summary>
    Public Sub tgrnrCampo_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            If supValidaCampo(tgrnrCampo) = False Then
                Exit Sub
            End If

            Select Case col
                Case 1
                    locTabelaCampo(Row).campo1 = Value
                    tgrnrCampo.Refresh(0)
                Case 2
                    locTabelaCampo(Row).campo2 = Value
                    tgrnrCampo.Refresh(0)
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try


    End Sub

    ''' <summary>
    ''' The description is enforced as required only when an agent code is present.
    ''' </summary>
    Public Sub txtDsAgente_Leave()

        Try
            If supValidaCampo(txtDsAgente) = False Then
                Exit Sub
            End If

            If mskcdAgente.Text <> "" Then
                supCampoPreenchido(txtDsAgente)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
