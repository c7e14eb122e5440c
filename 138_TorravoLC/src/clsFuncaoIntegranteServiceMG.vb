''' <summary>
''' Replaces every allowed-function list of the base service with the TCEMG lists and returns 7 as
''' the Agente de contratação type. The validation walk itself is inherited unchanged, and the
''' factory creates this class when glbPrefeitura.UF is MG. Example: a type "G" commission passes
''' only if each member's FuncaoTCE is 6 or 2, and a type "A" or "O" commission needs 1.
''' </summary>
Public Class clsFuncaoIntegranteServiceMG
    Inherits clsFuncaoIntegranteBaseService


    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoEspecialPermanente() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoEspecialPermanenteTCEMG
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoPregoeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoPregoeiroTCEMG
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoLeiloeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoLeiloeiroTCEMG
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoServidorDesignado() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoServidorDesignadoTCEMG
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoAgenteContratacao() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoAgenteContratacaoTCEMG
    End Function

    Friend Overrides Function RetornaTipoFuncaoIntegranteAgenteContratacao() As Short
        Return clsFuncaoIntegranteRepository.RetornaTipoFuncaoIntegranteAgenteContratacaoTCEMG
    End Function

End Class
