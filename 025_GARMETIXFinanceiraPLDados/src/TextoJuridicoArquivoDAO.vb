' Maintains TEXTO_JURIDICO_ARQUIVO, whose rows hang off a texto jurídico through ID_TEXTO_JURIDICO
' and point to an attached file through ID_ARQUIVO_ANEXADO. It also looks up a generation path in
' DiretorioSistema. That lookup takes a separate database handle (parDataBaseIA), while the table
' methods take parDataBasePA. Adicionar returns only the helper's success flag and does not read
' back the new Id. A caller that needs the Id must reload the rows with ObterPoridTextoJuridico.
' Rows can be removed one at a time by Id or all together by parent text.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

Public Class TextoJuridicoArquivoDAO
    Implements ITextoJuridicoArquivoDAO

#Region "IDisposable Support"

    ''' <summary>
    ''' Nothing is held by the instance, so disposal only suppresses finalization.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region
    ''' <summary>
    ''' Returns the first row with that Id, or the default value when none exists.
    ''' </summary>
    Public Function ObterPorID(ByVal parid As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As TextoJuridicoArquivo Implements ITextoJuridicoArquivoDAO.ObterPorID

        ObterPorID = supEnumeraSQL(Of TextoJuridicoArquivo)(
                        "SELECT * FROM TEXTO_JURIDICO_ARQUIVO" +
                        " WHERE ID = " & parid,
                         DAO.dbUseDefaultCursor,
                         parDataBasePA
                        ).FirstOrDefault

    End Function
    ''' <summary>
    ''' ToList runs the query immediately and hands back a list. The list is empty when the text has
    ''' no attachments, and its order is whatever the database returns, since there is no ORDER BY.
    ''' </summary>
    Public Function ObterPoridTextoJuridico(ByVal paridTextoJuridico As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of TextoJuridicoArquivo) Implements ITextoJuridicoArquivoDAO.ObterPoridTextoJuridico

        ObterPoridTextoJuridico = supEnumeraSQL(Of TextoJuridicoArquivo)(
                        "SELECT * FROM TEXTO_JURIDICO_ARQUIVO" +
                        " WHERE ID_TEXTO_JURIDICO = " & paridTextoJuridico,
                         DAO.dbUseDefaultCursor,
                         parDataBasePA
                        ).ToList

    End Function
    ''' <summary>
    ''' Rows whose path is NULL are skipped, and TOP 1 without ORDER BY takes any one of the
    ''' remaining rows for that unidade gestora. The empty string after the column name is the
    ''' fallback passed to supValorSQL, and ToString turns the returned Object into the path text.
    ''' </summary>
    Public Function ObterDiretorioGeracao(parcdUG As Short, parDataBaseIA As VBLibrary.DAODatabase) As String Implements ITextoJuridicoArquivoDAO.ObterDiretorioGeracao
        ObterDiretorioGeracao = supValorSQL(
                        "SELECT TOP 1 dsCaminhoGeracaoArquivoTexto FROM DiretorioSistema " +
                        " WHERE cdUnidadeGestora = " & parcdUG &
                        "   AND dsCaminhoGeracaoArquivoTexto IS NOT NULL",
                        DAO.dbUseDefaultCursor,
                        parDataBaseIA,
                        "dsCaminhoGeracaoArquivoTexto",
                        ""
                        ).ToString
    End Function
    ''' <summary>
    ''' Natureza is converted with CStr and quoted like Nome by
    ''' fugAjustaConsultaSQLComStringApostrofo, so it is written as text. The two id columns go in
    ''' as bare numbers. The result is the helper's Boolean, not the stored row.
    ''' </summary>
    Public Function Adicionar(ByVal parTextoJuridicoArquivo As TextoJuridicoArquivo, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoArquivoDAO.Adicionar
        Return supExecutaSQL("INSERT INTO TEXTO_JURIDICO_ARQUIVO" +
                             "(" +
                             "   ID_TEXTO_JURIDICO" +
                             " , NOME" +
                             " , NATUREZA" +
                             " , ID_ARQUIVO_ANEXADO" +
                             ")" +
                             " VALUES " +
                             "(" &
                             "   " & parTextoJuridicoArquivo.idTextoJuridico &
                             " , " & parTextoJuridicoArquivo.Nome.fugAjustaConsultaSQLComStringApostrofo &
                             " , " & CStr(parTextoJuridicoArquivo.Natureza).fugAjustaConsultaSQLComStringApostrofo &
                             " , " & parTextoJuridicoArquivo.idArquivoAnexado &
                             ")",
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                            )
    End Function
    ''' <summary>
    ''' Overwrites all four columns, and the row is chosen by parTextoJuridicoArquivo.Id. The Id
    ''' must therefore already be loaded, because Adicionar never sets it.
    ''' </summary>
    Public Function Atualizar(ByVal parTextoJuridicoArquivo As TextoJuridicoArquivo, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoArquivoDAO.Atualizar
        Return supExecutaSQL("UPDATE TEXTO_JURIDICO_ARQUIVO" &
                             "  SET ID_TEXTO_JURIDICO = " & parTextoJuridicoArquivo.idTextoJuridico &
                             "    , NOME = " & parTextoJuridicoArquivo.Nome.fugAjustaConsultaSQLComStringApostrofo &
                             "    , NATUREZA = " & CStr(parTextoJuridicoArquivo.Natureza).fugAjustaConsultaSQLComStringApostrofo &
                             "    , ID_ARQUIVO_ANEXADO = " & parTextoJuridicoArquivo.idArquivoAnexado &
                             " WHERE ID = " & parTextoJuridicoArquivo.Id,
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                            )
    End Function
    ''' <summary>
    ''' Removes a single attachment row by its own Id.
    ''' </summary>
    Public Function Excluir(ByVal parId As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoArquivoDAO.Excluir
        Return supExecutaSQL("DELETE FROM TEXTO_JURIDICO_ARQUIVO WHERE ID = " & parId,
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                            )
    End Function
    ''' <summary>
    ''' Removes every attachment row of one texto jurídico in a single statement. The parent row in
    ''' TEXTO_JURIDICO is left untouched.
    ''' </summary>
    Public Function ExcluirPorIdTextoJuridico(ByVal parIdTextoJuridico As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoArquivoDAO.ExcluirPorIdTextoJuridico
        Return supExecutaSQL("DELETE FROM TEXTO_JURIDICO_ARQUIVO WHERE ID_TEXTO_JURIDICO = " & parIdTextoJuridico,
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                            )
    End Function
End Class
