' Maintains the LANVILIX_277_VERBA table, which pairs a verba code from VERBA with four boolean
' flags, through an editable grid. Form_Load builds the grid columns, and the first Form_Paint
' calls supLimpaForm and puts focus on the grid. subPopularGrid, reached through
' sbbButtonBar_Limpa, loads rows into glfGrid.Dados, and trgGrade_Fetch serves them to the grid
' cell by cell. Codes are entered through trgGrade_CellValidate or the lookup in
' trgGrade_ButtonClick; both reject duplicates and fill in the description. Edit handlers enable
' Grava, and sbbButtonBar_Grava replaces the whole table in one transaction and then reloads.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Public Class clrLANVILIX_277_Verba
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Wraps trgGrade and holds the row data in Dados. The order in which InicializaGrid adds
    ''' columns gives them the numbers 1 to 6 that Fetch, CellValidate and VerificaIntegridade rely
    ''' on.
    ''' </summary>
    Private WithEvents glfGrid As clsGridData
    ''' <summary>
    ''' Set in Form_Load and cleared by the first Form_Paint, so the setup in Form_Paint runs once.
    ''' </summary>
    Private glfPrimeiraVez As Boolean

    Public WithEvents trgGrade As SUControls.ISUGrid

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar

    Public Sub Form_Load()

        Try
            glfPrimeiraVez = True

            ajustaPropriedadesPadrao(Form)

            InicializaGrid()

        Catch ex As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Clears trgGrade and defines its columns on a new clsGridData. Columns are numbered in the
    ''' order they are added, and MontaGrid must come after every column is defined.
    ''' </summary>
    Private Sub InicializaGrid()
        Me.trgGrade.Clear()

        glfGrid = New clsGridData
        glfGrid.Grid = trgGrade
        glfGrid.PermiteExcluirRegistros = True
        glfGrid.PermiteInserirRegistros = True
        glfGrid.ExcluirLinhaVaziaAoSair = True
        glfGrid.Editavel = True

        If supAmbienteDesktop() Then
            ' Late-bound through CObj on the object behind the interface. This is applied only in
            ' the desktop environment.
            CObj(trgGrade).ExitMode = SUGridSelectionExitMode.TreatLikeTAB
        End If

        trgGrade.Editable = True
        ' Column 1 holds the key code. It is required and has a lookup button that raises
        ' trgGrade_ButtonClick.
        glfGrid.AdicionaColuna("CD_VERBA", enuGridColumnType.enuEditBoxLong, "Código")

        With glfGrid.ColunaPorNome("CD_VERBA")
            .Editavel = True
            .Obrigatorio = True
            .ExibirBotaoConsulta = True
            .Tamanho = 4
            .Largura = 8
            .Visivel = True
            .SaiZerado = True
            .SaiVazio = True
        End With

        ' Column 2 is read-only. Its text comes only from VERBA, filled in by CellValidate or the
        ' lookup.
        glfGrid.AdicionaColuna("DsVerba", enuGridColumnType.enuEditBoxString, "Descrição")

        With glfGrid.ColunaPorNome("DsVerba")
            .Editavel = False
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 50
            .Largura = 50
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignLeft
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignLeft
        End With

        ' Columns 3 to 6 are the four checkbox flags. VerificaIntegridade tests them by position.
        Call glfGrid.AdicionaColuna("indSubsidio", enuGridColumnType.enuEditBoxCheck, "Subsídio")
        With glfGrid.ColunaPorNome("indSubsidio")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 10
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
        End With

        Call glfGrid.AdicionaColuna("indDiarias", enuGridColumnType.enuEditBoxCheck, "Diárias")
        With glfGrid.ColunaPorNome("indDiarias")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 10
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
        End With

        Call glfGrid.AdicionaColuna("indOutrasVerbasRemuneratorias", enuGridColumnType.enuEditBoxCheck, "Outras Verbas Remuneratórias")
        With glfGrid.ColunaPorNome("indOutrasVerbasRemuneratorias")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 25
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
        End With

        Call glfGrid.AdicionaColuna("indOutrasVerbasIndenizatorias", enuGridColumnType.enuEditBoxCheck, "Outras Verbas Indenizatórias")
        With glfGrid.ColunaPorNome("indOutrasVerbasIndenizatorias")
            .Editavel = True
            .Visivel = True
            .Obrigatorio = True
            .Tamanho = 1
            .Largura = 25
            .AlinhamentoConteudo = SUGridAlignment.SUGridAlignCenter
            .AlinhamentoTitulo = SUGridAlignment.SUGridAlignCenter
        End With

        Me.glfGrid.MontaGrid()

    End Sub

    ''' <summary>
    ''' Reloads the grid from the database, dropping unsaved edits, and leaves Grava and Exclui
    ''' disabled because nothing is pending.
    ''' </summary>
    Private Sub subPopularGrid()
        Dim strSql As String

        Me.glfGrid.Dados.DeleteAll()

        ' The LEFT JOIN keeps rows whose code has no VERBA entry; for those rows DsVerba comes
        ' back null.
        strSql = "SELECT 
            	V.CdVerba AS CD_VERBA
            	,V.DsVerba
            	,TCE.indSubsidio
            	,TCE.indDiarias
            	,TCE.indOutrasVerbasRemuneratorias
            	,TCE.indOutrasVerbasIndenizatorias
            FROM LANVILIX_277_VERBA TCE
            LEFT JOIN VERBA V
            	ON TCE.CD_VERBA = V.CdVerba"

        glfGrid.Dados.LoadFromSQL(strSql, glbDatabaseEmpresaODBC, 512, False)

        While Not glfGrid.Dados.EOF
            ' Turns stored integers into the text the checkbox columns show: -1 becomes "True" and
            ' any other value, such as 0 or 1, becomes "False".
            glfGrid.Dados.Fields("indSubsidio").AsString = IIf(glfGrid.Dados.Fields("indSubsidio").AsInteger = -1, "True", "False")
            glfGrid.Dados.Fields("indDiarias").AsString = IIf(glfGrid.Dados.Fields("indDiarias").AsInteger = -1, "True", "False")
            glfGrid.Dados.Fields("indOutrasVerbasRemuneratorias").AsString = IIf(glfGrid.Dados.Fields("indOutrasVerbasRemuneratorias").AsInteger = -1, "True", "False")
            glfGrid.Dados.Fields("indOutrasVerbasIndenizatorias").AsString = IIf(glfGrid.Dados.Fields("indOutrasVerbasIndenizatorias").AsInteger = -1, "True", "False")
            glfGrid.Dados.MoveNext()
        End While

        ' The loop leaves the cursor at EOF, so it is rewound before the grid is refreshed.
        glfGrid.Dados.MoveFirst()
        glfGrid.Atualiza()

        sbbButtonBar.Buttons("Exclui").Enabled = False
        sbbButtonBar.Buttons("Grava").Enabled = False

    End Sub

    Public Sub Form_Paint()
        Try

            If glfPrimeiraVez Then
                glfPrimeiraVez = False
                supLimpaForm(Form)
                VB6Methods.DoEvents6()
                supVoltaCampo(trgGrade)
            End If


        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try

    End Sub

    ''' <summary>
    ''' Saves the grid by deleting every row of the table and inserting the current rows again, all
    ''' inside one transaction.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()

        Try
            If Not VerificaIntegridade() Then
                supSMsgBox("É necessário selecionar apenas um tipo para a verba.", vbExclamation)
                ' VerificaIntegridade stops with the cursor on the failing row, so this moves the
                ' grid selection to that row.
                trgGrade.RowIndex = glfGrid.Dados.Index
                Exit Sub
            End If
            glfGrid.Dados.MoveFirst()

            ' Authorization is checked after validation and before any database write.
            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then Exit Sub

            supBeginTrans()
            Try
                ' Because of the transaction, a failed delete or insert is rolled back and the
                ' table keeps its old contents.
                If Not supExecutaSQL("DELETE FROM LANVILIX_277_VERBA", 0, glbDatabaseEmpresaODBC) Then
                    supRollback()
                    Exit Sub
                End If

                glfGrid.Dados.MoveFirst()
                While Not glfGrid.Dados.EOF
                    ' A row with code 0 is a blank line, so it is skipped rather than inserted.
                    If glfGrid.Dados.FieldByName("CD_VERBA").AsInteger = 0 Then
                        glfGrid.Dados.MoveNext()
                        Continue While
                    End If

                    ' String.Format writes the booleans as their .NET text form ("True" or
                    ' "False") into the SQL.
                    If Not supExecutaSQL(String.Format("INSERT INTO LANVILIX_277_VERBA(
                             CD_VERBA,
                             indSubsidio,
                             indDiarias,
                             indOutrasVerbasRemuneratorias,
                             indOutrasVerbasIndenizatorias) 
                           VALUES (
                             {0},
                             {1},
                             {2},
                             {3},
                             {4})",
                                                                            glfGrid.Dados.Fields("CD_VERBA").AsInteger,
                                                                            glfGrid.Dados.Fields("indSubsidio").AsBoolean,
                                                                            glfGrid.Dados.Fields("indDiarias").AsBoolean,
                                                                            glfGrid.Dados.Fields("indOutrasVerbasRemuneratorias").AsBoolean,
                                                                            glfGrid.Dados.Fields("indOutrasVerbasIndenizatorias").AsBoolean), 0, glbDatabaseEmpresaODBC) Then

                        supRollback()
                        Exit Sub
                    End If
                    ' One log entry is written for each inserted row, with the code and all four
                    ' flags.
                    supLogAtualizacao(sbbButtonBar.Menu, "INC LANVILIX_277_VERBA - GP: " & glfGrid.Dados.Fields("CD_VERBA").AsCurrency() & " Subsidio:" & glfGrid.Dados.Fields("indSubsidio").AsBoolean() & " Diárias:" & glfGrid.Dados.Fields("indDiarias").AsBoolean() & " Remuneratória:" & glfGrid.Dados.Fields("indOutrasVerbasRemuneratorias").AsBoolean() & " Indenizatória:" & glfGrid.Dados.Fields("indOutrasVerbasIndenizatorias").AsBoolean())
                    glfGrid.Dados.MoveNext()
                End While
                supCommitTrans()
            Catch
                supRollback()
                Throw
            End Try

            ' After the commit, the grid is reloaded from the table, which also disables Grava
            ' again.
            supLimpaForm(Form)
            sbbButtonBar_Limpa()

        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Returns False at the first row where none of fields 3 to 6 is true, leaving Dados positioned
    ''' on that row. For example, in a grid with rows A(flag 3 true) and B(no flags), it returns
    ''' False with the cursor on B.
    ''' </summary>
    Private Function VerificaIntegridade() As Boolean
        glfGrid.Dados.MoveFirst()
        ' A single row with code 0 is the empty grid's placeholder, so it passes without checking
        ' flags.
        If glfGrid.Dados.Count = 1 AndAlso glfGrid.Dados.FieldByName("CD_VERBA").AsInteger = 0 Then
            Return True
        End If

        While Not glfGrid.Dados.EOF
            Dim bool As Boolean = False
            ' Indices 3 to 6 match the four flag columns that trgGrade_Fetch maps.
            For i = 3 To 6
                If Not bool AndAlso glfGrid.Dados.Field(i).AsBoolean Then
                    bool = True
                End If
            Next
            If Not bool Then
                Return False
            End If
            glfGrid.Dados.MoveNext()
        End While

        Return True
    End Function

    Public Sub sbbButtonBar_Limpa()
        Try
            sbbButtonBar.Buttons("Grava").Enabled = False
            subPopularGrid()
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub


    ''' <summary>
    ''' Checks a typed code in column 1 against the grid and VERBA. It stores the code and
    ''' description in Dados, or sets Cancel to reject the entry.
    ''' </summary>
    Public Sub trgGrade_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgGrade.CellValidate
        Dim objRs As DAORecordset

        Try
            If Not supValidaCampo(Me.trgGrade) Then Exit Sub

            Select Case Col
                Case 1
                    If Value <> "" Then
                        ' Locate can move the cursor. A match on another row is a duplicate; for
                        ' example, typing 15 in row 4 when row 2 already holds 15 is cancelled.
                        If glfGrid.Dados.Locate("CD_VERBA", Value) Then
                            If glfGrid.Dados.Index <> Row Then
                                supSMsgBox("Verba já informada.", vbExclamation)
                                Cancel = True
                                Exit Sub
                            End If
                        End If
                    End If
                    ' Non-numeric text leaves without setting Cancel, so the value is neither
                    ' looked up nor stored.
                    If Not IsNumeric(Value) Then
                        Exit Sub
                    End If
                    If Not supCreateRecordset("SELECT DsVerba, TpCategoria FROM Verba WHERE CdVerba = " & Value, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, supTipoRecordsetSnapshot, glbPlataforma, objRs) Then
                        Exit Sub
                    End If
                    Try
                        If objRs.EOF Then
                            supSMsgBox("Verba não cadastrada.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Only codes whose TpCategoria is "P" or "V" are accepted, the same filter
                        ' the lookup query uses.
                        If objRs("TpCategoria").Value <> "P" And objRs("TpCategoria").Value <> "V" Then
                            supSMsgBox("Permitido somente verba de Provento e Vantagem.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If
                        ' Puts the cursor back on the edited row, since Locate may have moved it.
                        glfGrid.Dados.Index = Row

                        ' Grava is enabled only when the code actually changes. Retyping the same
                        ' code leaves it as it was.
                        If CInt(Value) <> glfGrid.Dados.Fields("CD_Verba").AsInteger Then
                            sbbButtonBar.Buttons("Grava").Enabled = True
                        End If
                        glfGrid.Dados.Fields("CD_Verba").AsInteger = CInt(Value)
                        glfGrid.Dados.Fields("DsVerba").AsString = objRs("dsVerba").Value

                        Me.trgGrade.ColumnText(1) = glfGrid.Dados.FieldByName("CD_Verba").AsString
                        Me.trgGrade.ColumnText(2) = glfGrid.Dados.FieldByName("DsVerba").AsString
                    Finally
                        ' Runs on every path out of the inner Try, including the early Exit Sub
                        ' cases.
                        objRs.Close()
                    End Try

                    Me.trgGrade.Refresh(0)
            End Select

            trgGrade.Refresh(0)
        Catch ex As Exception
            Call supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the shared table lookup for column 1 by filling the global parameters that
    ''' supConsultaTabela reads. It then stores the chosen code and description in the current row.
    ''' </summary>
    Public Sub trgGrade_ButtonClick()

        Try

            glbNomeDatabase = ""

            If Me.trgGrade.ColumnIndex = 1 Then
                glbConnect = glbDatabaseEmpresaODBC.Connect
                glbTituloConsulta = "Consulta de Verba"
                glbNomeTabela = "Verba"
                glbCampo = "CdVerba @dsVerba"
                glbNomeColunas = "[Código] [Descrição]"
                glbTamanhoColunas = "10 20"
                glbRetorno = "CdVerba DsVerba"
                glbSQL = "SELECT CdVerba, DsVerba FROM VERBA WHERE TpCategoria in ('P', 'V')"
            End If

            supConsultaTabela("", Nothing)

            If glbItemSelect <> "" Then
                ' The first supRetiraRetorno call is used as the code and the second as the
                ' description, in the order listed in glbRetorno.
                Dim CDVerba As Integer = CInt(supRetiraRetorno())

                If glfGrid.Dados.Locate("CD_VERBA", CDVerba) Then
                    ' Unlike CellValidate, a duplicate here only shows the warning; the row is
                    ' left unchanged.
                    If glfGrid.Dados.Index <> Me.trgGrade.RowIndex Then
                        supSMsgBox("Verba já informada.", vbExclamation)
                        Exit Sub
                    End If
                End If

                glfGrid.Dados.Index = Me.trgGrade.RowIndex

                If CDVerba <> glfGrid.Dados.Fields("CD_Verba").AsInteger Then
                    sbbButtonBar.Buttons("Grava").Enabled = True
                End If

                glfGrid.Dados.FieldByName("CD_Verba").AsInteger = CDVerba
                glfGrid.Dados.FieldByName("DSVerba").AsString = supRetiraRetorno()
                Me.trgGrade.ColumnText(1) = glfGrid.Dados.FieldByName("CD_Verba").AsString
                Me.trgGrade.ColumnText(2) = glfGrid.Dados.FieldByName("DsVerba").AsString

                ' Clears the selection so a later lookup starts empty.
                glbItemSelect = VB6VariantMethods.Null6
                Me.trgGrade.Refresh(0)
            End If
            Me.trgGrade.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Supplies the text for one cell by moving Dados to the requested row and mapping column
    ''' numbers 1 to 6 to fields.
    ''' </summary>
    Public Sub trgGrade_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgGrade.Fetch
        Try

            Dim iRow As Short

            iRow = Row
            ' With no rows, Value is returned unchanged.
            If glfGrid.Dados.Count = 0 Then
                Exit Sub
            End If

            glfGrid.Dados.Index = iRow
            Select Case Col
                Case 1
                    Value = glfGrid.Dados.Fields("CD_Verba").AsString
                Case 2
                    Value = glfGrid.Dados.Fields("dsVerba").AsString
                Case 3
                    Value = glfGrid.Dados.Fields("indSubsidio").AsString
                Case 4
                    Value = glfGrid.Dados.Fields("indDiarias").AsString
                Case 5
                    Value = glfGrid.Dados.Fields("indOutrasVerbasRemuneratorias").AsString
                Case 6
                    Value = glfGrid.Dados.Fields("indOutrasVerbasIndenizatorias").AsString
            End Select
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Row 0 is the header. A click on a boolean column counts as an edit, so Grava is enabled.
    ''' </summary>
    Public Sub trgGrade_ClickExt(Row As Integer, Col As Short, Button As Short)
        If Row > 0 Then
            If glfGrid.Dados.Field(Col).DataType = enuContainerDataType.enuBoolean Then
                Me.sbbButtonBar.Buttons("Grava").Enabled = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Deleting a row changes what Grava will write, so it enables the button.
    ''' </summary>
    Public Sub trgGrade_RowDelete(Row As Integer)
        sbbButtonBar.Buttons("Grava").Enabled = True
    End Sub

    ''' <summary>
    ''' A click on the header (Row 0) sorts Dados by the clicked column's field, showing the
    ''' hourglass while it runs.
    ''' </summary>
    Public Sub trgGrade_ClickOnPoint(Row As Integer, Col As Short, Button As Short, ByRef Cancel As Boolean)
        Try
            If glfGrid.Dados.Count = 0 Then
                Exit Sub
            End If

            If Row = 0 Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
                glfGrid.Dados.OrderBy(Me.glfGrid.Dados.Field(Col).Name)

                Me.trgGrade.Refresh(0)
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            End If
        Catch ex As Exception
            supTrataErro(Err, vbNullString)
        End Try
    End Sub

    ''' <summary>
    ''' Passes the form to SUControlador, which exposes it through Form.
    ''' </summary>
    Public Sub New(parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
