''' <summary>
''' Struct utilizada para passagem de valores entre o Motor de Regras e os eventos de Integração.
''' Usada para passar os argumentos por referência entre as classes, assim sendo possível
''' alterar os valores por código.
''' </summary>
Public Structure typDetalhamentoFonteCA
    ''' <summary>
    ''' Every field is a String, year and ids included, so callers must convert values before any
    ''' arithmetic or numeric comparison.
    ''' </summary>
    Dim cdAplicacao As String
    Dim cdDetalhamento As String
    Dim dtAnoExercicio As String
    Dim idAplicacao As String
    Dim nmAplicacao As String
    Dim idVariavel As String
    Dim idOperacao As String
    Dim cdDetalhamentoTC As String
    Dim cdGrupoUnidadeGestora As String
    Dim idCodigoAplicacao As String
    Dim idSituacao As String
End Structure
