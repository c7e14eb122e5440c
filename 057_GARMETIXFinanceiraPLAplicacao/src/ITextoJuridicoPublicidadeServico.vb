Imports VBLibrary

''' <summary>
''' Declares a disposable service for TextoJuridicoPublicidadeViewModel records tied to a
''' TextoJuridico, read singly or as a list and written or deleted in bulk.
''' </summary>
Public Interface ITextoJuridicoPublicidadeServico
    Inherits IDisposable

    Function ObterPorId(parid As Integer, parDataBasePPA As DAODatabase) As TextoJuridicoPublicidadeViewModel
    Function ObterPorIdTextoJuridico(parIdTextoJuridico As Integer, parDataBasePPA As DAODatabase) As Generic.List(Of TextoJuridicoPublicidadeViewModel)
    Function Adicionar(parIdTextoJuridico As Integer, parTextoJuridicoPublicidadeViewModel As Generic.List(Of TextoJuridicoPublicidadeViewModel), parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Receives two lists for the same TextoJuridico; Adicionar receives only one.
    ''' </summary>
    Function ControlaGravacao(parIdTextoJuridico As Integer, parTextoJuridicoPublicidadeViewModel As Generic.List(Of TextoJuridicoPublicidadeViewModel), parListaTextoJuridicoPublicidadeViewModel As Generic.List(Of TextoJuridicoPublicidadeViewModel), parDataBasePPA As DAODatabase) As Boolean
    Function Excluir(parid As Integer, parDataBasePPA As DAODatabase) As Boolean
    ''' <summary>
    ''' Deletes by parent id, where Excluir deletes one record by its id.
    ''' </summary>
    Function ExcluirPorIdTextoJuridico(paridTextoJuridico As Integer, parDataBasePPA As DAODatabase) As Boolean

End Interface
