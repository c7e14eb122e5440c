''' <summary>
''' Data carrier for one budget expense as loaded by DespesaSRV.ObterDespesa, holding its
''' classification codes and type of allocation. Its nested nature, funding-source and
''' application-code objects are created up front, so callers can read them before any lookup fills
''' them.
''' </summary>
Public Class DespesaDTO

    Public cdUnidadeGestora As Short
    Public cdDespesa As Integer
    Public cdDespesaPrincipal As Integer
    Public cdOrgao As Short
    Public cdUnidade As Short
    Public cdDepartamento As Short
    Public cdFuncao As Short
    Public cdPrograma As Short
    Public cdSubprograma As Short
    Public cdDestino As Short
    Public cdProjetoAtividade As Short
    Public cdSubprojetoSubatividade As Short
    Public cdGrupoDespesa As Short
    Public cdProgramaTrabalho As String = ""
    Public idTipoDotacao As GARMETIX.Financeira.PL.Dominio.TipoDespesaEnum

    Public NaturezaDespesa As New Natureza
    Public FonteRecurso As New FonteRecursoDTO
    Public CodigoAplicacao As New CodigoAplicacaoDTO

    Public CD_COMPLEMENTO_FONTE As Integer
    Public DS_COMPLEMENTO_FONTE As String

End Class
