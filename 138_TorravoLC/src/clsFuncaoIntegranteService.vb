' Static entry point that resolves the state-specific service on each use and forwards validation
' and the Agente de contratação type to it. It also tells whether the current state uses its own
' function-type table.
Imports [AS].Comum

Public Class clsFuncaoIntegranteService
    Inherits clsFuncaoIntegranteFactory

    Private Shared ReadOnly Property FuncaoIntegrante() As clsFuncaoIntegranteBaseService
        Get
            ' A new instance is built on each access, so a change to glbPrefeitura.UF takes effect
            ' on the next call.
            Return CriaIntanciaFuncaoIntegrante()
        End Get
    End Property

    Public Shared Function ValidaFuncaoIntegranteComissao(comissao As clsComissaoViewModel) As Boolean
        Return FuncaoIntegrante.ValidaFuncaoIntegranteComissao(comissao)
    End Function

    Public Shared Function RetornaTipoFuncaoIntegranteAgenteContratacao() As Short
        Return FuncaoIntegrante.RetornaTipoFuncaoIntegranteAgenteContratacao
    End Function

    Public Shared Function UnidadeFederativaUtilizaRelacionamentoTipoFuncaoIntegranteTCE() As Boolean
        Dim ufs As List(Of enuUF) = clsFuncaoIntegranteRepository.RetornaListaUnidadeFederativaUtilizaRelacionamentoTipoFuncaoIntegranteComissao()
        Return ufs.Find(Function(x) x.Equals(glbPrefeitura.UF)) <> Nothing
    End Function

End Class
