' Fills cell text and tooltips for the grid of monthly stock-control parameters, reading each grid
' row from glfControleEstoqueEmMeses by the same row index. It also declares indices for the
' material screen's tabs.
Option Strict Off
Option Explicit On

Imports frmChildManutencao, System.Text.RegularExpressions
Imports [AS].GridPaginada

Imports [AS].Comum.modXLIB

Partial Public Class clrMaterial
    Inherits SULibrary.SUControlador

    Friend Enum enuTabs As Short
        DadosMaterial = 0
        MaterialXOrgao = 1
        Documentos = 2
        Caracteristica = 3
        PRONIMAF = 4
        SICOM = 5
        TCE = 6
    End Enum

#Region "Métodos layouts grids"

    ''' <summary>
    ''' Sets Value from the row's entry according to column; for column 0 or any column above 4,
    ''' Value keeps whatever the grid passed in.
    ''' </summary>
    Public Sub trgParametrosConsumoMensal_Fetch(ByRef Row As Integer, ByRef Col As Short, ByRef Value As String) Handles trgParametrosConsumoMensal.Fetch
        Try
            Select Case Col
                Case 1
                    ' A warehouse code whose numeric value is zero is labelled as general control,
                    ' so "0" shows "0-Controle Geral"; any other code is joined to its looked-up
                    ' description.
                    If Val(glfControleEstoqueEmMeses(Row).cdAlmoxarifado) = 0 Then
                        Value = glfControleEstoqueEmMeses(Row).cdAlmoxarifado + "-Controle Geral"
                    Else
                        Value = glfControleEstoqueEmMeses(Row).cdAlmoxarifado & "-" & funProcuraDsAlmoxarifado(CShort(Val(glfControleEstoqueEmMeses(Row).cdAlmoxarifado)))
                    End If
                Case 2
                    ' CInt makes the stored month count a whole number before it becomes text.
                    Value = CStr(CInt(glfControleEstoqueEmMeses(Row).numeroMesesEstoqueMaximo))
                Case 3
                    Value = CStr(CInt(glfControleEstoqueEmMeses(Row).numeroMesesEstoqueMinimo))
                Case 4
                    Value = CStr(CInt(glfControleEstoqueEmMeses(Row).numeroMesesCalculoMediaConsumo))
            End Select
        Catch ex As Exception
            ' Errors raised while filling a cell are shown as a translated critical message rather
            ' than passed back to the grid.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical + vbOKOnly)
        End Try
    End Sub


    Public Sub trgParametrosConsumoMensal_FetchToolTip(Row As Integer, Col As Short, ColumnText As String, ByRef Value As String)
        ' The tooltip ignores the column and shows the warehouse description for the row.
        Value = funProcuraDsAlmoxarifado(CShort(glfControleEstoqueEmMeses(Row).cdAlmoxarifado))
    End Sub

#End Region

End Class
