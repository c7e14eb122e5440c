' Shows a description with optional grid data and returns a Boolean, choosing between a console
' message and a modal form based on the environment check. In console mode, only question mode
' yields a result taken from the reply. The windowed path configures an internal form, opens it,
' and returns its Resultado.
Partial Public Class frmMsgBoxGrid
    Public Shared Function ShowForm(parDescricao As String, Optional parTituloGrid As String = "", Optional parDadosGrid As SULibrary.clsContainer = Nothing, Optional parQuestionamento As Boolean = False, Optional parExportaTXT As Boolean = False, Optional parCentralizaForm As Boolean = True, Optional parAjustarTamanhoColunaPeloConteudo As Boolean = False, Optional parAjustarTamanhoFormularioPelasColunas As Boolean = False, Optional parConfiguracoesColuna As SULibrary.clsContainer = Nothing, Optional parInformacao As Boolean = False) As Boolean
        If SULibrary.modSULIB.supAmbienteConsole() Then
            ' The grid data is turned into text below the description, since the console path has
            ' no grid.
            Dim tmpMensagem = String.Format("{0}{1}{2}", parDescricao, Environment.NewLine, parDadosGrid.ToString)

            If parQuestionamento Then
                ' Only a reply code of 6 counts as True.
                Return SULibrary.modSULIB.supFMsgBox(tmpMensagem, 36, 7) = 6
            Else
                SULibrary.modSULIB.supSMsgBox(tmpMensagem, If(parInformacao, 64, 48))

                Return False
            End If
        Else
            Dim tmpObj As Comum.clrMsgBoxGrid = SULibrary.modSULIB.supInicializaFormModal(Of Comum.frmMsgBoxGridInterno, Comum.clrMsgBoxGrid)()

            tmpObj.ShowForm(parDescricao, parTituloGrid, parDadosGrid, parQuestionamento, parExportaTXT, parCentralizaForm, parAjustarTamanhoColunaPeloConteudo, parAjustarTamanhoFormularioPelasColunas, parConfiguracoesColuna, parInformacao)

            ' Options must be handed over by ShowForm before this call, because Resultado is read
            ' right after it.
            SULibrary.modSULIB.supAbreFormModal(tmpObj, "", True)

            Return CBool(tmpObj.Resultado)
        End If
    End Function
End Class
