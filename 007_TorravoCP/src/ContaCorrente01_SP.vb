''' <summary>
''' Converts source codes arithmetically instead of through a table. Codes below 10 are shifted up
''' by 90, and only codes of 90 or more count as valid and pass the SQL filter.
''' </summary>
Public Class ContaCorrente01_SP
    Implements IContaCorrente01

    Protected Property exercicio As Integer

    Public Sub New(parExercicio As Integer)
        exercicio = parExercicio
    End Sub

    Public Function ObterPARACodigoAplicacao(parDECodigoAplicacao As Integer, pardtAnoEmissao As Integer) As Integer Implements IContaCorrente01.ObterPARACodigoAplicacao
        ' Returns 0 for every application code and year.
        Return 0
    End Function

    Public Function ObterPARACodigoFonteRecursoRestos(parDECodigoFonteRecurso As Integer) As Integer Implements IContaCorrente01.ObterPARACodigoFonteRecursoRestos
        Dim fonteRecursoRetorno As Integer = parDECodigoFonteRecurso
        ' 3 becomes 93, while 12 is returned as 12 because it is not below 10.
        If parDECodigoFonteRecurso < 10 Then
            fonteRecursoRetorno += 90
        End If
        Return fonteRecursoRetorno
    End Function

    Public Function EhCodigoFonteRecursoRestosValida(parFonteRecurso As Integer) As Boolean Implements IContaCorrente01.EhCodigoFonteRecursoRestosValida
        ' Uses the same threshold as the filter below, so every converted code from 0 to 9 passes
        ' both.
        Return parFonteRecurso >= 90
    End Function

    Public Function ObterCondicaoSQLParaConsulta() As String Implements IContaCorrente01.ObterCondicaoSQLParaConsulta
        Return " WHERE cdFonteRecurso >= 90 "
    End Function

End Class
