' Controls which data layouts count as sent for a chosen competence month. Loading the month fills
' a grid with one row per layout from TCPR_TIPO_LAYOUT, and saving or deleting then changes the
' matching TCE_BAIXA_LOGICA headers and their TCE_BAIXA_LOGICA_DADOS details. Form_Load builds an
' empty grid and sets the default month. Picking a month through the calendar, the lookup or
' leaving the field runs GridCarrega, which fills each row through Enviado, EnviadoID and
' EnvioAnterior and then locks the month until Limpa. The user toggles the visible Enviado flag,
' and a hidden EnviadoDB copy keeps the loaded value so Grava can tell new marks from sent rows
' that were unmarked.
#Region " Imports "

Imports Torravo.GP.PrestacaoContas.Controller
Imports Torravo.GP.PrestacaoContas.Utils
Imports SUControls
Imports VBLibrary
Imports SULibrary

#End Region

Public Class clrTCPRSIAPBaixaLogica
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Dataset behind trgGrade, addressed by column name. GridInicializa creates it, GridCarrega
    ''' fills it, and the click, key, Grava and Exclui handlers read it row by row.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    Private glfMascara As String = ""

    ''' <summary>
    ''' The form is handed to the base controller, and the form's controls reach this class through
    ''' the public WithEvents fields at the end.
    ''' </summary>
    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub
    ''' <summary>
    ''' Counts the detail rows under the header for one layout and month, and returns 0 when the
    ''' query fails or finds nothing. Callers pass the month as "01/" plus MM/YYYY, and it is
    ''' rewritten to mm/dd/yyyy inside # delimiters, so "01/MM/YYYY" becomes #MM/01/YYYY#.
    ''' trgGrade_keyPress uses a result of 0 to refuse marking a layout as sent.
    ''' </summary>
    Private Function RegistrosEnviados(parArquivo As Int16, parData As String) As Double

        Dim glTQuery As String
        Dim glTCds As DAORecordset
        Dim liRetorno As Double

        glTQuery = "Select COUNT(D.ID) as nrRegistros From TCE_BAIXA_LOGICA B "

        liRetorno = 0

        ' Not on the call's result compares equal to 0 only when the call returns True, so the
        ' recordset is read only after a successful open, and liRetorno keeps 0 otherwise.
        If (Not supCreateRecordset(glTQuery & _
                              " Inner Join TCE_BAIXA_LOGICA_DADOS D ON (D.FK_BAIXA_LOGICA = B.ID)" & _
                              " Where FK_TIPO_LAYOUT = " & parArquivo & _
                              " And DT_COMPETENCIA = #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Ocult, glbPlataforma, glTCds)) = 0 Then

            If Not glTCds.EOF Then
                liRetorno = glTCds("nrRegistros").Value
            End If

            glTCds.Close()

        End If

        RegistrosEnviados = liRetorno
    End Function
    ''' <summary>
    ''' Sets the shared lookup globals and then calls supConsultaTabela, which lists the distinct
    ''' competence dates with the newest first. The selection comes back in glbItemSelect and is
    ''' rewritten as MM/YYYY.
    ''' </summary>
    Public Sub CmdBotaoConsultaEspecifica_Click()

        Try

            glbTituloConsulta = "Envio para SIAP"
            glbNomeTabela = ""
            glbCampo = "DT_COMPETENCIA"
            glbNomeColunas = "[Competência]"
            glbRetorno = "DT_COMPETENCIA"
            glbTamanhoColunas = "10"
            glbSQL = "SELECT DISTINCT DT_COMPETENCIA FROM TCE_BAIXA_LOGICA ORDER BY DT_COMPETENCIA DESC"

            ' The lookup takes all its settings from these globals, the connection included, so
            ' each one is assigned before supConsultaTabela runs.
            glbConnect = glbDatabaseEmpresaODBC.Connect
            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                mskdtCompetencia.Text = VB6Methods.Format6(glbItemSelect, "MM/YYYY", 0, 0)

                ' Sends a TAB to move focus off the month field so its Leave handler can load the
                ' grid for the chosen month. An empty selection puts focus back in the field.
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo((CObj(mskdtCompetencia)))
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Sets the month to glbDtRef in MM/YYYY form and builds the empty grid. The Finally block
    ''' resets the mouse pointer even when an error occurs.
    ''' </summary>
    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Me.Form)

            Me.mskdtCompetencia.Text = VB6Methods.Format6(glbDtRef, "MM/YYYY", 0, 0)

            GridInicializa()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Defines six columns: Arquivo, Enviado and Último Envio are visible, while ID_Layout,
    ''' EnviadoDB and ID_BaixaLogica are hidden and carry the keys and the loaded flag. Enviado is
    ''' added second, which matches Case 2 in trgGrade_ClickExt, so reordering the columns needs
    ''' that case changed too.
    ''' </summary>
    Private Sub GridInicializa()

        Dim lGridColumn As clsGridColumn
        Dim lGridColumnEnviado As clsGridColumn

        trgGrade.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade
        ' Insert and delete are off because rows come only from GridCarrega, one per layout, and
        ' the user changes flags but never the set of rows.
        glfGrid.ExcluirLinhaVaziaAoSair = True

        glfGrid.Editavel = True
        glfGrid.PermiteInserirRegistros = False
        glfGrid.PermiteExcluirRegistros = False

        glfGrid.AdicionaColuna("Arquivo", enuGridColumnType.Texto, "Arquivo")
        lGridColumn = glfGrid.ColunaPorNome("Arquivo")
        With lGridColumn
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 35
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Esq
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Esq
        End With

        glfGrid.AdicionaColuna("Enviado", enuGridColumnType.Logic, "Enviado")
        lGridColumnEnviado = glfGrid.ColunaPorNome("Enviado")
        With lGridColumnEnviado
            ' Enviado is the flag the user changes, through a click or a key press on the grid.
            .Editavel = True
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 15
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Centro
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Centro
        End With

        glfGrid.AdicionaColuna("Último Envio", enuGridColumnType.Texto, "Último Envio")
        lGridColumn = glfGrid.ColunaPorNome("Último Envio")
        With lGridColumn
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 10
            .AlinhamentoTitulo = SUControls.SUGridAlignment.Centro
            .AlinhamentoConteudo = SUControls.SUGridAlignment.Centro
        End With

        glfGrid.AdicionaColuna("ID_Layout", enuGridColumnType.Texto, "ID_Layout")
        lGridColumn = glfGrid.ColunaPorNome("ID_Layout")
        With lGridColumn
            .Visivel = False
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
        End With

        ' Holds the Enviado value as loaded from the database. Grava compares it with Enviado to
        ' find rows that were sent and are now unmarked, which it deletes.
        glfGrid.AdicionaColuna("EnviadoDB", enuGridColumnType.Logic, "EnviadoDB")

        lGridColumn = glfGrid.ColunaPorNome("EnviadoDB")
        With lGridColumn
            .Visivel = False
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
        End With

        ' Holds the TCE_BAIXA_LOGICA ID for this layout and month, or an empty string when no
        ' header exists. Grava and Exclui skip rows where it is empty.
        glfGrid.AdicionaColuna("ID_BaixaLogica", enuGridColumnType.Texto, "ID_BaixaLogica")
        lGridColumn = glfGrid.ColunaPorNome("ID_BaixaLogica")
        With lGridColumn
            .Visivel = False
            .Editavel = False
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
        End With

        ' Builds the grid from the column definitions and then shows it with no rows.
        glfGrid.MontaGrid()

        glfGrid.Atualiza()


    End Sub
    ''' <summary>
    ''' Clears the dataset and adds one row per layout in ID order, running three queries per layout
    ''' for the first day of the selected month. It then locks the month field and the lookup button
    ''' so that Grava and Exclui act on the month that was loaded. Limpa releases that lock.
    ''' </summary>
    Private Sub GridCarrega()

        Dim glTQuery As String
        Dim glTCds As DAORecordset

        glTQuery = "Select * From TCPR_TIPO_LAYOUT ORDER BY ID"

        With glfGrid
            .Dados.DeleteAll()

            If (Not supCreateRecordset(glTQuery, 0, _
                                  glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                  TipoRecordset.Ocult, glbPlataforma, glTCds)) = 0 Then
                While Not glTCds.EOF
                    .Dados.Insert()

                    .Dados.Fields("ID_Layout").AsString = glTCds("ID").Value
                    .Dados.Fields("Arquivo").AsString = glTCds("NM_LAYOUT").Value
                    .Dados.Fields("Enviado").Value = Enviado(glTCds("ID").Value, "01/" & mskdtCompetencia.FormattedText)
                    .Dados.Fields("ID_BaixaLogica").Value = EnviadoID(glTCds("ID").Value, "01/" & mskdtCompetencia.FormattedText)
                    ' Copies the flag just read for this row, so EnviadoDB starts equal to Enviado
                    ' and differs from it only after the user edits the row.
                    .Dados.Fields("EnviadoDB").Value = glfGrid.Dados.Fields("Enviado").Value
                    .Dados.Fields("Último Envio").AsString = EnvioAnterior(glTCds("ID").Value, "01/" & mskdtCompetencia.FormattedText)

                    glTCds.MoveNext()
                End While

                glTCds.Close()
            Else
                ' DeleteAll has already emptied the dataset, but when the layout query fails the
                ' row count, the buttons and the month lock are left as they were.
                Exit Sub
            End If

            'carrega grade        
            trgGrade.Rows = .Dados.Count

            trgGrade.RowIndex = 1

            trgGrade.Refresh(0)

            trgGrade.Enabled = True

            .Atualiza()

        End With

        sbbButtonBar.Buttons.Item("Grava").Enabled = True
        sbbButtonBar.Buttons.Item("Exclui").Enabled = True
        mskdtCompetencia.Enabled = False
        cmdBotaoConsultaEspecifica.Enabled = False

    End Sub
    ''' <summary>
    ''' Returns IN_ENVIADO from the first header for the layout and date. It returns False when no
    ''' header exists or the query fails, so "no header" and "not sent" look the same in the grid.
    ''' </summary>
    Private Function Enviado(parArquivo As Int16, parData As String) As Boolean

        Dim glTQuery As String
        Dim glTCds As DAORecordset
        Dim liRetorno As Boolean

        glTQuery = "Select * From TCE_BAIXA_LOGICA"

        liRetorno = False

        If (Not supCreateRecordset(glTQuery & _
                              " Where FK_TIPO_LAYOUT = " & parArquivo & _
                              " And DT_COMPETENCIA = #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Ocult, glbPlataforma, glTCds)) = 0 Then

            If Not glTCds.EOF Then
                liRetorno = glTCds("IN_ENVIADO").Value
            End If

            glTCds.Close()

        End If

        Enviado = liRetorno
    End Function
    ''' <summary>
    ''' Returns the header ID as a string, or an empty string when no header exists. GridCarrega
    ''' stores it in ID_BaixaLogica, where the empty value marks rows that saving and deleting skip.
    ''' </summary>
    Private Function EnviadoID(parArquivo As Int16, parData As String) As String

        Dim glTQuery As String
        Dim glTCds As DAORecordset
        Dim liRetorno As String

        glTQuery = "Select * From TCE_BAIXA_LOGICA"

        liRetorno = ""

        If (Not supCreateRecordset(glTQuery & _
                              " Where FK_TIPO_LAYOUT = " & parArquivo & _
                              " And DT_COMPETENCIA = #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Ocult, glbPlataforma, glTCds)) = 0 Then

            If Not glTCds.EOF Then
                liRetorno = glTCds("ID").Value
            End If

            glTCds.Close()

        End If

        EnviadoID = liRetorno
    End Function
    ''' <summary>
    ''' Finds the latest competence for the layout that has IN_ENVIADO = 1 and is on or before the
    ''' selected month, so the selected month itself can be the result. A date value is shown as
    ''' MM/YYYY, any other value is returned as read, and an empty string means no earlier send
    ''' exists.
    ''' </summary>
    Private Function EnvioAnterior(parArquivo As Int16, parData As String) As String

        Dim glTQuery As String
        Dim glTCds As DAORecordset
        Dim liRetorno As String

        glTQuery = "Select TOP 1 DT_COMPETENCIA From TCE_BAIXA_LOGICA"

        liRetorno = ""

        If (Not supCreateRecordset(glTQuery & _
                              " Where FK_TIPO_LAYOUT = " & parArquivo & _
                              " And IN_ENVIADO = 1" & _
                              " And DT_COMPETENCIA <= #" & VB6Methods.Format6(parData, "mm/dd/yyyy", 0, 0) & "#" & _
                              " ORDER BY DT_COMPETENCIA DESC", 0, _
                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                              TipoRecordset.Ocult, glbPlataforma, glTCds)) = 0 Then

            If Not glTCds.EOF Then
                If VB6Methods.IsDate6(glTCds("DT_COMPETENCIA").Value) Then
                    liRetorno = VB6Methods.Format6(glTCds("DT_COMPETENCIA").Value, "MM/YYYY", 0, 0)
                Else
                    liRetorno = glTCds("DT_COMPETENCIA").Value
                End If
            End If

            glTCds.Close()

        End If

        EnvioAnterior = liRetorno
    End Function

    ''' <summary>
    ''' A blank field ignores the click. Otherwise the value is validated and passed to the calendar
    ''' form through glbdtCalendario. Show(1) opens the calendar modally, so the code continues only
    ''' after the calendar has written its choice back to that global.
    ''' </summary>
    Public Sub mskDtCompetencia_ButtonClick()
        Try

            Dim liOperation As Object

            If Trim(mskdtCompetencia.Text) = "" Then
                Exit Sub
            ElseIf mskdtCompetencia.Text <> "" Then
                liOperation = Nothing
                If supValidaData((CObj(mskdtCompetencia)), liOperation) = False Then
                    supVoltaCampo((CObj(mskdtCompetencia)))
                    Exit Sub
                End If
            End If

            glbdtCalendario = mskdtCompetencia.Text

            GPForms.frmCalendario.Show(1, Nothing)

            ' A valid date is written back as mm/yyyy and the grid is loaded. Any other value puts
            ' focus back in the field with no load.
            If VB6Methods.IsDate6(glbdtCalendario) Then
                Me.mskdtCompetencia.Text = VB6Methods.Format6(glbdtCalendario, "mm/yyyy", 0, 0)

                GridCarrega()

            Else
                supVoltaCampo((CObj(mskdtCompetencia)))
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Validates a non-blank month and loads the grid. It skips the load while focus is still in
    ''' the field or has moved to the lookup button, so opening the lookup does not first load the
    ''' old month.
    ''' </summary>
    Public Sub mskDtCompetencia_Leave()
        Try

            Dim liOperation As Object

            If Trim(mskdtCompetencia.Text) = "" Then
                Exit Sub
            ElseIf mskdtCompetencia.Text <> "" Then
                liOperation = Nothing
                If supValidaData((CObj(mskdtCompetencia)), liOperation) = False Then
                    supVoltaCampo((CObj(mskdtCompetencia)))
                    Exit Sub
                End If
            End If

            If Me.Form.ActiveControl6 Is mskdtCompetencia Then
                Exit Sub
            ElseIf Me.Form.ActiveControl6 Is cmdBotaoConsultaEspecifica Then
                Exit Sub
            End If

            GridCarrega()

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' After confirmation and permission checks, it deletes the header and details of every loaded
    ''' row that has a header ID, inside one transaction, and logs each deleted layout. Rows without
    ''' a header are passed over.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()
        Try

            Dim glTQuery As String

            If supConfirmaExclusao() = False Then
                Exit Sub
            End If

            If supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") = False Then
                ' A refused permission only restores the pointer before leaving, because no
                ' transaction has been opened yet.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            supBeginTrans()

            With glfGrid
                .Dados.MoveFirst()

                While Not .Dados.EOF

                    If .Dados.Fields("ID_BaixaLogica").AsString <> "" Then

                        'Exclui dados baixa logica
                        glTQuery = "DELETE FROM TCE_BAIXA_LOGICA_DADOS" & _
                                   " WHERE FK_BAIXA_LOGICA = " & .Dados.Fields("ID_BaixaLogica").AsString
                        ' Details are deleted before their header because they point to it through
                        ' FK_BAIXA_LOGICA.
                        If Not supCreateRecordset(glTQuery, 0, _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                              TipoRecordset.Delete, glbPlataforma) Then
                            ' Any failed statement or log entry leaves the sub. The Finally block
                            ' still runs, so supRollback is reached without supCommitTrans having
                            ' run.
                            Exit Sub
                        End If

                        'Exclui baixa logica
                        glTQuery = "DELETE FROM TCE_BAIXA_LOGICA" & _
                                   " WHERE ID = " & .Dados.Fields("ID_BaixaLogica").AsString & _
                                   " AND DT_COMPETENCIA = #" & VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                        If Not supCreateRecordset(glTQuery, 0, _
                                              glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                              TipoRecordset.Delete, glbPlataforma) Then
                            Exit Sub
                        End If

                        If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC SIAP Controle de Envio" & _
                                                 " Data = " & mskdtCompetencia.Text & _
                                                 " Arquivo: " & .Dados.Fields("Arquivo").AsString) Then

                            Exit Sub

                        End If

                    End If

                    .Dados.MoveNext()

                End While

            End With

            ' Commits the transaction, then clears the form, so the user reloads a month to see
            ' the result.
            supCommitTrans()
            supLimpaForm(Me.Form)

        Catch ex As Exception
            ' Errors here are shown as a translated critical message instead of going through
            ' supTrataErro.
            supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)
        Finally
            supRollback()
        End Try

    End Sub
    ''' <summary>
    ''' The first pass checks whether any row was sent in the database and is now unmarked, and if
    ''' so asks for a single confirmation. The second pass runs in a transaction. A row with a
    ''' header and Enviado True gets IN_ENVIADO = 1, for example UPDATE TCE_BAIXA_LOGICA SET
    ''' IN_ENVIADO = 1 Where ID = 7, logged as INC. A row with EnviadoDB True and Enviado False
    ''' loses its details and header, logged as EXC.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try

            Dim lsQuery As String = ""

            If Not supPermiteGravacao(Me.Form, False, True) Then
                Exit Sub
            End If

            If supCampoPreenchido(CObj(mskdtCompetencia)) = False Then Exit Sub

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            Dim liDelete As Boolean

            liDelete = False
            With glfGrid.Dados
                .MoveFirst()

                While Not .EOF

                    ' The scan stops at the first matching row, since one match is enough to ask
                    ' for the confirmation.
                    If glfGrid.Dados.Fields("EnviadoDB").Value = True _
                        And glfGrid.Dados.Fields("Enviado").Value = False Then

                        liDelete = True

                        Exit While

                    End If

                    .MoveNext()

                End While

            End With

            ' Answering No cancels the save before any transaction starts.
            If liDelete = True Then

                If supFMsgBox("Será excluído registros enviados anteriormente. Confirma?", _
                              vbQuestion + vbYesNo, 0) = vbNo Then
                    Exit Sub
                End If

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            supBeginTrans()

            With glfGrid
                .Dados.MoveFirst()
                While Not .Dados.EOF

                    ' Rows without a header ID are skipped, so marking a layout that has no
                    ' TCE_BAIXA_LOGICA row saves nothing for it.
                    If .Dados.Fields("ID_BaixaLogica").Value <> "" Then

                        If .Dados.Fields("Enviado").Value = True Then

                            lsQuery = "UPDATE TCE_BAIXA_LOGICA "
                            If CBool(.Dados.Fields("Enviado").Value) Then
                                lsQuery &= " SET IN_ENVIADO = 1"
                            Else
                                lsQuery &= " SET IN_ENVIADO = 0"
                            End If
                            lsQuery &= " Where ID = " & .Dados.Fields("ID_BaixaLogica").Value

                            ' The UPDATE is run in the same action-query mode as the DELETE
                            ' statements.
                            If Not supCreateRecordset(lsQuery, 0, _
                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                    TipoRecordset.Delete, glbPlataforma) Then
                                Exit Sub
                            End If

                            If Not supLogAtualizacao(sbbButtonBar.Menu, "INC SIAP" & _
                                                     " Controle de Envio" & _
                                                     " Data = " & mskdtCompetencia.Text & _
                                                     " Arquivo: " & .Dados.Fields("Arquivo").AsString) Then

                                Exit Sub

                            End If

                        ElseIf glfGrid.Dados.Fields("EnviadoDB").Value = True _
                               And glfGrid.Dados.Fields("Enviado").Value = False Then


                            lsQuery = "DELETE FROM TCE_BAIXA_LOGICA_DADOS" & _
                                      " WHERE FK_BAIXA_LOGICA = " & .Dados.Fields("ID_BaixaLogica").Value
                            If Not supCreateRecordset(lsQuery, 0, _
                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                    TipoRecordset.Delete, glbPlataforma) Then
                                Exit Sub
                            End If

                            lsQuery = "DELETE FROM TCE_BAIXA_LOGICA" & _
                                      " WHERE ID = " & .Dados.Fields("ID_BaixaLogica").Value
                            lsQuery &= " AND DT_COMPETENCIA = #" & VB6Methods.Format6("01/" & mskdtCompetencia.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                            If Not supCreateRecordset(lsQuery, 0, _
                                                    glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                    TipoRecordset.Delete, glbPlataforma) Then
                                Exit Sub
                            End If

                            If Not supLogAtualizacao(sbbButtonBar.Menu, "EXC SIAP" & _
                                                     " Controle de Envio" & _
                                                     " Data = " & mskdtCompetencia.Text & _
                                                     " Arquivo: " & .Dados.Fields("Arquivo").AsString) Then

                                Exit Sub

                            End If

                        End If

                    End If

                    .Dados.MoveNext()

                End While
            End With

            ' Commits all updates and deletes together, then clears the form. An early Exit Sub
            ' skips this commit and leaves through the Finally block.
            supCommitTrans()
            supLimpaForm(Me.Form)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err(), False), vbCritical)
        Finally
            supRollback()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub
    ''' <summary>
    ''' Reverses the end of GridCarrega: it restores the default month, unlocks the month field and
    ''' lookup, turns off Grava and Exclui, empties the grid and puts focus back in the field.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()
        Try

            Me.mskdtCompetencia.Enabled = True
            Me.mskdtCompetencia.Text = VB6Methods.Format6(glbDtRef, "MM/YYYY", 0, 0)
            Me.cmdBotaoConsultaEspecifica.Enabled = True

            sbbButtonBar.Buttons.Item("Grava").Enabled = False
            sbbButtonBar.Buttons.Item("Exclui").Enabled = False

            glfGrid.PermiteExcluirRegistros = False

            glfGrid.Dados.DeleteAll()
            glfGrid.Atualiza()

            supVoltaCampo((CObj(mskdtCompetencia)))

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub
    ''' <summary>
    ''' Moves the dataset to the clicked row. On the Enviado column, a row already sent in the
    ''' database asks before being unmarked and keeps True when the user declines. Any other row is
    ''' set to True, so a click never unmarks a row that was not sent.
    ''' </summary>
    Public Sub trgGrade_ClickExt(Row As Integer, col As Short, Botao As Short)

        Try

            glfGrid.Dados.Index = Row

            Select Case col

                Case 2  'Enviado
                    If glfGrid.Dados.FieldByName("EnviadoDB").Value Then
                        If supFMsgBox("O Arquivo " & glfGrid.Dados.FieldByName("Arquivo").AsString & _
                                      " já foi enviado, ao gravar será excluído. Confirma?", _
                                      vbYesNo + vbQuestion, 0) = vbYes Then
                            glfGrid.Dados.FieldByName("Enviado").Value = False
                        Else
                            glfGrid.Dados.FieldByName("Enviado").Value = True
                        End If


                    Else
                        glfGrid.Dados.FieldByName("Enviado").Value = True
                    End If

                    ' Redraws only the changed row so the checkbox shows the new value.
                    glfGrid.AtualizaLinha(Row)

            End Select

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub
    ''' <summary>
    ''' Acts on the current row's Enviado value as it stands when the key arrives. A True value with
    ''' no detail rows for that layout and month gets a warning and is reset to 0. A False value on
    ''' a row already sent in the database asks for confirmation, and declining restores True.
    ''' </summary>
    Public Sub trgGrade_keyPress(ByRef KeyAscii As Short)

        Try

            glfGrid.Dados.Index = trgGrade.RowIndex

            If glfGrid.Dados.FieldByName("Enviado").Value Then

                ' The month is passed as "01/" plus MM/YYYY, the same format the loading queries
                ' use, and the count of detail rows decides whether the mark can stay.
                If RegistrosEnviados(glfGrid.Dados.FieldByName("ID_Layout").AsInteger, "01/" & mskdtCompetencia.FormattedText) = 0 Then
                    supSMsgBox("Não há registro enviado para o arquivo " & glfGrid.Dados.FieldByName("Arquivo").AsString & " na competência " & mskdtCompetencia.FormattedText & ".", _
                               vbExclamation)
                    glfGrid.Dados.FieldByName("Enviado").Value = 0

                    glfGrid.AtualizaLinha(trgGrade.RowIndex)
                End If


            Else
                If glfGrid.Dados.FieldByName("EnviadoDB").Value Then
                    If supFMsgBox("O Arquivo " & glfGrid.Dados.FieldByName("Arquivo").AsString & _
                                  " já foi enviado, ao gravar será excluído. Confirma?", _
                                  vbYesNo + vbQuestion, 0) = vbYes Then
                        glfGrid.Dados.FieldByName("Enviado").Value = 0

                        glfGrid.AtualizaLinha(trgGrade.RowIndex)
                    Else
                        glfGrid.Dados.FieldByName("Enviado").Value = True

                        glfGrid.AtualizaLinha(trgGrade.RowIndex)
                    End If
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err(), Nothing)
        End Try

    End Sub


#Region " COMPONENTES        "

    ''' <summary>
    ''' Form controls the base controller connects to. The handlers above are named after these
    ''' controls and their events.
    ''' </summary>
    Public WithEvents cmdBotaoConsultaEspecifica As SUControls.ISUCommandButton
    Public WithEvents mskdtCompetencia As SUControls.ISUMask
    Public WithEvents trgGrade As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

#End Region

End Class
