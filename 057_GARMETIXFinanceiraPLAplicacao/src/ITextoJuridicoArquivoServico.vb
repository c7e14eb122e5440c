' Declares a disposable service for TextoJuridicoArquivoViewModel records of a TextoJuridico, with
' lookups by id or parent id, a directory lookup, and list-based writes and deletes.
Imports VBLibrary

Public Interface ITextoJuridicoArquivoServico
   Inherits IDisposable

   Function ObterPorId(parid As Integer, parDataBasePPA As DAODatabase) As TextoJuridicoArquivoViewModel
   Function ObterPorIdTextoJuridico(paridTextoJuridico As Integer, parDataBasePPA As DAODatabase) As Generic.List(Of TextoJuridicoArquivoViewModel)
   ''' <summary>
   ''' Keyed by a Short UG code and given parDataBaseIA, not the PPA database.
   ''' </summary>
   Function ObterDiretorioGeracao(parcdUG As Short, parDataBaseIA As DAODatabase) As String
   Function Adicionar(parIdTextoJuridico As Integer, parListaTextoJuridicoArquivoViewModel As Generic.List(Of TextoJuridicoArquivoViewModel), parDataBasePPA As DAODatabase) As Boolean
   ''' <summary>
   ''' Takes both a new list and an original list, so callers must supply both.
   ''' </summary>
   Function ControlaGavacao(parIdTextoJuridico As Integer, parListaTextoJuridicoArquivoViewModel As Generic.List(Of TextoJuridicoArquivoViewModel), TextoJuridicoArquivoOriginalViewModel As Generic.List(Of TextoJuridicoArquivoViewModel), parDataBasePPA As DAODatabase) As Boolean
   Function Excluir(parid As Integer, parDataBasePPA As DAODatabase) As Boolean
   Function ExcluirPorIdTextoJuridico(paridTextoJuridico As Integer, parDataBasePPA As DAODatabase) As Boolean

End Interface
