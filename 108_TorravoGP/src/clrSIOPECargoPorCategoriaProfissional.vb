' Loads every job position (cargo) that has a row in SIOPE_CARGO_GP into an editable grid, and
' lets the user set its professional situation, its SIOPE professional category and a set of
' qualification type IDs. Form_Load sizes the controls and calls InicializaGrid and then
' PopularGrid. The validation and lookup events check typed codes against the database. Column 6
' swaps the grid for a frame with two checklists, and the OK button writes the checked IDs back
' into the row as a comma-terminated string. Most handlers first point glfGrid.Dados.Index at the
' row they work on, because the shared data cursor is also moved elsewhere. Saving empties both
' mapping tables and rebuilds them from the grid rows.
Imports SULibrary
Imports VBLibrary

Public Class clrSIOPECargoPorCategoriaProfissional
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Wraps trgCargo. Its Dados collection holds the row values and has a single current Index, so
    ''' every read or write of Fields acts on whichever row was positioned last.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Set to True by cell validation and back to False by PopularGrid and Limpa. QueryUnload reads
    ''' it to decide whether to disable the Grava and Exclui buttons.
    ''' </summary>
    Private lofAlterou As Boolean
    ''' <summary>
    ''' Records the grid row that was current when the qualification frame was opened.
    ''' </summary>
    Private GlfRowIndex As Integer
    ''' <summary>
    ''' Together with locHeight, holds the space around the grid measured before maximizing, so the
    ''' grid can be stretched while its margins stay the same.
    ''' </summary>
    Private locWidth As Integer
    Private locHeight As Integer

    Public WithEvents trgCargo As SUControls.ISUGrid
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents SuFrameQualificacaoProfissional As SUControls.SUFrame
    Public WithEvents SuButomOKQualProf As SUControls.SUCommandButton
    Public WithEvents SuCheckListaQualificacaoProfissionalArt61 As SUControls.SUCheckedListBox
    Public WithEvents SuCheckListaQualificacaoProfissionalArt1 As SUControls.SUCheckedListBox

    Public Sub Form_Load()
        Try

            ajustaPropriedadesPadrao(Form)

            If supAmbienteDesktop() Then
                ' Left margin plus right margin. For example, a form 10000 wide with the grid at
                ' Left 100 and Width 9700 gives 100 + (10000 - 9800) = 300. After the form is
                ' maximized to 15000, the grid becomes 14700 wide.
                locWidth = (trgCargo.Left + (Form.Width - (trgCargo.Left + trgCargo.Width)))
                locHeight = (trgCargo.Top + (Form.Height - (trgCargo.Top + trgCargo.Height)))
            End If

            MaximizaForm(Form)

            If supAmbienteDesktop() Then
                trgCargo.Width = (Form.Width - locWidth)
                trgCargo.Height = (Form.Height - locHeight)
                ' The frame and checklists are sized from the already stretched grid, each time
                ' taking off the margin again plus 100, so they nest inside it.
                SuFrameQualificacaoProfissional.Width = (trgCargo.Width - locWidth) - 100
                SuFrameQualificacaoProfissional.Height = (trgCargo.Height - locHeight) - 100
                SuCheckListaQualificacaoProfissionalArt61.Width = (SuFrameQualificacaoProfissional.Width - locWidth) - 100
                SuCheckListaQualificacaoProfissionalArt1.Width = (SuFrameQualificacaoProfissional.Width - locWidth) - 100
                ' The OK button sits 100 below the second checklist, with its left edge 400 in
                ' from that list's right edge.
                SuButomOKQualProf.Top = SuCheckListaQualificacaoProfissionalArt1.Top + SuCheckListaQualificacaoProfissionalArt1.Height + 100
                SuButomOKQualProf.Left = SuCheckListaQualificacaoProfissionalArt1.Left + SuCheckListaQualificacaoProfissionalArt1.Width - 400
            End If

            ' The columns must be defined before PopularGrid writes Fields by column name.
            Call InicializaGrid()
            Call PopularGrid()

            'Configura as colunas do grid para buscar os atributos
            For X = 1 To trgCargo.Columns
                trgCargo.Column(X).FetchAttributes = True
            Next X

            ' The picture value list goes on column 6. This is the same column index that the
            ' double-click, column-change and enter handlers test to open the qualification frame.
            trgCargo.VListColumn = 6
            trgCargo.VListStyle = SUControls.SUVListStyleConstants.suVListStyleVListPicture
            trgCargo.VListDefault = 1

            ' Value-list entry 1 maps to False (also the default) and entry 2 maps to True.
            trgCargo.VListData(1) = False
            trgCargo.VListData(2) = True

            trgCargo.VListPicture(1) = My.Resources.mão
            trgCargo.Column(1).DataType = SUControls.SUGridColumnDataType.suColumnDataCheckBox

            trgCargo.Refresh()

        Catch objException As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub InicializaGrid()

        ' Each call builds a new clsGridData bound to the same grid. The WithEvents field then
        ' raises ClickButton, ValidateCell and DepoisInserir from the new instance.
        trgCargo.Clear()
        glfGrid = New clsGridData
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.Grid = trgCargo

        ' Columns are referenced by name everywhere else, through ColunaPorNome and Dados.Fields.
        glfGrid.AdicionaColuna("cdCargo", enuGridColumnType.GridColumnNumerica, "Cargo")

        With glfGrid.ColunaPorNome("cdCargo")
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            ' A width of 8 with a four-digit mask limits cargo codes to at most 9999.
            .Tamanho = 8
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suAlignCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suAlignCenter
            .Editavel = True
            .Mascara = "####"
        End With

        glfGrid.AdicionaColuna("dsCargo", enuGridColumnType.GridColumnTexto, "Descrição")

        With glfGrid.ColunaPorNome("dsCargo")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .Tamanho = 40
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suAlignLeft
        End With

        glfGrid.AdicionaColuna("IN_SITUACAO_PROFISSIONAL", enuGridColumnType.GridComboBox, "Situação Profissional")

        With glfGrid.ColunaPorNome("IN_SITUACAO_PROFISSIONAL")
            .ExibirBotaoConsulta = False
            .Obrigatorio = True
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suAlignLeft
            .Tamanho = 45
            .Editavel = True
        End With

        ' The blank first item lets a new row start without a situation. CellValidate refuses the
        ' value "0" for this column.
        With glfGrid.ColunaPorNome("IN_SITUACAO_PROFISSIONAL")
            .AdicionaItemCombo(" ", " ")
            .AdicionaItemCombo("1", "1-Efetivo")
            .AdicionaItemCombo("2", "2-Temporário")
            .AdicionaItemCombo("3", "3-Profissional da Educação em atividade alheia à MDE")
            .AdicionaItemCombo("4", "4-Outros")
            .AdicionaItemCombo("5", "5-Cedido")
        End With

        glfGrid.AdicionaColuna("ID_SIOPE_CATEGORIA_PROFISSIONAL", enuGridColumnType.GridColumnNumerica, "Categoria Profissional")

        With glfGrid.ColunaPorNome("ID_SIOPE_CATEGORIA_PROFISSIONAL")
            .ExibirBotaoConsulta = True
            .Obrigatorio = True
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suAlignCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suAlignCenter
            .Visivel = True
            .Tamanho = 18
            .Editavel = True
            .Mascara = "####"
        End With

        glfGrid.AdicionaColuna("DS_SIOPE_CATEGORIA_PROFISSIONAL", enuGridColumnType.GridColumnTexto, "Descrição")

        With glfGrid.ColunaPorNome("DS_SIOPE_CATEGORIA_PROFISSIONAL")
            .ExibirBotaoConsulta = False
            .Obrigatorio = False
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suAlignLeft
            .Tamanho = 75
            .Editavel = False
        End With

        ' In the shown code this column is not filled by PopularGrid and is not written by Grava.
        glfGrid.AdicionaColuna("ID_SIOPE_QUALIFICACAO_PROFISSIONAL", enuGridColumnType.GridColumnTexto, "Qualificação Profissional")

        With glfGrid.ColunaPorNome("ID_SIOPE_QUALIFICACAO_PROFISSIONAL")
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suAlignRight
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suAlignRight
            .Obrigatorio = False
            .Visivel = True
            .Tamanho = 15
            .Editavel = True
        End With

        ' Holds the qualification type IDs of the row as a comma-terminated list, for example
        ' "3,7,". The last Visivel assignment wins, so the column stays hidden. PopularGrid and
        ' the OK button build it, while Grava and LeituraQualificacaoProfissional split it.
        glfGrid.AdicionaColuna("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL", enuGridColumnType.GridColumnTexto, "Qualificação Profissional")

        With glfGrid.ColunaPorNome("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL")
            .AlinhamentoTitulo = SUControls.SUGridAlignment.suAlignCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.suAlignRight
            .Obrigatorio = False
            .Visivel = True
            .Tamanho = 100
            .Editavel = False
            .Visivel = False
        End With

        ' MontaGrid applies the column definitions to the grid. Atualiza then redraws it with the
        ' still empty data.
        glfGrid.MontaGrid()

        glfGrid.Atualiza()

    End Sub

    Private Sub PopularGrid()

        Dim strSQL As String

        Dim clsCargo As clsContainer
        Dim clsCargoQualificacaoTipoProfissional As clsContainer
        Dim clsAux As clsContainer

        clsCargo = New clsContainer
        clsCargoQualificacaoTipoProfissional = New clsContainer
        clsAux = New clsContainer

        ' Removes existing rows first, so reloading through Limpa does not duplicate cargo.
        glfGrid.Dados.DeleteAll()
        glfGrid.Atualiza()
        ' The INNER JOIN keeps only cargo that already have a SIOPE_CARGO_GP row. The LEFT JOIN on
        ' category keeps a cargo whose category is missing, with an empty description.
        strSQL = "SELECT C.cdCargo, C.dsCargo, SC.ID, SC.IN_SITUACAO_PROFISSIONAL, SC.ID_SIOPE_CATEGORIA_PROFISSIONAL, SCP.ID, SCP.DS_CATEGORIA_PROFISSIONAL"
        strSQL = strSQL & " FROM CARGO C"
        strSQL = strSQL & " INNER JOIN SIOPE_CARGO_GP SC ON (C.CdCargo = SC.ID)"
        strSQL = strSQL & " LEFT JOIN SIOPE_CATEGORIA_PROFISSIONAL SCP ON (SCP.ID = SC.ID_SIOPE_CATEGORIA_PROFISSIONAL)"
        strSQL = strSQL & " LEFT JOIN SIOPE_TIPO_CATEGORIA STP ON (STP.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)"
        strSQL = strSQL & " ORDER BY C.CdCargo"

        clsCargo.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0)

        ' Every cargo-to-qualification link is loaded once here and filtered in memory for each
        ' cargo, instead of querying per row.
        strSQL = "Select ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL,ID_SIOPE_CARGO_GP from SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL"

        Call clsCargoQualificacaoTipoProfissional.LoadFromSQL(strSQL, glbDatabaseEmpresaODBC, 0)


        While Not clsCargo.EOF

            'Carrega o grid com os dados da consulta acima
            glfGrid.Dados.Insert()
            glfGrid.Dados.Fields("cdCargo").AsInteger = clsCargo.Fields("cdCargo").AsInteger
            glfGrid.Dados.Fields("dsCargo").AsString = clsCargo.Fields("dsCargo").AsString
            glfGrid.Dados.Fields("IN_SITUACAO_PROFISSIONAL").AsInteger = clsCargo.Fields("IN_SITUACAO_PROFISSIONAL").AsInteger
            glfGrid.Dados.Fields("ID_SIOPE_CATEGORIA_PROFISSIONAL").AsInteger = clsCargo.Fields("ID_SIOPE_CATEGORIA_PROFISSIONAL").AsInteger
            glfGrid.Dados.Fields("DS_SIOPE_CATEGORIA_PROFISSIONAL").AsString = clsCargo.Fields("DS_CATEGORIA_PROFISSIONAL").AsString

            ' clsAux is reloaded from the full link set on every iteration before filtering,
            ' because the filter from the previous cargo would otherwise leave only that cargo's
            ' links.
            clsAux.LoadFromContainer(clsCargoQualificacaoTipoProfissional, "")
            clsAux.FilterApplyWhere("ID_SIOPE_CARGO_GP =" & clsCargo.Fields("cdCargo").AsInteger)
            Call clsAux.MoveFirst()

            While Not clsAux.EOF
                ' Appends each linked type ID plus a comma. A cargo 12 linked to types 3 and 7
                ' ends up with "3,7,", and a cargo with no links stays empty.
                glfGrid.Dados.Fields("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL").AsString = glfGrid.Dados.Fields("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL").AsString & clsAux.Fields("ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL").AsString & ","
                Call clsAux.MoveNext()
            End While

            Call clsCargo.MoveNext()
        End While

        clsCargo = Nothing

        clsCargoQualificacaoTipoProfissional = Nothing
        clsAux = Nothing

        ' One blank row is appended after the loaded data so that a new cargo can be typed in.
        ' Grava skips it because its category is 0.
        glfGrid.Dados.Insert()

        glfGrid.Atualiza()

        ' Puts the grid on the first row and moves the data cursor to match, so later handlers
        ' start in sync.
        If trgCargo.Rows > 0 Then
            trgCargo.RowIndex = 1
            glfGrid.Dados.Index = trgCargo.RowIndex
        End If

        sbbButtonBar.Buttons("Grava").Enabled = True
        sbbButtonBar.Buttons("Exclui").Enabled = True

        lofAlterou = False

    End Sub

    ''' <summary>
    ''' Cancel is never set, so closing always proceeds. When nothing was edited, only the two
    ''' buttons are disabled.
    ''' </summary>
    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)
        Try
            If Not lofAlterou Then
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Try
            ' Positions the data cursor on the grid's current row before the lookup result is
            ' written into it.
            glfGrid.Dados.Index = trgCargo.RowIndex

            Select Case ColumnName

                Case "cdCargo"
                    Call ConsultaTabela("Cargo", "")

                Case "ID_SIOPE_CATEGORIA_PROFISSIONAL"
                    '-------------------------------------------------------------------------------------
                    'Consulta Categoria Profissional ("SIOPE_CATEGORIA_PROFISSIONAL")
                    '-------------------------------------------------------------------------------------
                    glbNomeDatabase = ""
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    glbTituloConsulta = "Categoria Profissional"
                    glbNomeTabela = "Categoria Profissional"
                    glbCampo = "[codigo] [DS_CATEGORIA_PROFISSIONAL] [tipo] [DS_TIPO_CATEGORIA]"
                    glbNomeColunas = "[Categoria] [Descricao] [Tipo] [Descrição]"
                    glbTamanhoColunas = "9 100 5 30"
                    glbRetorno = "codigo"
                    glbSQL = "SELECT SCP.ID as codigo , SCP.DS_CATEGORIA_PROFISSIONAL, STP.ID as tipo, STP.DS_TIPO_CATEGORIA"
                    glbSQL = glbSQL & " FROM SIOPE_CATEGORIA_PROFISSIONAL SCP"
                    glbSQL = glbSQL & " INNER JOIN SIOPE_TIPO_CATEGORIA STP ON (STP.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)"
                    glbSQL = glbSQL & " ORDER BY SCP.ID"
                    supConsultaTabela()

            End Select

            ' A non-empty glbItemSelect means a value was picked. It goes into the active cell,
            ' TAB leaves the cell, and the global is reset so the next click does not reuse it.
            If glbItemSelect <> "" Then
                glfGrid.PreencheCelulaAtiva(CStr(glbItemSelect))
                SendKeys("{TAB}", True)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            supVoltaCampo(trgCargo)

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub glfGrid_CellValidate(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGrid.ValidateCell

        Dim strTexto As String = ""
        Dim X As Integer = 0
        Dim RS As DAORecordset

        Try

            ' Every check below reads or writes the current Dados row, so it is positioned first.
            glfGrid.Dados.Index = Row

            Select Case ColumnName
                Case "cdCargo"
                    ' A value of "0" skips all cargo checks and leaves the row as it was.
                    If Value <> "0" Then
                        ' Looks up the cargo code still stored in the row, before the new value is
                        ' written. If that code already exists in SIOPE_CARGO_GP, the row is a
                        ' saved cargo and its code may not change. For example, a saved row 12
                        ' edited to 15 is refused, while a saved row 12 re-entered as 12 passes.
                        strTexto = BuscaInformacaoTabela("GP", "SIOPE_CARGO_GP", "ID = " & glfGrid.Dados.FieldByName("cdCargo").AsString, "ID")
                        If strTexto <> "" Then
                            X = glfGrid.Dados.FieldByName("cdCargo").AsInteger
                            If CDbl(Value) <> X Then
                                supSMsgBox("Cargo já gravado não pode mudar o código.", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' Walks every row to refuse a code already used on another row. For
                        ' example, typing 15 on row 5 while row 3 holds 15 cancels the edit. The
                        ' walk moves the shared cursor, so Index is put back on Row before the
                        ' exit and before the writes below.
                        glfGrid.Dados.MoveFirst()
                        While Not glfGrid.Dados.EOF
                            If glfGrid.Dados.FieldByName("cdCargo").AsInteger = CDbl(Value) And glfGrid.Dados.Index <> Row Then
                                glfGrid.Dados.Index = Row
                                supSMsgBox("Cargo já informado.", MsgBoxStyle.Exclamation)
                                Cancel = True
                                Exit Sub
                            End If
                            glfGrid.Dados.MoveNext()
                        End While
                        glfGrid.Dados.Index = Row
                        strTexto = ""
                        ' The description must exist in the Cargo table. An empty result cancels
                        ' the edit, and otherwise code and description are stored together.
                        strTexto = BuscaDescricao("Cargo", Value, "cdCargo", "dsCargo")

                        If strTexto = "" Then
                            supSMsgBox("Categoria Profissional inválida.", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glfGrid.Dados.FieldByName("cdCargo").AsInteger = CInt(Value)
                            glfGrid.Dados.FieldByName("dsCargo").AsString = strTexto
                        End If

                        glfGrid.AtualizaLinha(Row)

                        lofAlterou = True

                        ' Reopens row insertion after a valid cargo code. Together with
                        ' DepoisInserir, this allows only one new row at a time until its cargo is
                        ' validated.
                        glfGrid.PermiteInserirRegistros = True

                    End If
                Case "IN_SITUACAO_PROFISSIONAL"
                    ' "0" is treated as no selection, and the field is required.
                    If Value = "0" Then
                        supSMsgBox("Este campo tem preenchimento obrigatório.", MsgBoxStyle.Information)
                        Cancel = True
                        supVoltaCampo(trgCargo)
                        Exit Sub
                    Else
                        glfGrid.Dados.FieldByName("IN_SITUACAO_PROFISSIONAL").AsInteger = CInt(Value)
                    End If

                Case "ID_SIOPE_CATEGORIA_PROFISSIONAL"
                    If Value <> "0" Then
                        strTexto = "SELECT SCP.ID, DS_CATEGORIA_PROFISSIONAL "
                        strTexto = strTexto & " FROM SIOPE_CATEGORIA_PROFISSIONAL SCP"
                        strTexto = strTexto & " INNER JOIN SIOPE_TIPO_CATEGORIA STP ON (STP.ID = SCP.ID_SIOPE_TIPO_CATEGORIA)"
                        ' Val turns non-numeric text into 0, so the query then finds no category
                        ' and the edit is cancelled. If the recordset cannot be created, the
                        ' method leaves without cancelling.
                        strTexto = strTexto & " WHERE SCP.ID = " & Val(Value)
                        If Not supCreateRecordset(strTexto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clsOpenDynamic, glbPlataforma, RS) Then Exit Sub
                        If RS.EOF Then
                            supSMsgBox("Categoria Profissional inválida.", MsgBoxStyle.Exclamation)
                            Cancel = True
                            Exit Sub
                        Else
                            glfGrid.Dados.FieldByName("ID_SIOPE_CATEGORIA_PROFISSIONAL").AsInteger = CInt(Value)
                            ' A NULL description is stored as an empty string.
                            glfGrid.Dados.FieldByName("DS_SIOPE_CATEGORIA_PROFISSIONAL").AsString = If(IsNull(RS("DS_CATEGORIA_PROFISSIONAL").Value), "", RS("DS_CATEGORIA_PROFISSIONAL").Value)
                            RS.Close()
                        End If
                    Else
                        ' Entering 0 clears the category and its description. Grava skips rows
                        ' whose category is not greater than zero, so such a cargo is not written
                        ' back.
                        glfGrid.Dados.FieldByName("ID_SIOPE_CATEGORIA_PROFISSIONAL").AsInteger = CInt(Value)
                        glfGrid.Dados.FieldByName("DS_SIOPE_CATEGORIA_PROFISSIONAL").AsString = ""
                    End If

                    glfGrid.AtualizaLinha(Row)

                    lofAlterou = True

            End Select

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Exclui()

        ' If this first confirmation is declined, no DELETE is run and the method goes straight to
        ' clearing the form.
        If supConfirmaExclusao() Then
            On Error GoTo TrataErro

            ' Authorization is checked and confirmation is asked again before the transaction
            ' opens. Leaving at either point exits without clearing the form.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then Exit Sub
            If Not supConfirmaExclusao() Then Exit Sub

            Call supBeginTrans()

            ' Removes every cargo mapping at once, not only the selected row, inside the
            ' transaction opened just above.
            glbSQL = "DELETE FROM SIOPE_CARGO_GP"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clsOpenForwardOnlyROR, glbPlataforma) Then
                Call supRollback()
            Else
                Call supLogAtualizacao(sbbButtonBar.Menu, "EXC SIOPE-Cargo")
                Call supCommitTrans()
                sbbButtonBar.Buttons("Grava").Enabled = False
                sbbButtonBar.Buttons("Exclui").Enabled = False
            End If

        End If

        supLimpaForm(Form)

        Exit Sub
TrataErro:

        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        ' supVerificaErro decides the outcome. 1 retries the failing statement through Resume, 2
        ' clears the form and leaves, and any other result falls through to the end of the method.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
        End Select

    End Sub

    Public Sub sbbButtonBar_Grava()
        Dim strInsert As String
        Dim strEmpresasSemQualificacaoProfissional As String

        On Error GoTo TrataErro

        strInsert = ""
        glfGrid.Dados.MoveFirst()
        ' The first pass only checks data. It collects every row with a cargo code above zero and
        ' no qualification IDs, so that nothing is deleted when the save is refused.
        Do While Not glfGrid.Dados.EOF

            If glfGrid.Dados.Fields("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL").AsString = "" And glfGrid.Dados.Fields("cdCargo").AsInteger > 0 Then
                strEmpresasSemQualificacaoProfissional = strEmpresasSemQualificacaoProfissional & glfGrid.Dados.Fields("cdCargo").AsInteger & ","
            End If
            Call glfGrid.Dados.MoveNext()
        Loop

        If strEmpresasSemQualificacaoProfissional <> "" Then
            ' Mid drops the trailing comma. Rows for cargo 12 and 30 without qualifications
            ' produce "Cargos Sem Qualificação Profissional : 12,30".
            supSMsgBox("Cargos Sem Qualificação Profissional : " & Mid(strEmpresasSemQualificacaoProfissional, 1, Len(strEmpresasSemQualificacaoProfissional) - 1), MsgBoxStyle.Information)
            Exit Sub
        End If

        ' Rewinds the cursor that the first pass left at EOF, so the insert loop starts from the
        ' first row.
        glfGrid.Dados.MoveFirst()

        ' Saving replaces both tables wholesale. Every row is deleted first, and only the grid
        ' rows are inserted back.
        glbSQL = "DELETE FROM SIOPE_CARGO_GP"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clsOpenForwardOnlyROR, glbPlataforma) Then
            Call supRollback()
            GoTo Sair
        End If

        glbSQL = "DELETE FROM SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clsOpenForwardOnlyROR, glbPlataforma) Then
            Call supRollback()
            GoTo Sair
        End If

        Do While Not glfGrid.Dados.EOF

            ' Rows with category 0, including the trailing blank row, are skipped along with their
            ' qualifications. Because of the delete above, such a cargo vanishes from the grid on
            ' the next load through the INNER JOIN.
            If glfGrid.Dados.Fields("ID_SIOPE_CATEGORIA_PROFISSIONAL").AsInteger > 0 Then

                strInsert = "INSERT INTO SIOPE_CARGO_GP (ID,IN_SITUACAO_PROFISSIONAL, ID_SIOPE_CATEGORIA_PROFISSIONAL) VALUES ("
                strInsert = strInsert & glfGrid.Dados.Fields("cdCargo").AsInteger & ","
                strInsert = strInsert & glfGrid.Dados.Fields("IN_SITUACAO_PROFISSIONAL").AsInteger & ","
                strInsert = strInsert & glfGrid.Dados.Fields("ID_SIOPE_CATEGORIA_PROFISSIONAL").AsInteger & ")"

                If Not supCreateRecordset(strInsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clsOpenForwardOnlyROR, glbPlataforma) Then
                    Call supRollback()
                    GoTo Sair
                End If

                Dim T() As String
                Dim I As Integer
                ' The trailing comma makes Split return an empty last element, which the test
                ' below skips. For example, "3,7," gives "3", "7" and "", so two link rows are
                ' inserted for that cargo.
                T = Split(glfGrid.Dados.Fields("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL").AsString, ",")
                For I = 0 To T.Count - 1
                    If T(I) <> "" Then
                        strInsert = "INSERT INTO SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL (ID_SIOPE_CARGO_GP, ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL) VALUES ("
                        strInsert = strInsert & glfGrid.Dados.Fields("cdCargo").AsInteger & ","
                        strInsert = strInsert & T(I)
                        strInsert = strInsert & ")"

                        If Not supCreateRecordset(strInsert, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.clsOpenForwardOnlyROR, glbPlataforma) Then
                            Call supRollback()
                            GoTo Sair
                        End If
                    End If
                Next
            End If

            Call glfGrid.Dados.MoveNext()
        Loop

' Both the normal end of the loop and every GoTo Sair arrive here. In each case the form is
' cleared and the same message is shown.
Sair:
        supLimpaForm(Form)
        supSMsgBox("Gravação efetuada com sucesso.", MsgBoxStyle.Information)

        Exit Sub

TrataErro:
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        ' Same outcome scheme as in Exclui: 1 retries the statement, 2 clears the form and leaves,
        ' and any other result leaves at once.
        Select Case supVerificaErro(Err)
            Case 1
                Resume
            Case 2
                supLimpaForm(Form)
                Exit Sub
            Case Else
                Exit Sub
        End Select

        supTrataErro(Err, Nothing)

    End Sub

    Public Sub sbbButtonBar_Limpa()

        Try

            ' Reloads from the database, discarding unsaved edits in the grid.
            Call PopularGrid()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            lofAlterou = False

        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub
    Public Sub trgCargo_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String)

        Try
            ' In column 4 the tooltip repeats the full cell text.
            If Col = 4 Then
                Value = ColumnText
            End If
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub trgCargo_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try
            ' Only keeps the data cursor on the row being validated by the grid itself.
            glfGrid.Dados.Index = Row
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub SuButomOKQualProf_Click()
        Dim x As Integer
        Dim Container As clsContainerField

        ' Hides the frame and returns to the grid. This reverses what
        ' MostraFrameQualificacaoProfissional and trgCargo_Enter showed and hid.
        SuButomOKQualProf.Visible = False
        SuFrameQualificacaoProfissional.Visible = False
        trgCargo.Visible = True
        supVoltaCampo(trgCargo)

        ' The list is cleared before rebuilding, so unchecked items drop out. The write goes to
        ' the current Dados row, which is the row the frame was opened for as long as nothing has
        ' moved the cursor since.
        glfGrid.Dados.Fields("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL").AsString = ""

        ' IDs from the first list are appended before those of the second. Checking ItemData 4 in
        ' the first list and 9 in the second gives "4,9,".
        For x = 0 To SuCheckListaQualificacaoProfissionalArt61.CheckedItems.Count - 1
            Container = glfGrid.Dados.Fields("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL")
            Container.AsString = Container.AsString & SuCheckListaQualificacaoProfissionalArt61.CheckedItems.Item(x).ItemData.ToString & ","
        Next

        For x = 0 To SuCheckListaQualificacaoProfissionalArt1.CheckedItems.Count - 1
            Container = glfGrid.Dados.Fields("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL")
            Container.AsString = Container.AsString & SuCheckListaQualificacaoProfissionalArt1.CheckedItems.Item(x).ItemData.ToString & ","
        Next
        SendKeys("{TAB}", False)
        ' Re-enables the button bar, which was disabled while the frame was open.
        sbbButtonBar.Enabled = True

    End Sub

    Public Sub trgCargo_DblClick()
        If glfGrid.Grid.ColumnIndex = 6 Then
            MostraFrameQualificacaoProfissional()
        End If

    End Sub
    ''' <summary>
    ''' The lists are loaded only after the frame is shown and the grid hidden. They read the
    ''' current Dados row, so its cargo caption and checked items match that row.
    ''' </summary>
    Private Sub MostraFrameQualificacaoProfissional()
        SuButomOKQualProf.Visible = True
        SuFrameQualificacaoProfissional.Visible = True
        trgCargo.Visible = False

        LeituraQualificacaoProfissional()
        GlfRowIndex = glfGrid.Grid.RowIndex
        SuButomOKQualProf.Image = My.Resources.MaoFundoBrancoVolta
        ' Disables the button bar while the frame is open. SuButomOKQualProf_Click enables it
        ' again.
        sbbButtonBar.Enabled = False
    End Sub

    Public Sub trgCargo_ColumnChange()
        If glfGrid.Grid.ColumnIndex = 6 Then
            MostraFrameQualificacaoProfissional()
        Else
            ' Any column other than 6 leaves the grid editable.
            glfGrid.Grid.Editable = True
        End If
    End Sub

    Public Sub trgCargo_Enter()
        If glfGrid.Grid.ColumnIndex = 6 Then

            SuButomOKQualProf.Visible = True
            SuFrameQualificacaoProfissional.Visible = True
            trgCargo.Visible = False

            LeituraQualificacaoProfissional()
            ' Unlike the other entry points, this one moves the current column to 4 after the
            ' lists are loaded.
            glfGrid.Grid.ColumnIndex = 4
            GlfRowIndex = glfGrid.Grid.RowIndex
            sbbButtonBar.Enabled = False
        End If
    End Sub

    Private Sub LeituraQualificacaoProfissional()

        Dim RS As New clsContainer
        Dim Indice As Integer = 0
        Dim strIDs() As String
        Dim X As Integer
        Dim Z As Integer

        ' All qualification types are read once and split into the two checklists by their ARTIGO
        ' value.
        locSQL = "SELECT" & vbNewLine
        locSQL = locSQL & " ID," & vbNewLine
        locSQL = locSQL & " DS_TIPO_QUALIFICACAO_PROFISSIONAL," & vbNewLine
        locSQL = locSQL & " ARTIGO" & vbNewLine
        locSQL = locSQL & "FROM SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL" & vbNewLine
        ' Sorting goes through CONVERT to VARCHAR(500), so only the first 500 characters decide
        ' the order.
        locSQL = locSQL & "ORDER BY CONVERT(VARCHAR(500),DS_TIPO_QUALIFICACAO_PROFISSIONAL)"

        RS.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)

        SuCheckListaQualificacaoProfissionalArt61.Clear()
        SuCheckListaQualificacaoProfissionalArt1.Clear()

        ' Indice counts only the items added to this list, so each ItemData index matches the
        ' position that AddItem gave the item. Substring(4) drops the first four characters of
        ' each description, and a description shorter than four characters makes it throw.
        While Not RS.EOF
            If RS.Fields("ARTIGO").AsString = "61" Then

                SuCheckListaQualificacaoProfissionalArt61.AddItem(RS.Fields("DS_TIPO_QUALIFICACAO_PROFISSIONAL").AsString.Substring(4))
                SuCheckListaQualificacaoProfissionalArt61.ItemData(Indice) = RS.Fields("ID").AsString
                Indice = Indice + 1
            End If
            RS.MoveNext()
        End While
        ' The counter and the cursor are reset so the second pass fills the other list from index
        ' 0.
        Indice = 0
        RS.MoveFirst()
        While Not RS.EOF
            If RS.Fields("ARTIGO").AsString = "1" Then
                SuCheckListaQualificacaoProfissionalArt1.AddItem(RS.Fields("DS_TIPO_QUALIFICACAO_PROFISSIONAL").AsString.Substring(4))
                SuCheckListaQualificacaoProfissionalArt1.ItemData(Indice) = RS.Fields("ID").AsString
                Indice = Indice + 1
            End If
            RS.MoveNext()
        End While

        ' The current row's stored IDs decide which items start checked. The empty piece left by
        ' the trailing comma is among the split values.
        strIDs = Split(glfGrid.Dados.Fields("IDs_SIOPE_QUALIFICACAO_PROFISSIONAL").AsString, ",")

        ' Each item is unchecked and then checked if its ID appears anywhere in the stored list.
        ' For example, with "3,7," an item whose ItemData is 7 ends up checked, and one with 5
        ' does not.
        For X = 0 To SuCheckListaQualificacaoProfissionalArt61.ListCount - 1
            SuCheckListaQualificacaoProfissionalArt61.SetItemChecked(X, False)
            For Z = 0 To strIDs.Count - 1
                If strIDs(Z) = SuCheckListaQualificacaoProfissionalArt61.ItemData(X).ToString Then
                    SuCheckListaQualificacaoProfissionalArt61.SetItemChecked(X, True)
                End If
            Next
        Next

        For X = 0 To SuCheckListaQualificacaoProfissionalArt1.ListCount - 1
            SuCheckListaQualificacaoProfissionalArt1.SetItemChecked(X, False)
            For Z = 0 To strIDs.Count - 1
                If strIDs(Z) = SuCheckListaQualificacaoProfissionalArt1.ItemData(X).ToString Then
                    SuCheckListaQualificacaoProfissionalArt1.SetItemChecked(X, True)
                End If
            Next
        Next
        ' The caption names the cargo being edited, for example "12 - Professor".
        SuFrameQualificacaoProfissional.Caption = glfGrid.Dados.Fields("cdCargo").AsInteger & " - " & glfGrid.Dados.Fields("dsCargo").AsString

        SuFrameQualificacaoProfissional.Refresh()

    End Sub

    ''' <summary>
    ''' Hands the form to SUControlador, which exposes it as Form to the handlers above.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)

    End Sub
    ''' <summary>
    ''' Fires after a row is inserted and blocks further inserts until CellValidate accepts a cargo
    ''' code and sets the flag back to True.
    ''' </summary>
    Private Sub glfGrid_DepoisInserir(ByVal Row As Integer) Handles glfGrid.DepoisInserir
        Try
            glfGrid.PermiteInserirRegistros = False
        Catch objException As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
