''' <summary>
''' Replaces the five allowed-function lists of the base service with the TCEPR lists. It inherits
''' the validation walk and the Agente de contratação type, which therefore stays at the base 12.
''' The factory creates this class when glbPrefeitura.UF is PR. Example: a type "C" commission
''' passes only when every member's FuncaoTCE is 2.
''' </summary>
Public Class clsFuncaoIntegranteServicePR
    Inherits clsFuncaoIntegranteBaseService

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoEspecialPermanente() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoEspecialPermanenteTCEPR()
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoPregoeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoPregoeiroTCEPR()
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoLeiloeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoLeiloeiroTCEPR()
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoServidorDesignado() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoServidorDesignadoTCEPR()
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoAgenteContratacao() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoAgenteContratacaoTCEPR()
    End Function
End Class
