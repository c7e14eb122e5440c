' Maintains the creditors, each a code plus UG_CREDOR, attached to a REINF process in
' PROCESSO_CONTRIBUINTE_REINF. Rows are added one at a time, but they are read and deleted as a
' whole set by process id. Adicionar and Excluir report failure as the Boolean from supExecutaSQL
' rather than throwing.
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class ProcessoReinfContribuinteDAO
    Implements IProcessoReinfContribuinteDAO, IDisposable

#Region "Métodos Públicos"

    Public Sub Dispose() Implements IProcessoReinfContribuinteDAO.Dispose
        GC.SuppressFinalize(Me)
    End Sub

    Function Adicionar(parProcessoContribuinte As ProcessoReinfContribuinte, parDataBasePPA As DAODatabase) As Boolean Implements IProcessoReinfContribuinteDAO.Adicionar

        Dim sql As String

        sql = String.Format("INSERT INTO PROCESSO_CONTRIBUINTE_REINF
                               (ID_PROCESSO, 
                                CD_CREDOR, 
                                UG_CREDOR)
                        VALUES 
                               ({0},
                                {1},
                                {2})", parProcessoContribuinte.IdProcesso,
                                       parProcessoContribuinte.CodigoCredor,
                                       parProcessoContribuinte.CodigoUnidadeGestoraCredor)


        ' No key is read back after the insert, unlike the Adicionar methods of the other DAOs.
        Adicionar = supExecutaSQL(sql, 128, parDataBasePPA)

    End Function

    Function Obter(parProcessoID As Integer, parDatabasePPA As DAODatabase) As List(Of ProcessoReinfContribuinte) Implements IProcessoReinfContribuinteDAO.Obter
        Dim lSql As String

        ' SELECT * means the mapping depends on the table's column names as they are.
        lSql = String.Format("SELECT * 
                     FROM PROCESSO_CONTRIBUINTE_REINF 
                    WHERE ID_PROCESSO = {0}", parProcessoID)

        ' A process with no creditors gives an empty list.
        Return supEnumeraSQL(Of ProcessoReinfContribuinte)(lSql, 512, parDatabasePPA).ToList

    End Function
#End Region

    ''' <summary>
    ''' It is declared Private yet implements the interface member, so it can only be reached
    ''' through an IProcessoReinfContribuinteDAO reference. It deletes every creditor of the process
    ''' in one statement.
    ''' </summary>
    Private Function Excluir(parProcessoID As Integer, parDatabasePPA As DAODatabase) As Boolean Implements IProcessoReinfContribuinteDAO.Excluir
        Dim lSql As String

        lSql = String.Format("DELETE FROM PROCESSO_CONTRIBUINTE_REINF WHERE ID_PROCESSO = {0}", parProcessoID)

        Return supExecutaSQL(lSql, 512, parDatabasePPA)

    End Function

End Class
