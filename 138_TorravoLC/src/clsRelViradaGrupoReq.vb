''' <summary>
''' Supplies the requisition-group reports with their template and header, and passes only the
''' requisition year to the report as a variable.
''' </summary>
Public MustInherit Class clsRelViradaGrupoReq
    Inherits clsRelViradaGrupoBase(Of clsRelViradaFiltrosGrupoReq)

    Protected Overrides ReadOnly Property ARQUIVO As String = "LCRelatorioViradaAnualRequisicao.mrt"
    Protected Overrides ReadOnly Property CABECALHO As String = "Requisições"

    Protected Overrides Sub MontaRelatorio(relatorio As clsRelatorioStimulsoftLC)
        relatorio.ConfiguraVariavel("anoRequisicao", Filtros.AnoRequisicao)

    End Sub

End Class
