' Stores the publication entries of a texto jurídico in TEXTO_JURIDICO_PUBLICIDADE. Each entry has
' a date, a caller-supplied sequence number, a medium type, a vehicle name and a URL.
' ObterPorIdTextoJuridico returns a text's entries sorted by NUMERO_SEQUENCIAL. Adicionar and
' Atualizar format the date with fugAjustaConsultaSQLComData, quote the two strings with
' fugAjustaConsultaSQLComStringApostrofo, and write the numbers bare. Adicionar returns only the
' success flag and does not set the new Id. Deletion works per entry by Id or for all entries of
' one text.
Imports System.Collections.Generic
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

Public Class TextoJuridicoPublicidadeDAO
    Implements ITextoJuridicoPublicidadeDAO

#Region "IDisposable Support"

    ''' <summary>
    ''' No resources are owned, so Dispose just suppresses finalization.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region
    ''' <summary>
    ''' Returns the entry with that Id, or the default value when none matches.
    ''' </summary>
    Public Function ObterPorID(ByVal parid As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As TextoJuridicoPublicidade Implements ITextoJuridicoPublicidadeDAO.ObterPorID
        ObterPorID = supEnumeraSQL(Of TextoJuridicoPublicidade)(
                                "SELECT * FROM TEXTO_JURIDICO_PUBLICIDADE" +
                                " WHERE ID = " & parid,
                                 DAO.dbUseDefaultCursor,
                                 parDataBasePA
                                ).FirstOrDefault
    End Function
    ''' <summary>
    ''' Results are sorted ascending by NUMERO_SEQUENCIAL. For example, entries stored with sequence
    ''' numbers 3, 1 and 2 come back as 1, 2, 3. Equal sequence numbers come back in an unspecified
    ''' order, and the list is empty when the text has no entries.
    ''' </summary>
    Public Function ObterPorIdTextoJuridico(ByVal paridTextoJuridico As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As System.Collections.Generic.ICollection(Of TextoJuridicoPublicidade) Implements ITextoJuridicoPublicidadeDAO.ObterPorIdTextoJuridico
        ObterPorIdTextoJuridico = supEnumeraSQL(Of TextoJuridicoPublicidade)(
                                "SELECT * FROM TEXTO_JURIDICO_PUBLICIDADE" +
                                " WHERE ID_TEXTO_JURIDICO = " & paridTextoJuridico &
                                " ORDER BY NUMERO_SEQUENCIAL",
                                 DAO.dbUseDefaultCursor,
                                 parDataBasePA
                                ).ToList
    End Function
    ''' <summary>
    ''' NUMERO_SEQUENCIAL is written exactly as the caller set it, because this method neither
    ''' computes nor checks it. The ordering in ObterPorIdTextoJuridico depends on the caller
    ''' assigning it.
    ''' </summary>
    Public Function Adicionar(ByVal parTextoJuridicoPublicidade As TextoJuridicoPublicidade, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeDAO.Adicionar
        Return supExecutaSQL("INSERT INTO TEXTO_JURIDICO_PUBLICIDADE" +
                             "(" +
                             "   ID_TEXTO_JURIDICO" +
                             " , DATA_PUBLICACAO" +
                             " , NUMERO_SEQUENCIAL" +
                             " , TIPO_MEIO_COMUNICACAO" +
                             " , NOME_VEICULO_COMUNICACAO" +
                             " , URL" +
                             ")" +
                             " VALUES " +
                             "(" &
                             "   " & parTextoJuridicoPublicidade.idTextoJuridico &
                             " , " & parTextoJuridicoPublicidade.DataPublicacao.fugAjustaConsultaSQLComData &
                             " , " & parTextoJuridicoPublicidade.NumeroSequencial &
                             " , " & parTextoJuridicoPublicidade.TipoMeioComunicacao &
                             " , " & parTextoJuridicoPublicidade.NomeVeiculoComunicacao.fugAjustaConsultaSQLComStringApostrofo &
                             " , " & parTextoJuridicoPublicidade.Url.fugAjustaConsultaSQLComStringApostrofo &
                             ")",
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                            )
    End Function
    ''' <summary>
    ''' All six data columns are overwritten, and the entry is matched by its Id. Changing
    ''' NumeroSequencial here moves the entry within the ordered list.
    ''' </summary>
    Public Function Atualizar(ByVal parTextoJuridicoPublicidade As TextoJuridicoPublicidade, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeDAO.Atualizar
        Return supExecutaSQL("UPDATE TEXTO_JURIDICO_PUBLICIDADE" &
                             "  SET ID_TEXTO_JURIDICO = " & parTextoJuridicoPublicidade.idTextoJuridico &
                             "    , DATA_PUBLICACAO = " & parTextoJuridicoPublicidade.DataPublicacao.fugAjustaConsultaSQLComData &
                             "    , NUMERO_SEQUENCIAL = " & parTextoJuridicoPublicidade.NumeroSequencial &
                             "    , TIPO_MEIO_COMUNICACAO = " & parTextoJuridicoPublicidade.TipoMeioComunicacao &
                             "    , NOME_VEICULO_COMUNICACAO = " & parTextoJuridicoPublicidade.NomeVeiculoComunicacao.fugAjustaConsultaSQLComStringApostrofo &
                             "    , URL = " & parTextoJuridicoPublicidade.Url.fugAjustaConsultaSQLComStringApostrofo &
                             " WHERE ID = " & parTextoJuridicoPublicidade.Id,
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                            )
    End Function
    ''' <summary>
    ''' Removes one publication entry by its own Id.
    ''' </summary>
    Public Function Excluir(ByVal parIdTextoJuridicoPublicidade As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeDAO.Excluir
        Return supExecutaSQL("DELETE FROM TEXTO_JURIDICO_PUBLICIDADE WHERE ID = " & parIdTextoJuridicoPublicidade,
                         DAO.dbUseDefaultCursor,
                         parDataBasePA
                        )
    End Function
    ''' <summary>
    ''' Removes all publication entries of one texto jurídico in a single statement.
    ''' </summary>
    Public Function ExcluirPoridTextoJuridico(ByVal parIdTextoJuridico As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoPublicidadeDAO.ExcluirPoridTextoJuridico
        Return supExecutaSQL("DELETE FROM TEXTO_JURIDICO_PUBLICIDADE WHERE ID_TEXTO_JURIDICO = " & parIdTextoJuridico,
                         DAO.dbUseDefaultCursor,
                         parDataBasePA
                        )
    End Function
End Class
