' Declares reads of ElencoPadrao by code or as a full List, an insert, and ObterSQLConsulta, which
' takes no arguments and returns a String.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por ElencoPadraoDAO.
''' </summary>
Public Interface IElencoPadraoDAO
    Inherits IDisposable

    Function Obter(parCodigo As Integer, parDataBasePPA As VBLibrary.DAODatabase) As ElencoPadrao
    Function ObterTodos(parDataBasePPA As VBLibrary.DAODatabase) As List(Of ElencoPadrao)
    Function ObterSQLConsulta() As String
    Function Adicionar(parElenco As ElencoPadrao, parDataBasePPA As VBLibrary.DAODatabase) As Boolean

End Interface
