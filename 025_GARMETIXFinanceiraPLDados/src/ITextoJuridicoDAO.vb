' Disposable contract for Dominio.TextoJuridico: fetch by id or by legal-basis id, add returning
' the stored object, update and delete, each against the PA database passed in.
Imports VBLibrary

Public Interface ITextoJuridicoDAO
    Inherits System.IDisposable


    Function ObterPorID(parid As Integer, parDataBasePA As DAODatabase) As Dominio.TextoJuridico

    Function ObterPorIdFundamentoLegal(paridFundamentoLegal As Integer, parDataBasePA As DAODatabase) As Dominio.TextoJuridico

    Function Adicionar(parTextoJuridico As Dominio.TextoJuridico, parDataBasePA As DAODatabase) As Dominio.TextoJuridico

    Function Atualizar(parTextoJuridico As Dominio.TextoJuridico, parDataBasePA As DAODatabase) As Boolean

    Function Excluir(parIdTextoJuridico As Integer, parDataBasePA As DAODatabase) As Boolean
End Interface
