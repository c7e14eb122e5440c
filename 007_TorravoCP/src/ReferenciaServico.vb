''' <summary>
''' Meets ITipoContabilizacao for references with fixed answers and no data access. Obter returns
''' True and leaves parContaContabil and parMensagem as received. Valida and Consultar return False
''' without setting their ByRef outputs, EhSintetica returns True, and ObterCodigoContablizacao
''' returns 0. The ContaContabil accessors have no body, so a value set there is not stored and the
''' getter yields Nothing. The only state is the ReferenciaDTO held in Referencia, which none of the
''' interface methods read.
''' </summary>
Public Class ReferenciaServico
    Implements ITipoContabilizacao

    Private glfReferencia As ReferenciaDTO

    Public Property Referencia() As ReferenciaDTO
        Get
            Return glfReferencia
        End Get
        Set(ByVal value As ReferenciaDTO)
            glfReferencia = value
        End Set
    End Property

    Public Property ContaContabil() As ContaContabilDTO Implements ITipoContabilizacao.ContaContabil
        Get

        End Get
        Set(ByVal value As ContaContabilDTO)

        End Set
    End Property

    Public Function Obter(parCdUnidadeGestora As Short, parcdValor As Integer, pardtLimite As Date,
                          ByRef parContaContabil As ContaContabilDTO,
                          ByRef parMensagem As String) As Boolean Implements ITipoContabilizacao.Obter

        Return True
    End Function

    Public Function Valida(parCdUnidadeGestora As Short, parDtVigencia As Date, ByRef parContaContabil As ContaContabilDTO,
                           paridSistemaConta As Short, parImplantacaoSaldo As Boolean, ByRef parMensagem As String) As Boolean _
                                                                                           Implements ITipoContabilizacao.Valida

        Return False

    End Function

    Public Function Consultar(parcdValor As Integer, parCdUnidadeGestora As Short, pardtAlteracao As Date,
                               paridSistemaConta As Short, ByRef parcdContaContabil As Integer,
                               ByRef parMensagem As String, parGrupoAssunto As Object) As Boolean _
                                                            Implements ITipoContabilizacao.Consultar

        Return False

    End Function

    Public Function EhSintetica() As Boolean Implements ITipoContabilizacao.EhSintetica

        Return True

    End Function

    Public Function ObterCodigoContablizacao() As Integer Implements ITipoContabilizacao.ObterCodigoContablizacao

        ObterCodigoContablizacao = 0

    End Function

End Class
