' Keeps an editable list of job codes (cargos), each with two flags, vereador and suplente, stored
' in the LANVILIX_277_CARGO table. Form_Load builds the grid, and the Limpa button reloads rows
' into the in-memory dataset glfGrid.Dados, which the Fetch event reads back cell by cell. Cell
' validation and the lookup button write code and name into that dataset, and flag clicks keep the
' two flags opposite. Many handlers move the shared Dados cursor (Index), so each one sets it
' before reading a row. Grava checks every row, then deletes the whole table and reinserts the
' grid rows in one transaction before reloading.
Imports SUControls
Imports SULibrary
Imports GP.Comum
Imports VBLibrary

Public Class clrLANVILIX_277_Cargo
    Inherits SUControlador

#Region " Objetos do Form "

    Public WithEvents trgGrade As ISUGrid
    Public WithEvents sbbButtonBar As ISUButtonBar
    ''' <summary>
    ''' Created in InicializaGrid; its Dados dataset is the single row store that every grid and
    ''' button handler reads and writes.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Set in Form_Load and cleared by the first Form_Paint, so the clear-and-focus step runs only
    ''' once per load.
    ''' </summary>
    Private locPrimeiraVez As Boolean

#End Region

    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

#Region " Eventos do Form "

    ''' <summary>
    ''' Any exception here is reported through supTrataErro instead of propagating, and the same
    ''' pattern is used in the other handlers.
    ''' </summary>
    Public Sub Form_Load()

        Try

            locPrimeiraVez = True

            ajustaPropriedadesPadrao(Me.Form)
            LimpaFormNovo(Me.Form)

            Call InicializaGrid()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Columns are added in the order code, name, vereador, suplente, and this order matches the
    ''' Col 1 to 4 mapping in trgGrade_Fetch.
    ''' </summary>
    Private Sub InicializaGrid()

        trgGrade.Clear()

        glfGrid = New clsGridData

        glfGrid.Grid = trgGrade
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True
        ' The column exit mode is set only when running on the desktop platform, and other
        ' platforms keep the grid default.
        If supAmbienteDesktop() Then
            trgGrade.ExitMode = SUControls.SUGridSelectionExitMode.Column
        End If
        trgGrade.Editable = True

        ' The code column is the only key the user types. Its lookup button is served by
        ' trgGrade_ButtonClick, and trgGrade_CellValidate checks typed values.
        glfGrid.AdicionaColuna("CdCargo", enuGridColumnType.Numerico, "Cargo")
        With glfGrid.ColunaPorNome("CdCargo")
            .Editavel = True
            .Obrigatorio = True
            .ExibirBotaoConsulta = True
            .Tamanho = 4
            .Largura = 8
            .Visivel = True
            .SaiZerado = False
            .SaiVazio = False
        End With

        ' Read-only because the name always comes from the CARGO table, filled by validation or
        ' lookup.
        glfGrid.AdicionaColuna("NmCargo", enuGridColumnType.Caractere, "Descrição")
        With glfGrid.ColunaPorNome("NmCargo")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 50
            .Largura = 50
            .AlinhamentoConteudo = SUGridAlignment.Left
            .AlinhamentoTitulo = SUGridAlignment.Left
        End With

        glfGrid.AdicionaColuna("indVereador", enuGridColumnType.Boleano, "Vereador")
        With glfGrid.ColunaPorNome("indVereador")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 10
            .AlinhamentoConteudo = SUGridAlignment.Center
            .AlinhamentoTitulo = SUGridAlignment.Center
        End With

        glfGrid.AdicionaColuna("indSuplente", enuGridColumnType.Boleano, "Vereador Suplente")
        With glfGrid.ColunaPorNome("indSuplente")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 10
            .AlinhamentoConteudo = SUGridAlignment.Center
            .AlinhamentoTitulo = SUGridAlignment.Center
        End With

        ' Must run after all AdicionaColuna calls so that the grid is built with the complete
        ' column set.
        glfGrid.MontaGrid()

    End Sub

#End Region
#Region " Eventos da ButtonBar "

    ''' <summary>
    ''' Also called at the end of a successful Grava, so it doubles as the reload-after-save step.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            With sbbButtonBar.Buttons
                .Item("Grava").Enabled = False
            End With

            subPopularGrid()

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Clears the dataset first so that a reload replaces rows instead of appending to them.
    ''' </summary>
    Private Sub subPopularGrid()

        Dim locSQL As String

        glfGrid.Dados.DeleteAll()

        locSQL = "Select C.CdCargo "
        locSQL = locSQL & ", C.nmCargo"
        locSQL = locSQL & ", TCE.indVereador "
        locSQL = locSQL & ", TCE.indSuplente"
        locSQL = locSQL & " From LANVILIX_277_CARGO TCE "
        ' A LEFT JOIN from LANVILIX_277_CARGO keeps every stored row even if its code is missing
        ' from CARGO, in which case the name comes back empty.
        locSQL = locSQL & " Left Join CARGO C ON (TCE.CdCargo = C.CdCargo)"

        ' On a failed load the jump lands on the next line anyway, so the loop below runs over
        ' whatever Dados holds in both cases.
        If Not (glfGrid.Dados.LoadFromSQL(locSQL, glbDatabaseEmpresaODBC)) Then GoTo Sair

