' Steps the destination code and the report month through their spin buttons on this monthly
' expense balance form, refreshing the matching caption after each step. It also clears four sets
' of running totals (Orgao, Unidade, Geral and Fonte), each holding fifteen fields plus a Reserva
' total.
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Public Class frmBalanceteDespesaMensal
    Inherits SUControls.SUForm



#Region "Funções e Rotinas"



    ''' <summary>
    ''' Runs only while mskCdDestino is enabled. Any value of 9 or more jumps straight to "99".
    ''' Lower values go up by one, so "4" becomes "5" and "9" becomes "99".
    ''' </summary>
    Private Sub SpnDestino_UpClick() Handles SpnDestino.UpClick

        If mskCdDestino.Enabled = True Then

            If Val(mskCdDestino.Text) >= 9 Then

                mskCdDestino.Text = "99"
                Call modSULIB.supVoltaCampo(mskCdDestino)

            ElseIf Val(mskCdDestino.Text) < 9 Then

                mskCdDestino.Text = Val(mskCdDestino.Text) + 1
                Call modSULIB.supVoltaCampo(mskCdDestino)

            End If


            ' The caption is chosen after the step. With glbPortaria42 equal to 2, a code of 0 is
            ' shown as Operações Especiais. Odd codes 1 to 9 are Projeto, "99" means all, and any
            ' other code is Atividade.
            If glbPortaria42 = 2 And Val(mskCdDestino.Text) = 0 Then

                lblDsDestino.Caption = "Operações Especiais"

            ElseIf mskCdDestino.Text = "1" Or mskCdDestino.Text = "3" Or mskCdDestino.Text = "5" Or mskCdDestino.Text = "7" Or mskCdDestino.Text = "9" Then

                lblDsDestino.Caption = "Projeto"

            ElseIf mskCdDestino.Text = "99" Then

                lblDsDestino.Caption = "99 - Todos"

            Else

                lblDsDestino.Caption = "Atividade"

            End If

        End If

    End Sub
    ''' <summary>
    ''' Values above 12 are clamped to 12. Values from 2 to 12 drop by one, so "7" becomes 6. A
    ''' value of 1 or less is left unchanged.
    ''' </summary>
    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        If Val(mskDtMes.Text) > 12 Then

            mskDtMes.Text = "12"

        ElseIf Val(mskDtMes.Text) > 1 Then

            mskDtMes.Text = Val(mskDtMes.Text) - 1

        End If

        ' The year in the caption always comes from glbDtMovimento, never from the mask.
        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)

    End Sub
    ''' <summary>
    ''' A value of 12 stays at 12. The second check catches typed values above 12, for example "15"
    ''' becomes "12".
    ''' </summary>
    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        If Val(mskDtMes.Text) < 12 Then

            mskDtMes.Text = Val(mskDtMes.Text) + 1

        End If

        If Val(mskDtMes.Text) > 12 Then

            mskDtMes.Text = "12"

        End If

        lblDsMesExtenso.Caption = Trim(funMesExtenso(Val(mskDtMes.Text))) & "/" & Year(glbDtMovimento)

    End Sub

    ''' <summary>
    ''' Resets the Orgao group of totals, Reserva included.
    ''' </summary>
    Private Sub ZeraOrgao()

        TotalOrgaoCampo1 = 0
        TotalOrgaoCampo2 = 0
        TotalOrgaoCampo3 = 0
        TotalOrgaoCampo4 = 0
        TotalOrgaoCampo5 = 0
        TotalOrgaoCampo6 = 0
        TotalOrgaoCampo7 = 0
        TotalOrgaoCampo8 = 0
        TotalOrgaoCampo9 = 0
        TotalOrgaoCampo10 = 0
        TotalOrgaoCampo11 = 0
        TotalOrgaoCampo12 = 0
        TotalOrgaoCampo13 = 0
        TotalOrgaoCampo14 = 0
        TotalOrgaoCampo15 = 0
        TotalOrgaoReserva = 0

    End Sub

    ''' <summary>
    ''' Resets the Unidade group of totals, Reserva included.
    ''' </summary>
    Private Sub ZeraUnidade()

        TotalUnidadeCampo1 = 0
        TotalUnidadeCampo2 = 0
        TotalUnidadeCampo3 = 0
        TotalUnidadeCampo4 = 0
        TotalUnidadeCampo5 = 0
        TotalUnidadeCampo6 = 0
        TotalUnidadeCampo7 = 0
        TotalUnidadeCampo8 = 0
        TotalUnidadeCampo9 = 0
        TotalUnidadeCampo10 = 0
        TotalUnidadeCampo11 = 0
        TotalUnidadeCampo12 = 0
        TotalUnidadeCampo13 = 0
        TotalUnidadeCampo14 = 0
        TotalUnidadeCampo15 = 0
        TotalUnidadeReserva = 0

    End Sub

    ''' <summary>
    ''' Resets the Geral group of totals, Reserva included.
    ''' </summary>
    Private Sub ZeraTotalGeral()

        TotalGeralCampo1 = 0
        TotalGeralCampo2 = 0
        TotalGeralCampo3 = 0
        TotalGeralCampo4 = 0
        TotalGeralCampo5 = 0
        TotalGeralCampo6 = 0
        TotalGeralCampo7 = 0
        TotalGeralCampo8 = 0
        TotalGeralCampo9 = 0
        TotalGeralCampo10 = 0
        TotalGeralCampo11 = 0
        TotalGeralCampo12 = 0
        TotalGeralCampo13 = 0
        TotalGeralCampo14 = 0
        TotalGeralCampo15 = 0
        TotalGeralReserva = 0

    End Sub

    ''' <summary>
    ''' Resets the Fonte group of totals, Reserva included.
    ''' </summary>
    Private Sub ZeraFonte()

        TotalFonteCampo1 = 0
        TotalFonteCampo2 = 0
        TotalFonteCampo3 = 0
        TotalFonteCampo4 = 0
        TotalFonteCampo5 = 0
        TotalFonteCampo6 = 0
        TotalFonteCampo7 = 0
        TotalFonteCampo8 = 0
        TotalFonteCampo9 = 0
        TotalFonteCampo10 = 0
        TotalFonteCampo11 = 0
        TotalFonteCampo12 = 0
        TotalFonteCampo13 = 0
        TotalFonteCampo14 = 0
        TotalFonteCampo15 = 0
        TotalFonteReserva = 0

    End Sub



#End Region


End Class
