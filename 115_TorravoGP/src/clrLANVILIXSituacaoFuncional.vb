' Manages a screen that links each functional situation to one grouping option (employment link,
' position type or position) and to a list of codes from that option's lookup table, stored in
' LANVILIX_SITUACAO_FUNCIONAL. Choosing a situation reads any saved option and locks it.
' subMontaGrid then uses funCarregaTabela to pick the lookup table and fills locArraySituacao,
' which the grid reads through its Fetch handler. CellValidate rejects duplicate or unknown codes
' and loads their descriptions; Grava replaces every saved row for the situation and option in one
' transaction, and Exclui deletes them. The table and column names set by funCarregaTabela are
' shared by all the queries built here, so it must run first.
Imports SULibrary
Imports VBLibrary

Public Class clrLANVILIXSituacaoFuncional
    Inherits SUControlador

    ''' <summary>
    ''' Lookup table name, code column and description column for the current option. They are set
    ''' only by funCarregaTabela and are joined straight into SQL text, so they stay empty until
    ''' both combos have a selection.
    ''' </summary>
    Private locNomeTabela As String = ""
    Private locCdTabela As String = ""
    Private locDsTabela As String = ""

    ''' <summary>
    ''' One grid row: the code held in the lookup table and its description.
    ''' </summary>
    Friend Structure typSituacao
        Dim Codigo As Integer
        Dim Descricao As String
    End Structure
    ''' <summary>
    ''' Backing store for the grid. Array indexes are used directly as grid row numbers, slot 0
    ''' holds no data, and grdSituacaoFuncional.Rows is kept equal to UBound.
    ''' </summary>
    Private locArraySituacao() As typSituacao


    Public Sub cmbOpcao_Leave()
        Try
            'Monta a grade se a situação não estiver limpa
            If cmbOpcao.ListIndex <> -1 Then
                ' Leaving the option combo rebuilds the grid for the new option. A cleared option
                ' is skipped, because subMontaGrid would find no table to load.
                subMontaGrid()
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub cmbSituacaoFuncional_Leave()
        Dim SQL As String
        Dim Rst As DAORecordset

        Try
            'Se o usuário desmarcar todas os itens, limpo a grade e saio
            If cmbSituacaoFuncional.ListIndex = -1 Then
                ' Limpa resets both combos and leaves an empty, read-only grid.
                sbbButtonBar_Limpa()
                Exit Sub
            End If

            'Se já existir uma opção cadastrada para a situação, exibo a opção.
            cmbOpcao.Enabled = True
            ' Clearing the option first means the grid stays empty if this situation has nothing
            ' saved. It also keeps the combo unlocked, so the user can choose an option.
            cmbOpcao.ListIndex = -1
            grdSituacaoFuncional.Editable = False
            SQL = "SELECT TOP(1) cd_Opcao FROM LANVILIX_SITUACAO_FUNCIONAL WHERE cd_Situacao = " & cmbSituacaoFuncional.ItemData(cmbSituacaoFuncional.ListIndex)
            If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapshot, glbPlataforma, Rst) Then Exit Sub

            With Rst
                If Not .EOF Then
                    ' Only saved options 1 to 3 are honoured. ListIndex = value - 1 matches the
                    ' ItemData set in CarregaComboBox; for example, a saved 3 selects index 2,
                    ' "Cargos". The combo is then locked, so each situation keeps the option it
                    ' was first saved with.
                    If ((.Fields("cd_Opcao").Value > 0) And (.Fields("cd_Opcao").Value < 4)) Then
                        cmbOpcao.ListIndex = .Fields("cd_Opcao").Value - 1
                        cmbOpcao.Enabled = False
                    End If
                End If
                .Close()
            End With

            'Monta a grade
            subMontaGrid()

            ' Focus goes back to the option combo.
            supVoltaCampo(cmbOpcao)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub Form_Load()
        Try
            ' Calling Limpa after the combos are filled leaves the form with no selection, an
            ' empty grid and Grava/Exclui disabled.
            ajustaPropriedadesPadrao(Form)

            CarregaComboBox()

            'Limpa a tela
            sbbButtonBar_Limpa()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub CarregaComboBox()
        'Preenchimento do combo de situação funcional
        cmbSituacaoFuncional.AddItem("Prefeito, Vice-Prefeito e Vereadores")
        cmbSituacaoFuncional.AddItem("Comissionados Extra-quadro")
        cmbSituacaoFuncional.AddItem("Comissionados Efetivos")
        cmbSituacaoFuncional.AddItem("Função Gratificada")
        cmbSituacaoFuncional.AddItem("Conselho Tutelar")

        ' ItemData holds the situation codes written to cd_Situacao. They do not follow list
        ' order: "Conselho Tutelar" is stored as 13.
        cmbSituacaoFuncional.ItemData(0) = 2
        cmbSituacaoFuncional.ItemData(1) = 3
        cmbSituacaoFuncional.ItemData(2) = 11
        cmbSituacaoFuncional.ItemData(3) = 4
        cmbSituacaoFuncional.ItemData(4) = 13

        'Preenchimento do combo opção
        cmbOpcao.AddItem("Vínculo de Empresa")
        cmbOpcao.AddItem("Tipo de Cargo")
        cmbOpcao.AddItem("Cargos")

        ' Option codes equal ListIndex + 1. cmbSituacaoFuncional_Leave relies on this to map a
        ' saved cd_Opcao back to a list position.
        cmbOpcao.ItemData(0) = 1
        cmbOpcao.ItemData(1) = 2
        cmbOpcao.ItemData(2) = 3

    End Sub

    ''' <summary>
    ''' Appends one blank element (code 0) and grows the grid to match. The grid therefore always
    ''' ends with an empty row for typing a new code.
    ''' </summary>
    Private Sub InserirLinha()
        'acrescenta uma linha
        ReDim Preserve locArraySituacao(UBound(locArraySituacao) + 1)
        grdSituacaoFuncional.Rows = UBound(locArraySituacao)
        grdSituacaoFuncional.Refresh()
    End Sub
    Private Sub ExcluiLinha()
        Dim lNCont As Short

        'testa antes de tentar excluir
        If grdSituacaoFuncional.RowIndex <= 0 Then Return

        ' Shifts the later elements down over the deleted row. For example, with UBound 3 and
        ' RowIndex 2, element 3 is copied into 2 and the array shrinks to 2. The bound Rows equals
        ' UBound, so element lNCont always exists.
        For lNCont = (grdSituacaoFuncional.RowIndex + 1) To grdSituacaoFuncional.Rows
            locArraySituacao(lNCont - 1) = locArraySituacao(lNCont)
        Next lNCont
        ReDim Preserve locArraySituacao(UBound(locArraySituacao) - 1)

        ' If the last data row was removed, a blank row is added back so the grid never ends up
        ' with no rows.
        If UBound(locArraySituacao) = 0 Then
            InserirLinha()
        Else
            grdSituacaoFuncional.Rows = UBound(locArraySituacao)
            grdSituacaoFuncional.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Rebuilds the grid from the database for the current situation and option. When both combos
    ''' are empty, only the reset and the blank row at the end take effect.
    ''' </summary>
    Private Sub subMontaGrid()

        Dim SQL As String
        Dim Rst As DAORecordset

        'Limpo a grade
        grdSituacaoFuncional.Clear()
        ' ReDim without Preserve drops every previous row and leaves only the unused slot 0.
        ReDim locArraySituacao(0)
        grdSituacaoFuncional.Rows = 0
        grdSituacaoFuncional.Refresh()

        'Carrega a grade
        If funCarregaTabela() Then
            grdSituacaoFuncional.Editable = True

            ' Reads the codes already saved for this situation and option, joined to the lookup
            ' table to get descriptions. Saved codes with no matching lookup row do not appear.
            SQL = "SELECT tsf.cd_Cargo_Gp AS codigo, tbl." & locDsTabela & " AS descricao " & _
            " FROM " & locNomeTabela & " tbl, LANVILIX_SITUACAO_FUNCIONAL tsf " & _
            " WHERE tsf.cd_Opcao = " & cmbOpcao.ItemData(cmbOpcao.ListIndex) & _
            " AND tsf.cd_Situacao = " & cmbSituacaoFuncional.ItemData(cmbSituacaoFuncional.ListIndex) & _
            " AND tbl." & locCdTabela & " = tsf.cd_Cargo_Gp " & _
            " ORDER BY cd_Cargo_Gp"

            If Not supCreateRecordset(SQL, _
                                                0, _
                                                glbDataBaseEmpresa, _
                                                glbDatabaseEmpresaODBC, _
                                                TipoRecordset.snpSnapshot, _
                                                glbPlataforma, _
                                                Rst) Then Exit Sub
            'Ler os itens já configurados
            If Rst.EOF Then
                ' When nothing is saved yet, every code in the lookup table is offered. A later
                ' Grava would therefore store the full list unless rows are removed first.
                SQL = "SELECT " & locCdTabela & " AS codigo, " & locDsTabela & " AS descricao " & _
                "FROM " & locNomeTabela & " ORDER BY " & locCdTabela
                If Not supCreateRecordset(SQL, _
                                                    0, _
                                                    glbDataBaseEmpresa, _
                                                    glbDatabaseEmpresaODBC, _
                                                    TipoRecordset.snpSnapshot, _
                                                    glbPlataforma, _
                                                    Rst) Then Exit Sub
            Else
                ' Exclui is only offered when saved rows exist, subject to the user's permission.
                sbbButtonBar.Buttons.Item("Exclui").Enabled = supPermiteExclusao(Form, False)
            End If

            'Preenche a grade com os dados
            Do While Not Rst.EOF
                ReDim Preserve locArraySituacao(UBound(locArraySituacao) + 1)
                locArraySituacao(UBound(locArraySituacao)).Codigo = Rst.Fields("Codigo").Value
                locArraySituacao(UBound(locArraySituacao)).Descricao = Rst.Fields("Descricao").Value
                Rst.MoveNext()
            Loop

            Rst.Close()
        End If
        sbbButtonBar.Buttons.Item("Grava").Enabled = supPermiteGravacao(Form, False)
        ' With no data rows, both Grava and Exclui are disabled whatever the permissions.
        If UBound(locArraySituacao) = 0 Then sbbButtonBar.Buttons.Item("Exclui").Enabled = False : sbbButtonBar.Buttons.Item("Grava").Enabled = False
        ' Adds the trailing blank row after the loaded data.
        InserirLinha()

    End Sub
    ''' <summary>
    ''' Returns False unless both combos have a selection. Otherwise it sets the shared table and
    ''' column names and the header and width of grid column 1 for the chosen option. List index 0
    ''' maps to VINCULOEMPREGATICIO, 1 to TIPOCARGO, and any other index falls through to CARGO.
    ''' </summary>
    Private Function funCarregaTabela() As Boolean

        If cmbSituacaoFuncional.ListIndex = -1 Then
            funCarregaTabela = False
            Exit Function
        End If

        If cmbOpcao.ListIndex = -1 Then
            funCarregaTabela = False
            Exit Function
        End If

        'Se a opção = 1, utilizo a tabela VinculoEmpregaticio
        If cmbOpcao.ListIndex = 0 Then
            locNomeTabela = "VINCULOEMPREGATICIO"
            locCdTabela = "cdVinculoEmpregaticio"
            locDsTabela = "dsVinculoEmpregaticio"

            grdSituacaoFuncional.Column(1).Header = "Vínculo"
            grdSituacaoFuncional.Column(1).Width = 10
            GoTo Saida
        End If

        'Se a opção = 2, utilizo a tabela TipoCargo
        If cmbOpcao.ListIndex = 1 Then
            locNomeTabela = "TIPOCARGO"
            locCdTabela = "cdTipoCargo"
            locDsTabela = "dsTipoCargo"

            grdSituacaoFuncional.Column(1).Width = 12
            grdSituacaoFuncional.Column(1).Header = "Tipo de Cargo"
            GoTo Saida
        End If

        'Se a opção = 3, utilizo a tabela cargo
        locNomeTabela = "CARGO"
        locCdTabela = "cdCargo"
        locDsTabela = "dsCargo"

        grdSituacaoFuncional.Column(1).Width = 8
        grdSituacaoFuncional.Column(1).Header = "Cargo"
Saida:
        funCarregaTabela = True
    End Function
    Public Sub grdSituacaoFuncional_ButtonClick()

        Try
            ' The lookup parameters below are passed to supConsultaTabela through glb* globals.
            ' They are filled only for column 1 and always describe the current option's table.
            glbNomeDatabase = "" 'Essa rotina consulta uma tabela independente do Database

            If grdSituacaoFuncional.ColumnIndex = 1 Then

                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta"
                glbNomeTabela = locNomeTabela
                ' The lookup field string joins the code column and description column with " @",
                ' for example "cdCargo @dsCargo". The code column is the value returned.
                glbCampo = locCdTabela & " @" & locDsTabela
                glbNomeColunas = "[" & grdSituacaoFuncional.Column(1).Header & "] [Descrição]"
                glbTamanhoColunas = "10 50"
                glbRetorno = locCdTabela
                glbSQL = "SELECT " & locCdTabela & ", " & locDsTabela & " FROM " & locNomeTabela
            End If

            supConsultaTabela("", Nothing)

            ' A non-empty selection is written into the grid. TAB then moves past the cell, and
            ' the global is reset so a later lookup does not reuse the old value.
            If glbItemSelect <> "" Then
                supTGItemSelect(grdSituacaoFuncional)
                SendKeys("{TAB}")
                glbItemSelect = VB6VariantMethods.Null6
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub grdSituacaoFuncional_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles grdSituacaoFuncional.Fetch

        Try
            Select Case col
                Case 1
                    ' A code of 0 marks the blank row, so its code cell is left empty rather than
                    ' showing "0".
                    If Trim(locArraySituacao(Row).Codigo) <> "0" Then
                        Value = Trim(locArraySituacao(Row).Codigo)
                    End If
                Case 2
                    Value = Trim(locArraySituacao(Row).Descricao)
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub grdSituacaoFuncional_RowInsert(ByVal Row As Integer)

        Try
            'Insere uma linha na tabela da tela
            InserirLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub grdSituacaoFuncional_RowDelete(ByVal Row As Integer)

        Try
            'Exclui uma linha da tabela da tela
            ExcluiLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub grdSituacaoFuncional_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles grdSituacaoFuncional.CellValidate

        Dim SQL As String
        Dim Rst As DAORecordset
        Dim lNCont As Short

        Try

            'Verifica se o campo é válido
            If Not supValidaCampo(grdSituacaoFuncional) Then Exit Sub

            Select Case col
                Case 1 'Código
                    If Value <> "" Then
                        ' Rejects a code already held by another row. For example, if row 1 holds
                        ' 5 and 5 is typed in row 3, the message is shown and Cancel keeps the
                        ' edit from being accepted.
                        For lNCont = 1 To UBound(locArraySituacao)
                            If (locArraySituacao(lNCont).Codigo = Value And lNCont <> Row) Then
                                supSMsgBox(grdSituacaoFuncional.Column(1).Header & " já informado.", vbCritical)
                                Cancel = True
                                Exit Sub
                            End If
                        Next lNCont
                    End If

                    ' The code is stored before the lookup runs, so the row already holds it even
                    ' if the code is then rejected as not registered.
                    locArraySituacao(Row).Codigo = Value

                    'Obtém a Descrição
                    SQL = String.Format("SELECT {0} AS descricao
                        FROM {1}
                        WHERE {2} = {3}", locDsTabela, locNomeTabela, locCdTabela, locArraySituacao(Row).Codigo)
                    If Not supCreateRecordset(SQL, _
                                                        0, _
                                                        glbDataBaseEmpresa, _
                                                        glbDatabaseEmpresaODBC, _
                                                        TipoRecordset.snpSnapshot, _
                                                        glbPlataforma, _
                                                        Rst) Then Exit Sub

                    With Rst
                        If .EOF Then
                            supSMsgBox(grdSituacaoFuncional.Column(1).Header & " não cadastrado.", vbCritical)
                            Cancel = True
                            Exit Sub
                        End If
                        locArraySituacao(Row).Descricao = .Fields("Descricao").Value
                        .Close()
                    End With

                    'Força a atualização do que foi alterado
                    grdSituacaoFuncional.Refresh()
            End Select

            'Força a atualização do que foi alterado
            grdSituacaoFuncional.Refresh()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub sbbButtonBar_Exclui()

        Try
            '"Confirma a exclusão?"
            If supFMsgBox("Confirma a exclusão?", vbQuestion + vbYesNo) = vbNo Then Exit Sub

            'Verifica se o usuário tem autorização para Excluir
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                Exit Sub
            End If

            Dim SQL As String

            'Exclui os registros da situação
            SQL = String.Format("DELETE
                FROM LANVILIX_SITUACAO_FUNCIONAL
                WHERE cd_Situacao = {0}
                	AND cd_Opcao = {1}", cmbSituacaoFuncional.ItemData(cmbSituacaoFuncional.ListIndex), _
                                                                        cmbOpcao.ItemData(cmbOpcao.ListIndex))
            'Exclui os dados antigos
            supBeginTrans()
            Try
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDB_Executar, glbPlataforma) Then supRollback() : Exit Sub

                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try


            'Monta a grade
            subMontaGrid()

            'Limpa a tela
            sbbButtonBar_Limpa()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Grava()

        Dim SQL As String
        Dim lNCont As Short

        Try

            'Verifica autorização para gravação
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            'preciso excluir os que foram removidos
            'Exclui os registros da situação
            SQL = String.Format("DELETE
                FROM LANVILIX_SITUACAO_FUNCIONAL
                WHERE cd_Situacao = {0}
                	AND cd_Opcao = {1}", cmbSituacaoFuncional.ItemData(cmbSituacaoFuncional.ListIndex), _
                                                                        cmbOpcao.ItemData(cmbOpcao.ListIndex))
            'Exclui os dados antigos
            supBeginTrans()
            Try
                If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDB_Executar, glbPlataforma) Then supRollback() : Exit Sub

                'Inclui os novos dados - Inicio
                For lNCont = 1 To UBound(locArraySituacao)
                    ' Skips code 0, which is the trailing blank row and any row left without a
                    ' code.
                    If Val(locArraySituacao(lNCont).Codigo) = 0 Then Continue For

                    ' The INSERT has no column list, so its values are positional in the order
                    ' situation, option, code. They must match the table's column order. For
                    ' example, "Conselho Tutelar" with "Cargos" and codes 7 and 9 inserts (13, 3,
                    ' 7) and (13, 3, 9).
                    SQL = "INSERT INTO LANVILIX_SITUACAO_FUNCIONAL "
                    SQL = SQL & " VALUES ("
                    SQL = SQL & Val(cmbSituacaoFuncional.ItemData(cmbSituacaoFuncional.ListIndex))
                    SQL = SQL & " , " & Val(cmbOpcao.ItemData(cmbOpcao.ListIndex))
                    SQL = SQL & " , " & Val(locArraySituacao(lNCont).Codigo)
                    SQL = SQL & ")"

                    If Not supCreateRecordset(SQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpDB_Executar, glbPlataforma) Then supRollback() : Exit Sub
                Next lNCont
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try
            ' After a successful save the option is locked for this situation. The grid is then
            ' reloaded from the saved rows, which also enables Exclui.
            cmbOpcao.Enabled = False

            'Monta a grade
            subMontaGrid()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Try
            cmbSituacaoFuncional.ListIndex = -1
            cmbOpcao.ListIndex = -1
            cmbOpcao.Enabled = False
            grdSituacaoFuncional.Editable = False
            ' With both combos cleared, subMontaGrid leaves only the blank row and disables Grava
            ' and Exclui.
            subMontaGrid()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    ''' <summary>
    ''' Hands the form to the SUControlador base.
    ''' </summary>
    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Controls of the managed form. The grid's Fetch and CellValidate handlers are bound through
    ''' WithEvents.
    ''' </summary>
    Public WithEvents cmbOpcao As SUControls.ISUComboBox

    Public WithEvents cmbSituacaoFuncional As SUControls.ISUComboBox

    Public WithEvents grdSituacaoFuncional As SUControls.ISUGrid

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
End Class
