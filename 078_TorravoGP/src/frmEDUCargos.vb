''' <summary>
''' Maintains a list of position codes in an editable grid whose rows live in the grid helper's data
''' container, reading from and writing to a lazily created clsGPEDUCargos. On load the columns are
''' defined, stored rows are loaded when any exist, and a blank row is appended for entry. Editing a
''' code looks it up in the cargo table through the shared glbSnapShot recordset, rejecting unknown,
''' repeated or deactivated positions and filling the description. Inserting a row blocks further
''' inserts until a code validates. Button bar events delete the selected row, save by wiping and
''' rewriting everything, or reload.
''' </summary>
Friend Class frmEDUCargos : Inherits frmBase
    Private WithEvents glfGrid As SULibrary.clsGridData
    Private locClsGPEDUCargos As clsGPEDUCargos
    ''' <summary>
    ''' Creates the data class on first use and returns the same instance afterwards, so load,
    ''' reload and save all share it.
    ''' </summary>
    Private Function GetInstanciaClsGPEDUCargos() As clsGPEDUCargos

        If locClsGPEDUCargos Is Nothing Then
            locClsGPEDUCargos = New clsGPEDUCargos
        End If
        GetInstanciaClsGPEDUCargos = locClsGPEDUCargos

    End Function
    ''' <summary>
    ''' Rebuilds the grid helper from scratch and binds it to trgEDUCargos before any column is
    ''' added.
    ''' </summary>
    Private Sub subInicializaGrid()

        Me.trgEDUCargos.Clear()
        Me.glfGrid = New SULibrary.clsGridData
        Me.glfGrid.Grid = Me.trgEDUCargos
        Me.glfGrid.PermiteInserirRegistros = True
        Me.glfGrid.PermiteExcluirRegistros = True
        Me.glfGrid.ExcluirLinhaVaziaAoSair = True
        Me.glfGrid.Editavel = True
        Me.trgEDUCargos.ExitMode = SUControls.SUGridSelectionExitMode.ugFromAnyCell
        '
        '   Código do Cargo
        Me.glfGrid.AdicionaColuna("CD_CARGO",
                                   SULibrary.enuGridColumnType.ugCTInteger, "Código")
        ' The code column is required and shows a lookup button, whose click raises ClickButton
        ' and is handled by glfGrid_ButtonClick.
        With Me.glfGrid.ColunaPorNome("CD_CARGO")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 4
            .Largura = 10
            .AlinhamentoTitulo = SUControls.SUGridAlignment.ugTAlignCenter
            .AlinhamentoConteudo = SUControls.SUGridAlignment.ugDAlignCenter
            .ExibirBotaoConsulta = True
            .SaiVazio = True
            .SaiZerado = True
        End With
        '
        '   Descrição do Cargo
        Me.glfGrid.AdicionaColuna("DS_CARGO",
                                  SULibrary.enuGridColumnType.ugCTString, "Descrição")
        ' Read-only because its value is written by cell validation from the cargo table.
        With Me.glfGrid.ColunaPorNome("DS_CARGO")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = False
            .Largura = 25
            .AlinhamentoTitulo = SUControls.SUGridAlignment.ugTAlignLeft
            .AlinhamentoConteudo = SUControls.SUGridAlignment.ugDAlignLeft
        End With
        Me.glfGrid.MontaGrid()
        Me.glfGrid.Atualiza()

    End Sub
    ''' <summary>
    ''' Replaces the grid data with the stored rows, then Insert appends an empty row after them for
    ''' a new entry.
    ''' </summary>
    Private Sub CarregaDados()
        Me.glfGrid.Dados.DeleteAll()
        Me.glfGrid.Dados.LoadFromContainer(GetInstanciaClsGPEDUCargos.GetAll(), "", False)
        Me.glfGrid.Dados.Insert()
        Me.glfGrid.MontaGrid()
    End Sub
    ''' <summary>
    ''' Shows the hourglass while the grid is built and loaded, and restores the default pointer
    ''' when done.
    ''' </summary>
    Private Sub Form_Load()
        Try
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
            Call ajustaPropriedadesPadrao(Me)
            Me.trgEDUCargos.Clear()
            Call subInicializaGrid()
            ' Stored rows, and the blank row appended with them, are loaded only when the data
            ' class reports it has data.
            If GetInstanciaClsGPEDUCargos.PossuiDados Then
                Call CarregaDados()
            End If
            Me.glfGrid.Atualiza()
            VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception : Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' The lookup reads its title, table, fields, column widths and SQL from shared glb globals, so
    ''' they must all be set before supConsultaTabela runs; the query lists only positions with no
    ''' deactivation date.
    ''' </summary>
    Private Sub glfGrid_ButtonClick(ByVal ColumnName As String) Handles glfGrid.ClickButton
        Try
            Select Case ColumnName
                Case "CD_CARGO"
                    glbTituloConsulta = "Cargo/Função"
                    glbNomeTabela = "cargo"
                    glbCampo = "cdCargo dsCargo"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbTamanhoColunas = "8 40"
                    glbRetorno = "cdCargo dsCargo"
                    glbSQL = "SELECT cdCargo,dsCargo FROM cargo WHERE dtDesativacao is null"
                    glbConnect = glbDatabaseEmpresaODBC.Connect
                    Call supConsultaTabela("", Nothing)
                    ' A non-empty glbItemSelect means a row was chosen; its value goes into the
                    ' active cell and TAB moves focus on as if the user had left the cell, then
                    ' the selection is cleared so the next lookup starts empty.
                    If glbItemSelect <> "" Then
                        Call Me.glfGrid.Atualiza()
                        Me.glfGrid.PreencheCelulaAtiva(supRetiraRetorno())
                        Call SendKeys("{TAB}", True)
                        glbItemSelect = VBLibrary.VB6VariantMethods.Null6
                    End If
            End Select
        Catch ex As Exception : Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Builds a search such as "CD_CARGO=12" for code 12 and runs it on a new container loaded from
    ''' the grid data rather than on the grid data itself.
    ''' </summary>
    Private Function ExisteCargoContainer(pcdCargo As Short) As Boolean
        Dim locSearch As String

        locSearch = "CD_CARGO=" & pcdCargo

        Dim locContainer As New SULibrary.clsContainer
        locContainer.LoadFromContainer(Me.glfGrid.Dados, "", False)
        ExisteCargoContainer = locContainer.LocateWhere(locSearch, True)

    End Function
    Private Sub glfGrid_DepoisInserir(ByVal Row As Integer) Handles glfGrid.DepoisInserir
        Try
            ' Allows only one pending new row; inserting is switched back on once a code passes
            ' validation.
            Me.glfGrid.PermiteInserirRegistros = False
        Catch ex As Exception : Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub glfGrid_CellValidate(ByVal Row As Integer, _
                                    ByVal col As Short, _
                                    ByVal ColumnName As String, _
                                    ByVal Value As String, _
                                    ByRef Cancel As Boolean) Handles glfGrid.ValidateCell
        Try
            Dim locCodigo As Integer

            ' Positions the data cursor on the edited row so later writes land there.
            Me.glfGrid.Dados.Index = Row
            Select Case ColumnName
                Case "CD_CARGO"
                    ' An empty code is accepted with no lookup.
                    If Value = "" Then Exit Sub
                    ' Converts the text to a number; text that is not numeric raises an error
                    ' handled by the catch block.
                    locCodigo = Value
                    If Not supCreateRecordset("SELECT * FROM cargo" & _
                                          " WHERE cdCargo = " & locCodigo, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC) Then
                        ' If the query cannot run, the handler leaves without cancelling the edit.
                        Exit Sub
                    End If
                    '
                    If glbSnapShot.EOF Then
                        Call supSMsgBox("Cargo não cadastrado.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If
                    '
                    Me.glfGrid.Dados.MoveFirst()
                    ' Scans every other row for the same code; entering 7 on row 3 while row 1
                    ' holds 7 is rejected.
                    Do While Not Me.glfGrid.Dados.EOF
                        If Me.glfGrid.Dados.Index <> Row Then
                            'Se o cargo já estiver no grid
                            If Me.glfGrid.Dados.Fields("CD_CARGO").AsInteger = CDbl(Value) Then
                                Call supSMsgBox("Cargo já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        ' Evaluated on each pass of the loop; both dates are formatted as yyyymmdd
                        ' strings so that text order matches date order, and a position
                        ' deactivated today or earlier is refused.
                        If Not IsNull(glbSnapShot("dtDesativacao").Value) Then
                            If VBLibrary.VB6Methods.IsDate6(glbSnapShot("dtDesativacao").Value) And VBLibrary.VB6Methods.Format6(glbSnapShot("dtDesativacao").Value, "yyyymmdd", 0, 0) <= VBLibrary.VB6Methods.Format6(Now, "yyyymmdd", 0, 0) Then
                                Call supSMsgBox("Cargo desativado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                        Me.glfGrid.Dados.MoveNext()
                    Loop
                    '
                    Me.glfGrid.Dados.Index = Row
                    Me.glfGrid.Dados.FieldByName("DS_CARGO").Value = glbSnapShot("DsCargo").Value
                    Call Me.glfGrid.AtualizaLinha(Row)
                    glbSnapShot.Close()
                    Me.glfGrid.PermiteInserirRegistros = True
            End Select
        Catch ex As Exception : Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub sbbButtonBar_Exclui() Handles sbbButtonBar.Exclui
        Try
            ' Aligns the data cursor with the row selected on screen so Delete removes that row.
            Me.glfGrid.Dados.Index = Me.trgEDUCargos.RowIndex
            Call glfGrid.Dados.Delete()
            Me.glfGrid.Atualiza()
            Me.glfGrid.MontaGrid()
        Catch ex As Exception : Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        Try
            ' Saving removes every stored row and writes back all rows now in the grid.
            GetInstanciaClsGPEDUCargos.DeletaAll()
            GetInstanciaClsGPEDUCargos.Grava(Me.glfGrid.Dados)
        Catch ex As Exception : Call supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Discards unsaved edits by reloading stored rows plus a blank row, then places the cursor on
    ''' the row numbered Count in the first column for entry.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try
            Me.trgEDUCargos.Clear()
            Me.glfGrid.Dados.DeleteAll()
            Me.glfGrid.Dados.LoadFromContainer(GetInstanciaClsGPEDUCargos.GetAll(), "", False)
            Me.glfGrid.Dados.Insert()
            Me.glfGrid.Atualiza()
            Me.trgEDUCargos.RowIndex = Me.glfGrid.Dados.Count
            Me.trgEDUCargos.ColumnIndex = 1
        Catch ex As Exception : Call supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
