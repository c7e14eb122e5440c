' Fixes the report file and header for the PE group and adds modality and process year. Subclasses
' still supply id, description, container name and SQL.
Imports [AS].Comum
Public MustInherit Class clsRelViradaGrupoPE
    Inherits clsRelViradaGrupoBase(Of clsRelViradaFiltrosGrupoPE)

    Protected Overrides ReadOnly Property ARQUIVO As String = "LCRelatorioViradaAnualPE.mrt"
    Protected Overrides ReadOnly Property CABECALHO As String = "Pedido de Empenho"

    Protected Overrides Sub MontaRelatorio(relatorio As clsRelatorioStimulsoftLC)
        ' Filtros.tipoProcesso must be set first.
        relatorio.ConfiguraVariavel("Modalidade", Filtros.tipoProcesso.Descricao)
        relatorio.ConfiguraVariavel("anoProcesso", Filtros.AnoProcesso)
    End Sub
End Class
