''' <summary>
''' Adapts source and application codes for any state without its own rules, so every conversion
''' returns its input unchanged, every source code counts as valid, and the query condition is a
''' single space. That lets callers append the condition to SQL without checking for it.
''' </summary>
Public Class ContaCorrente01
    Implements IContaCorrente01

    Public Sub New()

    End Sub

    Public Function ObterPARACodigoFonteRecursoRestos(parDECodigoFonteRecurso As Integer) As Integer Implements IContaCorrente01.ObterPARACodigoFonteRecursoRestos
        Return parDECodigoFonteRecurso
    End Function

    Public Function EhCodigoFonteRecursoRestosValida(parFonteRecurso As Integer) As Boolean Implements IContaCorrente01.EhCodigoFonteRecursoRestosValida
        Return True
    End Function

    Public Function ObterCondicaoSQLParaConsulta() As String Implements IContaCorrente01.ObterCondicaoSQLParaConsulta
        Return " "
    End Function

    Public Function ObterPARACodigoAplicacao(parDECodigoAplicacao As Integer, pardtAnoEmissao As Integer) As Integer Implements IContaCorrente01.ObterPARACodigoAplicacao
        Return parDECodigoAplicacao
    End Function

End Class
