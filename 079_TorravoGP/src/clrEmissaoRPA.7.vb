' Validates edits in the reprint grid, stores each accepted value in the matching row of
' glfMatrizReciboGPS and redraws the current grid row. It also stops a tab change when ValidaTab
' rejects the current tab. Errors in either handler go to supTrataErro instead of propagating.
Option Explicit On

Imports System.Drawing.Drawing2D
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports Torravo.GP.EntidadesDB
Imports System.Math

Imports RH.FwCore.SingletonSql
Imports System.Data.SqlClient

Partial Public Class clrEmissaoRPA
    Inherits SULibrary.SUControlador

    Dim glfEntidade As String = ""
    Dim glfMensagem As String = ""

    Public WithEvents sbbButtonBar As ISUButtonBar

    Public Sub trgReimpressao_CellValidate(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles trgReimpressao.CellValidate
        Try
            ' If the generic field check fails, the handler exits without setting Cancel or
            ' storing the value.
            If Not supValidaCampo(trgReimpressao) Then
                Exit Sub
            End If

            ' Only columns 6 and 7 get specific checks, and each accepts only "0" or "1". Any
            ' other value warns the user and sets Cancel so the edit is rejected.
            Select Case Col

                Case 6
                    If UCase(Value) <> "0" And UCase(Value) <> "1" Then
                        supSMsgBox("Valor Inválido. Informe S ou N.", vbExclamation)
                        Cancel = True
                        Exit Sub
                    End If

                    glfMatrizReciboGPS(Row).campo6 = UCase(Value)
                    trgReimpressao.Refresh(trgReimpressao.RowIndex)
                Case 7
                    ' A "0" in column 7 is stored as "1" when funPossuiAlteracaoPagamentoEntidade
                    ' reports a change for the row's campo1, campo4 and campo3. For example,
                    ' entering 0 on such a row saves 1.
                    If UCase(Value) = "0" Then
                        If funPossuiAlteracaoPagamentoEntidade(CShort(Val(glfMatrizReciboGPS(Row).campo1)), CShort(Val(glfMatrizReciboGPS(Row).campo4)), CDate(glfMatrizReciboGPS(Row).campo3)) Then
                            glfMatrizReciboGPS(Row).campo7 = "1"
                        Else
                            glfMatrizReciboGPS(Row).campo7 = UCase(Value)
                        End If
                    Else
                        If UCase(Value) <> "0" And UCase(Value) <> "1" Then
                            supSMsgBox("Valor Inválido. Informe S ou N.", vbExclamation)
                            Cancel = True
                            Exit Sub
                        End If

                        glfMatrizReciboGPS(Row).campo7 = UCase(Value)
                    End If
                    trgReimpressao.Refresh(trgReimpressao.RowIndex)

            End Select

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub picTabs_Changing(ByRef NextTab As Short, ByRef Cancel As Boolean)

        Try
            ' Setting Cancel keeps the current tab selected when its validation fails.
            If Not ValidaTab(Me.Form, picTabs) Then
                Cancel = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub New(ByVal parForm As SUControls.ISUForm)
        MyBase.New(parForm)
    End Sub

End Class
