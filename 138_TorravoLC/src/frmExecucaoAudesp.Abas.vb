Imports SULibrary

Partial Public Class frmExecucaoAudesp
    Inherits SUControls.SUForm

    ''' <summary>The pages of ocxTab, by what each holds (the designer's order).</summary>
    Friend Enum enuIndex As Short
        Empenho = 0
        DadosContratoSmart = 1
        DadosFinanceiro = 2
        DadosRecebimento = 3
        DadosFornecimento = 4
        DadosMedicao = 6
    End Enum

    Friend Enum enuTabIndex As Short
        frmTabExecucaoCorpoTecnico = 5
    End Enum

    ''' <summary>
    ''' Loads the Audesp data of the open process (its accountability kind is read from it); False
    ''' when it cannot be loaded.
    ''' </summary>
    Private Function funInicializaProcessoAudesp() As Boolean
        If glfProcesso Is Nothing Then Return False
        Return glfProcessoAudesp.Inicializa(glfProcesso.DtAnoProcesso, glfProcesso.cdTipoProcesso, glfProcesso.NrProcesso, glfProcesso.cdTipoModalidade, glfProcesso.cdUnidadeGestora)
    End Function

    ''' <summary>
    ''' The value the measurement's percentage is taken of when the accountability is by commitment:
    ''' the original value of the commitments listed for the execution.
    ''' </summary>
    Private Function funCalculaValorContrato() As Double
        Return CDbl(glfDadosFinanceiros.SumWhere("VALOR_EMPENHO_ORIGINAL"))
    End Function

End Class
