' Loads, saves and deletes one explanatory note text for a report, choosing its storage by report
' number. Report 680 uses MGANEXO9NOTASEXPLICATIVAS in the movement database, keyed by period,
' managing unit and a fixed apuração of 1. Any other report uses LDONotasExplicativas in the PA
' database, keyed by report, LDO year, version and apuração. Form_Load copies the public glb*
' fields into the key masks. Form_Activate then reads any existing note and enables Exclui when it
' is found. Grava inserts or updates and Exclui deletes and logs, each inside a transaction, and
' all paths share one recordset.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio

Public Class clrLDONotasExplicativas
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' First-paint flag: Form_Load sets it to True and Form_Paint clears it to 0, so focus is
    ''' pushed to the note only once.
    ''' </summary>
    Private locPrimeiraVez As Short
    ''' <summary>
    ''' A single recordset reused by every lookup in this class; each path closes it before the next
    ''' query opens it again.
    ''' </summary>
    Private snpNExplicativa As VBLibrary.DAORecordset

    ''' <summary>
    ''' Filled by the caller before Form_Load; only non-empty values overwrite the matching mask
    ''' fields.
    ''' </summary>
    Public glbDtReferencia As String
    Public glbNrVersao As String
    Public glbNrRelatorio As String
    Public glbSqApuracao As String
    Public glbPeriodo As String


    ''' <summary>
    ''' Shows the year and version masks and hides the period, then reads the LDO note that matches
    ''' all four keys. Val turns a blank or non-numeric mask into 0 in the filter, so an empty
    ''' version field queries nrVersaoLDO = 0.
    ''' </summary>
    Private Sub subCarregaNotaExplicativaLDO()

        On Error GoTo TrataErro

        ' Disabled first so it ends up enabled only when a matching row is found below.
        sbbButtonBar.Buttons("Exclui").Enabled = False

        mskDtReferencia.Visible = True

        mskNrVersao.Visible = True

        mskPeriodo.Visible = False

        glbSQL = "Select * from LDONotasExplicativas"
        glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
        glbSQL = glbSQL & " and dtAnoLDO = " & Val(mskDtReferencia.Text)
        glbSQL = glbSQL & " and nrVersaoLDO = " & Val(mskNrVersao.Text)
        glbSQL = glbSQL & " and sqApuracao = " & Val(mskSqApuracao.Text)

        ' If the open fails, the pointer is reset and the note text is left as it was.
        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.RSOPEN_FORWARD, glbPlataforma, snpNExplicativa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpNExplicativa.EOF Then
            ' Only the first matching row is read into the note.
            mskNotaExplicativa.Text = snpNExplicativa("dsNotaExplicativa").Value
            sbbButtonBar.Buttons("Exclui").Enabled = True
        End If

        snpNExplicativa.Close()

        mskNrVersao.Visible = True

        ' For years after 2009 the version mask is hidden once loading ends, but its value still
        ' takes part in the filter above. For example, 2010 hides it and 2009 keeps it visible.
        If Val(mskDtReferencia.Text) > 2009 Then
            mskNrVersao.Visible = False
        End If


        Exit Sub

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Loader for report 680: hides year and version, shows the period and reads from the movement
    ''' database instead of the PA database.
    ''' </summary>
    Private Sub subCarregaNotaExplicativaRF()

        On Error GoTo TrataErro

        sbbButtonBar.Buttons("Exclui").Enabled = False

        mskDtReferencia.Visible = False

        mskNrVersao.Visible = False

        mskPeriodo.Visible = True


        ' On the desktop, the period mask takes the place of the hidden year mask.
        If supAmbienteDesktop() Then

            mskPeriodo.Top = mskDtReferencia.Top

            mskPeriodo.Left = mskDtReferencia.Left

        End If

        glbSQL = "SELECT TOP 1 * from MGANEXO9NOTASEXPLICATIVAS"
        glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
        ' Builds NrPeriodo as the last four characters followed by the first two of the formatted
        ' period. For example, "03/2015" gives "2015" & "03" = 201503, so the text must start with
        ' a two-digit month and end with a four-digit year.
        glbSQL = glbSQL & " and NrPeriodo = " & Val(Right(mskPeriodo.FormattedText, 4) & Left(mskPeriodo.FormattedText, 2))
        ' glbCdug is appended as it stands, without Val.
        glbSQL = glbSQL & " and cdUnidadeGestora = " & glbCdug
        ' Apuração is fixed at 1 for this table, and the mskSqApuracao value is ignored here.
        glbSQL = glbSQL & " and sqApuracao = 1"

        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOPEN_FORWARD, glbPlataforma, snpNExplicativa) Then
            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        If Not snpNExplicativa.EOF Then
            mskNotaExplicativa.Text = snpNExplicativa("dsNotaExplicativa").Value
            sbbButtonBar.Buttons("Exclui").Enabled = True
        End If

        snpNExplicativa.Close()

        Exit Sub

TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
    End Sub

    ''' <summary>
    ''' Chooses the loader by report number: 680 goes to the period-based table, and 103 and 920 go
    ''' through subTratamentoAnexo12. Any other value, including 0 from an empty field, goes to the
    ''' LDO loader.
    ''' </summary>
    Public Sub Form_Activate()

        sbbButtonBar.Buttons("Exclui").Enabled = False

        Select Case Val(mskNrRelatorio.Text)
            Case 680
                subCarregaNotaExplicativaRF()
            Case 103, 920
                subTratamentoAnexo12()
            Case Else

                subCarregaNotaExplicativaLDO()
        End Select

    End Sub

    ''' <summary>
    ''' Loads as an LDO note and then hides every key field, leaving only the note visible. The keys
    ''' still come from the values prefilled in Form_Load.
    ''' </summary>
    Private Sub subTratamentoAnexo12()

        subCarregaNotaExplicativaLDO()

        mskDtReferencia.Visible = False
        mskNrVersao.Visible = False
        mskPeriodo.Visible = False
        mskNrRelatorio.Visible = False
        mskSqApuracao.Visible = False

    End Sub

    ''' <summary>
    ''' Applies help ids, button permissions, transparent labels and centering, then prefills the
    ''' key masks; a Nothing or empty field keeps the mask's current text.
    ''' </summary>
    Public Sub Form_Load()

        'Programação do Help
        subPoeHelpContexIdObjetos(Me.Form)
        supAtribuiPermissaoBotoes(Me.Form)
        supTornaLabelTransparente(Me.Form)
        supCentralizaForm(Me.Form)

        If Not String.IsNullOrEmpty(glbDtReferencia) Then
            mskDtReferencia.Text = glbDtReferencia
        End If

        If Not String.IsNullOrEmpty(glbNrVersao) Then
            mskNrVersao.Text = glbNrVersao
        End If

        If Not String.IsNullOrEmpty(glbNrRelatorio) Then
            mskNrRelatorio.Text = glbNrRelatorio
        End If

        If Not String.IsNullOrEmpty(glbSqApuracao) Then
            mskSqApuracao.Text = glbSqApuracao
        End If

        If Not String.IsNullOrEmpty(glbPeriodo) Then
            mskPeriodo.Text = glbPeriodo
        End If

        locPrimeiraVez = True

    End Sub

    ''' <summary>
    ''' Runs only while the first-paint flag is set, clearing it before moving focus to the note.
    ''' </summary>
    Public Sub Form_Paint()

        If locPrimeiraVez = True Then
            locPrimeiraVez = 0

            supVoltaCampo(mskNotaExplicativa)

        End If

    End Sub


    ''' <summary>
    ''' Any edit to the note makes it savable again.
    ''' </summary>
    Public Sub mskNotaExplicativa_Change()

        sbbButtonBar.Buttons("Grava").Enabled = True

    End Sub

    ''' <summary>
    ''' Setting KeyAscii to 0 swallows Enter, so that key never reaches the note text.
    ''' </summary>
    Public Sub mskNotaExplicativa_KeyPress(ByRef KeyAscii As Short)

        If KeyAscii = 13 Then
            KeyAscii = 0
        End If

    End Sub

    ''' <summary>
    ''' Deletes the current note. It first checks outside any transaction that the row still exists,
    ''' and if the row is gone it warns that another user removed it and clears the form. It then
    ''' repeats the lookup inside a transaction, deletes, writes an audit log, commits and clears
    ''' the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        On Error GoTo Trata_Erro

        ' A result of 0 means the user declined the deletion.
        If supConfirmaExclusao() = 0 Then Exit Sub

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False


        ' Pre-check only; nothing is locked yet, which is why the lookup is repeated after the
        ' transaction starts.
        If Val(mskNrRelatorio.Text) = 680 Then

            'Rotina de teste se a Nota Explicativa existe no bd de movimento
            glbSQL = "SELECT TOP 1 * from MGANEXO9NOTASEXPLICATIVAS"
            glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
            glbSQL = glbSQL & " and NrPeriodo = " & Val(Right(mskPeriodo.FormattedText, 4) & Left(mskPeriodo.FormattedText, 2))
            glbSQL = glbSQL & " and cdUnidadeGestora = " & glbCdug
            glbSQL = glbSQL & " and sqApuracao = 1"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOPEN_FORWARD, glbPlataforma, snpNExplicativa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpNExplicativa.EOF Then
                snpNExplicativa.Close()
                supSMsgBox("Nota Explicativa não encontrada! A mesma foi excluída por outro usuário!", MsgBoxStyle.Exclamation)
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            snpNExplicativa.Close()

        Else
            glbSQL = "SELECT * FROM LDONotasExplicativas "
            glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
            glbSQL = glbSQL & " and dtAnoLDO = " & Val(mskDtReferencia.Text)
            glbSQL = glbSQL & " and nrVersaoLDO = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " and SqApuracao = " & Val(mskSqApuracao.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.RSOPEN_FORWARD, glbPlataforma, snpNExplicativa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpNExplicativa.EOF Then
                snpNExplicativa.Close()
                supSMsgBox("Nota Explicativa não encontrada! A mesma foi excluída por outro usuário!", MsgBoxStyle.Exclamation)
                supLimpaForm(Me.Form)
                Exit Sub
            End If
            snpNExplicativa.Close()

        End If


        ' The transaction and multi-user lock start before the second read, so the delete and its
        ' log entry are committed or rolled back together.
        sugBeginTrans()
        SugBloqueiaAcessoMultiUsuario()

        If Val(mskNrRelatorio.Text) <> 680 Then

            glbSQL = "SELECT * FROM LDONotasExplicativas "
            glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
            glbSQL = glbSQL & " and dtAnoLDO = " & Val(mskDtReferencia.Text)
            glbSQL = glbSQL & " and nrVersaoLDO = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " and sqApuracao = " & Val(mskSqApuracao.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.RSOPEN_FORWARD, glbPlataforma, snpNExplicativa) Then
                sugRollback()
                Exit Sub
            End If

            ' If the row disappeared between the two reads, no DELETE runs but the log entry is
            ' still written and committed.
            If Not snpNExplicativa.EOF Then
                glbSQL = "DELETE FROM LDONotasExplicativas"
                glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
                glbSQL = glbSQL & " and dtAnoLDO = " & Val(mskDtReferencia.Text)
                glbSQL = glbSQL & " and nrVersaoLDO = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " and sqApuracao = " & Val(mskSqApuracao.Text)

                ' The DELETE goes through supCreateRecordset with no recordset argument; a failure
                ' rolls back and continues in Trata_Erro.
                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.RSOPEN_DYNASET, glbPlataforma) Then
                    snpNExplicativa.Close()
                    sugRollback()
                    GoTo Trata_Erro
                End If
            End If

            snpNExplicativa.Close()

            glbFuncao = Me.Form.Text

            ' Log text for the LDO path, for example "Exclusão: Nota Explicativa - Relatório 12,
            ' LDO: 2015, Versão: 1, Apuração: 1".
            glbServico = "Exclusão: Nota Explicativa - Relatório " & Val(mskNrRelatorio.Text) & ", " & "LDO: " & Val(mskDtReferencia.Text) & ", " & "Versão: " & Val(mskNrVersao.Text) & ", " & "Apuração: " & Val(mskSqApuracao.Text)

            ' A failed log write rolls back the delete, so the row stays in place.
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = False Then
                sugRollback()
                supSMsgBox("M0425 - Erro na função de gravação do LOG de exclusão!", MsgBoxStyle.Critical)
                supLimpaForm(Me.Form)
                Exit Sub
            End If

        Else

            ' Same period-based key as the loader, now read inside the transaction.
            glbSQL = "SELECT TOP 1 * from MGANEXO9NOTASEXPLICATIVAS"
            glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
            glbSQL = glbSQL & " and NrPeriodo = " & Val(Right(mskPeriodo.FormattedText, 4) & Left(mskPeriodo.FormattedText, 2))
            glbSQL = glbSQL & " and cdUnidadeGestora = " & glbCdug
            glbSQL = glbSQL & " and sqApuracao = 1"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOPEN_FORWARD, glbPlataforma, snpNExplicativa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If Not snpNExplicativa.EOF Then
                glbSQL = "DELETE FROM MGANEXO9NOTASEXPLICATIVAS"
                glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
                glbSQL = glbSQL & " and NrPeriodo = " & Val(Right(mskPeriodo.FormattedText, 4) & Left(mskPeriodo.FormattedText, 2))
                glbSQL = glbSQL & " and cdUnidadeGestora = " & glbCdug
                glbSQL = glbSQL & " and sqApuracao = 1"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOPEN_DYNASET, glbPlataforma) Then
                    snpNExplicativa.Close()
                    sugRollback()
                    GoTo Trata_Erro
                End If
            End If

            snpNExplicativa.Close()

            glbFuncao = Me.Form.Text

            ' This log uses the period as displayed (for example "03/2015") plus the unit code and
            ' the fixed apuração 1.
            glbServico = "Exclusão: Nota Explicativa - Relatório " & Val(mskNrRelatorio.Text) & ", " & "Período: " & mskPeriodo.FormattedText & ", " & "UG: " & glbCdug & ", " & _
                                                                                                        "Apuração: " & 1
            If funIncluiLog(VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "A") = False Then
                sugRollback()
                supSMsgBox("M0425 - Erro na função de gravação do LOG de exclusão!", MsgBoxStyle.Critical)
                supLimpaForm(Me.Form)
                Exit Sub
            End If

        End If

        ' Commits only after both the delete and the log succeeded, then clears the form.
        supViabilizaBackup()
        sugCommitTrans()
        supLimpaForm(Me.Form)
        Exit Sub

