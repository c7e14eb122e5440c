' Declares a contract object that takes its data from view models through the Map methods and
' exposes it as Data. Executa, Exclui and ChamaEngrenagem return success as Boolean and pass
' failure text back through ByRef parMensagemErro.
Imports GARMETIX.Financeira.Aplicacao

Public Interface IclsContrato

    ReadOnly Property Data As SULibrary.clsContainer

    Function ChamaEngrenagem(parnrSequenciaSistema As Integer,
                             parnrControleFatoContabil As String,
                             ByRef parMensagemErro As String,
                             parNrSequenciaEstorno As Integer,
                             Optional paridEmpenho As Short = 1) As Boolean
    ''' <summary>
    ''' Executa and Exclui take no contract argument, so what they act on comes from the object's
    ''' own state.
    ''' </summary>
    Function Executa(ByRef parMensagemErro As String,
                     Optional paridEmpenho As Short = 1) As Boolean
    Function Exclui(ByRef parMensagemErro As String) As Boolean
    Sub MapContratoFrom(contrato As ContratoViewModel)
    Sub MapTermoAditivoContratoFrom(termoAditivo As TermoAditivoContratoViewModel)
    Sub MapContabilizacaoFrom(contabilizacao As ContratoContabilizacaoViewModel)
    ''' <summary>
    ''' The supplier (credor) of the loaded contract.
    ''' </summary>
    Function funRetornaCredorContrato() As Integer

End Interface
