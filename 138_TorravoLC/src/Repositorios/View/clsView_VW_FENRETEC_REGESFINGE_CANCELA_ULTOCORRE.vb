' Builds the SQL for a view over FENRETEC_REGISTRO_ESFINGE_CANCELA that attaches to each record
' its newest occurrence no longer awaiting transmission. Subject, operation type and transmission
' situation are then resolved to codes and descriptions. Every record is returned whether or not
' such an occurrence exists.
Imports [AS].Comum

Namespace Repositorios.View

    Public Class clsView_VW_FENRETEC_REGESFINGE_CANCELA_ULTOCORRE

        Inherits clsViewBase

        Protected Overrides Sub AdicionaSQL(query As clsQuery)
            ' OUTER APPLY takes the occurrence with the highest ID among those with
            ' FL_AGUARDANDO_TRANSMISSAO = 0, so newer occurrences still waiting to be sent are
            ' ignored. When no such occurrence exists, all REO columns are NULL, and the LEFT
            ' JOINs on operation type and situation then also yield NULL. The record itself is
            ' kept. The subject join depends only on RE, so it can still resolve.
            query.Append("			SELECT   RE.ID AS ID_FENRETEC_REGISTRO_ESFINGE
										,RE.ID_FENRETEC_ASSUNTO
										,REO.CODIGO_CONTROLE_RETORNO
										,REO.CODIGO_REGISTRO_INFO
										,RE.ID_PROCESSOLICITATORIO_EXC
										,RE.ID_PUBLICACAO_EXC
										,RE.ID_PUBLICACAO_ORGAO_EXC
										,RE.ID_ANULACAO_EXC
										,RE.ID_REVOGACAO_EXC
										,RE.ID_HOMOLOGACAO_DELIBERACAO_EXC
										,RE.ID_DESERTA_EXC
										,RE.ID_FRUSTRADA_EXC
										,RE.ID_SUSPENSAO_PROCESSO_EXC
										,RE.ID_CONTRATO_EXC
										,RE.ID_TERMOADITIVO_EXC
										,RE.ID_MEDICAO_MANUTENCAO_CONTRATO_EXC
										,REO.ID_FENRETEC_SITUACAO_TRANSMISSAO
										,REO.ID_FENRETEC_TIPO_OPERACAO
										,REO.FL_AGUARDANDO_TRANSMISSAO
										,E.CODIGO AS CODIGO_ASSUNTO
										,E.DESCRICAO_ASSUNTO AS DESCRICAO_ASSUNTO
										,TPO.CODIGO AS CODIGO_TIPO_OPERACAO
										,TPO.DESCRICAO AS DESCRICAO_TIPO_OPERACAO
										,ST.CODIGO AS CODIGO_SITUACAO_TRANSMISSAO
										,ST.DESCRICAO AS DESCRICAO_SITUACAO_TRANSMISSAO
										,REO.JSON_ENVIO
                                        ,REO.CODIGO_STATUS_RETORNO
										,REO.JSON_RETORNO
										,REO.JUSTIFICATIVA_ALT_EXC
                                        ,REO.DATA_HORA_TRANSMISSAO
									FROM FENRETEC_REGISTRO_ESFINGE_CANCELA RE 
									OUTER APPLY (
										SELECT TOP 1 REO.*
										FROM FENRETEC_REGISTRO_ESFINGE_OCORRE REO
										WHERE REO.ID_FENRETEC_REGISTRO_ESFINGE_CANCELA = RE.ID
										  AND REO.FL_AGUARDANDO_TRANSMISSAO = 0
										ORDER BY REO.ID DESC
										) AS REO
									LEFT JOIN FENRETEC_ASSUNTO E ON E.ID = RE.ID_FENRETEC_ASSUNTO
									LEFT JOIN FENRETEC_TIPO_OPERACAO TPO ON TPO.ID = REO.ID_FENRETEC_TIPO_OPERACAO
									LEFT JOIN FENRETEC_SITUACAO_TRANSMISSAO ST ON ST.ID = REO.ID_FENRETEC_SITUACAO_TRANSMISSAO")
        End Sub

    End Class

End Namespace
