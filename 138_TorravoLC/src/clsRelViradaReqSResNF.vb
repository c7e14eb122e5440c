' Builds the SQL for report 1, listing requisitions (processopesquisa rows) of the chosen year
' that have no linked process and whose number does not appear in solicitacao with cdTipoProcesso
' above 10, status 1 and the same year. Each requisition comes out once per matching orgaopesquisa
' entry, carrying that entry's reduced organ code.
Imports [AS].Comum

Public Class clsRelViradaReqSResNF
    Inherits clsRelViradaGrupoReq
    Dim _NOME_CONTAINER As String = "REQ_SEM_RES_NF"
    Dim _ID_RELATORIO As Int16 = 1
    Dim _DS_RELATORIO As String = "Requisições de contratação não formalizadas, sem reserva de saldo"

    Protected Overrides ReadOnly Property NOME_CONTAINER As String
        Get
            NOME_CONTAINER = _NOME_CONTAINER
        End Get
    End Property

    Public Overrides ReadOnly Property ID_RELATORIO As Int16
        Get
            ID_RELATORIO = _ID_RELATORIO
        End Get
    End Property

    Public Overrides ReadOnly Property DS_RELATORIO As String
        Get
            DS_RELATORIO = _DS_RELATORIO
        End Get
    End Property

    Protected Overrides Function MontaSQL() As String
        ' Starting from Nothing is harmless here because VB string concatenation treats Nothing as
        ' an empty string.
        Dim sql As String = Nothing

        sql &= " SELECT pp.nrpesquisa AS NR_REQUISICAO,"
        sql &= "        pp.dapesquisa AS DS_REQUISICAO,"
        sql &= "        op.cdOrgaoReduzido AS CD_ORGAO_RED"
        sql &= " FROM   processopesquisa pp"
        sql &= " INNER JOIN orgaopesquisa op"
        sql &= "        ON op.nrpesquisa = pp.nrpesquisa"
        sql &= "        AND op.dtanopesquisa = pp.dtanopesquisa"
        ' An absent process link is accepted in two forms, both columns NULL or both zero; a row
        ' with only one of the two set matches neither.
        sql &= " WHERE  (( pp.dtanoprocesso IS NULL AND pp.nrprocesso IS NULL )"
        sql &= "           OR ( pp.dtanoprocesso = 0 AND pp.nrprocesso = 0 ))"
        sql &= "        AND pp.dtanopesquisa = " & Filtros.AnoRequisicao
        sql &= "        AND pp.nrpesquisa NOT IN (SELECT s.nrprocesso"
        sql &= "                                  FROM   solicitacao s"
        sql &= "                                  WHERE s.cdTipoProcesso > 10"
        sql &= "                                         AND s.dtanoprocesso = " & Filtros.AnoRequisicao
        sql &= "                                         AND s.instatus = 1)"


        If Filtros.CdUG IsNot Nothing Then
            sql &= " AND PP.cdUnidadeGestora = " & Filtros.CdUG
        End If

        If Filtros.CdOrgaoReduzido IsNot Nothing Then
            sql &= " AND cdOrgaoReduzido = " & Filtros.CdOrgaoReduzido
        End If

        If Filtros.Ordena Then
            sql &= " ORDER  BY pp.nrpesquisa"
        End If

        Return sql
    End Function

End Class
