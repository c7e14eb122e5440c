' Disposable contract for files attached to a Dominio.TextoJuridico: fetch one by id or list all
' for a parent text, add, update, and delete either one file or every file of a parent text.
Imports VBLibrary

Public Interface ITextoJuridicoArquivoDAO
    Inherits System.IDisposable

    Function ObterPorID(parid As Integer, parDataBasePA As DAODatabase) As Dominio.TextoJuridicoArquivo

    Function ObterPoridTextoJuridico(paridTextoJuridico As Integer, parDataBasePA As DAODatabase) As ICollection(Of Dominio.TextoJuridicoArquivo)

    ''' <summary>
    ''' Only member taking an IA database and a unit code instead of a PA database; it returns a
    ''' directory path as a string.
    ''' </summary>
    Function ObterDiretorioGeracao(parcdUG As Short, parDataBaseIA As DAODatabase) As String

    Function Adicionar(parTextoJuridicoArquivo As Dominio.TextoJuridicoArquivo, parDataBasePA As DAODatabase) As Boolean

    Function Atualizar(parTextoJuridicoArquivo As Dominio.TextoJuridicoArquivo, parDataBasePA As DAODatabase) As Boolean

    Function Excluir(parId As Integer, parDataBasePA As DAODatabase) As Boolean

    Function ExcluirPorIdTextoJuridico(parIdTextoJuridico As Integer, parDataBasePA As DAODatabase) As Boolean
End Interface
