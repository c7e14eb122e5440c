Imports VBLibrary

<VB6AnnotationAttribute(UseClassSuffix:=True)>
Interface ISicomGera

    ''' <summary>The competence (dd/mm/yyyy) the copy and the generation work on.</summary>
    Property COMPETENCIA As String

    Function CopiaDadosCompetenciaAnterior() As Boolean

    ''' <summary>
    ''' parFrm is ByRef and late-bound, so Gera may replace the caller's form reference.
    ''' </summary>
    Sub Gera(ByRef parFrm As Object, dadosSelecaoFuncionario As Seleciona)

End Interface
