' Keeps the LocVlDifContrib array in step with edits made in the trgDifContrib grid on this form.
' Row inserts and deletes go to IncluiNovaLinha and excluilinha, and cell validation checks each
' typed value before copying it into the array row. Leaving the grid enables the "Grava" button
' once row 1 has a code, and may send focus back to trgDevContServPens. Each grid handler routes
' exceptions to supTrataErro.
Imports SULibrary
Imports VBLibrary

Partial Friend Class frmSicapVerbas
    Inherits frmBase

#Region ""

#End Region

#Region " Declarações "

    Private Sub trgDifContrib_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgDifContrib.KeyDown

        Try

            ' Any key press, whatever the key, records this grid as the current control in
            ' LocControle.
            LocControle = "VlDifContrib"

        Catch ex As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Private Sub trgDifContrib_RowInsert(ByVal row As Integer) Handles trgDifContrib.RowInsert

        Try

            Call IncluiNovaLinha()

        Catch ex As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Private Sub trgDifContrib_RowDelete(ByVal row As Integer) Handles trgDifContrib.RowDelete

        Try

            excluilinha()

        Catch ex As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Private Sub trgDifContrib_Leave() Handles trgDifContrib.Leave

        Try

            ' Only row 1's code is checked. Once it is filled, saving is enabled; nothing here
            ' disables the button again.
            If LocVlDifContrib(1).campo1 <> "" Then
                sbbButtonBar.ButtonEnabled("Grava") = True
            End If

            ' A result of 1 from supTGLostFocus returns focus to the trgDevContServPens grid.
            If supTGLostFocus(trgDifContrib) = 1 Then
                supVoltaCampo(Me.trgDevContServPens)
            End If

        Catch ex As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Private Sub trgDifContrib_RowChange() Handles trgDifContrib.RowChange

        Try

            supTGRowChange(trgDifContrib)

        Catch ex As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

    Private Sub trgDifContrib_CellValidate(ByRef row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgDifContrib.CellValidate

        Dim lValido As Boolean

        Try

            'pratica padrão da SU
            lValido = supValidaCampo(Me.trgDifContrib)
            ' A failed supValidaCampo check leaves the array untouched and Cancel unchanged.
            If lValido = False Then Exit Sub

            Select Case col

                Case 1
                    If Value = "" Then
                        ' A blank value is accepted without storing on any row before the array's
                        ' upper bound. With an upper bound of 5, clearing row 3 exits with Cancel
                        ' False, while clearing row 5 falls through and stores an empty code.
                        If row < VB6ArrayMethods.UBound6(LocVlDifContrib, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    Else
                        For x = 1 To VB6ArrayMethods.UBound6(LocVlDifContrib, 1)
                            ' Codes are compared with Val, so "010" and "10" count as duplicates.
                            ' The row being edited is skipped so it can keep its own code.
                            If Val(LocVlDifContrib(x).campo1) = Val(Value) And x <> row Then
                                Call supSMsgBox("Verba já informada!", vbExclamation + vbOKOnly)
                                Cancel = True
                                Exit Sub
                            End If
                        Next
                        'solicitar a descrição da verba código
                        LocVlDifContrib(row).campo2 = Procuraverba(Val(Value), " ")
                        ' An empty description from Procuraverba is treated as an unknown code,
                        ' and the edit is refused.
                        If LocVlDifContrib(row).campo2 = "" Then
                            Call supSMsgBox("Verba não cadastrada!", vbExclamation + vbOKOnly)
                            Cancel = True
                            Exit Sub
                        End If
                    End If
                    LocVlDifContrib(row).campo1 = Value
                    ' A row with no operation yet gets the defaults "+" and "M", so choices
                    ' already made are kept when the code is changed.
                    If Trim(LocVlDifContrib(row).campo3) = "" Then
                        LocVlDifContrib(row).campo3 = "+"
                        LocVlDifContrib(row).campo4 = "M"
                    End If

                Case 3
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocVlDifContrib, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    ' A blank on the last row reaches this check and is refused, because only "+"
                    ' or "-" is stored.
                    If Value = "-" Or Value = "+" Then
                        LocVlDifContrib(row).campo3 = Value
                    Else
                        Call supSMsgBox("Operação inválida!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

                Case 4
                    If Value = "" Then
                        If row < VB6ArrayMethods.UBound6(LocVlDifContrib, 1) Then
                            Cancel = False
                            Exit Sub
                        End If
                    End If
                    ' The check ignores case, but the value is stored as typed, so "m" stays
                    ' lowercase.
                    If UCase(Value) = "M" Or UCase(Value) = "I" Then
                        LocVlDifContrib(row).campo4 = Value
                    Else
                        Call supSMsgBox("Indicador Valor inválido!", vbExclamation + vbOKOnly)
                        Cancel = True
                        Exit Sub
                    End If

            End Select

            ' Redraws the grid so descriptions and defaults set above become visible. Edits to
            ' other columns, such as column 2, reach this line without being stored.
            trgDifContrib.Refresh(0)

        Catch ex As Exception

            supTrataErro(Err(), Nothing)

        End Try

    End Sub

#End Region

    <DebuggerNonUserCode()>
    Protected Overrides Sub InitializeComponents()
        MyBase.ObjectIsInitializing = True
        InitializeComponent()
        MyBase.ObjectIsInitializing = False
    End Sub

    <DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            ' The components are released only on a disposing call, while the Finally block always
            ' runs the base Dispose.
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

End Class
