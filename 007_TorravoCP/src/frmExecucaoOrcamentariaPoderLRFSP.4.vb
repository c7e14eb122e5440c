' Collects a start and end month for the report inside the year of
' VariaveisGlobais.glbDtMovimento. Leaving the start month checks it and presets the end month to
' the next month. Entering or leaving the end month keeps the range in order and shows the end
' month and movement year in lblDsMesFinal.
#Region "Imports"

Imports SULibrary.modSULIB
Imports GARMETIX.Financeira.Utils.Ajuda
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
#End Region

Partial Public Class frmExecucaoOrcamentariaPoderLRFSP
    Inherits SUControls.SUForm

    Private Sub Label3_Click()

    End Sub

    Private Sub mskDtMesFinal_Enter() Handles mskDtMesFinal.Enter

        ' Val gives 0 for an empty start, so the end month is then preset to 1. A start of 11
        ' leaves the end text unchanged.
        If Val(mskDtMesInicial.Text) < 11 Then
            mskDtMesFinal.Text = Val(mskDtMesInicial.Text) + 1
        End If

    End Sub

    Private Sub mskDtMesFinal_Leave() Handles mskDtMesFinal.Leave

        If supValidaCampo(mskDtMesFinal) = True Then
            If supCampoPreenchido(mskDtMesFinal) = True Then
                If Val(mskDtMesFinal.Text) > 12 Then
                    supSMsgBox("M1624 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskDtMesFinal)
                    Exit Sub
                End If

                ' Equal months pass, so a one-month range such as 5 to 5 is accepted.
                If Val(mskDtMesInicial.Text) > Val(mskDtMesFinal.Text) Then
                    supSMsgBox("M1166 - Mês inicial maior que mês final!", vbExclamation)
                    supVoltaCampo(mskDtMesFinal)
                    Exit Sub
                End If

                lblDsMesFinal.Caption = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) + "/" & Year(VariaveisGlobais.glbDtMovimento)
            End If
        End If
    End Sub

    Private Sub mskDtMesInicial_Leave() Handles mskDtMesInicial.Leave

        If supValidaCampo(mskDtMesInicial) = True Then
            If supCampoPreenchido(mskDtMesInicial) = True Then
                ' With a movement date in April, a start of 5 is rejected and 4 is kept.
                If Val(mskDtMesInicial.Text) < 1 Or Val(mskDtMesInicial.Text) > 12 Or Val(mskDtMesInicial.Text) > Month(VariaveisGlobais.glbDtMovimento) Then
                    supSMsgBox("M1604 - Mês Inválido!", vbExclamation)
                    supVoltaCampo(mskDtMesInicial)
                    Exit Sub
                End If

                ' A start of 12 is refused because the end month, set to start plus one, would
                ' then be 13.
                If Val(mskDtMesInicial.Text) > 11 Then
                    supSMsgBox("M1604 - Mês inválido!", vbExclamation)
                    supVoltaCampo(mskDtMesInicial)
                    Exit Sub
                End If

                mskDtMesFinal.Text = Val(mskDtMesInicial.Text) + 1

                lblDsMesFinal.Caption = Trim(funMesExtenso(Val(mskDtMesFinal.Text))) + "/" & Year(VariaveisGlobais.glbDtMovimento)
            End If
        End If
    End Sub

End Class
