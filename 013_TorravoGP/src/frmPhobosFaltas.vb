' Edits the list of absence codes kept in the PhobosFaltas table through a grid whose rows are
' held in memory and supplied to the grid on demand. Form_Load resets the buffer and calls
' Leitura, which fills it from the table and takes each description from the Ausencia table. Grid
' events add, delete and validate rows in the buffer. Grava then replaces the whole table inside
' one transaction. The grid's Rows count is kept equal to UBound(LocTabelaBase) throughout, so row
' N of the grid is element N of the array.
Option Strict Off
Option Explicit On

Imports VBLibrary.VBRUN
Imports VBLibrary
Imports SUControls.SUConstantes
Imports SULibrary
Imports VisualBasic6_Support

Partial Friend Class frmPhobosFaltas
    Inherits frmBase
    ''' <summary>
    ''' Row buffer for the grid, used from index 1; element 0 is never shown. campo1 holds the
    ''' absence code and campo2 its description from Ausencia.
    ''' </summary>
    Dim LocTabelaBase() As typQualquer
    ''' <summary>
    ''' Loop counter shared by Grava, excluilinha and TgrBase_CellValidate, so none of these loops
    ''' can run nested inside another.
    ''' </summary>
    Dim x As Short

    Private Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' Disabling Grava on close leaves no pending save enabled on the button bar.
            sbbButtonBar.set_ButtonEnabled("Grava", False)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava

        On Error GoTo Trata_Erro

        ' A single row with no description means nothing valid was entered, so saving is refused.
        If tgrBase.Rows = 1 And LocTabelaBase(1).campo2 = "" Then
            supSMsgBox("Faltas devem ser Informadas!", vbExclamation + vbOKOnly)
            supVoltaCampo(tgrBase)
            Exit Sub
        End If

        If supVerificaAutorizacao(sbbButtonBar.Menu, sbbButtonBar.ActiveButton.Name) = False Then
            Screen6.MousePointer = vbDefault
            Exit Sub
        End If

        supBeginTrans()

        ' The table is emptied and then rewritten from the buffer, so rows removed in the grid
        ' disappear from the database too.
        glbSQL = "DELETE from PhobosFaltas"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
            Screen6.MousePointer = vbDefault

            Select Case supVerificaErro(Err)
                Case 1
                    Resume
                Case 2
                    supLimpaForm(Me)
            End Select

            Exit Sub
        End If

        ' Stops at the first row with an empty code, such as the trailing blank row added by
        ' IncluiNovaLinha.
        For x = 1 To UBound(LocTabelaBase)

            If LocTabelaBase(x).campo1 = "" Then Exit For

            glbSQL = "INSERT INTO PhobosFaltas ("
            glbSQL = glbSQL & "cdFalta, dsFalta) VALUES ("
            ' The code goes in as a bare number through Val. The description is passed through
            ' supDuplicaAspas and wrapped in Chr(34) double quotes.
            glbSQL = glbSQL & Val(LocTabelaBase(x).campo1) & ","
            glbSQL = glbSQL & Chr(34) & supDuplicaAspas(LocTabelaBase(x).campo2) & Chr(34) & ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                ' If any insert fails, the transaction is rolled back, so the earlier DELETE is
                ' undone along with the inserts made so far.
                supRollback()
                sbbButtonBar.set_ButtonEnabled("Grava", False)
                supFechaForm()
                Exit Sub
            End If
        Next

        supCommitTrans()

        sbbButtonBar.set_ButtonEnabled("Grava", False)
        supFechaForm()

        Exit Sub

