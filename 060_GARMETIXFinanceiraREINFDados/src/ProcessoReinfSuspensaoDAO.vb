' Writes and reads PROCESSO_SUSPENSAO_REINF rows, the suspension indicatives attached to a REINF
' process, and finds which indicative is current for a process. Each method builds an SQL string
' and runs it through supExecutaSQL or supConsultaSQL. A False result becomes a DataException
' carrying the library's ODBC error message, so a method that returns has succeeded. Reads turn
' recordset rows into ProcessoReinfSuspensao objects and close the recordset in a Finally block on
' every path. Remover deletes only rows with ID_STATUS 0, so rows with status 1, which the report
' labels Enviado, are kept.
Imports System.Data.Odbc
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Utils

Public Class ProcessoReinfSuspensaoDAO : Implements IProcessoReinfSuspensaoDAO

    Public Function Atualizar(parProcesso As GARMETIX.Financeira.REINF.Dominio.ProcessoReinfSuspensao, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements IProcessoReinfSuspensaoDAO.Atualizar
        Dim dsSQL As String

        ' Every column, ID_PROCESSO included, is overwritten from the object, and the row is
        ' matched only by Id. Text fields go through ToSqlComString and dates through
        ' ToSqlComData, while IdProcesso, cdIndicativo and Id use their default formatting.
        dsSQL = String.Format("UPDATE PROCESSO_SUSPENSAO_REINF SET 
                     ID_PROCESSO = {0} 
                     ,CD_INDICATIVO = {1} 
                     ,ID_SUSPENSAO = {2} 
                     ,DATA_DECISAO = {3} 
                     ,ID_DEPOSITO = {4} 
                     ,DATA_ALTERACAO = {5} 
                     ,ID_SITUACAO = {6} 
                     ,ID_STATUS = {7} 
                  WHERE ID = {8}",
            parProcesso.IdProcesso,
            parProcesso.cdIndicativo,
            parProcesso.IdSuspensao.ToSqlComString,
            parProcesso.DataDecisao.ToSqlComData,
            parProcesso.IdDeposito.ToSqlComString,
            parProcesso.DataAlteracao.ToSqlComData,
            parProcesso.IdSituacao.ToSqlComString,
            parProcesso.IdStatus.GetHashCode(),
            parProcesso.Id)

        ' A False return becomes an exception, so True is the only value callers ever receive.
        If Not supExecutaSQL(dsSQL, 128, parDataBasePPA) Then
            Throw New DataException(SULibrary.modSUSQL.glbMensagemErroODBC)
        End If

        Return True
    End Function

    Public Function Adicionar(parProcesso As GARMETIX.Financeira.REINF.Dominio.ProcessoReinfSuspensao, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements GARMETIX.Financeira.REINF.Dados.IProcessoReinfSuspensaoDAO.Adicionar
        Dim dsSQL As String

        ' ID is not in the column list, so this method never sets it. The placeholders {0} to {7}
        ' are positional and must follow the column order exactly.
        dsSQL = String.Format("INSERT INTO PROCESSO_SUSPENSAO_REINF
                    (
                     ID_PROCESSO 
                    ,CD_INDICATIVO 
                    ,ID_SUSPENSAO 
                    ,DATA_DECISAO 
                    ,ID_DEPOSITO 
                    ,DATA_ALTERACAO 
                    ,ID_SITUACAO 
                    ,ID_STATUS 
                    )
                VALUES 
                    (
                      {0} 
                     ,{1} 
                     ,{2} 
                     ,{3} 
                     ,{4} 
                     ,{5} 
                     ,{6} 
                     ,{7}  
                   )",
            parProcesso.IdProcesso,
            parProcesso.cdIndicativo,
            parProcesso.IdSuspensao.ToSqlComString,
            parProcesso.DataDecisao.ToSqlComData,
            parProcesso.IdDeposito.ToSqlComString,
            parProcesso.DataAlteracao.ToSqlComData,
            parProcesso.IdSituacao.ToSqlComString,
            parProcesso.IdStatus.GetHashCode())

        If Not supExecutaSQL(dsSQL, 128, parDataBasePPA) Then
            Throw New DataException(SULibrary.modSUSQL.glbMensagemErroODBC)
        End If

        Return True

    End Function

    Public Function Remover(parIDProcesso As Integer, parDataBasePPA As VBLibrary.DAODatabase) As Boolean Implements GARMETIX.Financeira.REINF.Dados.IProcessoReinfSuspensaoDAO.Remover
        Dim dsSQL As String

        ' Only this process's rows with ID_STATUS 0 are deleted, and rows with any other status
        ' stay.
        dsSQL = String.Format("DELETE FROM PROCESSO_SUSPENSAO_REINF 
                    WHERE ID_PROCESSO = {0}
                    AND ID_STATUS = 0",
                parIDProcesso)

        If Not supExecutaSQL(dsSQL, 128, parDataBasePPA) Then
            Throw New DataException(SULibrary.modSUSQL.glbMensagemErroODBC)
        End If

        Return True

    End Function

    Public Function Obter(parIDProcesso As Integer, parDatabasePPA As DAODatabase) As ICollection(Of Dominio.ProcessoReinfSuspensao) Implements IProcessoReinfSuspensaoDAO.Obter
        Dim dao_rs As DAORecordset = Nothing
        Dim dsSQL As String

        Dim arrListSuspensao As New List(Of Dominio.ProcessoReinfSuspensao)


        Try

            ' The aliases give the columns the member names that Atualizar and Adicionar read from
            ' the object, and these names are what AsEnumerable(Of ProcessoReinfSuspensao)
            ' receives.
            dsSQL = String.Format("SELECT id
                            , id_processo As IdProcesso
                            , cd_indicativo As cdIndicativo
                            , id_suspensao As IdSuspensao
                            , data_decisao As DataDecisao
                            , id_deposito As IdDeposito
                            , data_alteracao As DataAlteracao
                            , id_situacao As IdSituacao
                            , id_status As IdStatus
                        FROM PROCESSO_SUSPENSAO_REINF WHERE ID_PROCESSO = {0} ", parIDProcesso)

            If Not supConsultaSQL(dsSQL, 128, parDatabasePPA, dao_rs) Then
                Throw New DataException(SULibrary.modSUSQL.glbMensagemErroODBC)
            End If


            ' Rows are copied into a List inside the Try, so the returned collection does not
            ' depend on the recordset that Finally closes. A process with no rows gives an empty
            ' list.
            For Each suspensaoIndicativo In dao_rs.AsEnumerable(Of Dominio.ProcessoReinfSuspensao)()

                arrListSuspensao.Add(suspensaoIndicativo)

            Next

            Return arrListSuspensao

        Finally
            If dao_rs IsNot Nothing Then dao_rs.Close()
        End Try

    End Function

    Public Function Obter(parIDProcesso As Integer, parIdSuspensao As String, parcdIndicativo As Integer, parDatabasePPA As DAODatabase) As Dominio.ProcessoReinfSuspensao Implements IProcessoReinfSuspensaoDAO.Obter
        Dim dao_rs As DAORecordset = Nothing
        Dim dsSQL As String

        Try

            ' Filters by process only and sorts by data_alteracao ascending. FirstOrDefault
            ' therefore yields the row with the earliest alteration date, or the type's default
            ' value when the process has no rows.
            dsSQL = String.Format("SELECT id
                            , id_processo As IdProcesso
                            , cd_indicativo As cdIndicativo
                            , id_suspensao As IdSuspensao
                            , data_decisao As DataDecisao
                            , id_deposito As IdDeposito
                            , data_alteracao As DataAlteracao
                            , id_situacao As IdSituacao
                            , id_status As IdStatus
                        FROM PROCESSO_SUSPENSAO_REINF WHERE ID_PROCESSO = {0} ORDER BY data_alteracao", parIDProcesso)

            If Not supConsultaSQL(dsSQL, 128, parDatabasePPA, dao_rs) Then
                Throw New DataException(SULibrary.modSUSQL.glbMensagemErroODBC)
            End If

            Obter = dao_rs.AsEnumerable(Of Dominio.ProcessoReinfSuspensao)().FirstOrDefault

        Finally
            If dao_rs IsNot Nothing Then dao_rs.Close()
        End Try

    End Function

    ''' <summary>
    ''' Busca último indicativo de suspensão do processo
    ''' </summary>
    Public Function ObterUltimoIndicativoSuspensao(parNrProcesso As String, parDatabasePPA As VBLibrary.DAODatabase) As Integer Implements IProcessoReinfSuspensaoDAO.ObterUltimoIndicativoSuspensao
        Dim dao_rs As DAORecordset = Nothing

        Try
            ' For each matching process, the correlated subquery takes the latest DATA_DECISAO
            ' among its suspensions. For example, with decisions on days D1 < D2 carrying
            ' indicatives 10 and 20, only the D2 row qualifies and 20 is returned. NR_PROCESSO is
            ' quoted through ToSqlComString.
            If Not supConsultaSQL(String.Format("SELECT ID_SUSPENSAO FROM PROCESSO_REINF A 
                        INNER JOIN PROCESSO_SUSPENSAO_REINF B ON  A.ID = B.ID_PROCESSO 
                        WHERE NR_PROCESSO = {0}
                        AND DATA_DECISAO = (SELECT MAX(DATA_DECISAO) 
                                                    FROM PROCESSO_SUSPENSAO_REINF C WHERE C.ID_PROCESSO = A.ID)", parNrProcesso.ToSqlComString), 128, parDatabasePPA, dao_rs) Then
                Throw New DataException(SULibrary.modSUSQL.glbMensagemErroODBC)
            End If

            ' If two suspensions share the latest decision date, both rows come back and the value
            ' is read from the row the recordset is positioned on.
            ObterUltimoIndicativoSuspensao = dao_rs("ID_SUSPENSAO").Value
        Finally
            If dao_rs IsNot Nothing Then dao_rs.Close()
        End Try

    End Function

    ''' <summary>
    ''' NOVA ADEQUAÇÃO DA TELA EM 07/07/2023
    ''' Função utilizada para obter o indicativo de suspensão utilizando os campos necessários para atualização do indicativo de suspensão
    ''' </summary>
    Public Function ObterUltimoIndSuspensaoValido(parIdProcesso As Integer, parDatabasePPA As VBLibrary.DAODatabase) As String Implements IProcessoReinfSuspensaoDAO.ObterUltimoIndSuspensaoValido
        Dim dao_rs As DAORecordset = Nothing

        Try
            ' Chooses by highest ID rather than by date, and ignores rows whose ID_SUSPENSAO is
            ' 92. For example, rows ID 5 with 10 and ID 7 with 92 give MAX(ID) 5, so "10" is
            ' returned.
            If Not supConsultaSQL(String.Format("SELECT A.ID_SUSPENSAO 
                         FROM PROCESSO_SUSPENSAO_REINF A
                        WHERE A.ID_PROCESSO = {0}
                        AND A.ID = (SELECT MAX(ID) 
                                      FROM PROCESSO_SUSPENSAO_REINF B 
                                     WHERE B.ID_PROCESSO = A.ID_PROCESSO  
                                       AND B.ID_SUSPENSAO <> 92)", parIdProcesso), 128, parDatabasePPA, dao_rs) Then
                Throw New DataException(SULibrary.modSUSQL.glbMensagemErroODBC)
            End If

            ObterUltimoIndSuspensaoValido = dao_rs("ID_SUSPENSAO").Value
        Finally
            If dao_rs IsNot Nothing Then dao_rs.Close()
        End Try

    End Function

End Class
