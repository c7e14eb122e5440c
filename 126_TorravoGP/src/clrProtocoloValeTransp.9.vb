' When focus leaves OptIndividual and it passes validation while selected, the handler disables
' fraQuebra, enables FraSituacao and chkImprimeValor, and clears then locks chkdevolucao,
' chkSituacao and chkEmpLinha. Any exception goes to supTrataErro.
Imports SULibrary

Partial Public Class clrProtocoloValeTransp
    Inherits SULibrary.SUControlador
    Public WithEvents fraQuebra As SUControls.ISUFrame
    'Option Individual
    Sub OptIndividual_Leave()
        Try
            ' A failed validation leaves every control unchanged.
            If Not supValidaCampo(OptIndividual) Then
                Exit Sub
            End If
            If OptIndividual.Value = True Then

                fraQuebra.Enabled = False
            End If
            If OptIndividual.Value = True Then

                FraSituacao.Enabled = True
            End If
            If OptIndividual.Value = True Then
                chkImprimeValor.Enabled = True

            End If
            If OptIndividual.Value = True Then
                ' Values are zeroed before disabling so a locked box cannot stay checked.
                chkdevolucao.Value = 0
                chkdevolucao.Enabled = False
            End If
            If OptIndividual.Value = True Then
                chkSituacao.Value = 0
                chkSituacao.Enabled = False
            End If

            If OptIndividual.Value = True Then
                chkEmpLinha.Value = 0
                chkEmpLinha.Enabled = False
            End If

        Catch e As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
