' Static helpers that answer yes/no questions about a bidding process identified by its integer
' key. Each one builds a SQL text with the id inlined and hands it to clsSQL or clsQuery. The
' phase checks look for rows in Proponente or Credenciamento_Item. The type check reads two code
' columns from ProcessoLicitatorio and defers to FlagsSaoTipoCredenciamento.
' MontaCondicaoSQLItemOcorrenciaCredenciado returns a SQL fragment for callers to embed in their
' own WHERE clause, and no state is kept between calls.
Imports [AS].Comum

Public Class clsCredenciamentoUtils

    Public Shared Function ProcessoTemFaseCredenciamentoFornecedor(idProcesso As Integer) As Boolean
        ' SELECT TOP 1 1 returns at most one constant row, so only whether a Proponente row exists
        ' for the process matters, not what it holds.
        Return clsSQL.ConsultaTemRegistros(String.Format("select TOP 1 1 from Proponente where FK_Processo_Licitatorio={0}", idProcesso))
    End Function

    Public Shared Function ProcessoTemFaseCredenciamentoItens(idProcesso As Integer) As Boolean
        Return clsSQL.ConsultaTemRegistros(String.Format("select TOP 1 1 from Credenciamento_Item where ID_ProcessoLicitatorio = {0}", idProcesso))
    End Function

    ''' <summary>
    ''' The side-menu marker functions forward to the phase checks, so each marker follows exactly
    ''' the same rule as its phase.
    ''' </summary>
    Public Shared Function GetMarcadorMenuLateral_CredenciamentoFornecedor(idProcesso As Integer) As Boolean
        Return ProcessoTemFaseCredenciamentoFornecedor(idProcesso)
    End Function

    Public Shared Function GetMarcadorMenuLateral_CredenciamentoItens(idProcesso As Integer) As Boolean
        Return ProcessoTemFaseCredenciamentoItens(idProcesso)
    End Function

    ''' <summary>
    ''' situacao picks the participle form instead of the noun (CREDENCIAMENTO with True gives
    ''' "Credenciado", with False "Credenciamento"); any other enum value throws.
    ''' </summary>
    Public Shared Function TipoOcorrenciaToString(tipo As enuTipoOcorrenciaCredenciamento, Optional situacao As Boolean = False) As String
        Select Case tipo
            Case enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO
                Return If(situacao, "Credenciado", "Credenciamento")
            Case enuTipoOcorrenciaCredenciamento.DESCREDENCIAMENTO
                Return If(situacao, "Descredenciado", "Descredenciamento")
            Case Else
                Throw New Exception("Tipo inválido")
        End Select
    End Function

    ''' <summary>
    ''' True only for the exact pair process code 3 and modality code 1; for example (3, 2) or (1,
    ''' 1) both give False.
    ''' </summary>
    Public Shared Function FlagsSaoTipoCredenciamento(cdTipoProcesso As Integer, cdTipoModalidade As Integer) As Boolean
        Return cdTipoProcesso = 3 AndAlso cdTipoModalidade = 1
    End Function

    Public Shared Function ProcessoEhTipoCredenciamento(idProcesso As Integer) As Boolean
        Using qry = clsQuery.NewRaw("")
            qry.Append("select cdTipoProcesso, cdTipoModalidade")
            qry.Append("from ProcessoLicitatorio")
            qry.Append("where PKID = " & idProcesso)
            qry.Open()
            ' A missing process throws rather than returning False, so callers must pass an
            ' existing PKID.
            If qry.Empty Then Throw New Exception("Processo não encontrado")
            Return FlagsSaoTipoCredenciamento(qry("cdTipoProcesso").AsInteger, qry("cdTipoModalidade").AsInteger)
        End Using
    End Function

    Public Shared Function ProcessoTemPublicacao(idProcesso As Integer) As Boolean
        ' Only Publicacao rows whose ID_Tipo_Publicacao equals 1 count for this check.
        Return clsSQL.ConsultaTemRegistros("select TOP 1 1 from Publicacao where ID_Processo_Licitatorio = " & idProcesso & "   and ID_Tipo_Publicacao = " & 1)
    End Function

    Public Shared Function ProcessoTemItemCredenciado(idProcesso As Integer) As Boolean
        ' The enum code is first turned into the occurrence type's id, because the join below
        ' filters Credenciamento_Item_Ocorrencia on that id column.
        Dim idTipoOcorrencia As Integer = clsTipoOcorrenciaCredenciamentoService.GetIDbyCodigo(enuTipoOcorrenciaCredenciamento.CREDENCIAMENTO)
        Return clsSQL.ConsultaTemRegistros(String.Format("
            select TOP 1 1
            from Credenciamento_Item CI                    
            inner join Credenciamento_Item_Ocorrencia Oc on Oc.ID_Credenciamento_Item = CI.ID
            where CI.ID_ProcessoLicitatorio = {0}
              and Oc.ID_Tipo_Ocorrencia_Credenciamento = {1}", idProcesso, idTipoOcorrencia))
    End Function

    ''' <summary>
    ''' Returns a boolean SQL expression, not a query. The subquery takes the most recent occurrence
    ''' code dated on or before dataReferencia for the item column named by
    ''' campoIdCredenciamentoItem, and compares it to 1. Example: an item with code 1 on day 1 and
    ''' code 2 on day 10 matches for a reference on day 5 but not on day 12. The caller's query must
    ''' expose that column name.
    ''' </summary>
    Public Shared Function MontaCondicaoSQLItemOcorrenciaCredenciado(campoIdCredenciamentoItem As String, dataReferencia As Date) As String
        Return String.Format("
             (select TOP 1 Codigo_Tipo_Ocorrencia 
              from VW_Credenciamento_Item
              where ID_Credenciamento_Item = {0}
                and Data <= {1}
              order by Data DESC) = {2}
            ", campoIdCredenciamentoItem, clsSQL.DataToSQL(dataReferencia), 1)
    End Function

End Class
