' Form for mapping source organs to destination organs. It passes grid, button bar and date events
' to a controller that holds the data. Changes to the destination short code column go to the
' controller, either as a lookup from the button or as validation of a typed value, and the grid
' is refreshed after each one. Saving runs the controller's save inside a transaction and closes
' with OK on success.
Imports SULibrary
Public Partial Class frmRateioOrgaoCaptura

    Private _controller As clsRateioOrgaoCapturaController

    Private Sub frmRateioOrgaoCaptura_Load() Handles Me.Load
        _controller.FormLoad()
    End Sub

    Private Sub asGridRateioOrgaoDePara_ButtonClick(linha As Integer, coluna As Short) Handles asGridRateioOrgaoDePara.ButtonClick
        Dim registro As clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura = asGridRateioOrgaoDePara.RegistroSelecionado
        Try
            ' Only the destination short code column starts a lookup; buttons in other columns
            ' just refresh the grid.
            If asGridRateioOrgaoDePara.RetornaNomeColuna(coluna) = "cdOrgaoParaReduzido" Then
                _controller.ConsultaF2Codigo(registro)
            End If
            asGridRateioOrgaoDePara.Refresh()
        Catch ex As Global.[AS].Comum.MsgInterrupcaoException
            Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
        End Try
    End Sub

    Private Sub asGridRateioOrgaoDePara_CellValidate(ByRef Row As Integer, ByRef col As Short, ByRef Value As String, ByRef Cancel As Boolean) Handles asGridRateioOrgaoDePara.CellValidate
        Dim registro As clsRateioOrgaoRateioViewModel.clsRateioOrgaoCaptura = asGridRateioOrgaoDePara.RegistroSelecionado
        Try
            If asGridRateioOrgaoDePara.RetornaNomeColuna(col) = "cdOrgaoParaReduzido" Then
                _controller.CellValidate(registro, Value)
            End If
            asGridRateioOrgaoDePara.Refresh()
        Catch ex As Global.[AS].Comum.MsgInterrupcaoException
            ' Cancelling rejects the typed value, so the row keeps its last valid destination
            ' organ.
            Cancel = True
            Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
        End Try
    End Sub

    Private Sub sbbButtonBar_Grava() Handles sbbButtonBar.Grava
        ' The transaction opens before the controller writes, so an interrupt message rolls back
        ' everything saved so far.
        supBeginTrans()
        Try

            _controller.Grava()

            supCommitTrans()
            Global.[AS].Comum.clsMsg.Informacao("Relacionamento de itens X órgãos efetuado.")

            ' Setting DialogResult closes the form, which the caller can read as a successful
            ' save.
            DialogResult = Windows.Forms.DialogResult.OK
        Catch ex As Global.[AS].Comum.MsgInterrupcaoException
            supRollback()
            Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
        End Try

    End Sub

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        ' Clearing the form reloads it the same way as opening it.
        _controller.FormLoad()
    End Sub

    Public Sub CarregarItens(ByRef clsContainerItens As SULibrary.clsContainer)
        _controller.CarregarContainerItens(clsContainerItens)
    End Sub

    Public Function TeveAlteracao() As Boolean
        Return _controller.TeveAlteracao
    End Function

    Private Sub mskDtRateio_Leave(sender As Object, e As EventArgs) Handles mskDtRateio.Leave
        If supCampoPreenchido(mskDtRateio) Then
            If supValidaCampo(mskDtRateio) Then
                ' The rate date's year must match the working exercise. For example, a date in
                ' 2023 while the exercise is 2024 shows the message and sends focus back. The
                ' check runs only when the field is filled and valid.
                If Year(mskDtRateio) <> glbExercicio Then
                    supMsgBox("Ano do Rateio não pode ser diferente do exercício selecionado.", MsgBoxStyle.Exclamation, "")
                    supVoltaCampo(mskDtRateio)
                End If
            End If
        End If
    End Sub

End Class
