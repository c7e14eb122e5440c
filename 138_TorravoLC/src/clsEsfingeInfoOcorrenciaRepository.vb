' Gathers the date, description, decision and type text of a bidding-process occurrence, or of its
' cancelled copy in an _EXC table. Occurrences include annulment, revocation, deserted,
' frustrated, suspension and resumption, and republication. Each RetornaInfo method picks a SQL
' builder and a type text from
' clsFENRETEC_ConsultasComunsRepository.RetornaDescricaoTipoOcorrenciaFENRETEC, then passes both
' to MontaInfo. Every builder aliases its columns to DECISAO_OCORRENCIA, DATA_OCORRENCIA and
' DESCRICAO, the only names MontaInfo reads, so a new builder has to keep those aliases. Filter
' values and table or column names are formatted straight into the SQL text.
Imports System.Text
Imports [AS].Comum
Imports VBLibrary
Imports Torravo.LC.clsESfingeEnumerator

Public Class clsEsfingeInfoOcorrenciaRepository

#Region "Normal"

    ''' <summary>
    ''' Relies on the MontaSqlComum defaults: the ANULACAO table keyed by ID_PROCESSO_LICITATORIO,
    ''' the determination join on ID_DETERMINACAO_OCORRENCIA, and no CODIGO filter.
    ''' </summary>
    Public Shared Function RetornaInfoAnulacao(ByVal idProcesso As Integer) As clsInfo
        Dim info As clsInfo

        info = MontaInfo(MontaSqlComum("ANULACAO", "dtAtoAnulacao", "dsAnulacao", idProcesso),
                         clsFENRETEC_ConsultasComunsRepository.
                             RetornaDescricaoTipoOcorrenciaFENRETEC(enuTipoOcorrencia.ANULADO))

        Return info
    End Function

    Friend Shared Function RetornaInfoRevogacao(ByVal idprocesso As Integer) As clsInfo
        Dim info As clsInfo

        info = MontaInfo(MontaSqlComum("REVOGACAO", "dtAtoRevogacao", "dsRevogacao", idprocesso),
                         clsFENRETEC_ConsultasComunsRepository.
                         RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.REVOGADA))

        Return info
    End Function

    Friend Shared Function RetornaInfoDeserta(ByVal idProcesso As Integer) As clsInfo
        Dim info As clsInfo

        ' possuiDetOcorrencia is False, so the determination join is left out and the
        ' ID_DETERMINACAO_OCORRENCIA argument plays no part in the SQL. The decision column comes
        ' from the StringToSQL constant.
        info = MontaInfo(MontaSqlComum("DESERTA", "dtAtoDeserta", "dsDeserta", idProcesso, "ID_PROCESSO_LICITATORIO", "ID_DETERMINACAO_OCORRENCIA", 0, False),
                       clsFENRETEC_ConsultasComunsRepository.
                       RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.DESERTA))

        Return info
    End Function

    Friend Shared Function RetornaInfoFrustrada(ByVal idProcesso As Integer) As clsInfo
        Dim info As clsInfo

        ' Same shape as the deserted case, but the Frustrada table links to the process through
        ' FK_PROCESSOLICITATORIO and is labelled with the FRACASSADA type text.
        info = MontaInfo(MontaSqlComum("Frustrada", "dtAtoFrustrada", "dsFrustrada", idProcesso, "FK_PROCESSOLICITATORIO", "ID_DETERMINACAO_OCORRENCIA", 0, False),
                        clsFENRETEC_ConsultasComunsRepository.
                        RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.FRACASSADA))

        Return info
    End Function

    ''' <summary>
    ''' Reads the suspension columns of SUSPENSAO_PROCESSO, and codigoSuspensao narrows the match to
    ''' one CODIGO. For example, (10, 3) ends with WHERE O.ID_PROCESSOLICITATORIO = 10 And O.CODIGO
    ''' = 3. Passing 0 drops the CODIGO filter.
    ''' </summary>
    Friend Shared Function RetornaInfoSuspensao(ByVal idProcesso As Integer, ByVal codigoSuspensao As Integer) As clsInfo
        Dim info As clsInfo

        info = MontaInfo(MontaSqlComum("SUSPENSAO_PROCESSO", 
                                       "DATA_SUSPENSAO", 
                                       "DESCRICAO_SUSPENSAO", 
                                       idProcesso, 
                                       "ID_PROCESSOLICITATORIO",
                                       "ID_DETERMINACAO_OCORRENCIA_SUSPENSAO",
                                       codigoSuspensao),
                        clsFENRETEC_ConsultasComunsRepository.
                        RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.SUSPENSA))

        Return info
    End Function

    ''' <summary>
    ''' Reads the same SUSPENSAO_PROCESSO row as RetornaInfoSuspensao, but takes its resumption
    ''' date, description and determination and labels them with the REVOGACAO_SUSPENSAO type.
    ''' </summary>
    Friend Shared Function RetornaInfoRetomadaSuspensao(ByVal idProcesso As Integer, ByVal codigoSuspensao As Integer) As clsInfo
        Dim info As clsInfo

        info = MontaInfo(MontaSqlComum("SUSPENSAO_PROCESSO", 
                                       "DATA_RETOMADA", 
                                       "DESCRICAO_RETOMADA", 
                                       idProcesso, 
                                       "ID_PROCESSOLICITATORIO",
                                       "ID_DETERMINACAO_OCORRENCIA_RETOMADA",
                                       codigoSuspensao),
                        clsFENRETEC_ConsultasComunsRepository.
                        RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.REVOGACAO_SUSPENSAO))
        Return info
    End Function

    ''' <summary>
    ''' Selects the PUBLICACAO row for this process and SEQUENCIA whose publication type CODIGO
    ''' equals enuTipoPublicacao.Processo.
    ''' </summary>
    Friend Shared Function RetornaInfoRepublicacaoProcesso(ByVal idProcesso As Integer,
                                                           ByVal sequenciaPublicacao As Short) As clsInfo

        Dim info As clsInfo

        info = MontaInfo(MontaSqlRepublicacao(idProcesso,
                                              sequenciaPublicacao,
                                              enuTipoPublicacao.Processo),
                        clsFENRETEC_ConsultasComunsRepository.
                        RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO))

        Return info
    End Function

    ''' <summary>
    ''' Uses the same query as RetornaInfoRepublicacaoProcesso, filtered on the Homologacao
    ''' publication type and labelled as CORRECAO_HOMOLOGACAO.
    ''' </summary>
    Friend Shared Function RetornaInfoRepublicacaoHomologacao(ByVal idProcesso As Integer,
                                                              ByVal sequenciaPublicacao As Short) As clsInfo
        Dim info As clsInfo

        info = MontaInfo(MontaSqlRepublicacao(idProcesso,
                                              sequenciaPublicacao,
                                              enuTipoPublicacao.Homologacao),
                        clsFENRETEC_ConsultasComunsRepository.
                        RetornaDescricaoTipoOcorrenciaFENRETEC(clsESfingeEnumerator.enuTipoOcorrencia.CORRECAO_HOMOLOGACAO))

        Return info
    End Function

    ''' <summary>
    ''' tipoOcorrencia is copied in as given and not read from the query. The method returns Nothing
    ''' when the SQL yields no row, since info is only assigned under HasRecords.
    ''' </summary>
    Private Shared Function MontaInfo(ByVal sql As String,
                                      ByVal tipoOcorrencia As String) As clsInfo

        Using Q As New clsQuery(sql)
            Q.Open()
            Dim info As clsInfo

            If Q.HasRecords Then
                info = New clsInfo With {
                    .DataOcorrencia = clsString.FmtData(Q.Field("DATA_OCORRENCIA").AsDate),
                    .Descricao = Q.Field("DESCRICAO").AsString,
                    .DecisaoOcorrencia = Q.Field("DECISAO_OCORRENCIA").AsString,
                    .TipoOcorrencia = tipoOcorrencia
                }
            End If

            Return info
        End Using
    End Function

    ''' <summary>
    ''' Table, date, description, process-key and determination-key column names differ per
    ''' occurrence table and are passed in by name. codigoSuspensao of 0 means no CODIGO filter, and
    ''' possuiDetOcorrencia False drops the determination join.
    ''' </summary>
    Private Shared Function MontaSqlComum(ByVal tabela As String,
                                          ByVal campoData As String,
                                          ByVal campoDescricao As String,
                                          ByVal idProcesso As Integer,
                                          Optional ByVal campoIdProcesso As String = "ID_PROCESSO_LICITATORIO",
                                          Optional ByVal campoIdDeterminacao As String = "ID_DETERMINACAO_OCORRENCIA",
                                          Optional ByVal codigoSuspensao As Integer = 0,
                                          Optional ByVal possuiDetOcorrencia As Boolean = True) As String

        Dim sql As New System.Text.StringBuilder

        ' Without the determination join there is no DO alias, so a constant produced by
        ' clsSQL.StringToSQL fills DECISAO_OCORRENCIA and keeps the column MontaInfo expects.
        sql.AppendLine(String.Format("SELECT {0} AS DECISAO_OCORRENCIA", If(possuiDetOcorrencia, "DO.DESCRICAO", clsSQL.StringToSQL(String.Empty, False))))
        sql.AppendLine(String.Format("	 , O.{0} AS DATA_OCORRENCIA", campoData))
        sql.AppendLine(String.Format("	 , O.{0} AS DESCRICAO", campoDescricao))
        sql.AppendLine(String.Format(" FROM {0} O", tabela))
        ' INNER JOIN drops occurrences that have no matching PROCESSOLICITATORIO row, and
        ' MontaInfo then returns Nothing.
        sql.AppendLine(String.Format("INNER JOIN PROCESSOLICITATORIO PL ON O.{0} = PL.PKID", campoIdProcesso))
        ' LEFT JOIN keeps occurrences that have no determination, and their decision comes back
        ' null.
        If possuiDetOcorrencia Then sql.AppendLine(String.Format(" LEFT JOIN FENRETEC_DETERMINACAO_OCORRENCIA DO ON DO.ID = O.{0}", campoIdDeterminacao))
        sql.AppendLine(String.Format("WHERE O.{0} = {1}", campoIdProcesso, idProcesso))
        If codigoSuspensao <> 0 Then
            sql.AppendLine(String.Format("  And O.CODIGO = {0}", codigoSuspensao))
        End If

        Return sql.ToString
    End Function

    Private Shared Function MontaSqlRepublicacao(ByVal idProcesso As Integer,
                                                 ByVal sequencia As Short,
                                                 ByVal tipoPublicacao As enuTipoPublicacao) As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT DO.DESCRICAO AS DECISAO_OCORRENCIA")
        sql.AppendLine("	     ,PO.DATA AS DATA_OCORRENCIA")
        sql.AppendLine("	     ,P.DESCRICAO_REPUBLICACAO AS DESCRICAO")
        sql.AppendLine("FROM PUBLICACAO P")
        sql.AppendLine("INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
        sql.AppendLine("INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = P.ID_PROCESSO_LICITATORIO")
        sql.AppendLine(" LEFT JOIN FENRETEC_DETERMINACAO_OCORRENCIA DO ON DO.ID = P.ID_DETERMINACAO_OCORRENCIA")
        ' OUTER APPLY takes the earliest DATA_PUBLICACAO among the organ rows of the same
        ' publication and sequence. Because it is OUTER, the publication is still returned without
        ' organ rows, with a null date.
        sql.AppendLine("OUTER APPLY (SELECT MIN(DATA_PUBLICACAO) AS DATA ")
        sql.AppendLine("			   FROM PUBLICACAO_ORGAO ")
        sql.AppendLine("			   WHERE ID_PUBLICACAO = P.ID")
        sql.AppendLine("			     AND SEQUENCIA = P.SEQUENCIA) AS PO")
        sql.AppendLine(String.Format("WHERE P.ID_PROCESSO_LICITATORIO = {0}", idProcesso))
        sql.AppendLine(String.Format("  AND P.SEQUENCIA = {0}", sequencia))
        ' The enum is cast to Short for comparison with TIPO_PUBLICACAO.CODIGO, so its numeric
        ' values have to equal the stored codes.
        sql.AppendLine(String.Format("  AND TP.CODIGO = {0}", CShort(tipoPublicacao)))

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Generic cancelled-occurrence query for tables that expose ID, DATA, DESCRICAO and
    ''' ID_DETERMINACAO_OCORRENCIA. EXC.DESCRICAO needs no alias because its name already matches
    ''' what MontaInfo reads.
    ''' </summary>
    Private Shared Function MontaSqlComumCancelamento(ByVal tabela As String,
                                                      ByVal idRegistroExc As Integer) As String
        Dim sql As New System.Text.StringBuilder

        sql.AppendLine("SELECT DO.DESCRICAO AS DECISAO_OCORRENCIA")
        sql.AppendLine("	 , EXC.DATA AS DATA_OCORRENCIA")
        sql.AppendLine("	 , EXC.DESCRICAO")
        sql.AppendLine(String.Format(" FROM {0} EXC", tabela))
        sql.AppendLine(" LEFT JOIN FENRETEC_DETERMINACAO_OCORRENCIA DO ON DO.ID = EXC.ID_DETERMINACAO_OCORRENCIA")
        sql.AppendLine(String.Format("WHERE EXC.ID = {0}", idRegistroExc))

        Return sql.ToString
    End Function

    ''' <summary>
    ''' Mirrors MontaSqlRepublicacao over PUBLICACAO_EXC and PUBLICACAO_ORGAO_EXC, selecting by the
    ''' exclusion row ID instead of by process, sequence and type. The TIPO_PUBLICACAO inner join
    ''' still drops rows without a matching type.
    ''' </summary>
    Private Shared Function MontaSqlCancelamentoRepublicacao(ByVal idRegistroExc As Integer) As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT DO.DESCRICAO AS DECISAO_OCORRENCIA")
        sql.AppendLine("	     ,PO.DATA AS DATA_OCORRENCIA")
        sql.AppendLine("	     ,P.DESCRICAO_REPUBLICACAO AS DESCRICAO")
        sql.AppendLine("FROM PUBLICACAO_EXC P")
        sql.AppendLine("INNER JOIN TIPO_PUBLICACAO TP ON TP.ID = P.ID_TIPO_PUBLICACAO")
        sql.AppendLine(" LEFT JOIN FENRETEC_DETERMINACAO_OCORRENCIA DO ON DO.ID = P.ID_DETERMINACAO_OCORRENCIA")
        sql.AppendLine("OUTER APPLY (SELECT MIN(DATA_PUBLICACAO) AS DATA ")
        sql.AppendLine("			   FROM PUBLICACAO_ORGAO_EXC ")
        sql.AppendLine("			   WHERE ID_PUBLICACAO_EXC = P.ID")
        sql.AppendLine("			     AND SEQUENCIA = P.SEQUENCIA) AS PO")
        sql.AppendLine(String.Format("WHERE P.ID = {0}", idRegistroExc))

        Return sql.ToString
    End Function

    ''' <summary>
    ''' operacao is a column-name suffix. "SUSPENSAO" yields DATA_SUSPENSAO, DESCRICAO_SUSPENSAO and
    ''' ID_DETERMINACAO_OCORRENCIA_SUSPENSAO, the columns RetornaInfoSuspensao reads from the live
    ''' table, while "RETOMADA" yields the resumption ones.
    ''' </summary>
    Private Shared Function MontaSqlCancelamentoSuspensao(ByVal idRegistroExc As Integer,
                                                          ByVal operacao As String) As String
        Dim sql As New StringBuilder

        sql.AppendLine("SELECT DO.DESCRICAO AS DECISAO_OCORRENCIA")
        sql.AppendLine(String.Format("     ,EXC.DATA_{0} AS DATA_OCORRENCIA", operacao))
        sql.AppendLine(String.Format("     ,EXC.DESCRICAO_{0} AS DESCRICAO", operacao))
        sql.AppendLine("  FROM SUSPENSAO_PROCESSO_EXC EXC")
        sql.AppendLine(String.Format(" LEFT JOIN FENRETEC_DETERMINACAO_OCORRENCIA DO ON DO.ID = EXC.ID_DETERMINACAO_OCORRENCIA_{0}", operacao))
        sql.AppendLine(String.Format(" WHERE EXC.ID = {0} ", idRegistroExc))

        Return sql.ToString
    End Function

    ''' <summary>
    ''' The table name comes from RetornaNomeTabelaExclusao and the query from
    ''' MontaSqlComumCancelamento. The type text comes from the same tipoocorrencia.
    ''' </summary>
    Friend Shared Function RetornaInfoCancelamento(ByVal idRegistroExc As Integer,
                                                   ByVal tipoocorrencia As enuTipoOcorrencia) As clsInfo

        Dim nomeTabela As String
        Dim info As clsInfo

        nomeTabela = RetornaNomeTabelaExclusao(tipoocorrencia)

        info = MontaInfo(MontaSqlComumCancelamento(nomeTabela, idRegistroExc),
                        clsFENRETEC_ConsultasComunsRepository.
                        RetornaDescricaoTipoOcorrenciaFENRETEC(tipoocorrencia))

        Return info
    End Function

    Friend Shared Function RetornaInfoCancelamentoRepublicacao(ByVal idRegistroExc As Integer,
                                                               ByVal tipoocorrencia As enuTipoOcorrencia) As clsInfo
        Dim info As clsInfo

        info = MontaInfo(MontaSqlCancelamentoRepublicacao(idRegistroExc),
                        clsFENRETEC_ConsultasComunsRepository.
                        RetornaDescricaoTipoOcorrenciaFENRETEC(tipoocorrencia))

        Return info
    End Function

    Friend Shared Function RetornaInfoCancelamentoSuspensao(ByVal idRegistroExc As Integer,
                                                            ByVal tipoOcorrencia As enuTipoOcorrencia) As clsInfo
        Dim info As clsInfo
        Dim operacao As String

        ' Any type other than SUSPENSA selects the resumption columns.
        operacao = If(tipoOcorrencia = enuTipoOcorrencia.SUSPENSA, "SUSPENSAO", "RETOMADA")

        info = MontaInfo(MontaSqlCancelamentoSuspensao(idRegistroExc, operacao),
                        clsFENRETEC_ConsultasComunsRepository.
                        RetornaDescricaoTipoOcorrenciaFENRETEC(tipoOcorrencia))

        Return info
    End Function

    ''' <summary>
    ''' Both suspension types map to SUSPENSAO_PROCESSO_EXC and both republication types map to
    ''' PUBLICACAO_EXC. Any type not listed leaves tabela unset, so Nothing is returned.
    ''' </summary>
    Friend Shared Function RetornaNomeTabelaExclusao(ByVal tipoOcorrencia As enuTipoOcorrencia) As String
        Dim tabela As String

        Select Case tipoOcorrencia
            Case enuTipoOcorrencia.ANULADO : tabela = "ANULACAO_EXC"
            Case enuTipoOcorrencia.REVOGADA : tabela = "REVOGACAO_EXC"
            Case enuTipoOcorrencia.FRACASSADA : tabela = "FRUSTRADA_EXC"
            Case enuTipoOcorrencia.DESERTA : tabela = "DESERTA_EXC"
            Case enuTipoOcorrencia.SUSPENSA
                tabela = "SUSPENSAO_PROCESSO_EXC"
            Case enuTipoOcorrencia.REVOGACAO_SUSPENSAO
                tabela = "SUSPENSAO_PROCESSO_EXC"
            Case enuTipoOcorrencia.PUBLICACAO_ERRADA_REPUBLICACAO, enuTipoOcorrencia.CORRECAO_HOMOLOGACAO
                tabela = "PUBLICACAO_EXC"
        End Select

        Return tabela
    End Function

#End Region

    ''' <summary>
    ''' Display-ready occurrence data. DataOcorrencia is already formatted by clsString.FmtData, and
    ''' TipoOcorrencia is the caller-supplied text.
    ''' </summary>
    Public Class clsInfo
        Public Property TipoOcorrencia As String
        Public Property DataOcorrencia As String
        Public Property Descricao As String
        Public Property DecisaoOcorrencia As String
    End Class
End Class
