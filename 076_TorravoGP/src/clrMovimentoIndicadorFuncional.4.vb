' Handles two button-bar actions of the movement screen: printing and clearing. Printing hands off
' to cmdOK_Click when optMatricula is selected. Otherwise it hides the entry panels and grids,
' shows the print panel, fills the shared indicator array and sizes trgIndicadores from it.
' Clearing resets the form and moves trgDataControl to its first row.
Imports GP.DAO
Imports VBLibrary
Imports SULibrary
Imports Torravo.GP.FG
#If CONTROLE_PONTO Then
Imports Torravo.GP.CP
#End If
Partial Public Class clrMovimentoIndicadorFuncional
    Inherits SUControlador

    ''' <summary>
    ''' Row 1 holds an indicator code and row 2 its description, one column per entry, with column 0
    ''' left empty by this code.
    ''' </summary>
    Private glfIndicadores(,) As Object

    Public WithEvents trgDataControl As SUControls.SUGrid
    Public WithEvents optIndicador As SUControls.ISUOptionButton
    Public WithEvents trgIndicadores As SUControls.ISUGrid

#Region "Funções"

#Region "Controller"
    Public Sub sbbButtonBar_Imprime()
        Try
            If optMatricula.Value Then
                cmdOK_Click()
                Exit Sub
            End If
            fraInformar.Visible = False
            fraGera.Visible = False
            fraDados.Visible = False
            trgMovimento.Visible = False
            trgDataControl.Visible = False
            pnlImprime.Visible = True

            ' Resets the array to just the empty column 0.
            ReDim glfIndicadores(2, 0)

            If mskcdIndicador.Text <> "" And (optValor.Value Or optIndicador.Value) Then
                ' Grows the upper bound to 1, so the typed indicator lands in column 1.
                ReDim glfIndicadores(2, VB6ArrayMethods.UBound6(glfIndicadores, 2) + 1)
                glfIndicadores(1, VB6ArrayMethods.UBound6(glfIndicadores, 2)) = mskcdIndicador.Text
                glfIndicadores(2, VB6ArrayMethods.UBound6(glfIndicadores, 2)) = BuscaDescricao("IndicadorFuncional", CStr(CShort(mskcdIndicador.Text)), "cdIndicador", "dsIndicador", "")
            End If

            IncluiNovaLinhaIndicador()

            ' The grid row count follows the array's last column index, not its column count.
            trgIndicadores.Rows = VB6ArrayMethods.UBound6(glfIndicadores, 2)
            trgIndicadores.Refresh(0)
            supVoltaCampo(trgIndicadores)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()
        Limpa_form()
        ' Errors are ignored from here, so a failing row reset still lets the grid refresh.
        On Error Resume Next
        If trgDataControl.Rows > 0 Then
            trgDataControl.RowIndex = 0
        End If
        trgDataControl.Refresh()
    End Sub

#End Region

#End Region

End Class
