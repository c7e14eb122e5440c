' Reads and writes rows of SC_ORCAMENTO_TCE, one or more per fundamento legal, through the
' supEnumeraSQL, supExecutaSQL and supValorSQL helpers. Every data method takes the database
' handle from the caller, so the caller owns the connection and any transaction around these
' calls. Adicionar runs its INSERT and then reads @@IDENTITY on that same handle to fill the new
' Id. Reads and Excluir select rows by the fundamento legal id, while Atualizar selects a row by
' Id.
Imports GARMETIX.Financeira.PL.Dominio
Imports GARMETIX.Financeira.Utils
Imports SULibrary.modSUSQL

Public Class ScOrcamentoTceDAO
    Implements IScOrcamentoTceDAO

#Region "IDisposable Support"

    ''' <summary>
    ''' The class holds no fields or handles of its own, so disposing only suppresses finalization.
    ''' </summary>
    Sub Dispose() Implements IDisposable.Dispose
        GC.SuppressFinalize(Me)
    End Sub

#End Region
    ''' <summary>
    ''' Builds the WHERE clause from the integer id and returns the first mapped row, or the type's
    ''' default when no row matches.
    ''' </summary>
    Function ObterPorID(ByVal parId As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As ScOrcamentoTce Implements IScOrcamentoTceDAO.ObterPorID

        Return supEnumeraSQL(Of ScOrcamentoTce)(" SELECT * FROM SC_ORCAMENTO_TCE" +
                                             " WHERE ID = " & parId,
                                             DAO.dbUseDefaultCursor, parDataBasePA).FirstOrDefault

    End Function

    ''' <summary>
    ''' There is no ORDER BY, so when several rows share the fundamento legal id, which one comes
    ''' back is up to the database.
    ''' </summary>
    Function ObterPorIdFundamentoLegal(ByVal parIdFundamentoLegal As Integer, ByVal parDataBasePA As VBLibrary.DAODatabase) As ScOrcamentoTce Implements IScOrcamentoTceDAO.ObterPorIdFundamentoLegal

        Return supEnumeraSQL(Of ScOrcamentoTce)(" SELECT * FROM SC_ORCAMENTO_TCE" +
                                             " WHERE ID_FUNDAMENTO_LEGAL = " & parIdFundamentoLegal,
                                             DAO.dbUseDefaultCursor, parDataBasePA).FirstOrDefault

    End Function


    Public Function Adicionar(ByVal parScOrcamentoTce As ScOrcamentoTce, parDataBasePPA As VBLibrary.DAODatabase) As ScOrcamentoTce Implements IScOrcamentoTceDAO.Adicionar

        Dim verSql As String
        ' The {0} to {3} slots follow the column list in order. The two dates go through
        ' ToSqlComData and the protocol number through ToSqlComString, while the fundamento legal
        ' id is written as a bare number.
        verSql = String.Format("INSERT INTO SC_ORCAMENTO_TCE
                               (ID_FUNDAMENTO_LEGAL
                               ,DT_ENVIO_LEGISLATIVO
                               ,NR_PROTOCOLO_LEGISLATIVO
                               ,DT_DEVOLUCAO_LEGISLATIVO
                               )
                        VALUES 
                             ({0}
                             ,{1}
                             ,{2}
                             ,{3}
                             )",
                           parScOrcamentoTce.IdFundamentoLegal,
                           parScOrcamentoTce.DataEnvioLegislativo.ToSqlComData,
                           parScOrcamentoTce.NumeroProtocoloLegislativo.ToSqlComString,
                           parScOrcamentoTce.DataDevolucaoLegislativo.ToSqlComData
                           )

        ' A failed insert is passed to sugRepassaMensagemExcecaoBD before any identity lookup.
        If Not supExecutaSQL(verSql,
                             DAO.dbUseDefaultCursor,
                             parDataBasePPA) Then TratamentoExcecoes.sugRepassaMensagemExcecaoBD()

        ' This must run right after the INSERT and on the same handle, because @@IDENTITY returns
        ' the last identity value generated on that connection. For example, if the insert created
        ' row 57, Id becomes 57. When no ID value comes back, the fallback -1 is stored.
        parScOrcamentoTce.Id = CInt(supValorSQL("SELECT @@IDENTITY AS ID",
                                           DAO.dbUseDefaultCursor,
                                           parDataBasePPA,
                                           "ID",
                                           -1))
        Return parScOrcamentoTce

    End Function

    ''' <summary>
    ''' All four columns are overwritten from the object, and the row is chosen by Id. Unlike
    ''' Adicionar, failure is reported only through the returned Boolean.
    ''' </summary>
    Public Function Atualizar(ByVal parScOrcamentoTce As ScOrcamentoTce, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IScOrcamentoTceDAO.Atualizar

        Dim verSQLUpdate As String

        verSQLUpdate = String.Format("UPDATE SC_ORCAMENTO_TCE 
                      SET ID_FUNDAMENTO_LEGAL = {0}
                          ,DT_ENVIO_LEGISLATIVO = {1}
                          ,NR_PROTOCOLO_LEGISLATIVO = {2}
                          ,DT_DEVOLUCAO_LEGISLATIVO = {3}
                    WHERE ID = {4}",
                             parScOrcamentoTce.IdFundamentoLegal,
                             parScOrcamentoTce.DataEnvioLegislativo.ToSqlComData,
                             parScOrcamentoTce.NumeroProtocoloLegislativo.ToSqlComString,
                             parScOrcamentoTce.DataDevolucaoLegislativo.ToSqlComData,
                             parScOrcamentoTce.Id
                            )

        Return supExecutaSQL(verSQLUpdate,
                             DAO.dbUseDefaultCursor,
                             parDataBasePPA)
    End Function

    ''' <summary>
    ''' Deletes by ID_FUNDAMENTO_LEGAL rather than by Id, so every row of that fundamento legal goes
    ''' in one statement.
    ''' </summary>
    Public Function Excluir(ByVal parIdFundamentoLegal As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IScOrcamentoTceDAO.Excluir

        Return supExecutaSQL("DELETE FROM SC_ORCAMENTO_TCE WHERE ID_FUNDAMENTO_LEGAL = " & parIdFundamentoLegal,
                             DAO.dbUseDefaultCursor,
                             parDataBasePPA)
    End Function

End Class
