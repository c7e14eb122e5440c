''' <summary>
''' ContaContabil is read-write, and Obter and Valida take the DTO ByRef, so an implementation
''' can swap the caller's instance.
''' </summary>
Public Interface ITipoContabilizacao

    Property ContaContabil() As ContaContabilDTO

    ''' <summary>
    ''' Obter takes the UG as Int16 and Consultar takes it as Short; both are the same 16-bit
    ''' type.
    ''' </summary>
    Function Obter(ByVal parCdUnidadeGestora As Int16, ByVal parcdValor As Integer, ByVal pardtLimite As Date, ByRef parContaContabil As ContaContabilDTO, ByRef parMensagem As String) As Boolean
    ''' <summary>
    ''' parGrupoAssunto is Object. The account code comes back through ByRef parcdContaContabil.
    ''' </summary>
    Function Consultar(ByVal parcdValor As Integer, ByVal parCdUnidadeGestora As Short, ByVal pardtAlteracao As Date, ByVal paridSistemaConta As Short, ByRef parcdContaContabil As Integer, ByRef parMensagem As String, ByVal parGrupoAssunto As Object) As Boolean

    ''' Método responsável por validar se a conta contábil está vigente
    ''' <history>
    ''' 13/06/2016 Devido a implementação dos restos a pagar na nova estrutura de despesa, 
    '''            os saldos de implantação devem gerar lançamentos apartir de janeiro/2016 para operações 
    '''            que utilizem as contas de passivo (Ex.: Empenhos Ref Rest Pagar Proc PagioSiafi : 31100060000 e Empenhos Ref Rest Pagar Não Proc : 31100070000)
    ''' </history>
    Function Valida(ByVal parCdUnidadeGestora As Short, ByVal parDtVigencia As Date, ByRef parContaContabil As ContaContabilDTO, ByVal paridSistemaConta As Short, ByVal parImplantacaoSaldo As Boolean, ByRef parMensagem As String) As Boolean

    Function EhSintetica() As Boolean

    Function ObterCodigoContablizacao() As Integer

End Interface