Trata_Erro:
        supTrataErro(Err, Nothing)

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        Try

            ' Inicializacao_de_Campos always leaves UBound at 0, so the check that follows always
            ' adds one blank row for typing.
            Call Inicializacao_de_Campos()

            If UBound(LocTabelaBase) = 0 Then
                Call IncluiNovaLinha()
                supTGPosicionaUltimaLinha(tgrBase)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row by shifting each later row up one slot and then shrinking the
    ''' array. Example: with 3 rows and RowIndex 2, row 3 is copied into slot 2 and the array is cut
    ''' to 2.
    ''' </summary>
    Private Sub excluilinha()
        If tgrBase.RowIndex > 0 Then
            For x = (tgrBase.RowIndex + 1) To tgrBase.Rows
                LocTabelaBase(x - 1).campo1 = LocTabelaBase(x).campo1
                LocTabelaBase(x - 1).campo2 = LocTabelaBase(x).campo2
            Next
            ReDim Preserve LocTabelaBase(UBound(LocTabelaBase) - 1)
            ' After deleting the only row, a blank one is added back so the grid never has zero
            ' rows.
            If UBound(LocTabelaBase) = 0 Then
                Call IncluiNovaLinha()
            Else
                tgrBase.Rows = UBound(LocTabelaBase)
                tgrBase.Refresh(0)
            End If
        End If
    End Sub

    Private Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me)
            ' Turns on the button in column 1 that opens the Ausencia lookup handled by
            ' TgrBase_ButtonClick.
            tgrBase.set_ColumnButton(1, True)

            LimpaFormNovo(Me)

            Call Inicializacao_de_Campos()

            ' Leitura must run after Inicializacao_de_Campos, because it appends to the buffer
            ' that method resets.
            Call Leitura()

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub Form_Unload(ByRef Cancel As Short)

        Try
            ' Any error while closing glbSnapShot is ignored so the form can still unload.
            glbSnapShot.Close()

        Catch

        End Try

    End Sub

    ''' <summary>
    ''' Appends one empty element and resizes the grid to match, keeping Rows equal to UBound.
    ''' </summary>
    Private Sub IncluiNovaLinha()

        ReDim Preserve LocTabelaBase(UBound(LocTabelaBase) + 1)
        tgrBase.Rows = UBound(LocTabelaBase)
        tgrBase.Refresh(0)

    End Sub

    Private Sub Inicializacao_de_Campos()

        ' Resets the buffer to just the unused element 0, which means no rows.
        ReDim LocTabelaBase(0)
        tgrBase.Rows = 0
        tgrBase.Refresh(0)

    End Sub

    Private Sub Leitura()

        ' Loads in code order. The stored dsFalta is not read; each description is looked up again
        ' in Ausencia by cdAusencia.
        glbSQL = "SELECT * FROM PhobosFaltas ORDER BY cdFalta "
        Dim TbLeitura As [DAORecordset]
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, TbLeitura) Then Exit Sub

        If Not TbLeitura.EOF Then

            While Not TbLeitura.EOF
                ReDim Preserve LocTabelaBase(UBound(LocTabelaBase) + 1)
                LocTabelaBase(UBound(LocTabelaBase)).campo1 = TbLeitura("cdFalta").Value
                LocTabelaBase(UBound(LocTabelaBase)).campo2 = BuscaDescricao("Ausencia", TbLeitura("cdFalta").Value, "cdAusencia", "dsAusencia", "")
                tgrBase.Rows = UBound(LocTabelaBase)
                tgrBase.RowIndex = UBound(LocTabelaBase)
                TbLeitura.MoveNext()
            End While

            tgrBase.Rows = UBound(LocTabelaBase)
            tgrBase.Refresh(0)

            supTGPosicionaUltimaLinha(tgrBase)


        Else
            ' An empty table still gets one blank row so the user has a place to start typing.
            Call IncluiNovaLinha()
            supTGPosicionaUltimaLinha(tgrBase)
        End If

        TbLeitura.Close()

    End Sub

    Private Sub TgrBase_CellChange() Handles tgrBase.CellChange

        Try
            supTGCellChange(tgrBase)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TgrBase_Click() Handles tgrBase.Click
        Try
            ' Clicks on the description column are moved to the code column, so only the code is
            ' edited directly.
            If tgrBase.ColumnIndex = 2 Then
                tgrBase.ColumnIndex = 1
            End If
        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub


    Private Sub TgrBase_ButtonClick() Handles tgrBase.ButtonClick

        Try

            Screen6.MousePointer = vbHourglass

            ' The chosen code comes back in glbItemSelect. It is put into the current cell and
            ' followed by a TAB, then cleared so a later lookup cannot reuse it.
            ConsultaTabela("Ausencia", "")
            tgrBase.ColumnIndex = 1
            tgrBase.Refresh(0)

            If glbItemSelect <> "" Then
                tgrBase.Text = glbItemSelect
                SendKeys("{TAB}", False)
                glbItemSelect = VB6VariantMethods.Null6
            End If

            Screen6.MousePointer = vbDefault

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TgrBase_ColumnChange() Handles tgrBase.ColumnChange

        Try
            ' Gives each grid column its own help context.
            Select Case tgrBase.ColumnIndex

                Case 1
                    tgrBase.HelpContextID = 225051

                Case 2
                    tgrBase.HelpContextID = 225052

                Case 3
                    tgrBase.HelpContextID = 225053

                Case 4
                    tgrBase.HelpContextID = 225054

            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TgrBase_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef value As String) Handles tgrBase.Fetch

        Try

            ' With no current row, the grid cell is left without data.
            If tgrBase.RowIndex = 0 Then Exit Sub

            ' The grid's Row is used directly as the array index, which works because element N
            ' stands for grid row N.
            Select Case Col

                Case 1
                    value = LocTabelaBase(Row).campo1

                Case 2
                    value = LocTabelaBase(Row).campo2

                Case 3
                    value = LocTabelaBase(Row).campo3

                Case 4
                    value = LocTabelaBase(Row).campo4

            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrBase_Enter() Handles tgrBase.Enter
        Try

            supTGGotFocus(tgrBase)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Private Sub TgrBase_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles tgrBase.KeyDown

        Try

            ' supTGKeyDown turns the keystroke into an action code: 800 and 900 move focus to the
            ' button bar, 1000 appends a row, 1100 deletes the current row, and 1200 opens the
            ' lookup.
            Select Case supTGKeyDown(tgrBase, KeyCode, Shift)

                Case 800
                    supVoltaCampo(sbbButtonBar.Buttons("Limpa"))

                Case 900
                    supVoltaCampo(sbbButtonBar)

                Case 1000
                    Call IncluiNovaLinha()

                Case 1100
                    Call excluilinha()

                Case 1200
                    Call TgrBase_ButtonClick()

            End Select

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TgrBase_RowInsert(ByVal Row As Integer) Handles tgrBase.RowInsert
        Try

            ' A new row is always appended at the end; the Row argument is not used.
            Call IncluiNovaLinha()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TgrBase_RowDelete(ByVal Row As Integer) Handles tgrBase.RowDelete
        Try

            ' Deletes the row at tgrBase.RowIndex; the Row argument is not used.
            Call excluilinha()

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrBase_KeyPress(ByRef KeyAscii As Short) Handles tgrBase.KeyPress

        Try

            supTGKeyPress(tgrBase, KeyAscii)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrBase_Leave() Handles tgrBase.Leave

        Try

            ' A result of 1 from supTGLostFocus returns focus to the grid.
            If supTGLostFocus(tgrBase) = 1 Then supVoltaCampo(tgrBase)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub tgrBase_RowChange() Handles tgrBase.RowChange

        Try
            supTGRowChange(tgrBase)

        Catch excecao As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    Private Sub TgrBase_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef value As String, ByRef Cancel As Boolean) Handles tgrBase.CellValidate

        Try

            If supValidaCampo(tgrBase) = False Then Exit Sub

            Select Case Col

                Case 1
                    ' Clearing the code on any row except the last deletes that row. On the last
                    ' row, the empty code is simply stored, leaving a blank row for Grava to stop
                    ' at.
                    If value = "" Then
                        If Row < UBound(LocTabelaBase) Then
                            Cancel = False
                            excluilinha()
                            Exit Sub
                        End If
                    Else
                        For x = 1 To UBound(LocTabelaBase)
                            ' Codes are compared as numbers, so "07" on another row counts as a
                            ' duplicate of "7". The row being edited is skipped.
                            If Val(LocTabelaBase(x).campo1) = Val(value) And x <> Row Then
                                supSMsgBox("Falta já informada!", vbExclamation + vbOKOnly)
                                SendKeys("{HOME}", False)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        LocTabelaBase(Row).campo2 = BuscaDescricao("Ausencia", Val(value), "cdAusencia", "dsAusencia", "")
                        ' An empty description means the code is not in Ausencia. Cancel keeps the
                        ' cell open and HOME moves to its start.
                        If LocTabelaBase(Row).campo2 = "" Then
                            supSMsgBox("Falta não cadastrada!", vbExclamation + vbOKOnly)
                            SendKeys("{HOME}", False)
                            Cancel = True
                            Exit Sub
                        Else
                            tgrBase.Refresh(0)
                        End If
                    End If
                    ' The code is stored as typed, after its description is already in place.
                    LocTabelaBase(Row).campo1 = value

            End Select

        Catch excecao As Exception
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
