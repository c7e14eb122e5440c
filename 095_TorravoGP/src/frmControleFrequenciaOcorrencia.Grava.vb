Imports GP.DAO
Imports SULibrary
Imports VBLibrary

Partial Public Class frmControleFrequenciaOcorrencia

    ''' <summary>
    ''' Saves the grid's occurrences of the contract (wired in New): as Exclui does, the rows go
    ''' into the business object and are written in one transaction (the BLL checks them, writes the
    ''' rows, the pay-slip message and the credit block of the competence); on failure the
    ''' transaction is undone and the error shown, on success the occurrences are read again.
    ''' </summary>
    Private Sub sbbButtonBar_Grava()
        Try
            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

            supBeginTrans()

            lofControleFrequenciaOcorrencia.dados.LoadFromContainer(glfGrid.Dados, "", False)

            If Not lofControleFrequenciaOcorrencia.Grava(lofDataCompetencia, mdiPrincipal.menuContFrequencia.Tag) Then
                supRollback()
                supSMsgBox(lofControleFrequenciaOcorrencia.ObtemErro, vbExclamation)
            Else
                supCommitTrans()
                leitura()
            End If

            VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
