' Builds the SQL for a view that pairs each FENRETEC_REGISTRO_ESFINGE row with at most one of its
' FENRETEC_REGISTRO_ESFINGE_OCORRE rows, the one with the highest ID that passes the filters, plus
' lookup codes and descriptions. AdicionaSQL feeds the text to the query builder, and RetornaSql
' is shared so other code can get the same SQL as a string.
Imports [AS].Comum
Public Class clsView_VW_FENRETEC_REGESFINGE_ULT_OCORRE
    Inherits clsViewBase

    ''' <summary>
    ''' The view always passes True, so occurrences flagged as waiting for transmission are never
    ''' chosen as a record's latest occurrence here.
    ''' </summary>
    Protected Overrides Sub AdicionaSQL(query As clsQuery)
        query.Append(RetornaSql(True))
    End Sub

    ''' <summary>
    ''' With True the placeholder gets a FL_AGUARDANDO_TRANSMISSAO = 0 filter, and with False it
    ''' gets an empty string. For occurrences 10 (flag 1) and 9 (flag 0), True yields 9 and False
    ''' yields 10.
    ''' </summary>
    Public Shared Function RetornaSql(desconsideraAguardandoTransmissao As Boolean) As String
        ' OUTER APPLY keeps records that have no matching occurrence, with NULL occurrence
        ' columns. An occurrence is dropped only when its operation code is 4 and its situation
        ' code is 3, or when both LEFT JOIN codes are NULL.
        Return String.Format("			SELECT   RE.ID AS ID_FENRETEC_REGISTRO_ESFINGE
										,RE.ID_FENRETEC_ASSUNTO
										,REO.ID AS ID_FENRETEC_REGISTRO_ESFINGE_OCORRE
										,REO.CODIGO_CONTROLE_RETORNO
										,REO.CODIGO_REGISTRO_INFO
										,RE.ID_PROCESSOLICITATORIO
										,RE.ID_CONTRATO
										,re.ID_TERMOADITIVO
										,REO.ID_FENRETEC_SITUACAO_TRANSMISSAO
										,REO.ID_FENRETEC_TIPO_OPERACAO
										,E.CODIGO AS CODIGO_ASSUNTO
										,E.DESCRICAO_ASSUNTO AS DESCRICAO_ASSUNTO
										,REO.CODIGO_TIPO_OPERACAO
										,REO.DESCRICAO_TIPO_OPERACAO
										,REO.CODIGO_SITUACAO_TRANSMISSAO
										,REO.DESCRICAO_SITUACAO_TRANSMISSAO
										,REO.JSON_ENVIO
										,REO.FL_AGUARDANDO_TRANSMISSAO
                                        ,REO.CODIGO_STATUS_RETORNO
										,REO.JSON_RETORNO
										,REO.JUSTIFICATIVA_ALT_EXC
										,REO.CODIGO_USUARIO
										,RE.ID_PUBLICACAO
										,RE.ID_PUBLICACAO_ORGAO
										,RE.ID_SUSPENSAO_PROCESSO
										,RE.DATA_SITUACAO_MANUTENCAO_CONTRATO
										,RE.ID_MEDICAO_MANUTENCAO_CONTRATO
                                        ,RE.CODIGO_UNIDADE_GESTORA
                                        ,REO.DATA_HORA_TRANSMISSAO
									FROM FENRETEC_REGISTRO_ESFINGE RE 
									OUTER APPLY (
										SELECT TOP 1 REO.*
										,TPO.CODIGO AS CODIGO_TIPO_OPERACAO
										,TPO.DESCRICAO AS DESCRICAO_TIPO_OPERACAO
										,ST.CODIGO AS CODIGO_SITUACAO_TRANSMISSAO
										,ST.DESCRICAO AS DESCRICAO_SITUACAO_TRANSMISSAO
										FROM FENRETEC_REGISTRO_ESFINGE_OCORRE REO
									    LEFT JOIN FENRETEC_TIPO_OPERACAO TPO ON TPO.ID = REO.ID_FENRETEC_TIPO_OPERACAO
									    LEFT JOIN FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = REO.ID_FENRETEC_SITUACAO_TRANSMISSAO
										WHERE REO.ID_FENRETEC_REGISTRO_ESFINGE = RE.ID
										  {0}
                                          AND (TPO.CODIGO <> {1} OR ST.CODIGO <> {2})
										ORDER BY REO.ID DESC
										) AS REO
									LEFT JOIN FENRETEC_ASSUNTO E ON E.ID = RE.ID_FENRETEC_ASSUNTO", If(desconsideraAguardandoTransmissao, "AND REO.FL_AGUARDANDO_TRANSMISSAO = 0", String.Empty), CShort(4), CShort(3))
    End Function
End Class