Sair:
        Do Until glfGrid.Dados.EOF

            ' Turns the stored integer flags into text for display. The comparison with True
            ' matches -1, giving "True", while 0 gives "False".
            glfGrid.Dados.Fields("indVereador").AsString = IIf((glfGrid.Dados.Fields("indVereador").AsInteger = True), "True", "False")
            glfGrid.Dados.Fields("indSuplente").AsString = IIf((glfGrid.Dados.Fields("indSuplente").AsInteger = True), "True", "False")

            glfGrid.Dados.MoveNext()
        Loop

        ' Rewinds the cursor after the conversion loop leaves it at EOF.
        glfGrid.Dados.MoveFirst()

        glfGrid.Atualiza()

        ' A fresh load has no pending edits, so Grava stays off until a cell, click or row
        ' deletion turns it on.
        With sbbButtonBar.Buttons
            .Item("Exclui").Enabled = False
            .Item("Grava").Enabled = False
        End With
    End Sub

    Public Sub Form_Paint()

        Try

            ' DoEvents lets the cleared form finish painting before focus is moved to the grid.
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Form)
                VB6Methods.DoEvents6()
                supVoltaCampo(trgGrade)
            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Returns False at the first row where both flags are false and leaves the cursor on that row,
    ''' which Grava uses to select it. An empty dataset returns True.
    ''' </summary>
    Private Function VerificaIntegridade() As Boolean

        glfGrid.Dados.MoveFirst()

        Do While Not glfGrid.Dados.EOF

            If Not glfGrid.Dados.FieldByName("indVereador").AsBoolean AndAlso Not glfGrid.Dados.FieldByName("indSuplente").AsBoolean Then
                Return False
            End If

            glfGrid.Dados.MoveNext()
        Loop

        Return True
    End Function

    Public Sub sbbButtonBar_Grava()

        Try

            If Not VerificaIntegridade() Then
                supSMsgBox("Necessário informar se o cargo é de Vereador ou Vereador Suplente.", vbExclamation)
                ' Moves the grid selection to the row where the check stopped, so the user lands
                ' on the offending line.
                trgGrade.RowIndex = glfGrid.Dados.Index
                Exit Sub
            End If

            glfGrid.Dados.MoveFirst()

            ' Authorization is checked only after the data check passes, and nothing is written
            ' before it.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbArrowHourglass

            ' The delete and all inserts commit together. Any failed statement rolls back and
            ' exits, so the table is never left half rewritten.
            supBeginTrans()

            Try

                'Apaga a tabela toda para depois inserir os dados da grade 
                If Not supExecutaSQL("DELETE FROM LANVILIX_277_CARGO", , glbDatabaseEmpresaODBC) Then
                    supRollback()
                    Exit Sub
                End If

                ' Monta a instrução de INSERT da tabela
                glfGrid.Dados.MoveFirst()

                Do While Not glfGrid.Dados.EOF

                    ' The values are formatted straight into the SQL text: the code as an integer
                    ' and each flag as the Boolean text True or False.
                    If Not supExecutaSQL(String.Format("Insert Into LANVILIX_277_CARGO(
                             CdCargo,
                             indVereador,
                             indSuplente) 
                           VALUES (
                             {0},
                             {1},
                             {2})", glfGrid.Dados.Fields("CdCargo").AsInteger,
                                  glfGrid.Dados.Fields("indVereador").AsBoolean,
                                  glfGrid.Dados.Fields("indSuplente").AsBoolean), , glbDatabaseEmpresaODBC) Then
                        supRollback()
                        Exit Sub
                    End If

                    ' Cria log de atualização do registro
                    supLogAtualizacao(sbbButtonBar.Menu, "INC LANVILIX_277_CARGO - GP: " & glfGrid.Dados.Fields("CdCargo").AsCurrency & " Vereador:" & glfGrid.Dados.Fields("indVereador").AsBoolean & " Suplente:" & glfGrid.Dados.Fields("indSuplente").AsBoolean)


                    glfGrid.Dados.MoveNext()

                Loop

                ' Reached only when every row has been inserted without error.
                supCommitTrans()

            Catch ex2 As System.Exception

                ' Rolls back and rethrows, so the outer Catch reports the error, and Finally still
                ' restores the mouse pointer.
                supRollback()
                Throw

            End Try

            ' Deixa a rotina preparada para implementação
            supLimpaForm(Form)
            ' Reloads from the table just written, so the grid shows what was stored and Grava is
            ' disabled again.
            sbbButtonBar_Limpa()

            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

