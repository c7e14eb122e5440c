' Chooses the two Fundeb percentages from ParametrosSistema.Exercicio. Before 2021,
' ObterPercentualFundebMagisterio gives 60 and ObterPercentualFundebOutrasReceitas gives 40; from
' 2021 on they give 70 and 30. In every year the pair sums to 100.
Imports GARMETIX.Financeira.Utils

Public Class ControlePercentualServico
    Implements IControlePercentualServico

    Public Function ObterPercentualFundebMagisterio() As Integer Implements IControlePercentualServico.ObterPercentualFundebMagisterio
        If ParametrosSistema.Exercicio < 2021 Then
            Return 60
        Else
            Return 70
        End If

    End Function

    Public Function ObterPercentualFundebOutrasReceitas() As Integer Implements IControlePercentualServico.ObterPercentualFundebOutrasReceitas
        If ParametrosSistema.Exercicio < 2021 Then
            Return 40
        Else
            Return 30
        End If

    End Function

End Class
