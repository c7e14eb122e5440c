' Maintains TEXTO_JURIDICO, the parent row per fundamento legal that the attachment and
' publication DAOs refer to through ID_TEXTO_JURIDICO. Reads go by Id or by fundamento legal.
' Adicionar inserts the row, throws DataException with glbMensagemErroODBC if the insert fails,
' and then fills the new Id from @@IDENTITY on the same handle. Excluir deletes only this table's
' row and does not touch child rows in the other tables.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

Public Class TextoJuridicoDAO
    Implements ITextoJuridicoDAO
#Region "IDisposable Support"

    ''' <summary>
    ''' With no owned resources, Dispose only suppresses finalization.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region
    ''' <summary>
    ''' The first matching row is returned, or the default value when the Id does not exist.
    ''' </summary>
    Public Function ObterPorID(ByVal parid As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As TextoJuridico Implements ITextoJuridicoDAO.ObterPorID
        ObterPorID = supEnumeraSQL(Of TextoJuridico)(
                                "SELECT * FROM TEXTO_JURIDICO" +
                                " WHERE ID = " & parid,
                                 DAO.dbUseDefaultCursor,
                                 parDataBasePA
                                ).FirstOrDefault
    End Function
    ''' <summary>
    ''' There is no ORDER BY, so if several texts share a fundamento legal, the one returned is
    ''' unspecified.
    ''' </summary>
    Public Function ObterPorIdFundamentoLegal(ByVal paridFundamentoLegal As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As TextoJuridico Implements ITextoJuridicoDAO.ObterPorIdFundamentoLegal
        ObterPorIdFundamentoLegal = supEnumeraSQL(Of TextoJuridico)(
                                "SELECT * FROM TEXTO_JURIDICO" +
                                " WHERE ID_FUNDAMENTO_LEGAL = " & paridFundamentoLegal,
                                 DAO.dbUseDefaultCursor,
                                 parDataBasePA
                                ).FirstOrDefault
    End Function
    ''' <summary>
    ''' Tipo and Natureza are concatenated as bare values. ControleInterno and
    ''' IndicadorTextoOriginal pass through fugAjustaConsultaSQLComString. A failed insert throws
    ''' here, so the identity read below runs only after a successful insert.
    ''' </summary>
    Public Function Adicionar(ByVal parTextoJuridico As TextoJuridico, ByVal parDataBasePA As VBLibrary.DAODatabase) As TextoJuridico Implements ITextoJuridicoDAO.Adicionar
        If Not supExecutaSQL("INSERT INTO TEXTO_JURIDICO" +
                             "(" +
                             "   ID_FUNDAMENTO_LEGAL" +
                             " , TIPO" +
                             " , NATUREZA" +
                             " , CONTROLE_INTERNO" +
                             " , INDICADOR_TEXTO_ORIGINAL" +
                             ")" +
                             " VALUES " +
                             "(" &
                             "   " & parTextoJuridico.IdFundamentoLegal &
                             " , " & parTextoJuridico.Tipo &
                             " , " & parTextoJuridico.Natureza &
                             " , " & parTextoJuridico.ControleInterno.fugAjustaConsultaSQLComString &
                             " , " & parTextoJuridico.IndicadorTextoOriginal.fugAjustaConsultaSQLComString &
                             ")",
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                            ) Then Throw New System.Data.DataException(glbMensagemErroODBC)

        ' @@IDENTITY is read on the same handle directly after the insert, so it gives the Id just
        ' generated on that connection. If no ID value comes back, the fallback -1 is stored.
        parTextoJuridico.Id = CInt(supValorSQL("SELECT @@IDENTITY AS ID",
                                           DAO.dbUseDefaultCursor,
                                           parDataBasePA,
                                           "ID",
                                           -1))

        ' The same object that came in is returned, now carrying its Id.
        Return parTextoJuridico
    End Function
    ''' <summary>
    ''' Rewrites every column except Id, matching the row by parTextoJuridico.Id. Failure is
    ''' reported only by the returned Boolean, not by an exception.
    ''' </summary>
    Public Function Atualizar(ByVal parTextoJuridico As TextoJuridico, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoDAO.Atualizar
        Return supExecutaSQL("UPDATE TEXTO_JURIDICO" &
                             "  SET ID_FUNDAMENTO_LEGAL = " & parTextoJuridico.IdFundamentoLegal &
                             "    , TIPO = " & parTextoJuridico.Tipo &
                             "    , NATUREZA = " & parTextoJuridico.Natureza &
                             "    , CONTROLE_INTERNO = " & parTextoJuridico.ControleInterno.fugAjustaConsultaSQLComString &
                             "    , INDICADOR_TEXTO_ORIGINAL = " & parTextoJuridico.IndicadorTextoOriginal.fugAjustaConsultaSQLComString &
                             " WHERE ID = " & parTextoJuridico.Id,
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                            )
    End Function
    ''' <summary>
    ''' Deletes the parent row only. Rows in TEXTO_JURIDICO_ARQUIVO and TEXTO_JURIDICO_PUBLICIDADE
    ''' have their own ExcluirPor… methods in their DAOs.
    ''' </summary>
    Public Function Excluir(ByVal parIdTextoJuridico As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As Boolean Implements ITextoJuridicoDAO.Excluir
        Return supExecutaSQL("DELETE FROM TEXTO_JURIDICO WHERE ID = " & parIdTextoJuridico,
                             DAO.dbUseDefaultCursor,
                             parDataBasePA
                    )
    End Function
End Class
