' Sets up the employee-selection data, loads a saved filter once, opens the selection form, then
' copies its date range into the month/year fields.
Imports SUControls
Imports VBLibrary
Imports SULibrary.modSULIB

Partial Public Class clrGeradorRelatorio
    Inherits SULibrary.SUControlador

    Private Sub cmdSeleciona_Click()

        Try

            dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"
            dadosSelecaoFuncionario.inMostraCedencia.Value = "S"
            dadosSelecaoFuncionario.inMostraFuncao.Value = "S"
            dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "S"
            dadosSelecaoFuncionario.inMostraDataDeAte.Value = "S"

            dadosSelecaoFuncionario.inOrganogramaQuebra = -1

            ' A blank lookup result leaves locSelecionou False, so later clicks retry the lookup.
            If Not locSelecionou Then
                glbItemSelect = PesquisaGeradorUsuario(2, mskCdFormatacao.Text)
                If Trim(glbItemSelect & "") <> "" Then
                    glbSQL = supRetiraRetorno()
                    dadosSelecaoFuncionario.cdFiltro = glbItemSelect
                    locSelecionou = True
                End If
            End If

            GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

            ' These run after the form call returns, so the dates left in dtDe and dtAte fill the
            ' fields.
            mskDtRef.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/yyyy", 0, 0)
            mskDtAte.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0)

        Catch e As Exception
            ' Errors go to supTrataErro instead of being rethrown.
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
