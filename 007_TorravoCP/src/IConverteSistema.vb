' Contract for converting a system's database: initialize with a system and a parameter-loading
' flag, convert, and delete queries.
Imports VBLibrary

Public Interface IConverteSistema

    Function Inicializa(ByVal parSistema As enumSistema, ByVal parCarregaParametros As Boolean) As Boolean
    Function ConverteBancoDados() As Boolean
    Function ExcluiQueries() As Boolean

End Interface
