' Edits the MotivoAfastamentoConversao table, which maps each absence code to a number of days and
' a second absence code, through a virtual grid. On load, the form creates that table if needed
' and copies the absence catalogue into a temporary table named after the current time. It then
' reads the saved mappings into a 1-based array that the grid reads row by row through Fetch. Cell
' validation keeps the codes unique and checks them against the temporary copy. OK replaces the
' whole table in one transaction, and unloading drops the temporary table.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUGRID

''' <summary>
''' Form whose grid trgAfastamentos has no storage of its own: Fetch reads cells from
''' locAfastamento, and CellValidate writes edits back into it.
''' </summary>
Friend Class frmCoverteHistoricoAfastamento
    Inherits Torravo.Payroll.frmBase

    ''' <summary>
    ''' One grid row. The two descriptions are not saved; they are looked up from the temporary
    ''' table only for display in grid columns 2 and 5.
    ''' </summary>
    Friend Structure TypAfastamento
        Dim cdAfastamento As Short
        Dim dsAfastamento As String
        Dim NrDias As Short
        Dim cdAfastamento15Dias As Short
        Dim dsAfastamento15Dias As String
    End Structure

    ''' <summary>
    ''' Backing store for the grid, where array index equals grid row number. Slot 0 is never used,
    ''' so UBound equals the row count, and the last row is normally a blank one with code 0.
    ''' </summary>
    Dim locAfastamento() As TypAfastamento
    ''' <summary>
    ''' Name of the temporary copy of the absence catalogue, used by every description lookup and by
    ''' the lookup dialog, and dropped on unload.
    ''' </summary>
    Dim LocTabelaTemp As String

    ''' <summary>
    ''' Creates the conversion table and its primary key on cdAfastamento when AuditaBaseDados
    ''' returns false. Both statements run inside one transaction.
    ''' </summary>
    Private Sub CriaTabelaMotivoAfastamentoConversao()

        ' When the check returns true, nothing runs here and any existing rows are kept.
        If Not AuditaBaseDados("GPG", "MotivoAfastamentoConversao", " ", " ", 0) Then

            supBeginTrans()

            ' Platform 2 gets NOT NULL SMALLINT columns. Other platforms get nullable INTEGER
            ' columns.
            If SULibrary.modSUSQL.glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE MotivoAfastamentoConversao ("
                glbSQL = glbSQL & "cdAfastamento SMALLINT NOT NULL,"
                glbSQL = glbSQL & "nrDias SMALLINT NOT NULL,"
                glbSQL = glbSQL & "cdAfastamento15Dias SMALLINT NOT NULL,"
                glbSQL = glbSQL & "inConversao SMALLINT NOT NULL"
                glbSQL = glbSQL & ")"
            Else
                glbSQL = "CREATE TABLE MotivoAfastamentoConversao ("
                glbSQL = glbSQL & "cdAfastamento INTEGER,"
                glbSQL = glbSQL & "nrDias INTEGER,"
                glbSQL = glbSQL & "cdAfastamento15Dias INTEGER,"
                glbSQL = glbSQL & "inConversao INTEGER"
                glbSQL = glbSQL & ")"
            End If

            ' If either statement fails, the method sets glbRelatorioCancelado, rolls back, and
            ' jumps past the commit.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
                supRollback()
                GoTo ExitProcedure
            End If

            ' On the DAO platform the TableDefs collection is refreshed so later code sees the new
            ' table.
            If SULibrary.modSUSQL.glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' The primary key is created three ways: a clustered constraint on platform 2, a Jet
            ' index WITH PRIMARY on platform 1, and standard ALTER TABLE syntax otherwise.
            If SULibrary.modSUSQL.glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE  MotivoAfastamentoConversao WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_MotivoAfastamentoConversao PRIMARY KEY CLUSTERED "
                glbSQL = glbSQL & "(cdAfastamento)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            ElseIf SULibrary.modSUSQL.glbPlataforma = 1 Then
                glbSQL = "CREATE INDEX PrimaryKey ON  MotivoAfastamentoConversao "
                glbSQL = glbSQL & "(cdAfastamento) WITH PRIMARY"
            Else
                glbSQL = "ALTER TABLE MotivoAfastamentoConversao ADD PRIMARY KEY (cdAfastamento)"
            End If

            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                glbRelatorioCancelado = True
                supRollback()
                GoTo ExitProcedure
            End If

            If SULibrary.modSUSQL.glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            supCommitTrans()

        End If

ExitProcedure:


    End Sub

    ''' <summary>
    ''' Copies the catalogue into a scratch table so lookups and the lookup dialog use a fixed
    ''' snapshot.
    ''' </summary>
    Private Sub CriaTabelaTemp()

        ' Opening the form at 14:05:09, for example, gives the table name Temp140509.
        LocTabelaTemp = "Temp" & VB6Methods.Format6(Now, "hhmmss", 0, 0)

        glbSQL = "SELECT * INTO " & LocTabelaTemp & " FROM MotivoAfastamento"

        ' If copying MotivoAfastamento fails, the copy falls back to MotivoAfastamentoAnterior.
        ' The result of that second attempt is not checked.
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then

            glbSQL = "SELECT * INTO " & LocTabelaTemp & " FROM MotivoAfastamentoAnterior"

            supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

        End If

    End Sub

    ''' <summary>
    ''' Rewrites the whole conversion table from the array: every stored row is deleted, then one
    ''' row is inserted per mapped code, all in one transaction.
    ''' </summary>
    Private Sub GravaTabela()

        supBeginTrans()

        glbSQL = "DELETE * FROM MotivoAfastamentoConversao"

        ' Any failure sets glbRelatorioCancelado and rolls back, so the table keeps its earlier
        ' contents.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
            glbRelatorioCancelado = True
            supRollback()
            Exit Sub
        End If

        Dim intContTP As Short
        ' Starts at 1 because slot 0 of the array is unused.
        For intContTP = 1 To VB6ArrayMethods.UBound6(locAfastamento, 1)

            ' Skips rows whose code is 0, such as the trailing blank row added by InserirLinha.
            If Val(locAfastamento(intContTP).cdAfastamento) > 0 Then

                glbSQL = "INSERT INTO MotivoAfastamentoConversao ("
                glbSQL = glbSQL & "cdAfastamento,"
                glbSQL = glbSQL & "nrDias,"
                glbSQL = glbSQL & "cdAfastamento15Dias,"
                glbSQL = glbSQL & "inConversao"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & locAfastamento(intContTP).cdAfastamento
                glbSQL = glbSQL & "," & locAfastamento(intContTP).NrDias
                glbSQL = glbSQL & "," & locAfastamento(intContTP).cdAfastamento15Dias
                ' inConversao is always written as 0.
                glbSQL = glbSQL & ",0"
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                    glbRelatorioCancelado = True
                    supRollback()
                    Exit Sub
                End If
            End If

        Next intContTP

        supCommitTrans()

    End Sub

    ''' <summary>
    ''' Appends one array entry per saved mapping, in code order, and fills both descriptions from
    ''' the temporary table. It needs locAfastamento already sized to 0 and the temporary table
    ''' already created.
    ''' </summary>
    Private Sub Leitura()

        glbSQL = "SELECT * FROM MotivoAfastamentoConversao ORDER BY cdAfastamento"

        Dim RSConversao As DAORecordset
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, RSConversao) Then
            Exit Sub
        End If

        If Not RSConversao.EOF Then

            Do While Not RSConversao.EOF

                ' The array grows by one element per record, so a table with 3 rows ends at UBound
                ' 3.
                ReDim Preserve locAfastamento(VB6ArrayMethods.UBound6(locAfastamento, 1) + 1)


                locAfastamento(VB6ArrayMethods.UBound6(locAfastamento, 1)).cdAfastamento = RSConversao("cdAfastamento").Value

                locAfastamento(VB6ArrayMethods.UBound6(locAfastamento, 1)).dsAfastamento = BuscaDescricaoGPG(LocTabelaTemp, RSConversao("cdAfastamento").Value, "cdAfastamento", "dsAfastamento")

                locAfastamento(VB6ArrayMethods.UBound6(locAfastamento, 1)).NrDias = RSConversao("NrDias").Value

                locAfastamento(VB6ArrayMethods.UBound6(locAfastamento, 1)).cdAfastamento15Dias = RSConversao("cdAfastamento15Dias").Value

                locAfastamento(VB6ArrayMethods.UBound6(locAfastamento, 1)).dsAfastamento15Dias = BuscaDescricaoGPG(LocTabelaTemp, RSConversao("cdAfastamento15Dias").Value, "cdAfastamento", "dsAfastamento")

                RSConversao.MoveNext()
            Loop

            ' Adds a trailing blank row for new entries. With 3 loaded rows the array and the grid
            ' end at 4 rows. With an empty table only the blank row 1 exists.
            InserirLinha()
            trgAfastamentos.Rows = VB6ArrayMethods.UBound6(locAfastamento, 1)
            trgAfastamentos.Refresh(0)
        Else
            InserirLinha()
        End If

        Call RSConversao.Close()

    End Sub

    ''' <summary>
    ''' Returns the description column for a numeric key from any table. It returns an empty string
    ''' when the code evaluates to 0 or is non-numeric, when the query fails, or when no row
    ''' matches. Callers treat that empty string as "not registered".
    ''' </summary>
    Public Function BuscaDescricaoGPG(ByVal parTabela As Object, ByVal parCodigo As Object, ByVal parCampoChave As Object, ByVal parCampoDescricao As Object) As String

        BuscaDescricaoGPG = ""

        'Se informado valor e existir cadastro
        If Val(parCodigo) = 0 Then
            Exit Function
        End If

        Dim RsAuxDescricao As DAORecordset
        ' Str(Val(...)) puts the number directly into the SQL. For example, "12" becomes " 12",
        ' giving "where cdAfastamento =  12".
        If Not supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & Str(Val(parCodigo)), 0, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, RsAuxDescricao) Then
            Exit Function
        End If

        If Not RsAuxDescricao.EOF Then
            BuscaDescricaoGPG = RsAuxDescricao(parCampoDescricao).Value
        End If

        Call RsAuxDescricao.Close()

    End Function

    ''' <summary>
    ''' Asks for confirmation. If the user declines, focus goes back to the grid. If the user
    ''' confirms, the method flags cancellation and closes the form without saving.
    ''' </summary>
    Private Sub cmdCancela_Click() Handles cmdCancela.Click

        Try

            If supFMsgBox("Confirma o cancelamento da Conversão?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, 0) <> MsgBoxResult.Yes Then

                supVoltaCampo(trgAfastamentos)
                Exit Sub

            End If

            glbRelatorioCancelado = True

            VB6Methods.Unload6(Me)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Asks for confirmation, saves through GravaTabela and closes the form. It unloads whether or
    ''' not the save succeeded; a failed save shows up only in glbRelatorioCancelado.
    ''' </summary>
    Private Sub cmdOk_Click() Handles cmdOK.Click

        Try

            If supFMsgBox("Confirma a conversão dos Afastamentos?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, 0) <> MsgBoxResult.Yes Then Exit Sub

            GravaTabela()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            VB6Methods.Unload6(Me)


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Centers the form, prepares both tables, resets the array and grid, then loads the saved
    ''' mappings. This order matters because Leitura reads the conversion table, looks up
    ''' descriptions in the temporary table, and takes UBound of the array.
    ''' </summary>
    Private Sub Form_Load()

        Try

            Call InstanciaProgressoDestroi()

            Me.Top = (VB6Methods.Screen6.Height - Me.Height) / 2
            Me.Left = (VB6Methods.Screen6.Width - Me.Width) / 2

            Call CriaTabelaMotivoAfastamentoConversao()
            Call CriaTabelaTemp()

            ' Resets the array to slot 0 only, so the first row Leitura or InserirLinha adds is
            ' row 1.
            ReDim locAfastamento(0)

            Me.trgAfastamentos.Rows = 0
            Me.trgAfastamentos.Refresh(0)

            ' Lookup buttons appear only on the two code columns. The description columns next to
            ' them are filled in by validation.
            Me.trgAfastamentos.ColumnButton(1) = True
            Me.trgAfastamentos.ColumnButton(4) = True

            Call Leitura()

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            VB6Methods.DoEvents6()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Adds one element, left at code 0 with no days, and resizes the grid to match. The grid row
    ''' count must always equal UBound of the array.
    ''' </summary>
    Private Sub InserirLinha()

        ReDim Preserve locAfastamento(VB6ArrayMethods.UBound6(locAfastamento, 1) + 1)

        trgAfastamentos.Rows = VB6ArrayMethods.UBound6(locAfastamento, 1)

        trgAfastamentos.Refresh(0)

    End Sub

    ''' <summary>
    ''' Drops the temporary table when the form closes. A failure here is not reported.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short)

        Try

            glbSQL = "DROP TABLE " & LocTabelaTemp
            supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Clicking a description column moves the cursor to the code column on its left (2 goes to 1,
    ''' 5 goes to 4), so descriptions are never typed in directly.
    ''' </summary>
    Private Sub trgAfastamentos_Click() Handles trgAfastamentos.Click

        Try

            Select Case trgAfastamentos.ColumnIndex
                Case 2
                    trgAfastamentos.ColumnIndex = 1
                Case 5
                    trgAfastamentos.ColumnIndex = 4
            End Select


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Opens the generic lookup dialog over the temporary table for either code column. It passes
    ''' its settings through the glb* globals: a database name on platform 1 and the ODBC connect
    ''' string otherwise.
    ''' </summary>
    Private Sub trgAfastamentos_ButtonClick() Handles trgAfastamentos.ButtonClick

        Try

            Select Case trgAfastamentos.ColumnIndex
                Case 1, 4
                    glbNomeTabela = LocTabelaTemp
                    glbTituloConsulta = "Afastamento"
                    glbCampo = "cdafastamento dsafastamento"
                    glbNomeColunas = "[Código] [Descrição]"
                    glbRetorno = "cdafastamento"
                    glbSQL = "SELECT cdafastamento,dsafastamento FROM " & LocTabelaTemp
                    glbSQL = glbSQL & " ORDER BY dsAfastamento"
                    If SULibrary.modSUSQL.glbPlataforma = 1 Then
                        glbConnect = ""
                        glbNomeDatabase = glbDatabase.Name
                    Else
                        glbNomeDatabase = ""
                        glbConnect = glbDataBaseODBC.Connect
                    End If

                    supConsultaTabela("", Nothing)

                    ' When the user picks an item, supTGItemSelect puts it into the grid and TAB
                    ' moves focus on from the cell. glbItemSelect is then cleared so the next
                    ' lookup does not see the old value.
                    If glbItemSelect <> "" Then

                        supTGItemSelect(trgAfastamentos)
                        SendKeys("{TAB}", False)
                        glbItemSelect = VB6VariantMethods.Null6
                    End If
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Closes the gap left by a deleted row by shifting every later entry down one slot, then
    ''' shrinking the array. For example, deleting row 2 of 4 copies 3 into 2 and 4 into 3, leaving
    ''' UBound 3.
    ''' </summary>
    Private Sub trgAfastamentos_RowDelete(ByVal Row As Integer) Handles trgAfastamentos.RowDelete

        Try

            ' A RowIndex of 0 means no current row, so nothing is deleted.
            If trgAfastamentos.RowIndex > 0 Then

                Dim intContExc As Short
                For intContExc = trgAfastamentos.RowIndex + 1 To trgAfastamentos.Rows

                    locAfastamento(intContExc - 1).cdAfastamento = locAfastamento(intContExc).cdAfastamento
                    locAfastamento(intContExc - 1).dsAfastamento = locAfastamento(intContExc).dsAfastamento
                    locAfastamento(intContExc - 1).NrDias = locAfastamento(intContExc).NrDias
                    locAfastamento(intContExc - 1).cdAfastamento15Dias = locAfastamento(intContExc).cdAfastamento15Dias
                    locAfastamento(intContExc - 1).dsAfastamento15Dias = locAfastamento(intContExc).dsAfastamento15Dias

                Next intContExc

                ReDim Preserve locAfastamento(VB6ArrayMethods.UBound6(locAfastamento, 1) - 1)
                ' If the last row was removed, one blank row is added back so the grid is never
                ' empty.
                If VB6ArrayMethods.UBound6(locAfastamento, 1) = 0 Then
                    Call InserirLinha()
                Else
                    trgAfastamentos.Rows = VB6ArrayMethods.UBound6(locAfastamento, 1)
                    trgAfastamentos.Refresh(0)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    ''' <summary>
    ''' Supplies each cell from the array entry with the same row number. Columns 1 to 5 are code,
    ''' description, days, second code and second description.
    ''' </summary>
    Private Sub trgAfastamentos_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String) Handles trgAfastamentos.Fetch

        Try
            Select Case col
                Case 1
                    Value = locAfastamento(Row).cdAfastamento

                Case 2
                    Value = locAfastamento(Row).dsAfastamento

                Case 3
                    Value = locAfastamento(Row).NrDias

                Case 4
                    Value = locAfastamento(Row).cdAfastamento15Dias

                Case 5
                    Value = locAfastamento(Row).dsAfastamento15Dias
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub trgAfastamentos_Enter() Handles trgAfastamentos.Enter

        Try

            supTGGotFocus(trgAfastamentos)


        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' A row inserted through the grid is always appended at the end of the array, not at the given
    ''' Row.
    ''' </summary>
    Private Sub trgAfastamentos_RowInsert(ByVal Row As Integer) Handles trgAfastamentos.RowInsert

        Try

            InserirLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Acts on the codes returned by supTGKeyDown: 900 returns to the field, 1000 appends a row,
    ''' and 1200 opens the lookup as if the cell button were clicked. 800 and 1100 do nothing here.
    ''' </summary>
    Private Sub trgAfastamentos_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgAfastamentos.KeyDown

        Try

            Select Case supTGKeyDown(trgAfastamentos, KeyCode, Shift)

                Case 900

                    supVoltaCampo(trgAfastamentos)

                Case 1000

                    Call InserirLinha()

                Case 1200

                    Call trgAfastamentos_ButtonClick()

                Case 800

                Case 1100

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Checks an edited cell and copies it into the array. Setting Cancel with SendKeys HOME
    ''' rejects the value and returns the cursor to the start of the cell.
    ''' </summary>
    Private Sub trgAfastamentos_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgAfastamentos.CellValidate

        Try

            ' No validation runs while Cancel is being clicked, so an invalid cell cannot block
            ' leaving the form.
            If Me.ActiveControl6 Is cmdCancela Then Exit Sub

            If Not supValidaCampo(trgAfastamentos) Then Exit Sub

            Dim intContAfastamento As Short
            Select Case col

                Case 1

                    If Trim(Value) <> "" Then
                        If CShort(Value) <> 0 Then

                            For intContAfastamento = 1 To VB6ArrayMethods.UBound6(locAfastamento, 1)

                                ' The main code must not be the main code of any other row; the
                                ' check skips the current row itself.
                                If locAfastamento(intContAfastamento).cdAfastamento = Val(Value) And intContAfastamento <> Row Then
                                    supSMsgBox("Afastamento já informado!", MsgBoxStyle.Exclamation)
                                    SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If

                                ' The main code must also not be the second code of any row,
                                ' including the current one. So a row cannot map a code to itself.
                                If locAfastamento(intContAfastamento).cdAfastamento15Dias = Val(Value) Then
                                    supSMsgBox("Afastamento já informado como Afastamento pago pela empresa!", MsgBoxStyle.Exclamation)
                                    SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If


                            Next intContAfastamento

                            ' A code with no description in the temporary table is rejected as not
                            ' registered.
                            locAfastamento(Row).dsAfastamento = BuscaDescricaoGPG(LocTabelaTemp, Value, "cdAfastamento", "dsAfastamento")
                            If locAfastamento(Row).dsAfastamento = "" Then
                                supSMsgBox("Afastamento não cadastrado!", MsgBoxStyle.Exclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            ' A code of 0 or a blank cell clears the description.
                            locAfastamento(Row).dsAfastamento = ""
                        End If
                    Else
                        locAfastamento(Row).dsAfastamento = ""
                    End If

                    locAfastamento(Row).cdAfastamento = CShort(Value)

                Case 3

                    ' The number of days must be nonzero.
                    If CShort(Value) = 0 Then
                        supSMsgBox("Número de dias não Informado!", MsgBoxStyle.Exclamation)
                        SendKeys("{HOME}", False)
                        Cancel = True
                        Exit Sub
                    End If

                    locAfastamento(Row).NrDias = CShort(Value)

                Case 4

                    If Trim(Value) <> "" Then
                        If CShort(Value) <> 0 Then

                            ' The second code must not be the main code of any row, including the
                            ' row being edited.
                            For intContAfastamento = 1 To VB6ArrayMethods.UBound6(locAfastamento, 1)

                                If locAfastamento(intContAfastamento).cdAfastamento = Val(Value) Then
                                    supSMsgBox("Afastamento já informado como Afastamento Principal!", MsgBoxStyle.Exclamation)
                                    SendKeys("{HOME}", False)
                                    Cancel = True
                                    Exit Sub
                                End If

                            Next intContAfastamento

                            locAfastamento(Row).dsAfastamento15Dias = BuscaDescricaoGPG(LocTabelaTemp, Value, "cdAfastamento", "dsAfastamento")

                            If locAfastamento(Row).dsAfastamento15Dias = "" Then
                                supSMsgBox("Afastamento não cadastrado!", MsgBoxStyle.Exclamation)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Else
                            locAfastamento(Row).dsAfastamento15Dias = ""
                        End If
                    End If

                    locAfastamento(Row).cdAfastamento15Dias = CShort(Value)

            End Select

            ' Repaints the grid so the descriptions just looked up appear in columns 2 and 5.
            trgAfastamentos.Refresh(0)

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

End Class
