''' <summary>
''' Assinatura para os métodos de consultas dos objetos
''' </summary>
Public Interface clsIConsulta
    ''' <summary>
    ''' These are the related objects the relationship methods below refer to.
    ''' AdicionaRelacionamento, RemoveRelacionamento and RemoveTodosRelacionamentos all act on these
    ''' relationships.
    ''' </summary>
    Property Relacionamentos As clsListaObjeto

    Property Where As String

    ''' <summary>
    ''' This is read-only. Callers can set Where and Relacionamentos, but the statement itself comes
    ''' from the implementing object.
    ''' </summary>
    ReadOnly Property SQL As String

    ''' <summary>
    ''' Está função irá permitir que outro objeto criado, faça o download de seu relacionamento para este objeto criado
    '''  Exemplo:
    '''      objEntidade.objFornecedor.Cabecalho.AdicionaRelacionamento(objEntidade)
    '''      ---> Isso fará que o objFornecedor consiga montar seu download, pois o mesmo está como relacionamento da entidade e a entidade quem necessita de sua estrutura para montar o download
    '''      
    '''  OBS: Existem alimentações de relacionamentos no moovimento que ficam em loop de download, para montar os downloads será necessários todos estarem preenchidos
    '''       Exemplo:
    '''           objProcesso.objEntidade.objFornecedor.Cabecalho.AdicionaRelacionamento(objProcesso)
    '''           objProcesso.objEntidade.objFornecedor.Cabecalho.AdicionaRelacionamento(objEntidade)
    '''           
    '''           Necessário que o Fornecedor tenha em seu objeto seus relacionamentos com Processo e Entidade para que consiga montar o download da forma que o objProcesso necessita
    '''           
    '''  INDEFERIDO: Em Collections isso se torna impossível manter o processo de inclusão controlado pelo SGF, pois caso o relacionamento esteja ocorrendo com um atributo que não esteja em processo de alteração e sim com um atributo de cadastro
    '''              ao incluir um registro, o SGF atualiza os seus objetos de cadastros e não os objetos para uso dos fontes. Os objetos que realmente tem seus relacionamentos atualizados são os objetos em pauta, pois eles sim os usa
    '''              para montar seus moviementos
    '''  DESENVOLVIMENTO: Para a solução do problema será criado um objeto master dentro do SGF, com ele os dados do fornecedor serão incluídos no mesmo, o cadastro será feito com o objeto master e não com o objeto do fonte
    '''                   Isso faráque os relacionamentos observados as regras citadas acima
    '''  </summary>
    Sub AdicionaRelacionamento(ByVal parObjeto As Object)

    ''' <summary>
    ''' The argument is typed Object, so any object can be passed. The contract does not say what
    ''' happens for an object that was never added.
    ''' </summary>
    Sub RemoveRelacionamento(ByVal parObjeto As Object)

    Sub RemoveTodosRelacionamentos()

    ''' <summary>
    ''' parForm is typed Object, so the contract names no form type. Every argument after it is
    ''' optional, and the new-record option defaults to True.
    ''' </summary>
    Function Consulta(ByVal parForm As Object, Optional ByVal parValorFiltro As String = Nothing, Optional ByVal parExibeCadastraNovo As Boolean = True, Optional ByVal parMensagemInclusaoNovoRegistro As String = Nothing) As Boolean

    ''' <summary>
    ''' There are three outcomes, not two, so a caller testing for a match must accept both ExisteUM
    ''' and ExisteMais. Text for the caller comes back through the ByRef argument.
    ''' </summary>
    Function Existe(ByRef parMensagem As String) As enuTipoRetornoConsulta
End Interface
