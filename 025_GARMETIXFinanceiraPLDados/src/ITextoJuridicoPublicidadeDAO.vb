' Disposable contract for Dominio.TextoJuridicoPublicidade entries under a TextoJuridico: fetch
' one by id or list all for a parent text, add, update, and delete one by id or every entry
' belonging to a parent text.
Imports VBLibrary

Public Interface ITextoJuridicoPublicidadeDAO
    Inherits System.IDisposable

    Function ObterPorID(parid As Integer, parDataBasePA As DAODatabase) As Dominio.TextoJuridicoPublicidade

    Function ObterPorIdTextoJuridico(paridTextoJuridico As Integer, parDataBasePA As DAODatabase) As ICollection(Of Dominio.TextoJuridicoPublicidade)

    Function Adicionar(parTextoJuridicoPublicidade As Dominio.TextoJuridicoPublicidade, parDataBasePA As DAODatabase) As Boolean

    Function Atualizar(parTextoJuridicoPublicidade As Dominio.TextoJuridicoPublicidade, parDataBasePA As DAODatabase) As Boolean

    Function Excluir(parId As Integer, parDataBasePA As DAODatabase) As Boolean

    Function ExcluirPoridTextoJuridico(parIdTextoJuridico As Integer, parDataBasePA As DAODatabase) As Boolean
End Interface
