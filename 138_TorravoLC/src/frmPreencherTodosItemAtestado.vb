''' <summary>
''' Modal dialog that collects an item, a percentage and a quantity mode, then has the controller
''' save them. ShowModal stores the caller's object and process id in Protected Friend members and
''' blocks on ShowDialog. It writes the object back through ByRef only when gravouDados is True
''' after the dialog closes.
''' </summary>
Public Class frmPreencherTodosItemAtestado
    Private controller As New clsPreencherTodosItemAtestadoController(Me)

    Protected Friend Property itensAtestado As clsProcessoAudesp_Atestado

    Protected Friend idProcessoLicitatorio%
    ''' <summary>
    ''' Starts False, so a dialog closed without it being set makes ShowModal return False and
    ''' leaves the caller's object untouched.
    ''' </summary>
    Protected Friend gravouDados As Boolean = False

    Public Function ShowModal(ByRef itens As clsProcessoAudesp_Atestado, pIdProcessoLicitatorio%) As Boolean
        itensAtestado = itens

        idProcessoLicitatorio = pIdProcessoLicitatorio

        Me.ShowDialog()

        If gravouDados Then
            itens = itensAtestado
            ShowModal = True
        Else
            ShowModal = False
        End If
    End Function

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        mskItemEdital.Clear()
        mskPercLicitado.Clear()
        rbCalculado.Checked = True
        mskQuantidade.Enabled = False
        mskQuantidade.Clear()
    End Sub

    Private Sub sbbButtonBar_OutrosEventos(name As String) Handles sbbButtonBar.OutrosEventos
        Try
            Select Case name
                Case "Concluir"
                    ' Close runs only if Gravar returns without throwing. On an exception the
                    ' dialog stays open and the error is shown.
                    controller.Gravar()
                    Me.Close()
            End Select
        Catch ex As Exception
            Call Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
        End Try
    End Sub

    Private Sub mskPercLicitado_Leave(sender As Object, e As EventArgs) Handles mskPercLicitado.Leave
        Try
            ' Skips percentage validation when the field fails the library's field check.
            If Not SULibrary.modSULIB.supValidaCampo(Me.mskPercLicitado) Then Exit Sub
            controller.ValidaPercentual()
        Catch ex As Exception
            Call Global.[AS].Comum.modTrataErrosCompat.ExibeException(Nothing)
        End Try
    End Sub

    Private Sub rbInformado_Click(sender As Object, e As EventArgs) Handles rbInformado.Click
        HabilitaCampoQuantidade(rbInformado.Checked)
    End Sub

    Private Sub rbCalculado_Click(sender As Object, e As EventArgs) Handles rbCalculado.Click
        ' Both radio handlers pass rbInformado's state, so choosing the calculated option disables
        ' the quantity field.
        HabilitaCampoQuantidade(rbInformado.Checked)
    End Sub

    Private Sub HabilitaCampoQuantidade(checked As Boolean)
        mskQuantidade.Enabled = checked
    End Sub
End Class
