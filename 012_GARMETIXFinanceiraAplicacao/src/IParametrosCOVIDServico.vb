''' <summary>
''' Declares disposable rules for COVID-related fields in commitments and revenue collections. The
''' rules decide whether each field is visible or enabled and compute the value to show, which is
''' returned as a String.
''' </summary>
Public Interface IParametrosCOVIDServico
    Inherits IDisposable

    Function CampoVisivelDigitacaoEmpenho(ByVal parEmissaoEmpenhoRestos As Boolean) As Boolean
    Function HabilitarCampoConsultaEmpenho() As Boolean
    Function CalcularValorEmpenho(ByVal parEmpenho As EmpenhoViewModel) As String
    Function HabilitarCampoDigitacaoArrecadacaoReceita(ByVal paridNatureza As Integer) As Boolean
    Function HabilitarCampoConsultaArrecadacaoReceita() As Boolean
    Function CalcularValorArrecadacaoReceita(ByVal parMovimento As MovimentoViewModel) As String
    Function HabilitarCampo(ByVal parEmpenho As EmpenhoViewModel) As Boolean
End Interface
