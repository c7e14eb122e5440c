' Spin-button handlers step the start and end month fields between 1 and 12 and keep the start
' month no later than the end month by moving the other field along. Every handler ends by calling
' PeriodoPorExtenso, even when the month did not change.
Partial Public Class frmRateioReceitaFonteAutomatico
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Pairs an integer code with three decimal amounts.
    ''' </summary>
    Private Structure typCodValor

        Dim cdCodigo As Integer
        Dim vlValor1 As Decimal
        Dim vlValor2 As Decimal
        Dim vlValor3 As Decimal

    End Structure

    Private Sub SpnDtMesFinal_DownClick() Handles SpndtMesFinal.DownClick

        ' Val gives 0 for blank or non-numeric text, which stays unchanged here, while values
        ' above 12 snap to 12 instead of stepping down.
        If Val(mskdtMesFinal.Text) > 12 Then
            mskdtMesFinal.Text = "12"
        ElseIf (Val(Me.mskdtMesFinal.Text) > 1) Then
            mskdtMesFinal.Text = CStr(Val(mskdtMesFinal.Text) - 1)
            ' With both months at 6, a down step sets the end to 5 and pulls the start to 5.
            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskdtMesFinal.Text
            End If
        End If

        PeriodoPorExtenso()

    End Sub

    Private Sub SpnDtMesFinal_UpClick() Handles SpndtMesFinal.UpClick

        ' Blank text reads as 0, so an up step sets it to 1.
        If (Val(mskdtMesFinal.Text) < 12) Then
            mskdtMesFinal.Text = CStr(Val(mskdtMesFinal.Text) + 1)
            If Val(mskdtMesFinal.Text) < Val(mskdtMesInicial.Text) Then
                mskdtMesInicial.Text = mskdtMesFinal.Text
            End If
        End If

        PeriodoPorExtenso()

    End Sub

    Private Sub SpndtMesInicial_DownClick() Handles SpndtMesInicial.DownClick

        If Val(mskdtMesInicial.Text) > 12 Then
            mskdtMesInicial.Text = "12"
        ElseIf (Val(Me.mskdtMesInicial.Text) > 1) Then
            mskdtMesInicial.Text = CStr(Val(mskdtMesInicial.Text) - 1)
            If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
                mskdtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If

        PeriodoPorExtenso()

    End Sub

    Private Sub SpndtMesInicial_UpClick() Handles SpndtMesInicial.UpClick

        If (Val(mskdtMesInicial.Text) < 12) Then
            mskdtMesInicial.Text = CStr(Val(mskdtMesInicial.Text) + 1)
            If Val(mskdtMesInicial.Text) > Val(mskdtMesFinal.Text) Then
                mskdtMesFinal.Text = mskdtMesInicial.Text
            End If
        End If

        PeriodoPorExtenso()

    End Sub

End Class
