''' <summary>
''' Carries an ElementoComumDTO through a plain read/write property and answers the
''' ITipoContabilizacao contract with fixed results. ContaContabil always reads as Nothing and
''' ignores assignment. Obter returns True without touching its ByRef arguments, so callers get back
''' whatever account and message they passed in. Valida and Consultar always return False and leave
''' their outputs unchanged. EhSintetica always reports True, and ObterCodigoContablizacao always
''' returns -1. Code that picks this service through FactoryProcessoContabilizacao gets these
''' constant answers for the elemento comum type.
''' </summary>
Public Class ElementoComumServico
    Implements ITipoContabilizacao

    Private glfElementoComum As ElementoComumDTO

    Public Property ElementoComum() As ElementoComumDTO
        Get
            Return glfElementoComum
        End Get

        Set(ByVal Value As ElementoComumDTO)
            glfElementoComum = Value
        End Set

    End Property

    Public Property ContaContabil() As ContaContabilDTO Implements ITipoContabilizacao.ContaContabil
        Get
            Return Nothing
        End Get

        Set(ByVal Value As ContaContabilDTO)

        End Set
    End Property

    Public Function Obter(ByVal parCdUnidadeGestora As Int16, ByVal parcdValor As Int32, ByVal pardtLimite As Date, ByRef parContaContabil As ContaContabilDTO, ByRef parMensagem As String) As Boolean Implements ITipoContabilizacao.Obter
        Obter = True
    End Function

    Public Function Valida(ByVal parCdUnidadeGestora As Int16, ByVal parDtVigencia As Date, ByRef parContaContabil As ContaContabilDTO, ByVal paridSistemaConta As Int16, ByVal parImplantacaoSaldo As Boolean, ByRef parMensagem As String) As Boolean Implements ITipoContabilizacao.Valida
        Valida = False
    End Function
    Public Function Consultar(ByVal parcdValor As Int32, ByVal parCdUnidadeGestora As Int16, ByVal pardtAlteracao As Date, ByVal paridSistemaConta As Int16, ByRef parcdContaContabil As Int32, ByRef parMensagem As String, ByVal parGrupoAssunto As Object) As Boolean Implements ITipoContabilizacao.Consultar
        Consultar = False
    End Function

    Public Function EhSintetica() As Boolean Implements ITipoContabilizacao.EhSintetica
        EhSintetica = True
    End Function

    Public Function ObterCodigoContablizacao() As Integer Implements ITipoContabilizacao.ObterCodigoContablizacao
        ObterCodigoContablizacao = -1
    End Function

End Class
