' Disposable contract for bank account types scoped by parUF; Utilizar decides from parUF and an
' Int16 type without a database.
Imports VBLibrary
Imports System

Public Interface ITipoContaBancariaServico
    Inherits IDisposable

    Function Obter(ByVal parCodigo As Int32, ByVal parUF As String, ByVal parDataBasePPA As DAODatabase) As TipoContaBancariaViewModel
    Function Consultar(ByVal parUF As String, ByVal parDataBasePPA As DAODatabase) As TipoContaBancariaViewModel
    Function Utilizar(ByVal parUF As String, ByVal parTipo As Int16) As Boolean
End Interface
