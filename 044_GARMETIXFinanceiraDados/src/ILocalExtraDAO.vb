' Declares add, read, delete and update of LocalExtra, with reads and deletes keyed by a Short
' unidade gestora and an Integer fornecedor code. Unlike every other DAO contract here, it does
' not inherit IDisposable, so a Using block cannot take it through this interface type.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary

''' <summary>
''' Contrato de acesso a dados implementado por LocalExtraDAO.
''' </summary>
Public Interface ILocalExtraDAO

    Function Adicionar(parLocalExtra As Dominio.LocalExtra, parDataBasePPA As DAODatabase) As Boolean
    Function Obter(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As LocalExtra
    Function Excluir(parCodigoUnidadeGestora As Short, parCodigoFornecedor As Integer, parDataBasePPA As DAODatabase) As Boolean
    Function Atualizar(parLocalExtra As Dominio.LocalExtra, parDataBasePPA As DAODatabase) As Boolean

End Interface