' Any runtime error here rolls back, shows the pending system messages and clears the form.
Trata_Erro:
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me.Form)

    End Sub

    ''' <summary>
    ''' Upsert inside a transaction: it looks up the row by the same keys the loader used, inserts
    ''' when none exists and updates otherwise. It then commits, disables Grava and closes the form.
    ''' Any failed statement sends control to Trata_Erro.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        On Error GoTo Trata_Erro

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        sugBeginTrans()
        SugBloqueiaAcessoMultiUsuario()

        If Val(mskNrRelatorio.Text) <> 680 Then

            glbSQL = "SELECT * FROM LDONotasExplicativas "
            glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
            glbSQL = glbSQL & " and dtAnoLDO = " & Val(mskDtReferencia.Text)
            glbSQL = glbSQL & " and nrVersaoLDO = " & Val(mskNrVersao.Text)
            glbSQL = glbSQL & " and sqApuracao = " & Val(mskSqApuracao.Text)

            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.RSOPEN_FORWARD, glbPlataforma, snpNExplicativa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpNExplicativa.EOF Then

                glbSQL = "INSERT INTO LDONotasExplicativas ("
                glbSQL = glbSQL & "nrRelatorio, "
                glbSQL = glbSQL & "dtAnoLDO, "
                glbSQL = glbSQL & "nrVersaoLDO, "
                glbSQL = glbSQL & "dsNotaExplicativa, "
                glbSQL = glbSQL & "sqApuracao)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(mskNrRelatorio.Text)
                glbSQL = glbSQL & ", " & Val(mskDtReferencia.Text)
                glbSQL = glbSQL & ", " & Val(mskNrVersao.Text)
                ' The note is wrapped in double-quote characters after supDuplicaAspas. An empty
                ' note is stored as a single space, so "" becomes " ".
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(IIf(mskNotaExplicativa.Text = "", " ", mskNotaExplicativa.Text)) & Chr(34)
                glbSQL = glbSQL & ", " & Val(mskSqApuracao.Text) & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.RSOPEN_DYNASET, glbPlataforma) Then
                    sugRollback()
                    snpNExplicativa.Close()
                    GoTo Trata_Erro
                End If

            Else

                glbSQL = "UPDATE LDONotasExplicativas SET "
                glbSQL = glbSQL & " dsNotaExplicativa = " & Chr(34) & supDuplicaAspas(IIf(mskNotaExplicativa.Text = "", " ", mskNotaExplicativa.Text)) & Chr(34)
                glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
                glbSQL = glbSQL & " and dtAnoLDO = " & Val(mskDtReferencia.Text)
                glbSQL = glbSQL & " and nrVersaoLDO = " & Val(mskNrVersao.Text)
                glbSQL = glbSQL & " and sqApuracao = " & Val(mskSqApuracao.Text)

                If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.RSOPEN_DYNASET, glbPlataforma) Then
                    sugRollback()
                    snpNExplicativa.Close()
                    GoTo Trata_Erro
                End If

            End If

            snpNExplicativa.Close()

        Else
            glbSQL = "SELECT TOP 1 * from MGANEXO9NOTASEXPLICATIVAS"
            glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
            glbSQL = glbSQL & " and NrPeriodo = " & Val(Right(mskPeriodo.FormattedText, 4) & Left(mskPeriodo.FormattedText, 2))
            glbSQL = glbSQL & " and cdUnidadeGestora = " & glbCdug
            glbSQL = glbSQL & " and sqApuracao = 1"

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOPEN_FORWARD, glbPlataforma, snpNExplicativa) Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If snpNExplicativa.EOF Then
                glbSQL = "INSERT INTO MGANEXO9NOTASEXPLICATIVAS ("
                glbSQL = glbSQL & "nrRelatorio, "
                glbSQL = glbSQL & "NrPeriodo, "
                glbSQL = glbSQL & "cdUnidadeGestora, "
                glbSQL = glbSQL & "sqApuracao, "
                glbSQL = glbSQL & "dsNotaExplicativa) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & Val(mskNrRelatorio.Text)
                glbSQL = glbSQL & ", " & Val(Right(mskPeriodo.FormattedText, 4) & Left(mskPeriodo.FormattedText, 2))
                glbSQL = glbSQL & ", " & glbCdug
                ' The literal 1 matches the fixed apuração used when loading and deleting, so a
                ' saved note can be found again.
                glbSQL = glbSQL & ", " & "1"
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(IIf(mskNotaExplicativa.Text = "", " ", mskNotaExplicativa.Text)) & Chr(34)
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOPEN_DYNASET, glbPlataforma) Then
                    sugRollback()
                    snpNExplicativa.Close()
                    GoTo Trata_Erro
                End If

            Else
                glbSQL = "UPDATE MGANEXO9NOTASEXPLICATIVAS SET "
                glbSQL = glbSQL & " dsNotaExplicativa = " & Chr(34) & supDuplicaAspas(IIf(mskNotaExplicativa.Text = "", " ", mskNotaExplicativa.Text)) & Chr(34)
                glbSQL = glbSQL & " WHERE nrRelatorio = " & Val(mskNrRelatorio.Text)
                glbSQL = glbSQL & " and NrPeriodo = " & Val(Right(mskPeriodo.FormattedText, 4) & Left(mskPeriodo.FormattedText, 2))
                glbSQL = glbSQL & " and cdUnidadeGestora = " & glbCdug
                glbSQL = glbSQL & " and sqApuracao = 1"

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.RSOPEN_DYNASET, glbPlataforma) Then
                    sugRollback()
                    snpNExplicativa.Close()
                    GoTo Trata_Erro
                End If

            End If

            snpNExplicativa.Close()

        End If

        ' The backup hook runs before commit, as in the delete path.
        supViabilizaBackup()

        sugCommitTrans()

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        sbbButtonBar.Buttons("Grava").Enabled = False

        ' A successful save closes the form rather than clearing it.
        supFechaForm()

        Exit Sub

