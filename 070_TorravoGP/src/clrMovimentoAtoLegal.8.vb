' Implements the print and clear actions of the button bar: printing either runs the OK handler at
' once or switches the form to its print-options frame, and clearing resets shared state, frames
' and the grid.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrMovimentoAtoLegal
    Inherits SULibrary.SUControlador

    Public Sub sbbButtonBar_Imprime()

        Try

            ' With the matricula option chosen, printing skips the options frame and goes straight
            ' through cmdOK_Click.
            If optMatricula.Value = True Then

                cmdOK_Click()

            Else

                ' Hides the entry frames and grids so only fraImprime shows, then returns focus to
                ' optTodos.
                fraInformar.Visible = False
                fraGera.Visible = False
                fraDados.Visible = False
                trgMovimento.Visible = False
                trgDataControl.Visible = False
                fraImprime.Visible = True
                supVoltaCampo(optTodos)

            End If
        Catch e As Exception

            supTrataErro(Err, Nothing)

        End Try
    End Sub

    Public Sub sbbButtonBar_Limpa()

        ' limpar
        On Error Resume Next

        If IsNothing(snpDataControl) = False Then

            snpDataControl.Close()

        End If

        glbCdAtivo = 0

        fraImprime.Visible = False
        fraInformar.Visible = True
        fraGera.Visible = True
        Limpa_form()
        If supAmbienteDesktop() Then
            pnlAviso.Visible = False
        End If
        cmdCancelaProcesso.Visible = False

        ' The row index is reset only when rows exist, before the grid is emptied and redrawn.
        If trgDataControl.Rows > 0 Then

            trgDataControl.RowIndex = 0

        End If

        trgDataControl.Clear()
        trgDataControl.Refresh(0)

        glfNomeTabela2 = ""
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

End Class
