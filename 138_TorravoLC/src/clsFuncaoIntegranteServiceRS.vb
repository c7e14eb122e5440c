''' <summary>
''' Replaces all five allowed-function lists with the TCERS lists and returns 8 as the Agente de
''' contratação type, while the validation walk is inherited. The factory creates this class when
''' glbPrefeitura.UF is RS. Example: a type "S" commission accepts only FuncaoTCE 2, and a type "E"
''' or "P" commission accepts 6, 5 or 7.
''' </summary>
Public Class clsFuncaoIntegranteServiceRS
    Inherits clsFuncaoIntegranteBaseService

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoEspecialPermanente() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoEspecialPermanenteTCERS
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoPregoeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoPregoeiroTCERS
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoLeiloeiro() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoLeiloeiroTCERS
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoServidorDesignado() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoServidorDesignadoTCERS
    End Function

    Friend Overrides Function RetornaListaFuncoesIntegranteComissaoAgenteContratacao() As List(Of Short)
        Return clsFuncaoIntegranteRepository.RetornaListaFuncoesIntegranteComissaoAgenteContratacaoTCERS
    End Function

    Friend Overrides Function RetornaTipoFuncaoIntegranteAgenteContratacao() As Short
        Return clsFuncaoIntegranteRepository.RetornaTipoFuncaoIntegranteAgenteContratacaoTCERS
    End Function

End Class
