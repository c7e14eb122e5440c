' Maintains the list of job-position codes stored in table SigfisCargoFiscaisRenda, edited in a
' grid on this controller's form. The grid holds no data of its own: it reads each cell from the
' array LocCargoResponsaveis through the Fetch event, and the helper routines keep the grid's row
' count equal to the array's upper bound. On load the array is reset and filled from the table,
' with each position name looked up in Cargo. Edits are checked per cell, and saving rewrites the
' whole table inside one transaction by deleting every row and inserting the codes back.
Imports SULibrary
Imports VBLibrary

Public Class clrSigfisCargoFiscais
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' One-based row buffer for the grid: element 0 is never filled, grid row n reads element n,
    ''' campo1 holds the position code and campo2 its name from Cargo.
    ''' </summary>
    Private LocCargoResponsaveis() As typQualquer

    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents tgrCargoResponsaveis As SUControls.ISUGrid

    ''' <summary>
    ''' Returns the name of the given position code, or an empty string when the query cannot be
    ''' opened or no row matches; callers treat that empty string as an unknown code.
    ''' </summary>
    Public Function funRetornaCargo(parCdCargo As Short) As String

        Dim rst As DAORecordset
        Try
            If Not supCreateRecordset($"SELECT *
                    FROM Cargo
                    WHERE cdCargo = {parCdCargo}",
                    TipoBanco.Empresa,
                    glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rst) Then

                funRetornaCargo = ""
                Exit Function
            End If

            If rst.EOF = False Then
                funRetornaCargo = rst!nmCargo.Value
            Else
                funRetornaCargo = ""
            End If
        Finally
            ' Runs on every exit path, including the early return when the query fails, so the
            ' recordset is closed whenever it was opened.
            If rst IsNot Nothing Then
                rst.Close()
            End If
        End Try

    End Function

    ''' <summary>
    ''' After the user confirms and authorization passes, removes every row of
    ''' SigfisCargoFiscaisRenda in one transaction, logs the deletion and closes the form.
    ''' </summary>
    Public Sub sbbButtonBar_Exclui()

        Try
            If supFMsgBox("Confirma a exclusão ?", vbQuestion + vbYesNo, 0) = vbYes Then

                ' The hourglass is set only after confirmation; the Finally block restores the
                ' default pointer on every exit, including a denied authorization.
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Exclui") Then
                    Exit Sub
                End If

                Try
                    supBeginTrans()

                    If Not supCreateRecordset("DELETE FROM SigfisCargoFiscaisRenda", TipoBanco.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteracao, glbPlataforma) Then
                        supRollback()
                        Exit Sub
                    End If


                    supLogAtualizacao(sbbButtonBar.Menu, "EXC  SigfisCargoFiscaisRenda")

                    supCommitTrans()
                Catch ex As Exception
                    ' Undoes the partial work and rethrows, so the outer handler reports the error
                    ' and the form stays open.
                    supRollback()
                    Throw
                End Try

                sbbButtonBar.Buttons("Grava").Enabled = False

                supFechaForm()

            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Saves the grid by clearing the table and inserting one row per code inside one transaction,
    ''' then closes the form.
    ''' </summary>
    Public Sub sbbButtonBar_Grava()
        Dim locOperacao As Short

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' A single row whose name is empty is the blank starting row, so there is nothing to
            ' save; focus goes back to the grid.
            If VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) = 1 And LocCargoResponsaveis(1).campo2 = "" Then
                supSMsgBox("Informe os Cargos!", vbExclamation)
                supVoltaCampo(tgrCargoResponsaveis)
                Exit Sub
            End If

            If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
                Exit Sub
            End If

            Try
                supBeginTrans()

                ' The table is emptied first because the grid holds the full list, so the inserts
                ' that follow replace it completely.
                If Not supCreateRecordset("DELETE FROM SigfisCargoFiscaisRenda", TipoBanco.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteracao, glbPlataforma) Then
                    Exit Sub
                End If

                For l As Integer = 1 To VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)

                    ' Stops at the first row with no code, which keeps the trailing blank row
                    ' added for new input out of the table.
                    If LocCargoResponsaveis(l).campo1 = "" Then
                        Exit For
                    End If

                    If Not supCreateRecordset($"INSERT INTO SigfisCargoFiscaisRenda (cdCargo)
                            VALUES ({Val(LocCargoResponsaveis(l).campo1)})",
                            TipoBanco.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Alteracao, glbPlataforma) Then
                        supRollback()

                        Exit Sub
                    End If

                Next

                supLogAtualizacao(sbbButtonBar.Menu, If(locOperacao = 0, "INC", "ALT") & "  SigfisCargoFiscaisRenda")

                supCommitTrans()
            Catch ex As Exception
                supRollback()
                Throw
            End Try


            sbbButtonBar.Buttons("Grava").Enabled = False

            supFechaForm()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub

    ''' <summary>
    ''' Clears the buffer and the grid, then leaves one blank row ready for input.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try
            Call Inicializacao_de_Campos()

            ' Inicializacao_de_Campos always leaves the upper bound at 0, so this branch adds the
            ' blank row every time.
            If VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) = 0 Then
                IncluiNovaLinha()

                supTGPosicionaUltimaLinha(tgrCargoResponsaveis)
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Removes the grid's current row by moving each later entry up one slot and shrinking the
    ''' array. For example, with 3 rows and row 2 selected, row 3's code and name move into slot 2
    ''' and the bound drops to 2. Only campo1 and campo2 are moved.
    ''' </summary>
    Private Sub Excluilinha()

        If tgrCargoResponsaveis.RowIndex > 0 Then

            For l As Integer = tgrCargoResponsaveis.RowIndex + 1 To tgrCargoResponsaveis.Rows
                LocCargoResponsaveis(l - 1).campo1 = LocCargoResponsaveis(l).campo1
                LocCargoResponsaveis(l - 1).campo2 = LocCargoResponsaveis(l).campo2
            Next l

            ReDim Preserve LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) - 1)

            ' An empty list gets a fresh blank row so the grid is never left with zero rows.
            If VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) = 0 Then
                IncluiNovaLinha()
            Else
                tgrCargoResponsaveis.Rows = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                tgrCargoResponsaveis.Refresh(0)
            End If

        End If

    End Sub


    ''' <summary>
    ''' The order matters: the buffer must be reset before Leitura, because Leitura appends after
    ''' the current upper bound.
    ''' </summary>
    Public Sub Form_Load()

        Try
            ajustaPropriedadesPadrao(Me.Form)

            ' Shows the lookup button on the code column; pressing it raises
            ' tgrCargoResponsaveis_ButtonClick.
            tgrCargoResponsaveis.Column(1).HelpButton = True

            LimpaFormNovo(Me.Form)

            Call Inicializacao_de_Campos()

            Call Leitura()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try

    End Sub


    Private Sub IncluiNovaLinha()
        ReDim Preserve LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) + 1)

        tgrCargoResponsaveis.Rows = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
        tgrCargoResponsaveis.Refresh(0)
    End Sub

    Private Sub Inicializacao_de_Campos()

        ReDim LocCargoResponsaveis(0)

        tgrCargoResponsaveis.Rows = 0
        tgrCargoResponsaveis.Refresh(0)

    End Sub

    ''' <summary>
    ''' Loads the saved codes in ascending order, appending each one with its looked-up name. With
    ''' no saved rows it disables Exclui and adds one blank row instead.
    ''' </summary>
    Private Sub Leitura()


        Dim rst As DAORecordset
        If Not supCreateRecordset("SELECT * FROM SigfisCargoFiscaisRenda ORDER BY cdCargo ", TipoBanco.Empresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Leitura, glbPlataforma, rst) Then

            Exit Sub

        End If

        Try
            If Not rst.EOF Then

                While Not rst.EOF

                    ' Grows the array by one and fills the new last slot, keeping the array and
                    ' grid row count in step while rows are read.
                    ReDim Preserve LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) + 1)
                    LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)).campo1 = rst!cdCargo.Value
                    LocCargoResponsaveis(VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)).campo2 = funRetornaCargo(rst!cdCargo.Value)

                    tgrCargoResponsaveis.Rows = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                    tgrCargoResponsaveis.RowIndex = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)

                    rst.MoveNext()

                End While


                sbbButtonBar.Buttons("Exclui").Enabled = True

                tgrCargoResponsaveis.Rows = VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                tgrCargoResponsaveis.Refresh(0)

                supTGPosicionaUltimaLinha(tgrCargoResponsaveis)
            Else

                sbbButtonBar.Buttons("Exclui").Enabled = False

                Call IncluiNovaLinha()

                supTGPosicionaUltimaLinha(tgrCargoResponsaveis)
            End If
        Finally
            If rst IsNot Nothing Then
                rst.Close()
            End If
        End Try


    End Sub


    ''' <summary>
    ''' The name column is derived from the code, so a click on it moves the cursor back to the code
    ''' column.
    ''' </summary>
    Public Sub tgrCargoResponsaveis_Click()

        Try
            If tgrCargoResponsaveis.ColumnIndex = 2 Then
                tgrCargoResponsaveis.ColumnIndex = 1
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Opens the lookup on Cargo. When the user picks an item, it is written into the current cell
    ''' and Tab moves on from it. The global selection is then cleared so a later lookup starts
    ''' empty, and Grava is enabled.
    ''' </summary>
    Public Sub tgrCargoResponsaveis_ButtonClick()
        'Funciona em conjunto com a Tgrid_Fetch e a Validate

        Try
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ConsultaTabela("Cargo", "")


            If glbItemSelect <> "" Then
                supTGItemSelect(tgrCargoResponsaveis)
                modRotinas.SendKeys("{TAB}", False)

                glbItemSelect = VB6VariantMethods.Null6
                sbbButtonBar.Buttons("Grava").Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        Finally
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        End Try
    End Sub

    ''' <summary>
    ''' Virtual-mode read: the grid asks for each cell by row and column and gets it from the
    ''' matching array element; columns 3 and 4 are never filled in this class.
    ''' </summary>
    Public Sub tgrCargoResponsaveis_Fetch(ByRef Row As Integer, ByRef col As Short, ByRef Value As String)

        Try
            Select Case col
                Case 1
                    Value = LocCargoResponsaveis(Row).campo1
                Case 2
                    Value = LocCargoResponsaveis(Row).campo2
                Case 3
                    Value = LocCargoResponsaveis(Row).campo3
                Case 4
                    Value = LocCargoResponsaveis(Row).campo4
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    ''' <summary>
    ''' Any inserted grid row becomes a blank row appended at the end of the array, whatever Row is
    ''' given.
    ''' </summary>
    Public Sub tgrCargoResponsaveis_RowInsert(ByVal Row As Integer)

        Try
            Call IncluiNovaLinha()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

    Public Sub tgrCargoResponsaveis_RowDelete(ByVal Row As Integer)
        Try
            Call Excluilinha()
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Checks the code column only. An empty code on a row above the last removes that row. A code
    ''' already on another row, compared by numeric value so that "05" equals "5", is rejected. So
    ''' is a code with no name in Cargo. A valid code gets its name filled in.
    ''' </summary>
    Public Sub tgrCargoResponsaveis_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean)

        Dim l As Integer

        Try
            If Not supValidaCampo(tgrCargoResponsaveis) Then
                Exit Sub
            End If

            Select Case col

                Case 1
                    If Value = "" Then
                        ' An emptied last row is kept: control falls through and stores the empty
                        ' code, so the blank input row stays in place.
                        If Row < VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1) Then
                            Cancel = False
                            Call Excluilinha()

                            Exit Sub
                        End If
                    Else

                        For l = 1 To VB6ArrayMethods.UBound6(LocCargoResponsaveis, 1)
                            If Val(LocCargoResponsaveis(l).campo1) = Val(Value) And l <> Row Then
                                ' Both buttons are disabled while the cell holds an invalid code,
                                ' and Cancel keeps the user in the cell.
                                sbbButtonBar.Buttons("Grava").Enabled = False
                                sbbButtonBar.Buttons("Exclui").Enabled = False

                                supSMsgBox("Cargo já informada!", vbExclamation)

                                Cancel = True
                                Exit Sub
                            End If
                        Next


                        ' The name is stored before the check, so a rejected code leaves an empty
                        ' name in this row.
                        LocCargoResponsaveis(Row).campo2 = funRetornaCargo(CShort(Val(Value)))

                        If Trim(LocCargoResponsaveis(Row).campo2) = "" Then
                            sbbButtonBar.Buttons("Grava").Enabled = False
                            sbbButtonBar.Buttons("Exclui").Enabled = False

                            supSMsgBox("Cargo não cadastrado!", vbExclamation)

                            Cancel = True
                            Exit Sub
                        End If

                        tgrCargoResponsaveis.Refresh(0)
                    End If

                    ' The code is stored only after both checks pass, so the buffer never holds a
                    ' duplicate or unknown code.
                    LocCargoResponsaveis(Row).campo1 = Value
            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
