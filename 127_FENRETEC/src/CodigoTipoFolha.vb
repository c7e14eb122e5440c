''' <summary>
''' Converts a staff member's functional situation and a payroll calculation type into a two-digit
''' payroll-type code, following the table written inside the method. One shared function does all
''' the work through nested conditionals and keeps no state, so calls can happen in any order. Any
''' pair it does not recognise falls through to "00".
''' </summary>
Public Class CodigoTipoFolha

    Public Shared Function ObterCodigoTipoFolhaTCE(SituacaoFuncional As SituacaoFuncionalEnum, TipoCalculo As TipoCalculoEnum) As String

        'Ativo Mensal – 01
        'Ativo 13o Salário – 02
        'Ativo Férias – 03    
        'Ativo Retroação – 04
        'Ativo Rescisão - 05
        'Inativo Mensal – 11
        'Inativo 13o Salário – 12
        'Inativo Récibo Complementar - 14
        'Pensionista Mensal – 21
        'Pensionista 13o Salário – 22
        'Pensionista Récibo Complementar – 24

        If SituacaoFuncional = SituacaoFuncionalEnum.ATIVO Then
            If TipoCalculo = TipoCalculoEnum.FolhaMensal Then
                Return "01"
            ElseIf TipoCalculo = TipoCalculoEnum.DecimoSalarioAdiantamento OrElse TipoCalculo = TipoCalculoEnum.DecimoSalarioAnual OrElse TipoCalculo = TipoCalculoEnum.DecimoSalarioFinal Then
                Return "02"
            ElseIf TipoCalculo = TipoCalculoEnum.Ferias Then
                Return "03"
            ElseIf TipoCalculo = TipoCalculoEnum.FolhaComplementar Then
                ' Only active staff get "04" for a complementary payroll; inactive staff get "14"
                ' and pensioners get "24".
                Return "04"
            ElseIf TipoCalculo = TipoCalculoEnum.Rescisao OrElse TipoCalculo = TipoCalculoEnum.RescisaoComplementar Then
                Return "05"
            End If
        ElseIf SituacaoFuncional = SituacaoFuncionalEnum.INATIVO Then
            If TipoCalculo = TipoCalculoEnum.FolhaMensal Then
                Return "11"
            ElseIf TipoCalculo = TipoCalculoEnum.DecimoSalarioAdiantamento OrElse TipoCalculo = TipoCalculoEnum.DecimoSalarioAnual OrElse TipoCalculo = TipoCalculoEnum.DecimoSalarioFinal Then
                Return "12"
            ElseIf TipoCalculo = TipoCalculoEnum.FolhaComplementar Then
                Return "14"
            End If
        ElseIf SituacaoFuncional = SituacaoFuncionalEnum.PENSIONISTA Then
            If TipoCalculo = TipoCalculoEnum.FolhaMensal Then
                Return "21"
            ElseIf TipoCalculo = TipoCalculoEnum.DecimoSalarioAdiantamento OrElse TipoCalculo = TipoCalculoEnum.DecimoSalarioAnual OrElse TipoCalculo = TipoCalculoEnum.DecimoSalarioFinal Then
                Return "22"
            ElseIf TipoCalculo = TipoCalculoEnum.FolhaComplementar Then
                Return "24"
            End If
        End If

        ' This is reached when the situation is none of the three checked, or when the calculation
        ' has no branch for it. For example, INATIVO with Ferias returns "00".
        Return "00"

    End Function

End Class
