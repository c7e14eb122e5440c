' Hash and integrity contract over tables enumerated by enuCriptoTabela. It covers per-table
' initialization, a map from each enum value to a System.Type, validation against the movement
' database, and generic hash and XML backup calculation.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

Public Interface ICriptografiaServico
    Inherits IDisposable

    ReadOnly Property IntegridadeDesabilitada() As Boolean

    Function Inicializar(parCriptoTabela As enuCriptoTabela, parDataBaseTabela As DAODatabase) As Boolean

    ReadOnly Property ListaTabelas() As Dictionary(Of enuCriptoTabela, System.Type)

    ''' <summary>
    ''' The message comes back through ByRef parMensagem alongside the Boolean result.
    ''' </summary>
    Function ValidarIntegridade(ByVal parExecutaValidacaoTodosCadastros As Boolean, ByVal parDatabaseMovto As DAODatabase, ByRef parMensagem As String) As Boolean
    Function CalcularChaveHash(Of T)(parValores As T) As String

    ''' <summary>
    ''' The XML comes back through ByRef parXML, and the Boolean reports success.
    ''' </summary>
    Function CalcularXMLBackup(Of T)(parValores As T, ByRef parXML As String) As Boolean


End Interface
