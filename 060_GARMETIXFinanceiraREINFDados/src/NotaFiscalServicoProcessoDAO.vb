' Stores and reads the links between service invoices and REINF processes in
' NOTA_FISCAL_SERVICO_PROCESSO. Each method builds its SQL text and hands it, with the caller's
' DAODatabase, to supExecutaSQL, supValorSQL or supEnumeraSQL. Adicionar inserts a link and then
' reads @@IDENTITY on the same database, so the new key lands on the caller's object; that is why
' the object is passed ByRef. ExisteNotaProcesso is built on Obter, and Remover clears every link
' of one invoice at once.
Imports GARMETIX.Financeira.REINF.Dominio
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Public Class NotaFiscalServicoProcessoDAO
    Implements INotaFiscalServicoProcessoDAO

    Public Function Adicionar(ByRef parNotaFiscalServicoProcesso As NotaFiscalServicoProcesso, parDataBasePPA As DAODatabase) As Boolean Implements INotaFiscalServicoProcessoDAO.Adicionar

        Dim sql As String

        sql = String.Format("INSERT INTO NOTA_FISCAL_SERVICO_PROCESSO
                    (
                          ID_NOTA_FISCAL_SERVICO
                         ,ID_PROCESSO_REINF
                     )
                VALUES 
                    (
                     {0}
                     ,{1})", parNotaFiscalServicoProcesso.ID_NOTA_FISCAL_SERVICO,
                parNotaFiscalServicoProcesso.ID_PROCESSO_REINF)

        ' A False result becomes a DataException carrying glbMensagemErroODBC, so the method
        ' either returns True or throws.
        If Not supExecutaSQL(sql, 128, parDataBasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        ' @@IDENTITY is read on the same parDataBasePPA right after the insert so it yields the
        ' key just generated, and -1 is passed as the last argument of supValorSQL.
        parNotaFiscalServicoProcesso.Id = supValorSQL("SELECT @@IDENTITY AS ID", 512, parDataBasePPA, "ID", -1)

        Return True

    End Function
    Public Function Remover(parNotaFiscalServicoProcesso As Integer, parDataBasePPA As DAODatabase) As Boolean Implements INotaFiscalServicoProcessoDAO.Remover

        Dim sql As String

        ' The filter is on the invoice column, not the link's own ID, so every process linked to
        ' that invoice is removed in one statement.
        sql = String.Format("DELETE FROM NOTA_FISCAL_SERVICO_PROCESSO 
                    WHERE ID_NOTA_FISCAL_SERVICO = {0}", parNotaFiscalServicoProcesso)


        If Not supExecutaSQL(sql, 512, parDataBasePPA) Then
            Throw New DataException(glbMensagemErroODBC)
        End If

        Return True

    End Function

    Public Function Obter(parNrNota As Double, parIdProcesso As Integer, parDatabasePPA As DAODatabase) As NotaFiscalServicoProcesso Implements INotaFiscalServicoProcessoDAO.Obter

        Dim sql As String
        Dim rs As DAORecordset = Nothing

        Try
            sql = String.Format("SELECT ID, ID_NOTA_FISCAL_SERVICO, ID_PROCESSO_REINF FROM NOTA_FISCAL_SERVICO_PROCESSO 
                        WHERE ID_NOTA_FISCAL_SERVICO = {0}
                        AND ID_PROCESSO_REINF = {1}", parNrNota, parIdProcesso)

            ' Gives the first mapped row, or Nothing when no link matches the invoice and process
            ' pair.
            Obter = supEnumeraSQL(Of NotaFiscalServicoProcesso)(sql, 512, parDatabasePPA).FirstOrDefault

        Finally

            If rs IsNot Nothing Then
                rs.Close()
            End If

        End Try
    End Function

    Public Function ExisteNotaProcesso(parIdNota As Double, parIdProcesso As Integer, parDataBasePPA As DAODatabase) As Boolean Implements INotaFiscalServicoProcessoDAO.ExisteNotaProcesso

        Dim objNotaFiscalServicoProcesso As NotaFiscalServicoProcesso

        objNotaFiscalServicoProcesso = Obter(parIdNota, parIdProcesso, parDataBasePPA)

        ' True exactly when Obter found a row for the pair.
        ExisteNotaProcesso = (objNotaFiscalServicoProcesso IsNot Nothing)
    End Function

    Public Function ObterLista(parIdNrNota As Double, parDatabasePPA As DAODatabase) As List(Of NotaFiscalServicoProcesso) Implements INotaFiscalServicoProcessoDAO.ObterLista
        Dim vlCMD As AutoStringBuilder

        ' Unlike Obter, ID is not in the select list, so the query returns only the invoice and
        ' process ids of each link of the invoice.
        vlCMD = String.Format("SELECT ID_NOTA_FISCAL_SERVICO 
                          ,ID_PROCESSO_REINF 
                       FROM NOTA_FISCAL_SERVICO_PROCESSO 
                       WHERE ID_NOTA_FISCAL_SERVICO = {0}", parIdNrNota)

        Return supEnumeraSQL(Of NotaFiscalServicoProcesso)(vlCMD, 512, parDatabasePPA).ToList

    End Function

End Class
