''' <summary>
''' Maps restos fund-source codes, and application codes by issue year. Also validates restos fund
''' sources and supplies an SQL condition for querying.
''' </summary>
Public Interface IContaCorrente01
    Function ObterPARACodigoFonteRecursoRestos(ByVal parDECodigoFonteRecurso As Integer) As Integer
    Function ObterPARACodigoAplicacao(ByVal parDECodigoAplicacao As Integer, ByVal pardtAnoEmissao As Integer) As Integer
    Function EhCodigoFonteRecursoRestosValida(ByVal parFonteRecurso As Integer) As Boolean
    Function ObterCondicaoSQLParaConsulta() As String

End Interface
