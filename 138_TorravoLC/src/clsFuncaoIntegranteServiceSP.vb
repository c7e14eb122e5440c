''' <summary>
''' Replaces the five allowed-function lists with the TCESP lists, while inheriting the validation
''' walk and the base Agente de contratação type 12. The factory creates this class when
''' glbPrefeitura.UF is SP. Example: a type "G" commission passes when every member's FuncaoTCE is
''' one of 3, 2, 4, 8 or 9, and a type "A" or "O" commission needs 6.
''' </summary>
Public Class clsFuncaoIntegranteServiceSP
    Inherits clsFuncaoIntegranteBaseService

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoEspecialPermanente() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoEspecialPermanenteTCESP()
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoPregoeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoPregoeiroTCESP()
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoLeiloeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoLeiloeiroTCESP()
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoServidorDesignado() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoServidorDesignadoTCESP()

    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoAgenteContratacao() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoAgenteContratacaoTCESP()
    End Function

End Class
