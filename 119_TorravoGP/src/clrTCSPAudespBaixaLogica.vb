' Lets the user pick a competence month and marks, for each layout in TCSP_TIPO_LAYOUT, whether
' that month's TCE_BAIXA_LOGICA record counts as sent (IN_ENVIADO), then persists those marks.
' Form_Load checks the company's grouping and builds an empty grid. Leaving the month field, or
' choosing a date in the calendar, calls GridCarrega, which fills one row per layout using
' Enviado, EnviadoID and EnvioAnterior. Grid clicks and key presses edit the Enviado checkbox,
' checked against RegistrosEnviados. Grava and Exclui then update or delete the records in one
' transaction, comparing each row's Enviado with the hidden EnviadoDB snapshot and using the
' hidden ID_BaixaLogica key, and finally clear the form.
Imports SUControls
Imports SULibrary
Imports VBLibrary

Public Class clrTCSPAudespBaixaLogica
    Inherits SUControlador
    ''' <summary>
    ''' Wrapper that binds trgGrade to an in-memory row set (Dados) holding both the visible and the
    ''' hidden columns; a new instance is created in GridInicializa, and every other method reads
    ''' rows through it.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData

    Private glfMascara As String = ""

    ''' <summary>
    ''' Counts stored rows for one layout and one competence date passed as "01/MM/YYYY"; returns 0
    ''' when the query fails or finds nothing. The grid handlers use a 0 result to refuse ticking
    ''' Enviado.
    ''' </summary>
    Private Function RegistrosEnviados(ByVal parArquivo As Int16, ByVal parData As String) As Double
        Dim lowRetorno As Double = 0
        Dim lstrSQL As String
        Dim lrsConsulta As DAORecordset

        ' Layouts 7 to 12 count the TCE_BAIXA_LOGICA header rows themselves; every other layout
        ' counts joined TCE_BAIXA_LOGICA_DADOS rows, so a header with no detail rows gives 0.
        ' Example: one header and no detail rows returns 1 for layout 8 but 0 for layout 3.
        Select Case parArquivo
            Case 7 To 12
                lstrSQL = "Select COUNT(B.ID) as nrRegistros From TCE_BAIXA_LOGICA B "
            Case Else
                lstrSQL = "Select COUNT(D.ID) as nrRegistros From TCE_BAIXA_LOGICA B "
                lstrSQL = lstrSQL & " Inner Join TCE_BAIXA_LOGICA_DADOS D ON (D.FK_BAIXA_LOGICA = B.ID)"
        End Select

        lstrSQL = lstrSQL & " Where FK_TIPO_LAYOUT = " & parArquivo
        ' The day-first "01/MM/YYYY" text is rewritten as mm/dd/yyyy inside # delimiters, so the
        ' date literal is read month first.
        lstrSQL = lstrSQL & " And DT_COMPETENCIA = #" & Format6(parData, "mm/dd/yyyy") & "#"

        If supCreateRecordset(lstrSQL, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuReadOnly, glbPlataforma, lrsConsulta) Then
            If Not lrsConsulta.EOF Then
                lowRetorno = lrsConsulta("nrRegistros").Value
            End If
            lrsConsulta.Close()
        End If
        Return lowRetorno
    End Function

#Region "Controles de Interface (VB6)"
    Public WithEvents cmdBotaoConsultaEspecifica As ISUCommandButton
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents picParametrizacao As ISUPictureBox
#End Region

#Region "Evento de Controles do VB6"

    ''' <summary>
    ''' Fills the global lookup parameters and calls supConsultaTabela, which lists each distinct
    ''' stored competence date, newest first; the chosen value comes back in glbItemSelect, and an
    ''' empty value means nothing was picked.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            glbTituloConsulta = "Envio para AUDESP"
            glbNomeTabela = ""
            glbCampo = "DT_COMPETENCIA"
            glbNomeColunas = "[Competência]"
            glbRetorno = "DT_COMPETENCIA"
            glbTamanhoColunas = "10"
            glbSQL = "SELECT DISTINCT DT_COMPETENCIA FROM TCE_BAIXA_LOGICA ORDER BY DT_COMPETENCIA DESC"

            ' Points the lookup at the company database, the same one the grid queries use.
            glbConnect = glbDatabaseEmpresaODBC.Connect

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' Keeps only month and year; the TAB moves focus out of the field so that
                ' mskdtCompetencia_Leave runs.
                mskdtCompetencia.Text = Format6(glbItemSelect, "MM/YYYY")
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskdtCompetencia)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Refuses to open when the current company is already grouped under another company in the
    ''' 'TCE' grouping: it shows the grouping company, sends Ctrl+F4 to close the window and returns
    ''' before the grid exists. If the check query itself fails, it also returns without
    ''' initialising anything.
    ''' </summary>
    Public Sub Form_Load()
        Dim lrsConsulta As DAORecordset

        Try
            'Inicialmente verifica se uma a empresa já está agrupada 
            If supCreateRecordset("SELECT TOP 1 CD_EMPRESA_AGRUPADORA " & _
                                  "FROM AGRUPAMENTO_EMPRESA " & _
                                  "WHERE CD_EMPRESA_AGRUPADA = " & glbCdEmpresa & _
                                  " AND CD_AGRUPAMENTO = 'TCE'", enuAbreFechaTransacao.enuNenhum, _
                                  glbDatabase, _
                                  glbDataBaseODBC, _
                                  TipoRecordset.enuReadOnly, glbPlataforma, lrsConsulta) Then

                If Not lrsConsulta.EOF Then
                    supSMsgBox("Empresa atual já está agrupada na empresa " & lrsConsulta("CD_EMPRESA_AGRUPADORA").Value & ".", vbExclamation)
                    SendKeys("^{F4}", False)
                    Screen6.MousePointer = 0
                    lrsConsulta.Close()
                    Exit Sub
                Else
                    lrsConsulta.Close()
                End If
            Else
                Exit Sub
            End If

            ' Only reached when the company is not grouped: applies the standard form properties,
            ' defaults the month to glbDtRef and builds an empty grid.
            ajustaPropriedadesPadrao(MyBase.Form)

            mskdtCompetencia.Text = Format6(glbDtRef, "MM/YYYY")

            GridInicializa()

            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Builds a new grid wrapper on trgGrade. Inserting and deleting rows is off, so the row set
    ''' only ever holds the rows GridCarrega loads from the layout table. Column order matters:
    ''' trgGrade_ClickExt and trgGrade_FetchPicture address Enviado as column 2 and the picture
    ''' column as column 4, so reordering these AdicionaColuna calls breaks both handlers.
    ''' </summary>
    Private Sub GridInicializa()

        trgGrade.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False

        With glfGrid
            .AdicionaColuna("Arquivo", enuGridColumnType.enuText, "Arquivo")
            With .ColunaPorNome("Arquivo")
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 35
                .AlinhamentoTitulo = SUGridAlignment.enuGridAlignLeft
                .AlinhamentoConteudo = SUGridAlignment.enuGridAlignLeft
            End With

            .AdicionaColuna("Enviado", enuGridColumnType.enuCheckBox, "Enviado")
            With .ColunaPorNome("Enviado")
                .Editavel = True
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 15
                .AlinhamentoTitulo = SUGridAlignment.enuGridAlignCenter
                .AlinhamentoConteudo = SUGridAlignment.enuGridAlignCenter
            End With

            .AdicionaColuna("Último Envio", enuGridColumnType.enuText, "Último Envio")
            With .ColunaPorNome("Último Envio")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 10
                .AlinhamentoTitulo = SUGridAlignment.enuGridAlignCenter
                .AlinhamentoConteudo = SUGridAlignment.enuGridAlignCenter
            End With

            ' Picture column; its image is supplied per row by trgGrade_FetchPicture, and a click
            ' on it opens the habilitações form.
            .AdicionaColuna("Habilitações Enviadas", enuGridColumnType.enuPicture, "Habilitações Enviadas")
            With .ColunaPorNome("Habilitações Enviadas")
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
                .Tamanho = 15
                .AlinhamentoTitulo = SUGridAlignment.enuGridAlignCenter
                .AlinhamentoConteudo = SUGridAlignment.enuGridAlignCenter
            End With

            ' The hidden columns hold the layout ID, the sent flag as loaded (EnviadoDB) and the
            ' TCE_BAIXA_LOGICA key; Grava and Exclui read these.
            .AdicionaColuna("ID_Layout", enuGridColumnType.enuText, "ID_Layout")
            With .ColunaPorNome("ID_Layout")
                .Visivel = False
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
            End With

            .AdicionaColuna("EnviadoDB", enuGridColumnType.enuCheckBox, "EnviadoDB")
            With .ColunaPorNome("EnviadoDB")
                .Visivel = False
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
            End With

            .AdicionaColuna("ID_BaixaLogica", enuGridColumnType.enuText, "ID_BaixaLogica")
            With .ColunaPorNome("ID_BaixaLogica")
                .Visivel = False
                .Editavel = False
                .ExibirBotaoConsulta = False
                .Obrigatorio = False
            End With

            .MontaGrid()
            .Atualiza()
        End With
    End Sub

    ''' <summary>
    ''' Reloads the grid for the month in mskdtCompetencia: one row per TCSP_TIPO_LAYOUT entry in ID
    ''' order, each filled by three further queries for the first day of that month. If the layout
    ''' query fails, the grid stays empty and the month field stays enabled.
    ''' </summary>
    Private Sub GridCarrega()
        Dim lrsConsulta As DAORecordset
        Dim lstrSQL As String

        lstrSQL = "Select * From TCSP_TIPO_LAYOUT ORDER BY ID"

        glfGrid.Dados.DeleteAll()

        If Not supCreateRecordset(lstrSQL, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuReadOnly, glbPlataforma, lrsConsulta) Then
            Exit Sub
        End If

        Do While Not lrsConsulta.EOF

            glfGrid.Dados.Insert()
            glfGrid.Dados.Fields("ID_Layout").AsString = lrsConsulta("ID").Value
            glfGrid.Dados.Fields("Arquivo").AsString = lrsConsulta("NM_LAYOUT").Value
            ' Every lookup is for "01/" plus the mask's MM/YYYY, the first day of the month, so
            ' only records stored with that exact day are matched.
            glfGrid.Dados.Fields("Enviado").Value = Enviado(lrsConsulta("ID").Value, "01/" & mskdtCompetencia.FormattedText)
            ' Holds an empty string when the layout has no record for the month; Grava and Exclui
            ' skip such rows.
            glfGrid.Dados.Fields("ID_BaixaLogica").Value = EnviadoID(lrsConsulta("ID").Value, "01/" & mskdtCompetencia.FormattedText)
            ' Snapshot of the stored flag, so Grava can detect rows that were sent before and have
            ' since been unticked.
            glfGrid.Dados.Fields("EnviadoDB").Value = glfGrid.Dados.Fields("Enviado").Value
            ' Shows the most recent month sent on or before the selected one, which may be the
            ' selected month itself.
            glfGrid.Dados.Fields("Último Envio").AsString = EnvioAnterior(lrsConsulta("ID").Value, "01/" & mskdtCompetencia.FormattedText)

            lrsConsulta.MoveNext()
        Loop

        lrsConsulta.Close()

        ' Syncs the visible row count with the row set and puts the cursor on the first row before
        ' repainting.
        trgGrade.Rows = glfGrid.Dados.Count
        trgGrade.RowIndex = 1
        trgGrade.Refresh(0)

        trgGrade.Enabled = True

        glfGrid.Atualiza()

        ' Once rows are loaded, saving and deleting are allowed and the month can no longer be
        ' changed. Grava and Exclui rebuild the date from the mask, so the date must stay the one
        ' the rows were loaded for; sbbButtonBar_Limpa unlocks it again.
        sbbButtonBar.Buttons.Item("Grava").Enabled = True
        sbbButtonBar.Buttons.Item("Exclui").Enabled = True

        mskdtCompetencia.Enabled = False
        cmdBotaoConsultaEspecifica.Enabled = False
    End Sub

    ''' <summary>
    ''' Returns IN_ENVIADO of the first record for the layout and date, or False when there is no
    ''' record or the query fails.
    ''' </summary>
    Private Function Enviado(ByVal parArquivo As Int16, ByVal parData As String) As Boolean
        Dim lrsConsulta As DAORecordset

        Try

            Enviado = False

            If supCreateRecordset("Select * From TCE_BAIXA_LOGICA" & _
                                  " Where FK_TIPO_LAYOUT = " & parArquivo & _
                                  " And DT_COMPETENCIA = #" & Format6(parData, "mm/dd/yyyy") & "#", _
                                  enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuReadOnly, glbPlataforma, lrsConsulta) Then
                If Not lrsConsulta.EOF Then
                    Enviado = lrsConsulta("IN_ENVIADO").Value
                End If
            End If

        Finally
            lrsConsulta.Close()
        End Try

    End Function

    ''' <summary>
    ''' Returns the ID of the first record for the layout and date as text, or "" when there is
    ''' none; this empty value is what marks a row as having no stored record.
    ''' </summary>
    Private Function EnviadoID(ByVal parArquivo As Int16, ByVal parData As String) As String
        Dim lrsConsulta As DAORecordset

        Dim lowRetorno As String = ""

        Try

            If supCreateRecordset("Select * From TCE_BAIXA_LOGICA" & _
                                  " Where FK_TIPO_LAYOUT = " & parArquivo & _
                                  " And DT_COMPETENCIA = #" & Format6(parData, "mm/dd/yyyy") & "#", _
                                  enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuReadOnly, glbPlataforma, lrsConsulta) Then
                If Not lrsConsulta.EOF Then
                    lowRetorno = lrsConsulta("ID").Value
                End If
            End If

        Finally
            lrsConsulta.Close()
        End Try

        Return lowRetorno

    End Function

    ''' <summary>
    ''' Finds the newest competence at or before parData whose IN_ENVIADO is -1, the value VB's True
    ''' takes as a number. A date result is shown as MM/YYYY; any other value is returned as it
    ''' stands; with no match the result is "".
    ''' </summary>
    Private Function EnvioAnterior(ByVal parArquivo As Int16, ByVal parData As String) As String
        Dim lrsConsulta As DAORecordset
        Dim lowRetorno As String = ""

        Try

            If supCreateRecordset("Select TOP 1 DT_COMPETENCIA From TCE_BAIXA_LOGICA" & _
                                  " Where FK_TIPO_LAYOUT = " & parArquivo & _
                                  " And IN_ENVIADO = -1" & _
                                  " And DT_COMPETENCIA <= #" & Format6(parData, "mm/dd/yyyy") & "#" & _
                                  " ORDER BY DT_COMPETENCIA DESC", enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuReadOnly, glbPlataforma, lrsConsulta) Then
                If Not lrsConsulta.EOF Then
                    If IsDate6(lrsConsulta("dt_competencia").Value) Then
                        lowRetorno = Format6(lrsConsulta("dt_competencia").Value, "MM/YYYY")
                    Else
                        lowRetorno = lrsConsulta("dt_competencia").Value
                    End If
                End If
            End If

        Finally
            lrsConsulta.Close()
        End Try

        Return lowRetorno

    End Function

    ''' <summary>
    ''' Validates the typed date, then opens frmCalendario modally. glbdtCalendario carries the
    ''' start date in and the chosen date out. A valid choice sets the month and loads the grid
    ''' straight away; otherwise focus goes back to the field.
    ''' </summary>
    Public Sub mskdtCompetencia_ButtonClick()
        Try

            If Trim(mskdtCompetencia.Text) = "" Then Exit Sub

            If mskdtCompetencia.Text <> "" Then
                If (Not supValidaData(mskdtCompetencia)) Then
                    supVoltaCampo(mskdtCompetencia)
                    Exit Sub
                End If
            End If

            glbdtCalendario = mskdtCompetencia.Text

            ' In the desktop environment the calendar is placed under the field: the form's and
            ' the field's tops and lefts are summed, plus a fixed vertical offset.
            If supAmbienteDesktop() Then
                glbTopCalendario = CObj(Form).Top + CObj(mskdtCompetencia).Top + 3200
                glbLeftCalendario = CObj(Form).Left + CObj(mskdtCompetencia).Left
            End If

            CType(GPForms.frmCalendario, frmBase).Show(1, Nothing)

            If IsDate6(glbdtCalendario) Then
                mskdtCompetencia.Text = Format6(glbdtCalendario, "mm/yyyy")
                GridCarrega()
            Else
                supVoltaCampo(mskdtCompetencia)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Loads the grid when focus leaves the month field with a valid date. An empty field exits
    ''' without loading, and an invalid date sends focus back.
    ''' </summary>
    Public Sub mskdtCompetencia_Leave()
        Try

            If Trim(mskdtCompetencia.Text) = "" Then Exit Sub

            If mskdtCompetencia.Text <> "" Then
                If (Not supValidaData(mskdtCompetencia)) Then
                    supVoltaCampo(mskdtCompetencia)
                    Exit Sub
                End If
            End If

            ' Skips loading while focus stays on the field or moves to the lookup button, so
            ' opening the lookup does not load the grid for the old month first.
            If Form.ActiveControl6 Is mskdtCompetencia Then Exit Sub
            If Form.ActiveControl6 Is cmdBotaoConsultaEspecifica Then Exit Sub

            GridCarrega()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' After confirmation and authorisation, deletes the stored data of every row that has a
    ''' record, whatever its checkbox shows, inside one transaction. For each row, child tables go
    ''' first (CRITICA, DADOS, SUPLEMENTAR), then the header restricted to the month. Any failed
    ''' command rolls back everything and stops; an exception rolls back and is rethrown to the
    ''' outer handler.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try

            If supConfirmaExclusao() Then
                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                supBeginTrans()
                Try
                    ' Resets the row cursor, because grid events move Dados.Index.
                    glfGrid.Dados.MoveFirst()

                    Do While Not glfGrid.Dados.EOF
                        If glfGrid.Dados.Fields("ID_BaixaLogica").AsString <> "" Then
                            'Críticas
                            If Not supCreateRecordset("DELETE FROM TCE_BAIXA_LOGICA_CRITICA" & _
                                    " WHERE ID_TCE_BAIXA_LOGICA = " & glfGrid.Dados.Fields("ID_BaixaLogica").AsString, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            'Tabela principal de dados
                            If Not supCreateRecordset("DELETE FROM TCE_BAIXA_LOGICA_DADOS" & _
                                    " WHERE FK_BAIXA_LOGICA = " & glfGrid.Dados.Fields("ID_BaixaLogica").AsString, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            'Tabela Suplementar
                            If Not supCreateRecordset("DELETE FROM TCE_BAIXA_LOGICA_SUPLEMENTAR" & _
                                    " WHERE FK_BAIXA_LOGICA = " & glfGrid.Dados.Fields("ID_BaixaLogica").AsString, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            Dim lstrSQL As String = ""

                            lstrSQL = "DELETE FROM TCE_BAIXA_LOGICA" & _
                                    " WHERE ID = " & glfGrid.Dados.Fields("ID_BaixaLogica").AsString & _
                                    " AND DT_COMPETENCIA = #" + Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") + "#"

                            'Conteudo de dados principal
                            If Not supCreateRecordset(lstrSQL, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            ' Layout "6" also removes the TCSPCargaInicialLotAgentePublico rows
                            ' whose dtInicial is the first day of the month.
                            If glfGrid.Dados.Fields("ID_Layout").AsString = "6" Then
                                'Verifica exceções do envio do arquivo agente publico
                                If Not supCreateRecordset("DELETE FROM TCSPCargaInicialLotAgentePublico " & _
                                                          " WHERE dtInicial = #" + Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") + "# ", enuAbreFechaTransacao.enuNenhum, _
                                                           glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                           TipoRecordset.enuCommand, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If
                            End If


                            ' Each deleted row gets its own log entry; a logging failure undoes
                            ' the whole deletion.
                            If Not supLogAtualizacao("Exclui", "EXC AUDESP" & _
                                    " Controle de Envio" & _
                                    " Data = " & mskdtCompetencia.Text & _
                                    " Arquivo: " & glfGrid.Dados.Fields("Arquivo").AsString) Then
                                supRollback()
                                Exit Sub
                            End If
                        End If
                        glfGrid.Dados.MoveNext()
                    Loop
                    ' Commits only after every row succeeded, then clears the form so the deleted
                    ' rows are no longer shown.
                    supCommitTrans()
                    supLimpaForm(Form)
                Catch ex As Exception
                    supRollback()
                    Throw
                End Try
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the checkbox state for the loaded month. A first pass asks once whether previously
    ''' sent records may be removed; any answer other than No continues, and No leaves before any
    ''' transaction opens. The second pass runs in one transaction: ticked rows with a record get
    ''' IN_ENVIADO set and an INC log entry, and rows sent before but now unticked have their
    ''' records deleted with an EXC log entry. Rows with no record, and unticked rows never sent,
    ''' are left alone.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            If Not supPermiteGravacao(Form, False, True) Then
                Exit Sub
            End If

            If Not supCampoPreenchido(mskdtCompetencia) Then
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            glfGrid.Dados.MoveFirst()

            ' Stops at the first row whose stored flag was True and is now False, so the question
            ' is asked at most once, however many rows qualify.
            Do While Not glfGrid.Dados.EOF
                If glfGrid.Dados.Fields("EnviadoDB").Value = True And _
                   glfGrid.Dados.Fields("Enviado").Value = False Then

                    If supFMsgBox("Será excluído registros enviados anteriormente. Confirma?", vbQuestion + vbYesNo, 0) <> vbNo Then
                        Exit Do
                    Else
                        Exit Sub
                    End If
                End If

                glfGrid.Dados.MoveNext()
            Loop

            ' The hourglass is not reset here; supLimpaForm or the error handler follow.
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            supBeginTrans()

            Try
                glfGrid.Dados.MoveFirst()

                Do While Not glfGrid.Dados.EOF
                    If glfGrid.Dados.Fields("ID_BaixaLogica").Value <> "" Then
                        ' Runs for every ticked row that has a record, including rows already
                        ' sent, so each save logs them again.
                        If glfGrid.Dados.Fields("Enviado").Value = True Then
                            'Registro foi enviado, marca como enviado para impedir alterações
                            If Not supCreateRecordset("UPDATE TCE_BAIXA_LOGICA " & _
                                                      " SET IN_ENVIADO = " & glfGrid.Dados.Fields("Enviado").Value & _
                                                      " Where ID = " & glfGrid.Dados.Fields("ID_BaixaLogica").Value, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                supRollback()
                                Exit Sub
                            End If

                            If Not supLogAtualizacao("Grava", "INC AUDESP" & _
                                    " Controle de Envio" & _
                                    " Data = " & mskdtCompetencia.Text & _
                                    " Arquivo: " & glfGrid.Dados.Fields("Arquivo").AsString) Then
                                supRollback()
                                Exit Sub
                            End If
                        Else
                            'Registro estava enviado e teve o envio retirado, exclui
                            If glfGrid.Dados.Fields("EnviadoDB").Value = True And _
                               glfGrid.Dados.Fields("Enviado").Value = False Then
                                'Críticas
                                If Not supCreateRecordset("DELETE FROM TCE_BAIXA_LOGICA_CRITICA" & _
                                        " WHERE ID_TCE_BAIXA_LOGICA = " & glfGrid.Dados.Fields("ID_BaixaLogica").AsString, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If

                                'Tabela principal de dados
                                If Not supCreateRecordset("DELETE FROM TCE_BAIXA_LOGICA_DADOS" & _
                                        " WHERE FK_BAIXA_LOGICA = " & glfGrid.Dados.Fields("ID_BaixaLogica").Value, enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If

                                'Conteudo de dados principal
                                If Not supCreateRecordset("DELETE FROM TCE_BAIXA_LOGICA" & _
                                        " WHERE ID = " & glfGrid.Dados.Fields("ID_BaixaLogica").Value & _
                                        " AND DT_COMPETENCIA = #" + Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") + "#", enuAbreFechaTransacao.enuNenhum, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                    supRollback()
                                    Exit Sub
                                End If

                                ' Same extra cleanup for layout "6" as in sbbButtonBar_Exclui.
                                If glfGrid.Dados.Fields("ID_Layout").AsString = "6" Then
                                    'Verifica exceções do envio do arquivo agente publico
                                    If Not supCreateRecordset("DELETE FROM TCSPCargaInicialLotAgentePublico " & _
                                                              " WHERE dtInicial = #" + Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy") + "# ", enuAbreFechaTransacao.enuNenhum, _
                                                               glbDataBaseEmpresa, _
                                                               glbDatabaseEmpresaODBC, TipoRecordset.enuCommand, glbPlataforma) Then
                                        supRollback()
                                        Exit Sub
                                    End If
                                End If

                                If Not supLogAtualizacao("Grava", "EXC AUDESP" & _
                                        " Controle de Envio" & _
                                        " Data = " & mskdtCompetencia.Text & _
                                        " Arquivo: " & glfGrid.Dados.Fields("Arquivo").AsString) Then
                                    supRollback()
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    glfGrid.Dados.MoveNext()
                Loop

                ' Commits only after every row succeeded; any earlier failure has already rolled
                ' back and returned.
                supCommitTrans()

                supLimpaForm(Form)

            Catch ex As Exception
                supRollback()
                Throw
            End Try

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Resets the form to its just-opened state: default month, month field and lookup enabled,
    ''' save and delete disabled, rows cleared and focus back on the month.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            mskdtCompetencia.Enabled = True
            mskdtCompetencia.Text = Format6(glbDtRef, "MM/YYYY")

            cmdBotaoConsultaEspecifica.Enabled = True

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            glfGrid.PermiteExcluirRegistros = False
            glfGrid.Dados.DeleteAll()

            glfGrid.Atualiza()

            supVoltaCampo(mskdtCompetencia)

            Screen6.MousePointer = 0

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Row selects the row-set record. In column 2 the checkbox's current value is read as the
    ''' user's new choice, and the handler then enforces the rules. The "Folha Suplementar Agente
    ''' Público" row can never be ticked. Ticking needs at least one stored row according to
    ''' RegistrosEnviados, or the tick is undone with a message. Unticking a row that was stored as
    ''' sent asks for confirmation: Yes keeps it unticked, so Grava will delete it, and No restores
    ''' the tick.
    ''' </summary>
    Public Sub trgGrade_ClickExt(ByVal Row As Integer, ByVal col As Short, ByVal Botao As Short)

        Try

            glfGrid.Dados.Index = Row

            Select Case col
                Case 2 'Enviado
                    If glfGrid.Dados.FieldByName("Arquivo").AsString = "Folha Suplementar Agente Público" Then
                        glfGrid.Dados.FieldByName("Enviado").Value = 0
                        glfGrid.AtualizaLinha(Row)
                        Exit Sub
                    End If

                    If glfGrid.Dados.FieldByName("Enviado").Value Then
                        If RegistrosEnviados(glfGrid.Dados.FieldByName("ID_Layout").AsInteger, "01/" & mskdtCompetencia.FormattedText) = 0 Then
                            supSMsgBox("Não há registro enviado para o arquivo " & glfGrid.Dados.FieldByName("Arquivo").AsString & " na competência " & mskdtCompetencia.FormattedText & ".", vbExclamation)
                            glfGrid.Dados.FieldByName("Enviado").Value = 0
                            glfGrid.AtualizaLinha(Row)
                        End If
                    Else
                        If glfGrid.Dados.FieldByName("EnviadoDB").Value Then
                            If supFMsgBox("O Arquivo " & glfGrid.Dados.FieldByName("Arquivo").AsString & " já foi enviado, ao gravar será excluído. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                                glfGrid.Dados.FieldByName("Enviado").Value = 0
                                glfGrid.AtualizaLinha(Row)
                            Else
                                glfGrid.Dados.FieldByName("Enviado").Value = True
                                glfGrid.AtualizaLinha(Row)
                            End If
                        End If
                    End If
                ' Only the "Folha Suplementar Agente Público" row reacts to a click on column 4,
                ' by opening its parameter form.
                Case 4 'Botao qualificação
                    'Box 4 -> Parametrização Habilitações 
                    If glfGrid.Dados.FieldByName("Arquivo").AsString = "Folha Suplementar Agente Público" Then
                        subChamaParametrizacaoHabilitacoesComplementares()
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the image for column 4: picParametrizacao's picture on the "Folha Suplementar
    ''' Agente Público" row and Nothing on the others. Other columns are left untouched.
    ''' </summary>
    Public Sub trgGrade_FetchPicture(ByVal Row As Integer, ByVal col As Short, ByRef ThePicture As Image)

        Try

            If col = 4 Then
                If glfGrid.Dados.FieldByName("Arquivo").AsString = "Folha Suplementar Agente Público" Then
                    ThePicture = picParametrizacao.Picture
                Else
                    ThePicture = Nothing
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Applies the same tick and untick checks as the column 2 click to the row at
    ''' trgGrade.RowIndex, for any key pressed.
    ''' </summary>
    Public Sub trgGrade_keyPress(ByRef KeyAscii As Short)
        Try

            glfGrid.Dados.Index = trgGrade.RowIndex

            If glfGrid.Dados.FieldByName("Enviado").Value Then
                If RegistrosEnviados(glfGrid.Dados.FieldByName("ID_Layout").AsInteger, "01/" & mskdtCompetencia.FormattedText) = 0 Then
                    supSMsgBox("Não há registro enviado para o arquivo " & glfGrid.Dados.FieldByName("Arquivo").AsString & " na competência " & mskdtCompetencia.FormattedText & ".", vbExclamation)
                    glfGrid.Dados.FieldByName("Enviado").Value = 0
                    glfGrid.AtualizaLinha(trgGrade.RowIndex)
                End If
            Else
                If glfGrid.Dados.FieldByName("EnviadoDB").Value Then
                    If supFMsgBox("O Arquivo " & glfGrid.Dados.FieldByName("Arquivo").AsString & " já foi enviado, ao gravar será excluído. Confirma?", vbQuestion + vbYesNo, 0) = vbYes Then
                        glfGrid.Dados.FieldByName("Enviado").Value = 0
                        glfGrid.AtualizaLinha(trgGrade.RowIndex)
                    Else
                        glfGrid.Dados.FieldByName("Enviado").Value = True
                        glfGrid.AtualizaLinha(trgGrade.RowIndex)
                    End If
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the habilitações form modally for the first day of the selected month. It passes on
    ''' this button bar's Tag and reloads the menu's permissions first.
    ''' </summary>
    Private Sub subChamaParametrizacaoHabilitacoesComplementares()
        Try
            Dim oForm As clrTCSPAudespBaixaLogicaHabilitacoes = supInicializaFormModal(Of frmTCSPAudespBaixaLogicaHabilitacoes, clrTCSPAudespBaixaLogicaHabilitacoes)()
            oForm.DtCompetencia = CDate6("01/" + mskdtCompetencia.FormattedText)
            oForm.sbbButtonBar.Tag = sbbButtonBar.Tag
            supLePermissoesFuncao(sbbButtonBar.Menu)
            supAbreFormModal(oForm, "", True)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

    ''' <summary>
    ''' Hands the form to the SUControlador base, which exposes it as Form.
    ''' </summary>
    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub
End Class
