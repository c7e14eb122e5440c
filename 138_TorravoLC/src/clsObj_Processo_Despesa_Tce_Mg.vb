''' <summary>
''' Carries one spending allocation of a licitation process as plain data. It holds the database IDs
''' of the spending item, funding source and application code next to their codes, plus the exercise
''' year, a composition text and the amount. It has no logic: the full constructor copies its eleven
''' arguments one to one onto the properties, and the empty constructor leaves everything at its
''' default value.
''' </summary>
Public Class clsObj_Processo_Despesa_Tce_Mg

    Public Property Id As Integer
    Public Property IdProcessoLicitatorio As Integer
    Public Property AnoExercicio As Short
    Public Property IdDespesa As Integer
    Public Property CodigoDespesa As Integer
    Public Property IdFonteRecurso As Integer
    Public Property CodigoFonteRecurso As Integer
    Public Property IdCodigoAplicacao As Integer
    Public Property CodigoAplicacao As Integer
    Public Property ComposicaoDespesa As String
    Public Property Valor As Decimal

    Public Sub New()

    End Sub

    Public Sub New(ByVal pId As Integer,
           ByVal pIdProcessoLicitatorio As Integer,
           ByVal pAnoExercicio As Short,
           ByVal pIdDespesa As Integer,
           ByVal pCodigoDespesa As Integer,
           ByVal pIdFonteRecurso As Integer,
           ByVal pCodigoFonteRecurso As Integer,
           ByVal pIdCodigoAplicacao As Integer,
           ByVal pCodigoAplicacao As Integer,
           ByVal pComposicaoDespesa As String,
           ByVal pValor As Decimal)

        Id = pId
        IdProcessoLicitatorio = pIdProcessoLicitatorio
        AnoExercicio = pAnoExercicio
        IdDespesa = pIdDespesa
        CodigoDespesa = pCodigoDespesa
        IdFonteRecurso = pIdFonteRecurso
        CodigoFonteRecurso = pCodigoFonteRecurso
        IdCodigoAplicacao = pIdCodigoAplicacao
        CodigoAplicacao = pCodigoAplicacao
        ComposicaoDespesa = pComposicaoDespesa
        Valor = pValor

    End Sub

End Class
