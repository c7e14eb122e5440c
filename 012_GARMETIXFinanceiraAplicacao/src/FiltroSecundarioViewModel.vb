''' <summary>
''' Every filter here is a String, so an unset one is Nothing rather than 0, unlike the numeric
''' filters of FiltroPrincipalViewModel.
''' </summary>
Public Class FiltroSecundarioViewModel
    ' BASES DE DADOS OPCIONAIS
    Public Property DbReceita As String
    Public Property DbDespesa As String

    ' NATUREZA DE RECEITA E DESPESA OPCIONAL
    Public Property NaturezaReceita As String
    Public Property NaturezaDespesa As String

    ' FONTE DE RECURSO OPCIONAL
    Public Property FonteRecurso As String

    ' CODIGO DE APLICACAO OPCIONAL
    Public Property CodigoAplicacao As String

    ' FATO CONTABIL OPCIONAL
    Public Property FatoContabil As String

    ' SISTEMA ORIGEM OPCIONAL
    Public Property SistemaOrigem As String

    ' USUARIO DO ULTIMO MOVIMENTO
    Public Property UsuarioSistema As String


End Class
