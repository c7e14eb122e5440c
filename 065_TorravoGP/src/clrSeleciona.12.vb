' Handles the events of the trgCondicao grid, whose rows show the filter conditions held in
' glbArrayFiltro, with grid row N read from element N. Fetch fills the visible columns from campo1
' to campo6. DragDrop copies the source table, field name, type, size, decimals and variable-table
' number of the row picked in trgCampoBaseDadosGerador into campo10 to campo15. ColumnChange and
' KeyPress share the rule that column 3 takes input only for FichaFinanceira, MovimentoFixo,
' MovimentoVariavel or IndicadorFuncional fields other than 614. RowDelete then decides again
' whether the calculation-type controls are shown.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Legacy
Imports System.Windows.Forms.Control
Imports SUControls
Imports SULibrary
Imports GP.modFILTRO
Imports SULibrary.modSUSQL
Imports GP.modGPLIB
Imports GP.modComum
Imports GP.Extensions
Imports GARMETIX.GP.Utils
Imports System.Windows.Forms
Imports GP.Extensoes

Partial Public Class clrSeleciona
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Only turns editing on and never off, so a cell that does not match keeps whatever Editable
    ''' state it already had.
    ''' </summary>
    Public Sub trgCondicao_ColumnChange()
        Try
            If trgCondicao.ColumnIndex = 3 Or trgCondicao.ColumnIndex = 4 Or trgCondicao.ColumnIndex = 5 Or trgCondicao.ColumnIndex = 6 Then
                If trgCondicao.ColumnIndex = 3 Then
                    ' Same table list as the KeyPress check on column 3, written the other way
                    ' round; both must change together or typed keys and editability will
                    ' disagree.
                    If ((glbArrayFiltro(trgCondicao.RowIndex).campo10 = "FichaFinanceira") Or (glbArrayFiltro(trgCondicao.RowIndex).campo10 = "MovimentoFixo") Or (glbArrayFiltro(trgCondicao.RowIndex).campo10 = "MovimentoVariavel") Or (glbArrayFiltro(trgCondicao.RowIndex).campo10 = "IndicadorFuncional" And glbArrayFiltro(trgCondicao.RowIndex).campo1 <> "614")) Then
                        trgCondicao.Editable = True
                    End If
                Else
                    trgCondicao.Editable = True
                End If
            End If
        Catch excpErro As Exception
            ' Every handler here sends any exception to supTrataErro instead of letting it reach
            ' the grid.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgCondicao_DblClick()
        Try
            ' Row 0 is never used as an insert point because the shift below reads element i - 1.
            If trgCondicao.RowIndex > 0 Then
                ' Grows the array by one and then shifts elements down from the new last slot to
                ' RowIndex. For example, with upper bound 3 and RowIndex 2 the array becomes 4
                ' long, 4 takes 3 and 3 takes 2, which frees slot 2.
                ReDim Preserve glbArrayFiltro(UBound6(glbArrayFiltro, 1) + 1)
                For i As Short = UBound6(glbArrayFiltro, 1) To trgCondicao.RowIndex Step -1
                    glbArrayFiltro(i) = glbArrayFiltro(i - 1)
                Next
                ' Clears the freed slot so it shows as a blank condition; campo7 to campo9 are not
                ' touched here.
                glbArrayFiltro(trgCondicao.RowIndex).campo1 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo2 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo3 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo4 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo5 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo6 = ""

                glbArrayFiltro(trgCondicao.RowIndex).campo10 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo11 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo12 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo13 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo14 = ""
                glbArrayFiltro(trgCondicao.RowIndex).campo15 = ""

                ' Keeps the grid row count equal to the array's upper bound so Fetch never reads
                ' past the end.
                trgCondicao.Rows = UBound6(glbArrayFiltro, 1)
                trgCondicao.Refresh(0)
            End If
        Catch excpErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgCondicao_DragDrop(ByRef Source As System.Windows.Forms.Control, ByRef x As Single, ByRef Y As Single)
        Try
            ' Copies the row selected in the field list into the current condition; campo1 (field
            ' number) and campo2 (label) are the visible columns and the rest are hidden data used
            ' by the other handlers.
            glbArrayFiltro(trgCondicao.RowIndex).campo1 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrCampoBoletim
            glbArrayFiltro(trgCondicao.RowIndex).campo2 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).dsLabelTela

            glbArrayFiltro(trgCondicao.RowIndex).campo10 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmTabela
            glbArrayFiltro(trgCondicao.RowIndex).campo11 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmCampo
            glbArrayFiltro(trgCondicao.RowIndex).campo12 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).tpCampo
            glbArrayFiltro(trgCondicao.RowIndex).campo13 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).vlTamanhoCampo
            glbArrayFiltro(trgCondicao.RowIndex).campo14 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).vlDecimaisCampo
            glbArrayFiltro(trgCondicao.RowIndex).campo15 = ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nrTabelaVariavel

            ' InStr gives a position, so any non-zero result counts as True. Mid from position 11
            ' drops the first ten characters, so a table named VAR_TABELA12 gives "12". This value
            ' goes to the last array element, not to RowIndex.
            If InStr(UCase(ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmTabela), "VAR_TABELA") Then
                glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo15 = Mid(ArrayCampoBaseDadosGerador(trgCampoBaseDadosGerador.RowIndex).nmTabela, 11)
            Else
                glbArrayFiltro(UBound6(glbArrayFiltro, 1)).campo15 = "0"
            End If

            trgCondicao.Refresh(trgCondicao.RowIndex)

            ' Closes the field picker once a field has been dropped.
            fraCampoBaseDadosGerador.Visible = False
            supVoltaCampo(trgCondicao)
        Catch excpErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgCondicao_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String)
        Try
            ' An upper bound of 0 means there are no condition rows, and Value is left as the grid
            ' passed it in.
            If UBound6(glbArrayFiltro, 1) = 0 Then
                Exit Sub
            End If

            ' Columns other than 1 to 6 leave Value unchanged, so the hidden campo10 to campo15
            ' never appear in the grid.
            Select Case Col
                Case 1
                    Value = glbArrayFiltro(Row).campo1
                Case 2
                    Value = glbArrayFiltro(Row).campo2
                Case 3
                    Value = glbArrayFiltro(Row).campo3
                Case 4
                    Value = glbArrayFiltro(Row).campo4
                Case 5
                    Value = glbArrayFiltro(Row).campo5
                Case 6
                    Value = glbArrayFiltro(Row).campo6
            End Select

        Catch excpErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgCondicao_RowInsert(ByVal Row As Integer)
        Try
            IncluiLinhaCondicao()
        Catch excpErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgCondicao_RowDelete(ByVal Row As Integer)
        Try
            Dim iRow As Short

            ExcluiLinhaCondicao()

            ' Stops scanning at the first row without a field, so rows after a blank one are not
            ' checked.
            For iRow = 1 To UBound6(glbArrayFiltro, 1)
                If glbArrayFiltro(iRow).campo1 = "" Then
                    Exit For
                End If
                glbSQL = "SELECT TOP 1 cdCampo FROM CampoBaseDadosGerador"
                ' The lookup shows whether the row's field comes from the FichaFinanceira table;
                ' campo1 is placed into the SQL unquoted, so it is treated as a number.
                glbSQL = glbSQL & " WHERE nmTabelaDB = 'FichaFinanceira' AND cdCampo = " & glbArrayFiltro(iRow).campo1
                If Not supCreateRecordset(glbSQL, cSNP, glbDatabase, glbDataBaseODBC, tpSNP_FORWARDONLY, glbPlataforma, snpWork) Then
                    Exit Sub
                End If
                ' A row that is not FichaFinanceira hides the calculation controls and clears the
                ' selection, but the scan goes on in case a later row needs them again.
                If snpWork.EOF Then
                    cboTpCalculo.Visible = False
                    cboSqCalculo.Visible = False

                    lbltpCalculo.Visible = False
                    lblsqCalculo.Visible = False
                    chkinConsideraRetificacao.Visible = False

                    cboTpCalculo.ListIndex = -1

                    snpWork.Close()
                    Continue For
                End If

                ' The controls are already shown, so the current selection is kept rather than
                ' reloaded.
                If cboTpCalculo.Visible Then
                    snpWork.Close()
                    Exit For
                End If
                cboTpCalculo.Visible = True
                lbltpCalculo.Visible = True
                chkinConsideraRetificacao.Visible = True

                chkinConsideraRetificacao.Value = 0

                ' Starts at 0 and is passed to the loader; its value afterwards picks the list
                ' entry. cboSqCalculo and lblsqCalculo stay hidden here.
                Dim locSqCalculo As Short

                cboTpCalculoCarregarTabela(cboTpCalculo, locTpCalculo, locSqCalculo, False)

                cboTpCalculo.ListIndex = locSqCalculo

                Exit For
            Next
        Catch excpErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub trgCondicao_KeyPress(ByRef KeyAscii As Short)
        Try
            ' Any key typed in the grid closes the field picker.
            fraCampoBaseDadosGerador.Visible = False
            If UBound6(glbArrayFiltro, 1) >= trgCondicao.RowIndex Then
                If trgCondicao.ColumnIndex = 3 Then
                    ' Sets KeyAscii to 0 to drop the key, so column 3 stays read-only for any
                    ' other table and for field 614.
                    If (glbArrayFiltro(trgCondicao.RowIndex).campo10 <> "FichaFinanceira") And (glbArrayFiltro(trgCondicao.RowIndex).campo10 <> "MovimentoFixo") And (glbArrayFiltro(trgCondicao.RowIndex).campo10 <> "MovimentoVariavel") And (glbArrayFiltro(trgCondicao.RowIndex).campo10 <> "IndicadorFuncional" Or glbArrayFiltro(trgCondicao.RowIndex).campo1 = "614") Then
                        KeyAscii = 0
                    End If
                ElseIf trgCondicao.ColumnIndex = 4 Then
                End If
            End If
            If trgCondicao.ColumnIndex = 5 Then
                ' The value column takes no input until a field has been dropped on the row.
                If glbArrayFiltro(trgCondicao.RowIndex).campo1 = "" Then
                    KeyAscii = 0
                Else
                    If glbArrayFiltro(trgCondicao.RowIndex).campo1 = "472" Or glbArrayFiltro(trgCondicao.RowIndex).campo1 = "707" Then
                        ' Fields 472 and 707 accept only digits (ASCII 48 to 57) and backspace
                        ' (8).
                        If Not (KeyAscii > 47 And KeyAscii < 58) And KeyAscii <> 8 Then
                            KeyAscii = 0
                        End If
                    Else
                        If glbArrayFiltro(trgCondicao.RowIndex).campo12 = "N" Then
                            ' Numeric fields also accept a comma (44) as the decimal mark. For
                            ' example "," passes and "." (46) is dropped. Fields of any other type
                            ' are not filtered.
                            If Not (KeyAscii > 47 And KeyAscii < 58 Or KeyAscii = 44) And KeyAscii <> 8 Then
                                KeyAscii = 0
                            End If
                        End If
                    End If
                End If

            End If
        Catch excpErro As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