#End Region
#Region " Eventos do Grid "

    ''' <summary>
    ''' Only column 1 (the code) is validated. It checks duplicates, then existence in CARGO, then
    ''' writes code and name into the row. Setting Cancel rejects the typed value.
    ''' </summary>
    Public Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Try

            If Not supValidaCampo(trgGrade) Then
                Exit Sub
            End If
            Select Case Col
                Case 1

                    If Value <> "" Then

                        ' Locate moves the cursor, and comparing Index with Row allows the same
                        ' code to be re-entered on its own row. Example: if row 2 holds code 5,
                        ' typing 5 in row 2 passes, but typing it in row 3 is rejected.
                        If glfGrid.Dados.Locate("CdCargo", Value) Then
                            If Not glfGrid.Dados.Index = Row Then
                                supSMsgBox("Cargo já informado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If

                    End If

                    Dim locCdCargo As Integer
                    ' Empty or non-numeric text exits without Cancel, so no lookup is done and the
                    ' row is left unchanged.
                    If Not Integer.TryParse(Value, locCdCargo) Then
                        Exit Sub
                    End If

                    Dim locrstCargo As DAORecordset
                    ' A zero return means the query could not be opened, and the handler exits
                    ' without changing the row.
                    If supCreateRecordset("SELECT NmCargo FROM CARGO WHERE CdCargo = " & locCdCargo, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, locrstCargo) = 0 Then
                        Exit Sub
                    End If
                    With locrstCargo
                        Try
                            If .EOF Then
                                supSMsgBox("Cargo não cadastrado.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If

                            ' Puts the cursor back on the edited row, since the Locate above may
                            ' have moved it elsewhere.
                            glfGrid.Dados.Index = Row
                            ' Grava is enabled only when the code actually changes. Re-typing the
                            ' same code leaves it as it was.
                            If CInt(Value) <> glfGrid.Dados.Fields("CdCargo").AsInteger Then
                                sbbButtonBar.Buttons("Grava").Enabled = True
                            End If

                            glfGrid.Dados.Fields("CdCargo").AsInteger = CInt(Value)
                            glfGrid.Dados.Fields("NmCargo").AsString = locrstCargo("NmCargo").Value

                            trgGrade.ColumnText(1) = glfGrid.Dados.FieldByName("CdCargo").AsString
                            trgGrade.ColumnText(2) = glfGrid.Dados.FieldByName("NmCargo").AsString

                        Finally
                            ' Closes the recordset on every path, including the Cancel exit for an
                            ' unknown code.
                            .Close()
                        End Try
                    End With
                    trgGrade.Refresh()
            End Select
            trgGrade.Refresh()

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the CARGO lookup, reads the chosen code from glbItemSelect through supRetiraRetorno,
    ''' and applies the same duplicate rule as cell validation. Here a duplicate only shows a
    ''' message, because this event has no Cancel.
    ''' </summary>
    Public Sub trgGrade_ButtonClick()

        Try

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            Call ConsultaTabela("Cargo")

            If glbItemSelect <> "" Then
                Dim locCargo As Integer = supRetiraRetorno()


                If glfGrid.Dados.Locate("CdCargo", locCargo) Then
                    If Not glfGrid.Dados.Index = trgGrade.RowIndex Then
                        supSMsgBox("Cargo já informado.", vbExclamation)
                        Exit Sub
                    End If
                End If

                glfGrid.Dados.Index = trgGrade.RowIndex
                If locCargo <> glfGrid.Dados.Fields("CdCargo").AsInteger Then
                    sbbButtonBar.Buttons("Grava").Enabled = True
                End If

                glfGrid.Dados.FieldByName("CdCargo").AsInteger = locCargo
                ' funRetornaNomeCargo returns an empty string when the code is not found, so the
                ' name cell can end up blank.
                glfGrid.Dados.FieldByName("NmCargo").AsString = funRetornaNomeCargo(locCargo)

                trgGrade.ColumnText(1) = glfGrid.Dados.FieldByName("CdCargo").AsString
                trgGrade.ColumnText(2) = glfGrid.Dados.FieldByName("NmCargo").AsString


                ' Resets the shared selection so that a later lookup that is closed without
                ' choosing does not reuse this code.
                glbItemSelect = VB6VariantMethods.Null6
                trgGrade.Refresh()
            End If
            Exit Sub

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        Finally

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        End Try

    End Sub

    ''' <summary>
    ''' Returns the CARGO name for a code, or an empty string when the query fails or no row
    ''' matches. The Exit Function inside Try still runs the Finally that closes the recordset.
    ''' </summary>
    Public Function funRetornaNomeCargo(parcdCargo As Integer) As String
        Dim locrstCargo As DAORecordset

        If supCreateRecordset("SELECT NmCargo FROM Cargo WHERE cdCargo = " & parcdCargo, , glbDataBaseEmpresa, glbDatabaseEmpresaODBC, , glbPlataforma, locrstCargo) Then
            With locrstCargo
                Try
                    If Not .EOF Then
                        funRetornaNomeCargo = locrstCargo("nmCargo").Value
                        Exit Function
                    End If
                Finally
                    .Close()
                End Try
            End With
        End If
        funRetornaNomeCargo = ""
    End Function
    ''' <summary>
    ''' The grid pulls each cell's text here. The cursor is moved to the requested row, and Col 1 to
    ''' 4 maps to code, name, vereador and suplente.
    ''' </summary>
    Public Sub trgGrade_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)

        Try
            Dim locRow As Integer = Row

            If glfGrid.Dados.Count = 0 Then
                Exit Sub
            End If

            glfGrid.Dados.Index = locRow

            Select Case Col
                Case 1
                    Value = glfGrid.Dados.Fields("CdCargo").AsString
                Case 2
                    Value = glfGrid.Dados.Fields("NmCargo").AsString
                Case 3
                    Value = glfGrid.Dados.Fields("indVereador").AsString
                Case 4
                    Value = glfGrid.Dados.Fields("indSuplente").AsString

            End Select

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' On a data row in a Boolean column, reads the clicked flag as it currently stands and sets
    ''' the other flag to the opposite. Example: clicking column 3 when indVereador is -1 sets
    ''' indSuplente to 0, and otherwise sets it to -1.
    ''' </summary>
    Public Sub trgGrade_ClickExt(Row As Integer, Col As Short, Button As Short)


        If Row > 0 AndAlso glfGrid.Dados.Field(Col).DataType = enuContainerDataType.Boolean Then
            glfGrid.Dados.Index = Row
            If Col = 3 Then
                If glfGrid.Dados.FieldByName("indVereador").AsInteger = -1 Then
                    glfGrid.Dados.FieldByName("indSuplente").AsInteger = False
                Else
                    glfGrid.Dados.FieldByName("indSuplente").AsInteger = -1
                End If
            Else
                If glfGrid.Dados.FieldByName("indSuplente").AsInteger = -1 Then
                    glfGrid.Dados.FieldByName("indVereador").AsInteger = False
                Else
                    glfGrid.Dados.FieldByName("indVereador").AsInteger = -1
                End If
            End If
            sbbButtonBar.Buttons("Grava").Enabled = True
            trgGrade.Refresh()

        End If
    End Sub

    ''' <summary>
    ''' A deleted row counts as a pending change that needs saving.
    ''' </summary>
    Public Sub trgGrade_RowDelete(Row As Integer)
        sbbButtonBar.Buttons("Grava").Enabled = True
    End Sub
    Public Sub trgGrade_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean)

        Try

            If glfGrid.Dados.Count = 0 Then
                Exit Sub
            End If

            ' Row 0 is the header, and clicking it sorts the dataset by that column's field name
            ' before redrawing.
            If Row = 0 Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                Call glfGrid.Dados.OrderBy(glfGrid.Dados.Field(Col).Name)

                trgGrade.Refresh()

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            End If

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

#End Region
End Class