' Closes the shared recordset, disables Grava, rolls back and clears the form, so a failed save
' leaves the stored note unchanged.
Trata_Erro:
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        snpNExplicativa.Close()
        sbbButtonBar.Buttons("Grava").Enabled = False
        sugRollback()
        sugTrataMensagensSistema()
        supLimpaForm(Me.Form)

    End Sub

    ''' <summary>
    ''' Clears only the note text and disables both buttons; the key masks keep their values for the
    ''' next load.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        mskNotaExplicativa.Text = ""

        sbbButtonBar.Buttons("Grava").Enabled = False
        sbbButtonBar.Buttons("Exclui").Enabled = False

        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

    End Sub

    ''' <summary>
    ''' Hands the hosting form to the base controller.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Controls of the hosted form: the mask Text values supply every query key, and the button
    ''' bar's Grava and Exclui state tracks whether a note is loaded or edited.
    ''' </summary>
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents mskDtReferencia As SUControls.ISUMask
    Public WithEvents mskNrVersao As SUControls.ISUMask
    Public WithEvents mskPeriodo As SUControls.ISUMask
    Public WithEvents mskNrRelatorio As SUControls.ISUMask
    Public WithEvents mskSqApuracao As SUControls.ISUMask
    Public WithEvents mskNotaExplicativa As SUControls.ISUTextBox

End Class
