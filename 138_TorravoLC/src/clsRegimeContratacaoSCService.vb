Friend Class clsRegimeContratacaoSCService
    Inherits clsRegimeContratacaoBaseService

    ''' <summary>
    ''' 31/10/2018
    ''' Para SC, o preenchimento do Regime de Execução será obrigatório em todos os tipos de processos, 
    ''' exceto para as Inexigibilidades com Modalidade Contratação Direta
    ''' </summary>
    Protected Overrides Function CampoObrigatorio(parcdFinalidade As Short, parProcesso As IProcesso, parDigitacaoItens As Boolean) As Boolean
        ' The field is waived only when both codes are 4. Either code alone still requires it.
        Return parProcesso.cdTipoProcesso <> 4 OrElse
               parProcesso.cdTipoModalidade <> 4
    End Function

End Class
