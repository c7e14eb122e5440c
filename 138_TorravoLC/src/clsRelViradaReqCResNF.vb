''' <summary>
''' Requisições de Contratação não Formalizadas com Reserva de Saldo
''' </summary>
Public Class clsRelViradaReqCResNF
    Inherits clsRelViradaGrupoReq

#Region "Implementação da classe de relatório"

#Region "Propriedades"

    ''' <summary>
    ''' Container name returned by NOME_CONTAINER for the inherited report logic.
    ''' </summary>
    Private _NOME_CONTAINER As String = "REQ_COM_RES_NF"
    Private _ID_RELATORIO As Short = 2
    Private _DS_RELATORIO As String = "Requisições de contratação não formalizadas, com reserva de saldo"

    Protected Overrides ReadOnly Property NOME_CONTAINER As String
        Get
            Return _NOME_CONTAINER
        End Get
    End Property

    Public Overrides ReadOnly Property ID_RELATORIO As Short
        Get
            Return _ID_RELATORIO
        End Get
    End Property

    Public Overrides ReadOnly Property DS_RELATORIO As String
        Get
            Return _DS_RELATORIO
        End Get
    End Property

#End Region

#End Region

#Region "Métodos"

#Region "SQL's"

    ''' <summary>
    ''' Lists requisitions of Filtros.AnoRequisicao not yet tied to a process. Their number must
    ''' also appear as nrprocesso in a same-year solicitation with cdTipoProcesso &gt; 10 and
    ''' instatus = 1. The LEFT JOIN to orgaopesquisa gives one row per organ, or a single row with a
    ''' NULL organ when none exists.
    ''' </summary>
    Protected Overrides Function MontaSQL() As String
        Dim sql As String = Nothing

        sql &= " SELECT pp.nrpesquisa AS NR_REQUISICAO,"
        sql &= "        pp.dapesquisa AS DS_REQUISICAO,"
        sql &= "        op.cdOrgaoReduzido AS CD_ORGAO_RED"
        sql &= " FROM   processopesquisa pp"
        sql &= " LEFT JOIN orgaopesquisa op"
        sql &= "        ON op.nrpesquisa = pp.nrpesquisa"
        sql &= "        AND op.dtanopesquisa = pp.dtanopesquisa"
        ' "No process" is accepted as both fields NULL or both fields 0. A mix, such as a NULL
        ' year with number 0, is not matched.
        sql &= " WHERE  ( ( pp.dtanoprocesso IS NULL AND pp.nrprocesso IS NULL )"
        sql &= "           OR ( pp.dtanoprocesso = 0 AND pp.nrprocesso = 0 ) )"
        sql &= "        AND pp.dtanopesquisa = " & Filtros.AnoRequisicao
        sql &= "        AND pp.nrpesquisa IN (SELECT nrprocesso"
        sql &= "                              FROM   solicitacao s"
        sql &= "                              Where s.cdTipoProcesso > 10"
        sql &= "                                     AND s.dtanoprocesso = " & Filtros.AnoRequisicao
        sql &= "                                     AND s.instatus = 1)"

        'Unidade gestora
        If Filtros.CdUG IsNot Nothing Then
            sql &= " AND PP.cdUnidadeGestora = " & Filtros.CdUG
        End If

        'Órgão
        If Filtros.CdOrgaoReduzido IsNot Nothing Then sql &= " AND op.cdOrgaoReduzido = " & Filtros.CdOrgaoReduzido

        'Ordena
        If Filtros.Ordena Then sql &= " ORDER  BY pp.nrpesquisa"

        Return sql
    End Function

#End Region

#End Region

End Class
