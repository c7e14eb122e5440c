' Reads and writes legal-basis types (TIPO_FUNDAMENTACAO) and their links to TCE modalities.
' Lookups by country, UF and code share one SQL builder, so
' RetornaIdTipoFundamentacaoLegalProcesso and VerificaCadastroTipoFundamentacaoLegal run the same
' query. The insert builders only return SQL text for the caller to execute. A basis is judged
' valid for a process by counting links through the TCE modality of its modality. The basis's law
' is read through LEI_LICITACAO.
Imports System.Text
Imports [AS].Comum

Public Class clsTipoFundamentacaoRepository

    ''' <summary>
    ''' Reads the code of the basis with the given PKID.
    ''' </summary>
    Public Shared Function RetornaCdFundamentacao(ID As Short) As String
        Return clsSQL.LerValorAsString(String.Format("Select CD_FUNDAMENTACAO from TIPO_FUNDAMENTACAO where PKID = {0}", ID))
    End Function

    ''' <summary>
    ''' The code is quoted by StringToSQL, and TOP 1 keeps a single row if a code repeats within the
    ''' country and UF.
    ''' </summary>
    Public Shared Function RetornaSqlConsultaIdFundamentacaoLegal(cdPais As Short, cdUF As Short, cdFundamentacaoTCE As String) As String
        Return String.Format("Select top 1 pkid from TIPO_FUNDAMENTACAO where cd_pais = {0} and cd_uf = {1} and CD_FUNDAMENTACAO = {2} ", cdPais, cdUF, clsSQL.StringToSQL(cdFundamentacaoTCE))
    End Function

    Public Shared Function RetornaIdTipoFundamentacaoLegalProcesso(ByVal cdPais As Short,
                                                                   ByVal cdUF As Short,
                                                                   ByVal cdFundamentacaoTCE As String) As Integer
        Return clsSQL.LerValorAsInteger(RetornaSqlConsultaIdFundamentacaoLegal(cdPais, cdUF, cdFundamentacaoTCE))
    End Function

    Public Shared Function VerificaCadastroTipoFundamentacaoLegal(ByVal cdPais As Short,
                                                                  ByVal cdUF As Short,
                                                                  ByVal cdFundamentacaoTCE As String) As Boolean
        ' Counts the basis as registered only when the PKID read is greater than zero.
        Return clsSQL.LerValorAsInteger(RetornaSqlConsultaIdFundamentacaoLegal(cdPais, cdUF, cdFundamentacaoTCE)) > 0
    End Function

    ''' <summary>
    ''' The new PKID is computed inside the INSERT as the current maximum plus one, so an empty
    ''' table starts at 1. For example, a maximum of 41 gives 42. Code and description are quoted;
    ''' country and UF are written as numbers.
    ''' </summary>
    Public Shared Function RetornaSqlInsereFundamentacaoLegalProcesso(ByVal cdPais As Short,
                                                                      ByVal cdUF As Short,
                                                                      ByVal cdFundamentacaoTCE As String,
                                                                      ByVal dsFundamentacaoTCE As String) As String
        Dim sbSql As New StringBuilder

        sbSql.AppendLine(" INSERT INTO TIPO_FUNDAMENTACAO (PKID, CD_FUNDAMENTACAO, DS_FUNDAMENTACAO, CD_PAIS, CD_UF)")
        sbSql.AppendLine(" VALUES ((SELECT (COALESCE(MAX(PKID), 0)+1) AS PROXIMO FROM TIPO_FUNDAMENTACAO)")
        sbSql.AppendLine(String.Format(",{0}, {1}, {2}, {3})", clsSQL.StringToSQL(cdFundamentacaoTCE), clsSQL.StringToSQL(dsFundamentacaoTCE), cdPais, cdUF))

        Return sbSql.ToString

    End Function

    ''' <summary>
    ''' The TCE/RS rule: a legal basis may be used only when it is linked to the TCE modality of the
    ''' process's modality (TIPO_FUNDAMENTACAO_X_MODALIDADE_TCE).
    ''' </summary>
    Public Shared Function TipoFundamentacaoLegalEhValido(ByVal processo As clsProcessoLicitatorio, ByVal idTipoFundamentacaoLegal As Integer) As Boolean
        ' The three values bind in order to the ? markers. A Nothing result becomes 0 through If,
        ' so no matching link means invalid. Example: type 1, modality 2 and basis 7 with one
        ' matching link give a count of 1, which returns True.
        Return CInt(If(supValorSQLParametros("SELECT COUNT(*) FROM TIPO_FUNDAMENTACAO_X_MODALIDADE_TCE TM" &
                                             " INNER JOIN MODALIDADE M ON M.FK_MODALIDADE_TCE = TM.ID_MODALIDADE_TCE" &
                                             " WHERE M.CD_TIPO_PROCESSO = ? AND M.CD_TIPO_MODALIDADE = ? AND TM.ID_TIPO_FUNDAMENTACAO = ?", Nothing,
                                             CShort(processo.cdTipoProcesso), CShort(processo.cdTipoModalidade), idTipoFundamentacaoLegal), 0)) > 0
    End Function

    ''' <summary>
    ''' True when a link row exists, judged by its ID being greater than zero.
    ''' </summary>
    Public Shared Function VerificaRelacionamentoModalidadeTceTipoFundamentacaoLegalProcesso(ByVal idModalidadeTCE As Integer,
                                                                                             ByVal idTipoFundamentacaoLegal As Integer) As Boolean
        Return clsSQL.LerValorAsInteger(String.Format("SELECT ID FROM TIPO_FUNDAMENTACAO_X_MODALIDADE_TCE WHERE ID_MODALIDADE_TCE = {0} AND ID_TIPO_FUNDAMENTACAO = {1}", idModalidadeTCE, idTipoFundamentacaoLegal)) > 0
    End Function

    ''' <summary>
    ''' Returns the link INSERT text without running it. Nothing here checks for an existing link;
    ''' VerificaRelacionamentoModalidadeTceTipoFundamentacaoLegalProcesso is the lookup for that.
    ''' </summary>
    Public Shared Function RetornaSqlInsereRelacionamentoModalidadeXTipoFundamentacaoLegal(ByVal idModalidadeTCE As Integer,
                                                                                           ByVal idTipoFundamentacaoLegal As Integer) As String
        Dim sbSql As New StringBuilder

        sbSql.AppendLine(" INSERT INTO TIPO_FUNDAMENTACAO_X_MODALIDADE_TCE (ID_MODALIDADE_TCE, ID_TIPO_FUNDAMENTACAO)")

        sbSql.AppendLine(String.Format(" VALUES ({0},{1})", idModalidadeTCE, idTipoFundamentacaoLegal))

        Return sbSql.ToString

    End Function

    ''' <summary>
    ''' Returns the LEI_LICITACAO ID of the law tied to the basis. The inner join gives no row when
    ''' ID_LEI_LICITACAO has no match.
    ''' </summary>
    Public Shared Function RetornaIdLeiLicitacao(idFundamentoLegal As Integer) As Integer
        Return clsSQL.LerValorAsInteger(String.Format(" SELECT LL.ID 
                                           FROM TIPO_FUNDAMENTACAO TF
						                   INNER JOIN LEI_LICITACAO LL ON LL.ID = TF.ID_LEI_LICITACAO 
                                           WHERE TF.PKID = {0} ", idFundamentoLegal))
    End Function

    ''' <summary>
    ''' Uses the same join but reads the law's CODIGO and returns it as enuLeiLicitacao, so CODIGO
    ''' values must line up with that enum's values.
    ''' </summary>
    Public Shared Function RetornaLeiLicitacao(idFundamentoLegal As Integer) As enuLeiLicitacao
        Return clsSQL.LerValorAsInteger(String.Format("SELECT LL.CODIGO 
                                                FROM TIPO_FUNDAMENTACAO TF
						                        INNER JOIN LEI_LICITACAO LL ON LL.ID = TF.ID_LEI_LICITACAO 
                                                WHERE TF.PKID = {0} ", idFundamentoLegal))
    End Function

End Class
