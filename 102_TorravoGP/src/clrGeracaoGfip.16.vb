' Handles the employee-selection button by filling the shared dadosSelecaoFuncionario parameters,
' opening the selection form with them, and then copying the chosen end date into the competence
' mask as month/year and into locDtCompetencia.
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports VBLibrary
Imports GARMETIX.eSocial.Model


Partial Public Class clrGeracaoGfip
    Inherits SULibrary.SUControlador

    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "N"


            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"


            dadosSelecaoFuncionario.inMostraCedencia.Value = "N"

            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"

            dadosSelecaoFuncionario.inFuncao = -1

            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

            ' The from/to date range is shown only when chkCompetencia13 holds any nonzero value.
            If chkCompetencia13.Value <> 0 Then
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"
            Else
                dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"
            End If


            dadosSelecaoFuncionario.inSituacaoFuncional(1) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(2) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(3) = -1
            dadosSelecaoFuncionario.inSituacaoFuncional(4) = -1

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' Reads dtAte back from the same parameter object that was passed to the form.
            mskdtCompetencia.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

            locDtCompetencia = dadosSelecaoFuncionario.dtAte

        Catch ex As Exception

            ' Errors are reported through the VB Err object, not through ex.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
