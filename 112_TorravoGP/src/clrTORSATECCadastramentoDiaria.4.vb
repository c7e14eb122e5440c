' Handles the toolbar print and clear actions. Print runs cmdOK_Click when the matricula option is
' set; otherwise it hides the data areas and shows the print panel. Clear resets the form, closes
' snpDataControl and empties trgDataControl.
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrTORSATECCadastramentoDiaria
    Inherits SUControlador

    Public WithEvents trgDataControl As ISUGrid

    Public Sub sbbButtonBar_Imprime()
        Try

            If optMatricula.Value = True Then
                cmdOK_Click()
            Else
                fraInformar.Visible = False
                fraDados.Visible = False
                trgMovimento.Visible = False
                trgDataControl.Visible = False
                pnlImprime.Visible = True
                ' Discards the previous contents and leaves a 3-by-1 array.
                ReDim locVerbas(2, 0)
            End If

        Catch excecao As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()

        Limpa_form()
        ' From here on errors are skipped, so a failed Close still lets the grid reset run.
        On Error Resume Next
        Call snpDataControl.Close()

        ' Only moves the cursor to row 0 when the grid has rows.
        If trgDataControl.Rows > 0 Then
            trgDataControl.RowIndex = 0
        End If

        Call trgDataControl.Clear()

        'Foi acrescentado para que não apareça mais de uma linha em branco quando cancelada a inclusão
        Call trgDataControl.Refresh(0)
        LocNomeTabela2 = ""
    End Sub

End Class
