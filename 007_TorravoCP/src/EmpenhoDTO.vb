' Holds one Empenho row as EmpenhoDAO reads it. The key is unit, year and number, and Despesa
' carries the linked expense.
Imports GARMETIX.Financeira.Dominio

Public Class EmpenhoDTO

    Public Property dtAnoEmissao As Short
    Public Property cdUnidadeGestora As Short
    Public Property nrEmpenho As String
    Public Property cdFuncaoRestos As Integer
    Public Property cdProgramaRestos As Integer
    Public Property idNaturezaDespesaRestos As Integer
    Public Property cdCategoriaRestos As String
    Public Property idPortaria42Restos As Integer
    Public Property cdFonteRecurso As Integer
    Public Property cdAplicacao As Integer
    ''' <summary>
    ''' EmpenhoDAO's mapping never sets nrSequenciaSubEmpenho, idEmpenho or dtPosicaoAteData, so
    ''' loaded rows keep type defaults here.
    ''' </summary>
    Public Property nrSequenciaSubEmpenho As Short
    Public Property idEmpenho As Short
    Public Property dtPosicaoAteData As Date
    Public Property idGastosEducacao As Short
    Public Property idGastosSaude As Short
    Public Property idTipoSaudeSUS As Short
    Public Property ID_COMPLEMENTO_FONTE_RESTOS As Short
    Public Property ID_COMPLEMENTO_FONTE_RESTOS_DESPESA As Short
    Public Property Despesa As DespesaDTO


End Class
