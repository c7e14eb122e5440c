''' <summary>
''' Lifecycle contract for an editable record object backed by a container, a database service and a
''' grid view. Implementers are initialized against a financial database and load or query records
''' from WHERE-clause text. They validate input for saving, deletion and required fields, and
''' provide Antes/Depois hooks around saving and deleting. UI hooks handle lost focus, button clicks
''' and typed events. Linked objects are associated separately, and Finalizar ends the object's use.
''' </summary>
Public Interface IContainerObjeto

    ReadOnly Property Container() As SULibrary.clsContainer
    ReadOnly Property ServicoDB() As clsContainerDB
    ReadOnly Property DataView() As SULibrary.clsGridData
    Property NoLock() As Boolean

    Sub Inicializar(ByRef parDataBase As GARMETIX.Financeira.Dominio.enuBancoFinanceira)
    Function ValidarDados(ByVal parCancelarGravacao As Boolean, ByRef parMsgRetorno As String) As Boolean
    Function ValidarDadosExclusao(ByRef parMensagemRetorno As String) As Boolean

    Function DepoisGravar(ByVal parValidarDados As Boolean, ByRef parMensagemErro As String) As Boolean
    Function AntesGravar() As Boolean

    Function DepoisExcluir() As Boolean
    Function AntesExcluir() As Boolean

    Function CarregaRegistro(ByRef parWhere As String) As Boolean

    Function Limpa() As Boolean
    Function Exclui(ByVal parWhere As String, ByRef parMensagemRetorno As String) As Boolean
    Function Consulta(ByRef parWhere As String) As Boolean

    Function LostFocus(ByRef parCampo As String) As Boolean

    ReadOnly Property ObjetosVinculados() As clsObjetosVinculados
    Sub AssociaObjetosVinculados()

    Function ClickButton(ByRef parCampo As String) As Boolean
    Function Evento(ByRef parCampo As String, ByRef parTipoEvento As enuTipoEvento, Optional ByRef parParametros As SULibrary.clsContainer = Nothing) As Boolean

    Sub Finalizar()

    Function ValidarDadosObrigatorio(ByRef parMensagemErro As String) As Boolean

End Interface
