' Builds the occurrence record for one licitation process, such as a failure, revocation,
' annulment, suspension, resumption or republication. MontaSql picks a query shape from
' InfoArquivo.TipoOcorrencia. Most types read their own occurrence table through MontaSqlComum,
' while republication and homologation correction read PUBLICACAO through MontaSqlRepublicacao.
' Both shapes return the same column aliases, so MontaArquivo maps every type with one block of
' code. Both shapes also append MontaSqlMenorPublicacaoProcesso, which supplies the process's
' first publication date.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary

Public Class clsFENRETEC_ArquivoOcorrenciaRepository
    Inherits clsPC_RepositoryBase(Of clsFENRETEC_ArquivoOcorrenciaLicitacao, clsFENRETEC_InfoArquivoOcorrenciaLicitacao, clsFENRETEC_ArquivoOcorrenciaRepository)

    Public Overrides Function MontaArquivo() As clsFENRETEC_ArquivoOcorrenciaLicitacao
        Using qry As New clsQuery(MontaSql(), Nothing)
            qry.Open()

            ' An empty result is reported through LancaMsgInterrupcao before any field is read.
            If qry.Empty Then
                LancaMsgInterrupcao("Não foi possível consultar os dados dos evento.")
            End If

            ' tipoOcorrenciaLicitacao comes from the request, not from the row, because the query
            ' shape already depends on it. tipoDecisaoOcorrencia is read as nullable because types
            ' built without the determination join select NULL for that column.
            Dim arquivo As New clsFENRETEC_ArquivoOcorrenciaLicitacao() With {
                .numeroEdital =
                    clsFENRETEC_ArquivoService.FormataNumeroEditalGeracao(
                        qry.Field("NUMERO_PROCESSO").AsInteger,
                        qry.Field("ANO_PROCESSO").AsShort,
                        qry.Field("NUMERO_EDITAL_ESFINGE").AsString),
                .tipoOcorrenciaLicitacao = InfoArquivo.TipoOcorrencia,
                .dataOcorrencia = qry.Field("DATA_OCORRENCIA").AsDate,
                .descricao = qry.Field("DESCRICAO").AsString,
                .tipoDecisaoOcorrencia = qry.Field("CODIGO_DET_OCORRENCIA").AsStringNullable
            }

            ' DadosValidacao holds data carried alongside the file fields: the earliest process
            ' publication date from the PP apply, the law code, and the 14133 rite flag, which the
            ' query turns into 0 when the complement row is missing.
            With arquivo.DadosValidacao
                .DataPublicacao = qry.Field("DATA_PUBLICACAO").AsDateNullable
                .LeiLicitacao = qry.Field("CODIGO_LEI_LICITACAO").AsShort
                .UtilizaRitoProcessualLei14133 = qry.Field("FL_UTILIZA_RITO_PROCESSUAL_LEI_14133").AsBoolean
            End With

            Return arquivo
        End Using
    End Function

    Protected Overrides Function MontaSql() As String
        ' Each case passes the table and column names for its type. FRACASSADA reads table
        ' FRUSTRADA, linked by FK_PROCESSOLICITATORIO. SUSPENSA and REVOGACAO_SUSPENSAO share
        ' SUSPENSAO_PROCESSO but read the suspension or the resumption columns. FRACASSADA and
        ' DESERTA get no determination join.
        Select Case InfoArquivo.TipoOcorrencia
            Case clsESfingeEnumerator.enuTipoOcorrencia.FRACASSADA
                Return MontaSqlComum("FRUSTRADA", "dtAtoFrustrada", "dsFrustrada", "FK_PROCESSOLICITATORIO", "ID_DETERMINACAO_OCORRENCIA", possuiDetOcorrencia:=False)
            Case clsESfingeEnumerator.enuTipoOcorrencia.REVOGADA
                Return MontaSqlComum("REVOGACAO", "dtAtoRevogacao", "dsRevogacao")
            Case clsESfingeEnumerator.enuTipoOcorrencia.ANULADO
                Return MontaSqlComum("ANULACAO", "dtAtoAnulacao", "dsAnulacao")
            Case clsESfingeEnumerator.enuTipoOcorrencia.DESERTA
                Return MontaSqlComum("DESERTA", "dtAtoDeserta", "dsDeserta", possuiDetOcorrencia:=False)
            Case clsESfingeEnumerator.enuTipoOcorrencia.SUSPENSA
                Return MontaSqlComum("SUSPENSAO_PROCESSO", "DATA_SUSPENSAO", "DESCRICAO_SUSPENSAO", "ID_PROCESSOLICITATORIO", "ID_DETERMINACAO_OCORRENCIA_SUSPENSAO", codigoSuspensao:=InfoArquivo.CodigoSuspensao)
            Case clsESfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO
                Return MontaSqlComum("SUSPENSAO_PROCESSO", "DATA_RETOMADA", "DESCRICAO_RETOMADA", "ID_PROCESSOLICITATORIO", "ID_DETERMINACAO_OCORRENCIA_RETOMADA", codigoSuspensao:=InfoArquivo.CodigoSuspensao)
            Case clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO
                Return MontaSqlRepublicacao(enuTipoPublicacao.Processo)
            Case clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO
                Return MontaSqlRepublicacao(enuTipoPublicacao.Homologacao)
        End Select
    End Function

    ''' <summary>
    ''' Builds the query for occurrences kept in their own table, aliased O. The optional parameters
    ''' hold the column names most of these tables share: the process link ID_PROCESSO_LICITATORIO
    ''' and the determination link ID_DETERMINACAO_OCORRENCIA.
    ''' </summary>
    Private Function MontaSqlComum(tabela As String,
                                   campoData As String,
                                   campoDescricao As String,
                                   Optional campoIdProcesso As String = "ID_PROCESSO_LICITATORIO",
                                   Optional campoIdDeterminacao As String = "ID_DETERMINACAO_OCORRENCIA",
                                   Optional codigoSuspensao As Integer = 0,
                                   Optional possuiDetOcorrencia As Boolean = True) As String

        Dim sql As New StringBuilder

        sql.AppendLine("SELECT PL.nrProcesso AS NUMERO_PROCESSO")
        sql.AppendLine("	     ,PL.dtAnoProcesso AS ANO_PROCESSO")
        ' Without the determination join the DO alias does not exist, so a literal NULL keeps the
        ' CODIGO_DET_OCORRENCIA column in the result without referring to DO.
        sql.AppendLine($"	 ,{If(possuiDetOcorrencia, "DO.CODIGO", "NULL")} AS CODIGO_DET_OCORRENCIA")
        sql.AppendLine($"	 , O.{campoData} AS DATA_OCORRENCIA")
        sql.AppendLine($"	 , O.{campoDescricao} AS DESCRICAO")
        sql.AppendLine("	     , PP.DATA_PUBLICACAO")
        sql.AppendLine("      , PC.NUMERO_EDITAL_ESFINGE")
        sql.AppendLine("      , LL.CODIGO AS CODIGO_LEI_LICITACAO ")
        sql.AppendLine("      , COALESCE(PC.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133,0) AS FL_UTILIZA_RITO_PROCESSUAL_LEI_14133")
        sql.AppendLine($" FROM {tabela} O")
        sql.AppendLine($"INNER JOIN PROCESSOLICITATORIO PL ON O.{campoIdProcesso} = PL.PKID")
        sql.AppendLine(" INNER JOIN LEI_LICITACAO LL ON LL.ID = PL.ID_LEI_LICITACAO")
        sql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PL.PKID")

        If possuiDetOcorrencia Then
            sql.AppendLine($" LEFT JOIN FENRETEC_DETERMINACAO_OCORRENCIA DO ON DO.ID = O.{campoIdDeterminacao}")
        End If
        ' The apply is correlated on PL.PKID, so it must come after the PROCESSOLICITATORIO join;
        ' it provides the PP.DATA_PUBLICACAO read in the select list.
        sql.AppendLine(MontaSqlMenorPublicacaoProcesso)
        sql.AppendLine($"WHERE O.{campoIdProcesso} = {InfoArquivo.IdProcesso}")

        ' A nonzero code narrows the rows to a single suspension of the process, and the default 0
        ' adds no filter. The test reads the parameter, but the value written comes from
        ' InfoArquivo.CodigoSuspensao, which is the value both suspension cases pass in.
        If codigoSuspensao <> 0 Then
            sql.AppendLine($"  AND O.CODIGO = {InfoArquivo.CodigoSuspensao}")
        End If

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Builds the query for occurrences stored as a publication: the PUBLICACAO row of the process
    ''' with the requested sequence and type code. DATA_OCORRENCIA is the earliest organ publication
    ''' date of that same publication and sequence, taken through the PO apply.
    ''' </summary>
    Private Function MontaSqlRepublicacao(tipoPublicacao As enuTipoPublicacao) As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT PL.nrProcesso AS NUMERO_PROCESSO")
        sql.AppendLine("	  ,PL.dtAnoProcesso AS ANO_PROCESSO")
        sql.AppendLine("	  ,DO.CODIGO AS CODIGO_DET_OCORRENCIA")
        sql.AppendLine("	  ,PO.DATA AS DATA_OCORRENCIA")
        sql.AppendLine("	  ,P.DESCRICAO_REPUBLICACAO AS DESCRICAO")
        sql.AppendLine("	  ,PP.DATA_PUBLICACAO")
        sql.AppendLine("   ,PC.NUMERO_EDITAL_ESFINGE")
        sql.AppendLine("   ,LL.CODIGO AS CODIGO_LEI_LICITACAO ")
        sql.AppendLine("   ,COALESCE(PC.FL_UTILIZA_RITO_PROCESSUAL_LEI_14133,0) AS FL_UTILIZA_RITO_PROCESSUAL_LEI_14133")
        sql.AppendLine("FROM PUBLICACAO P")
        sql.AppendLine("INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
        sql.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = P.ID_PROCESSO_LICITATORIO")
        sql.AppendLine("INNER JOIN LEI_LICITACAO LL ON LL.ID = PL.ID_LEI_LICITACAO")
        sql.AppendLine(" LEFT JOIN PROCESSOLICITATORIO_COMPLEMENTO PC ON PC.FK_PROCESSOLICITATORIO = PL.PKID")
        sql.AppendLine(" LEFT JOIN FENRETEC_DETERMINACAO_OCORRENCIA DO ON DO.ID = P.ID_DETERMINACAO_OCORRENCIA")
        sql.AppendLine("OUTER APPLY (SELECT MIN(DATA_PUBLICACAO) AS DATA ")
        sql.AppendLine("			   FROM PUBLICACAO_ORGAO ")
        sql.AppendLine("			   WHERE ID_PUBLICACAO = P.ID")
        sql.AppendLine("			     AND SEQUENCIA = P.SEQUENCIA) AS PO")
        sql.AppendLine(MontaSqlMenorPublicacaoProcesso)
        sql.AppendLine($"WHERE P.ID_PROCESSO_LICITATORIO = {InfoArquivo.IdProcesso}")
        sql.AppendLine($"  AND P.SEQUENCIA = {InfoArquivo.SequenciaPublciacao}")
        sql.AppendLine($"  AND TP.CODIGO = {CType(tipoPublicacao, Short)}")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Returns an OUTER APPLY fragment aliased PP. It yields the earliest DATA_PUBLICACAO among
    ''' publications of the outer process that have type code 1 and sequence 1. OUTER APPLY keeps
    ''' the row when no such publication exists and leaves DATA_PUBLICACAO NULL, which is why that
    ''' field is read with AsDateNullable. The inner P and PO aliases refer only to the subquery's
    ''' own tables.
    ''' </summary>
    Private Function MontaSqlMenorPublicacaoProcesso() As String
        Dim sql As New StringBuilder

        sql.AppendLine("  OUTER APPLY (SELECT MIN(PO.DATA_PUBLICACAO) AS DATA_PUBLICACAO")
        sql.AppendLine("                 FROM PUBLICACAO_ORGAO PO")
        sql.AppendLine("                INNER JOIN PUBLICACAO P")
        sql.AppendLine("                   ON PO.ID_PUBLICACAO = P.ID")
        sql.AppendLine("                INNER JOIN TIPO_PUBLICACAO TP")
        sql.AppendLine("                   ON TP.ID = P.ID_TIPO_PUBLICACAO")
        sql.AppendLine("                WHERE P.ID_PROCESSO_LICITATORIO = PL.PKID")
        sql.AppendLine($"                 AND TP.CODIGO = {CShort(1)}")
        sql.AppendLine("                  AND P.SEQUENCIA  = 1) AS PP")

        Return sql.ToString
    End Function
End Class
