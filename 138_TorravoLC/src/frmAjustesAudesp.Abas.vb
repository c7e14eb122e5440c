Imports SULibrary

Partial Public Class frmAjustesAudesp
    Inherits SUControls.SUForm

    ''' <summary>The columns of trgAjustes (enuColunasTrgAjustes) under the names its events use.</summary>
    Friend Enum enuAjusteAudespColuna
        Tipo = enuColunasTrgAjustes.TipoAjuste
        Ano = enuColunasTrgAjustes.ano
        Numero = enuColunasTrgAjustes.Numero
        NumeroTermoAditivo = enuColunasTrgAjustes.TermoAditivo
        Fornecedor = enuColunasTrgAjustes.fornecedor
        DTAjuste = enuColunasTrgAjustes.Data
    End Enum

    ''' <summary>The columns of trgLicencaAmbiental (enuColunastrgLicencaAmbiental).</summary>
    Friend Enum enuLicencaColuna
        Tipo = enuColunastrgLicencaAmbiental.Identificacao
        Numero = enuColunastrgLicencaAmbiental.NumeroLicenca
        Data = enuColunastrgLicencaAmbiental.DataLicenca
    End Enum

    ''' <summary>
    ''' Loads the process's adjustments (filtered by the commitment, contract, addendum or type the
    ''' screen was opened with) into trgAjustes and shows the first.
    ''' </summary>
    Private Sub subCarregaProcesso()
        If glfProcesso Is Nothing Then Exit Sub

        If Not glfAjusteAudesp.Inicializa(glfProcesso.DtAnoProcesso, glfProcesso.cdTipoProcesso, glfProcesso.NrProcesso, glfProcesso.cdTipoModalidade, glfProcesso.cdUnidadeGestora,
                                          glfDtAnoEmpenho, glfNrEmpenho, glfdtAnoInstrumentoContratual, glfnrInstrumentoContratual,
                                          glfcdUnidadeGestoraInstrumentoContratual, glfNrTermoAditivo, glfCD_TP_AJUSTE) Then Exit Sub

        trgAjustes.Rows = glfAjusteAudesp.count
        trgAjustes_RowChange()
    End Sub

End Class
