' Maintains the TipoEmpresa table, which pairs a numeric code with a description, behind a form
' with a code mask, a description mask, four navigation buttons and a button bar. Reads go through
' supCreateRecordset into the shared glbSnapShot recordset, and each caller copies the fields into
' the masks and closes it. LocInIncluir links reading to saving: Leitura and the navigation
' handlers set it to 0 so Grava updates the row, and Leitura sets it to vbTrue when the typed code
' is absent so Grava inserts. Form_Load and Limpa clear the form and propose the lowest free code
' through sequencia. Grava and Exclui write inside supBeginTrans/supCommitTrans, log the change
' and call AtualizaOrganogramaQuebra before committing.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports GP.Calculos
Imports Torravo.Torravo
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUFORMS
Imports GP.Comum
Imports SULibrary
Imports SUControls
Imports SULibrary.modSUPRINT
Imports Torravo.GP.modComp

Public Class clrTipoEmpresa

    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Recordset used only by sbbButtonBar_Imprime, which passes it to supCreateRecordset and walks
    ''' it row by row, apart from glbSnapShot.
    ''' </summary>
    Dim snpRelatorio As DAORecordset
    ''' <summary>
    ''' Short used as a flag: vbTrue (-1) means the code on screen is not in the table, so Grava
    ''' inserts it, and 0 means Grava updates the existing row.
    ''' </summary>
    Dim LocInIncluir As Short

    Public WithEvents mskcdTipoEmpresa As SUControls.ISUMask

    Public WithEvents txtdsTipoEmpresa As SUControls.ISUMask

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public WithEvents cmdPrimeiroTipoEmpresa As SUControls.ISUCommandButton

    Public WithEvents cmdProximoTipoEmpresa As SUControls.ISUCommandButton

    Public WithEvents cmdTipoEmpresaAnterior As SUControls.ISUCommandButton

    Public WithEvents cmdUltimoTipoEmpresa As SUControls.ISUCommandButton

    ''' <summary>
    ''' Lookup button on the code mask: it describes the search to supConsultaTabela through global
    ''' variables and reads the chosen code back from glbItemSelect.
    ''' </summary>
    Public Sub mskcdTipoEmpresa_ButtonClick()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            'Limpa variaveis globais utlizadas na janela de pesquisa
            glbNomeDatabase = ""
            ' The search runs against the same company ODBC connection that the rest of this
            ' controller uses.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            glbTituloConsulta = "Tipo de Empresa"
            glbNomeTabela = "TipoEmpresa"
            ' glbCampo and glbNomeColunas list fields and column headers in the same bracketed
            ' order, so Código heads CdTipoEmpresa and Descrição heads DsTipoEmpresa.
            glbCampo = "[CdTipoEmpresa][DsTipoEmpresa]"
            glbNomeColunas = "[Código] [Descrição]"
            glbRetorno = "CdTipoEmpresa"
            glbSQL = "Select * from TipoEmpresa order by dsTipoEmpresa"
            supConsultaTabela("", Nothing)

            ' An empty glbItemSelect means no row was chosen, so focus goes back to the code and
            ' nothing is loaded.
            If glbItemSelect <> "" Then
                mskcdTipoEmpresa.Text = glbItemSelect
            Else
                supVoltaCampo(mskcdTipoEmpresa)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            If mskcdTipoEmpresa.Text = "" Then
                supVoltaCampo(mskcdTipoEmpresa)
            Else
                ' Leitura fills the description and sets insert or update mode before focus moves
                ' to the description.
                Leitura()
                supVoltaCampo(txtdsTipoEmpresa)
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False, after telling the user why, when the code is still referenced by
    ''' HistoricoTempoServico or HISTORICO_TEMPO_SERVICO_REVERSAO, and True otherwise. The second
    ''' table is queried only when the first has no match. When a query cannot be opened, only the
    ''' pointer is reset and the result stays True.
    ''' </summary>
    Private Function funVerificaIntegridade() As Boolean
        funVerificaIntegridade = True

        ' Val reads the leading number of the mask text, so "12" gives 12 and an empty mask gives
        ' 0.
        If Not supCreateRecordset("SELECT cdTipoEmpresa from HistoricoTempoServico where cdTipoEmpresa = " & Val(mskcdTipoEmpresa.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ElseIf Not glbSnapShot.EOF Then
            glbSnapShot.Close()
            Call supSMsgBox("Existe Tempo Anterior, exclusão não permitida.", vbExclamation + vbOKOnly)
            funVerificaIntegridade = False
        ElseIf Not supCreateRecordset("SELECT TOP(1) * FROM HISTORICO_TEMPO_SERVICO_REVERSAO WHERE CD_TIPO_EMPRESA = " & Val(mskcdTipoEmpresa.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ElseIf Not glbSnapShot.EOF Then
            glbSnapShot.Close()
            Call supSMsgBox("Existe Movimento de Tempo Adicional ou de Redução, exclusão não permitida.", vbExclamation + vbOKOnly)
            funVerificaIntegridade = False
        Else
            glbSnapShot.Close()
        End If
    End Function

    ''' <summary>
    ''' Steps run in order: a loaded record (non-blank description), no dependent history, user
    ''' confirmation, then menu authorization, and only then the transaction, so nothing is opened
    ''' when any check fails.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Dim SQL As String

        On Error GoTo TestErr

        If Trim(txtdsTipoEmpresa.Text) = "" Then
            supVoltaCampo(txtdsTipoEmpresa)
            Exit Sub
        End If

        If funVerificaIntegridade() = False Then Exit Sub

        If supConfirmaExclusao() = False Then Exit Sub

        On Error GoTo TestErr

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then Exit Sub

        supBeginTrans() 'inicia transação
        ' CInt raises an error for non-numeric text, and that error lands in TestErr.
        SQL = "DELETE * FROM TipoEmpresa WHERE CdTipoEmpresa = " & CInt(mskcdTipoEmpresa.Text)
        ' A failed DELETE rolls back, so the log entry and the organogram update are never written
        ' for it.
        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If
        Call supLogAtualizacao(sbbButtonBar.Menu, "EXC TipoEmpresa-cdTipoEmpresa:" + mskcdTipoEmpresa.Text)
        ' Called inside the transaction, so its work is committed together with the DELETE.
        AtualizaOrganogramaQuebra("TipoEmpresa")
        supCommitTrans() 'termina transação

        Call supLimpaForm(Form)

        Exit Sub

TestErr:
        ' supVerificaErro decides the outcome: 1 runs the failing statement again through Resume,
        ' 2 clears the form and resets the pointer, and any other value just leaves the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Saves the form as an INSERT or an UPDATE depending on LocInIncluir, after checking that the
    ''' description is filled and that the menu allows saving.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim SQL As String

        On Error GoTo TestErr

        If Trim(txtdsTipoEmpresa.Text) = "" Then
            supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation + vbOKOnly)
            supVoltaCampo(txtdsTipoEmpresa)
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        If supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") = False Then Exit Sub

        supBeginTrans() 'inicia transação

        ' Any nonzero LocInIncluir counts as True here, so vbTrue from Leitura selects the INSERT.
        If LocInIncluir Then

            SQL = "INSERT INTO TipoEmpresa (CdTipoEmpresa, DsTipoEmpresa) VALUES ("
            SQL = SQL & CInt(mskcdTipoEmpresa.Text) & ", "
            ' Replace doubles each single quote so the text stays inside the SQL literal, e.g.
            ' D'Ávila becomes 'D''Ávila'.
            SQL = SQL + "'" + Replace(txtdsTipoEmpresa.Text, "'", "''") & "')"

        Else

            SQL = "UPDATE TipoEmpresa SET "
            SQL = SQL + "DsTipoEmpresa = '" + Replace(txtdsTipoEmpresa.Text, "'", "''") + "' "
            SQL = SQL + "WHERE CdTipoEmpresa = " & CInt(mskcdTipoEmpresa.Text)

        End If

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            supRollBack()
            Exit Sub
        End If

        Dim strInc_Alt As Short

        ' Not on the Short flips the bits: LocInIncluir -1 gives 0 and logs "INC", while
        ' LocInIncluir 0 gives -1 and logs "ALT".
        strInc_Alt = Not LocInIncluir

        Call supLogAtualizacao(sbbButtonBar.Menu, IIf(strInc_Alt = 0, "INC", "ALT") & " TipoEmpresa-cdTipoEmpresa:" + mskcdTipoEmpresa.Text)
        AtualizaOrganogramaQuebra("TipoEmpresa")
        supCommitTrans() 'termina transação

        ' Clearing after the commit leaves the form ready for a new entry.
        Call supLimpaForm(Form)
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Exit Sub

TestErr:
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                Call supLimpaForm(Form)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Select
    End Sub

    ''' <summary>
    ''' Prints every row ordered by code, one line per row, and stops early when the user cancels
    ''' the report.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()
        Dim strLinha As String

        On Error GoTo TratarErro

        If Not supCreateRecordset("SELECT * FROM TipoEmpresa ORDER BY CdTipoEmpresa ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, snpRelatorio) Then Exit Sub

        ' An empty table ends here with a message, before any report is set up.
        If snpRelatorio.EOF Then
            supSMsgBox("Tabela Vazia.", vbExclamation + vbOKOnly)
            snpRelatorio.Close()
            Exit Sub
        End If

        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        supParametrosConfiguracaoRelatorio("C", 0, "TipoE@@@.rel", True, True, 1)

        frmConfiguracoesRelatorio.Tag = "#PROTEGE#"
        ' The header is a <@ … @> delimited list holding the company name, the report title, the
        ' reference month as mm/yyyy and the column captions.
        If Not supInicializaRelatorio(179, "<@" & glbNomeEmpresa & "@><@" & "Tipo de Empresa" & "@><@" & Format6(glbDtRef, "mm/yyyy", 0, 0) & "@><@" & "Código" & "  Descrição" & "@>", Nothing) Then
            snpRelatorio.Close()
            Exit Sub
        End If

        Do While Not snpRelatorio.EOF

            ' Checked before each row; a cancel jumps to Fim_Impressao so the report is still
            ' finalized and the recordset closed.
            If glbRelatorioCancelado Then GoTo Fim_Impressao

            ' The code is zero-padded to three digits and followed by five spaces, e.g. 7 with
            ' "Matriz" prints "007     Matriz"; codes above 999 print in full.
            strLinha = Format6(snpRelatorio("cdTipoEmpresa").Value, "000", 0, 0) & Space(5)
            strLinha = strLinha & snpRelatorio("DsTipoEmpresa").Value
            supImprimeLinha(strLinha, "")
            snpRelatorio.MoveNext()

        Loop

Fim_Impressao:
        supFinalizaRelatorio(Nothing)
        snpRelatorio.Close()

Sair_Imprimir:
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        supLimpaForm(Form)
        Exit Sub

TratarErro:
        Call supTrataErro(Err, Nothing)
    End Sub

    ''' <summary>
    ''' Puts the form back into new-entry state: buttons off, fields empty, the next free code
    ''' proposed and focus on the code.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False

            Limpa_form()
            sequencia() 'pega a última sequencia para poder incluir novo item
            supVoltaCampo(mskcdTipoEmpresa)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the lowest code. The button is disabled while the query runs and enabled again once a
    ''' row is shown or the table is found empty.
    ''' </summary>
    Public Sub cmdPrimeiroTipoEmpresa_Click()
        Try
            cmdPrimeiroTipoEmpresa.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoEmpresa ORDER BY CdTipoEmpresa", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    supVoltaCampo(mskcdTipoEmpresa)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    cmdPrimeiroTipoEmpresa.Enabled = True
                    Exit Sub
                Else
                    ' After a row is shown, the code is locked and LocInIncluir becomes 0, so
                    ' Grava updates this row and Exclui targets it.
                    mskcdTipoEmpresa.Text = glbSnapShot("cdTipoEmpresa").Value
                    txtdsTipoEmpresa.Text = glbSnapShot("DsTipoEmpresa").Value
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True
                    mskcdTipoEmpresa.Enabled = False
                    supVoltaCampo(txtdsTipoEmpresa)
                    cmdPrimeiroTipoEmpresa.Enabled = True
                End If
            End If

            glbSnapShot.Close()
            LocInIncluir = Not vbTrue
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the smallest code greater than the one on screen, e.g. with codes 1, 2 and 5 on the
    ''' table and 2 on screen, it loads 5; a blank mask counts as 0, so the first row is loaded.
    ''' </summary>
    Public Sub cmdProximoTipoEmpresa_Click()
        Try
            cmdProximoTipoEmpresa.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoEmpresa WHERE CdTipoEmpresa > " & Val(mskcdTipoEmpresa.Text) & " ORDER BY CdTipoEmpresa ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                ' Past the last row, nothing changes and focus returns to whichever field is still
                ' editable.
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    cmdProximoTipoEmpresa.Enabled = True
                    If mskcdTipoEmpresa.Enabled = True Then
                        supVoltaCampo(mskcdTipoEmpresa)
                    Else
                        supVoltaCampo(txtdsTipoEmpresa)
                    End If
                    Exit Sub
                Else
                    mskcdTipoEmpresa.Text = glbSnapShot("cdTipoEmpresa").Value
                    txtdsTipoEmpresa.Text = glbSnapShot("DsTipoEmpresa").Value
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True
                    mskcdTipoEmpresa.Enabled = False
                    supVoltaCampo(txtdsTipoEmpresa)
                    cmdProximoTipoEmpresa.Enabled = True
                End If
            End If

            glbSnapShot.Close()
            LocInIncluir = Not vbTrue
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' The subquery picks the largest code below the current one, e.g. 5 on screen with codes 1, 2
    ''' and 5 gives 2; when none is smaller, MAX is NULL, IN matches nothing and the EOF branch
    ''' runs.
    ''' </summary>
    Public Sub cmdTipoEmpresaAnterior_Click()
        Try
            cmdTipoEmpresaAnterior.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT * FROM TipoEmpresa WHERE CdTipoEmpresa in (SELECT max(cdTipoEmpresa) FROM TipoEmpresa WHERE CdTipoEmpresa < " & Val(mskcdTipoEmpresa.Text) & ")", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    cmdTipoEmpresaAnterior.Enabled = True
                    If mskcdTipoEmpresa.Enabled = True Then
                        supVoltaCampo(mskcdTipoEmpresa)
                    Else
                        supVoltaCampo(txtdsTipoEmpresa)
                    End If
                    Exit Sub
                Else
                    mskcdTipoEmpresa.Text = glbSnapShot("cdTipoEmpresa").Value
                    txtdsTipoEmpresa.Text = glbSnapShot("DsTipoEmpresa").Value
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True
                    mskcdTipoEmpresa.Enabled = False
                    supVoltaCampo(txtdsTipoEmpresa)
                    cmdTipoEmpresaAnterior.Enabled = True
                End If
            End If

            LocInIncluir = Not vbTrue
            glbSnapShot.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Same as the first-record handler, but ordered descending, so it loads the highest code.
    ''' </summary>
    Public Sub cmdUltimoTipoEmpresa_Click()
        Try
            cmdUltimoTipoEmpresa.Enabled = False

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            If Not supCreateRecordset("SELECT TOP 1 * FROM TipoEmpresa ORDER BY CdTipoEmpresa DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            Else
                If glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    supVoltaCampo(mskcdTipoEmpresa)
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    cmdUltimoTipoEmpresa.Enabled = True
                    Exit Sub
                Else
                    mskcdTipoEmpresa.Text = glbSnapShot("cdTipoEmpresa").Value
                    txtdsTipoEmpresa.Text = glbSnapShot("DsTipoEmpresa").Value
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False)
                    sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)
                    sbbButtonBar.Buttons("Limpa").Enabled = True
                    mskcdTipoEmpresa.Enabled = False
                    supVoltaCampo(txtdsTipoEmpresa)
                    cmdUltimoTipoEmpresa.Enabled = True
                End If
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            LocInIncluir = Not vbTrue
            glbSnapShot.Close()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Escape (key code 27) closes the form.
    ''' </summary>
    Public Sub Form_KeyPress(ByRef KeyAscii As Short)

        'Aborta programa quando tecla ESC é acionada
        Try
            If KeyAscii = System.Windows.Forms.Keys.Escape Then
                Call supFechaForm()
            End If
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies default form properties first, then clears the form and proposes the next free code.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Form)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call Limpa_form()

            Call sequencia() 'pega a última sequencia para poder incluir novo item

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Looks up the code on screen: a match fills the description and enables Exclui, and no match
    ''' keeps the typed description and switches to insert mode. Either way Grava is enabled by
    ''' permission and the code mask is locked.
    ''' </summary>
    Private Sub Leitura()
        LocInIncluir = Not vbTrue ' LIBERA PARA ALTERAÇÃO
        sbbButtonBar.Buttons("Grava").Enabled = supPermiteGravacao(Form, False, False)


        mskcdTipoEmpresa.Enabled = False

        If Not supCreateRecordset("SELECT * FROM TipoEmpresa WHERE CdTipoEmpresa = " & Val(mskcdTipoEmpresa.Text), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            If glbSnapShot.EOF Then
                LocInIncluir = vbTrue ' LIBERA PARA INCLUSÃO
                glbSnapShot.Close()
                Exit Sub
            Else
                txtdsTipoEmpresa.Text = glbSnapShot("DsTipoEmpresa").Value
                sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Form, False, False) ' Verifica se o botão de exclusão deve ser habilitado
            End If
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Re-enables the code mask, which Leitura and the navigation handlers lock once a record is
    ''' shown.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskcdTipoEmpresa.Clear()
            txtdsTipoEmpresa.Clear()
            sbbButtonBar.Buttons("Grava").Enabled = False
            sbbButtonBar.Buttons("Exclui").Enabled = False
            mskcdTipoEmpresa.Enabled = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' When focus moves to a navigation button, the typed code is not read, so the button's own
    ''' query is not preceded by a Leitura of that code.
    ''' </summary>
    Public Sub mskCdTipoEmpresa_Leave()
        Try
            If Form.ActiveControl6 Is cmdPrimeiroTipoEmpresa Then Exit Sub
            If Form.ActiveControl6 Is cmdProximoTipoEmpresa Then Exit Sub
            If Form.ActiveControl6 Is cmdUltimoTipoEmpresa Then Exit Sub
            If Form.ActiveControl6 Is cmdTipoEmpresaAnterior Then Exit Sub

            ' Leitura runs only when the mask passes validation and holds a value.
            If Not supValidaCampo(mskcdTipoEmpresa) Then Exit Sub
            If Not supCampoPreenchido(mskcdTipoEmpresa) Then Exit Sub
            Call Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Proposes the lowest unused code. The first branch gives 1 when code 1 is absent; the second
    ''' gives one more than the smallest code whose successor is missing, e.g. codes 1, 2, 3 and 5
    ''' give 4. Only the first row returned is read.
    ''' </summary>
    Private Sub sequencia()

        Dim SQL As String

        ' The first branch returns one row per table row, and UNION removes the duplicates.
        SQL = " SELECT 1 AS ProximoCodigo FROM TipoEmpresa WHERE NOT EXISTS (SELECT 1 FROM TipoEmpresa WHERE CdTipoEmpresa = 1) UNION"
        SQL = SQL & " Select MIN(CdTipoEmpresa)+1 as ProximoCodigo"
        SQL = SQL & " From TipoEmpresa H1"
        SQL = SQL & " Where Not Exists (Select 1 From TipoEmpresa H2 Where (H1.CdTipoEmpresa+1) = H2.CdTipoEmpresa)"

        If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma) Then
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        Else
            ' On an empty table MIN returns NULL, so NULL+1 is NULL and the code falls back to
            ' "1".
            If Not IsNull(glbSnapShot("ProximoCodigo").Value) Then
                mskcdTipoEmpresa.Text = glbSnapShot("ProximoCodigo").Value
            Else
                mskcdTipoEmpresa.Text = "1"
            End If
        End If
        glbSnapShot.Close()
    End Sub

    ''' <summary>
    ''' Validates the description on exit; the result of supCampoPreenchido is not used here.
    ''' </summary>
    Public Sub txtdsTipoEmpresa_Leave()
        Try
            If Not supValidaCampo(txtdsTipoEmpresa) Then Exit Sub
            Call supCampoPreenchido(txtdsTipoEmpresa)
        Catch ex As Exception
            Call supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Hands the owning form to SUControlador.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
