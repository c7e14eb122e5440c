' Handles the lookup buttons for the term issue date and the dismissal code, revalidating a chosen
' code only when it changed.
Imports SUControls
Imports VBLibrary
Imports SULibrary

Partial Public Class clrRescisaoColetiva
    Inherits SUControlador

    Public WithEvents mskdtEmissaoTermo As SUControls.ISUMask

    Public Sub mskdtEmissaoTermo_ButtonClick()
        Try
            ConsultaCalendario(mskdtEmissaoTermo)
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub mskCdDesligamento_ButtonClick()
        Try
            ConsultaTabela("Tipo Desligamento", "")
            If glbItemSelect <> "" Then
                mskCdDesligamento.Text = glbItemSelect
                ' Picking the same nonzero code again skips revalidation, while "0" is always
                ' revalidated.
                If mskCdDesligamento.Text <> "0" And mskCdDesligamento.Text = loccddesligamento Then
                    Exit Sub
                End If
                loccddesligamento = mskCdDesligamento.Text
                ' Cleared before ConsisteCodigo so the later "erro" check reflects only this call.
                glbSQL = ""
                ConsisteCodigo()

                ' If inAvisoPrevio is "S", cmbTipoAvisoPrevio goes to supVoltaCampo; otherwise
                ' chkInPagaDiaDesligamento does.
                If snpTipoDesligamento("inAvisoPrevio").Value = "S" Then
                    supVoltaCampo(cmbTipoAvisoPrevio)
                Else
                    supVoltaCampo(chkInPagaDiaDesligamento)
                End If

                If glbSQL = "erro" Then
                    Exit Sub
                End If
            End If
        Catch
            supTrataErro(Err, Nothing)
        End Try
    End Sub
End Class
