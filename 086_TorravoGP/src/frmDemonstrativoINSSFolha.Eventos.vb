Imports VBLibrary
Imports SULibrary
Imports GP.Comum

' The screen's events that no piece handled: the tab change and the pay-item grid's typing,
' leaving, row change and cell check, as the payroll statement (065 clrDemonstrativoFolha) and
' this screen's own date grid handle theirs.
Partial Public Class frmDemonstrativoINSSFolha

    Private Sub SSTab1_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean) Handles SSTab1.Changing
        Try
            ' The current tab is kept while its fields fail validation.
            If Not ValidaTab(Me, SSTab1) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVerbas_KeyPress(ByRef KeyAscii As Short) Handles trgVerbas.KeyPress
        Try
            supTGKeyPress(trgVerbas, KeyAscii)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVerbas_Leave() Handles trgVerbas.Leave
        Try
            supValidaCampo(trgVerbas)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Private Sub trgVerbas_RowChange() Handles trgVerbas.RowChange
        Try
            supTGRowChange(trgVerbas)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Column 1 takes a pay item's code: not twice, and only one in the Verba table (its
    ''' description goes to column 2); blank or 0 is refused. Nothing is checked while the focus
    ''' is on "all pay items", which makes the grid irrelevant.
    ''' </summary>
    Private Sub trgVerbas_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgVerbas.CellValidate
        Try
            If Me.ActiveControl6 Is optTodas Then Exit Sub

            Select Case col
                Case 1
                    If Trim(Value) = "" Or Trim(Value) = "0" Then
                        supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                        If SSTab1.Tab <> 0 Then TrocaTab(SSTab1, 0)
                        Cancel = True
                        Exit Sub
                    End If
                    For locI As Short = 1 To VB6ArrayMethods.UBound6(locVerbas, 1)
                        If locVerbas(locI).campo1 = VB6Methods.Format6(Value, "0", 0, 0) And locI <> Row Then
                            supSMsgBox("Verba já informada.", 48)
                            Cancel = True
                            Exit Sub
                        End If
                    Next locI
                    locVerbas(Row).campo2 = Procuraverba(CShort(Value), "")
                    If locVerbas(Row).campo2 = "" Then
                        supSMsgBox("Verba não cadastrada.", 48)
                        Cancel = True
                        Exit Sub
                    End If
                    locVerbas(Row).campo1 = Value
            End Select

            trgVerbas.Refresh(0)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
