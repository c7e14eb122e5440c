' Contract that reads a Cheque by Short code and returns query text without needing a database.
Imports GARMETIX.Financeira.FM.Dominio
Imports VBLibrary

Public Interface IChequeDao
    Inherits IDisposable

#Region "Métodos"

    Function Obter(ByVal parCodigo As Short, ByVal parDataBasePPA As DAODatabase) As Cheque

    Function ObterSQLConsulta() As String

#End Region

End Interface
