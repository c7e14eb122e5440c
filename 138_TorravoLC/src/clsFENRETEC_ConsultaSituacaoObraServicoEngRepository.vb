' Builds the event list for the SITUACAO_OBRA_SERV_ENG subject in two steps. First a stored
' procedure fills the table named in filtros.NomeTabelaTemporariaSituacao with one row per month
' in the filter range, joined to each qualifying contract's latest maintenance situation. Then a
' query reads that table grouped by search date and left-joins the latest registro per date,
' filtered by transmission status. Each resulting row becomes an event carrying that table name.
' RecriaSP_SITUACAO_MANUTENCAO_CONTRATO_FENRETEC must have created the procedure before
' RetornaListaEvento runs.
Imports [AS].Comum

Public Class clsFENRETEC_ConsultaSituacaoObraServicoEngRepository

    ''' <summary>
    ''' The procedure must run before the query, because the query reads the table the procedure
    ''' creates with SELECT INTO. That statement fails if a table with the same name already exists.
    ''' </summary>
    Public Shared Function RetornaListaEvento(filtros As clsFiltroEsfinge, dadosPrefeitura As Global.[AS].Comum.clsPrefeitura) As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto
        Dim listaEvento = clsFENRETEC_ListaAssuntoFactory.CreateInstance
        ExecutarSP_SITUACAO_MANUTENCAO_CONTRATO_FENRETEC(filtros)

        Using qryEventos As New clsQuery
            qryEventos.SQL = RetornaSQLSituacaoObraServicoEngenharia(filtros, dadosPrefeitura)
            qryEventos.Open()
            ' Iterate runs the lambda once per row, and the lambda reads the current row through
            ' the captured qryEventos.
            qryEventos.Iterate(Sub() AdicionaEventoPreenchido(filtros, listaEvento, qryEventos))
        End Using

        Return listaEvento
    End Function

    Private Shared Sub AdicionaEventoPreenchido(filtros As clsFiltroEsfinge, listaEvento As clsFENRETEC_ConsultasComunsRepository.clsListaAssunto, query As clsQuery)
        ' The subject is fixed and the managing unit comes from the filter, so every event in the
        ' list shares both.
        Dim evento = clsFENRETEC_ConsultasComunsRepository.RetornaEvento(query, clsESfingeEnumerator.enuAssuntoTCE.SITUACAO_OBRA_SERV_ENG,
                                                                    filtros.UG, False, False, False)
        evento.NomeTabelaTemporariaSituacao = filtros.NomeTabelaTemporariaSituacao
        listaEvento.Add(evento)
    End Sub

    Private Shared Sub ExecutarSP_SITUACAO_MANUTENCAO_CONTRATO_FENRETEC(filtros As clsFiltroEsfinge)
        ' Dates, table name and money value go through clsSQL formatters; UGTce and the country
        ' and state codes are inserted as raw numbers. The country and state come from
        ' glbPrefeitura here, while the SELECT uses the dadosPrefeitura argument. The 330000.0
        ' value becomes the procedure's lower bound for PL.vlCotacao.
        clsSQL.ExecutaSemConversao(String.Format("execute SP_SITUACAO_MANUTENCAO_CONTRATO_FENRETEC {0}, {1}, {2}, {3}, {4}, {5}, {6}",
                                    clsSQL.DataToSQL(filtros.DataInicial),
                                    clsSQL.DataToSQL(filtros.DataFinal),
                                    clsSQL.StringToSQL(filtros.NomeTabelaTemporariaSituacao),
                                    filtros.UGTce,
                                    clsSQL.ValorToSQL(330000.0),
                                    glbPrefeitura.cdPais,
                                    glbPrefeitura.cdUF))
    End Sub

    Private Shared Function RetornaSQLSituacaoObraServicoEngenharia(filtros As clsFiltroEsfinge, dadosPrefeitura As Global.[AS].Comum.clsPrefeitura) As String
        Dim sql As New Text.StringBuilder

        ' The same month date fills both the event date and the limit date.
        sql.AppendLine("SELECT SMC.DATA AS DATA_EVENTO")
        sql.AppendLine("     , SMC.DATA AS DATA_LIMITE")
        sql.AppendLine("     , RE.ID_FENRETEC_REGISTRO_ESFINGE")
        sql.AppendLine("     , RE.CODIGO_SITUACAO_TRANSMISSAO")
        sql.AppendLine("     , RE.DESCRICAO_SITUACAO_TRANSMISSAO")
        sql.AppendLine("     , RE.CODIGO_TIPO_OPERACAO")
        sql.AppendLine("     , RE.DESCRICAO_TIPO_OPERACAO")
        sql.AppendLine("     , RE.CODIGO_ASSUNTO")
        sql.AppendLine("     , RE.DESCRICAO_ASSUNTO")
        sql.AppendLine("     , RE.CODIGO_STATUS_RETORNO")
        sql.AppendLine("     , RE.CODIGO_CONTROLE_RETORNO")
        sql.AppendLine("     , RE.CODIGO_REGISTRO_INFO")
        sql.AppendLine("     , RE.JUSTIFICATIVA_ALT_EXC")
        sql.AppendLine("     , RE.DATA_HORA_TRANSMISSAO")
        ' The inner joins drop month rows whose OUTER APPLY found no contract, because ID_CONTRATO
        ' is null there. GROUP BY then leaves one row per DATABUSCA. As a result, only months with
        ' at least one qualifying contract are listed.
        sql.AppendLine("  FROM (SELECT SMC.DATABUSCA AS DATA")
        sql.AppendLine(String.Format("         FROM {0} SMC", filtros.NomeTabelaTemporariaSituacao))
        sql.AppendLine("         INNER JOIN CONTRATO C")
        sql.AppendLine("            ON C.PKID = SMC.ID_CONTRATO")
        sql.AppendLine("         INNER JOIN INSTRUMENTOCONTRATUAL I")
        sql.AppendLine("            ON I.ID = C.ID_INSTRUMENTOCONTRATUAL")
        sql.AppendLine("         INNER JOIN PROCESSOLICITATORIO PL")
        sql.AppendLine("            ON PL.PKID = I.ID_PROCESSOLICITATORIO")
        sql.AppendLine("         INNER JOIN TIPOPROCESSO TP")
        sql.AppendLine("            ON TP.cdTpProcesso = PL.cdTipoProcesso")
        sql.AppendLine("           AND TP.cdTpModalidade = PL.cdTipoModalidade")
        sql.AppendLine("         INNER JOIN FINALIDADE_PROCESSO FP")
        sql.AppendLine(String.Format("           ON FP.CD_PAIS = {0}", dadosPrefeitura.cdPais))
        sql.AppendLine(String.Format("          AND FP.CD_UF = {0}", dadosPrefeitura.cdUF))
        sql.AppendLine("           AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra")
        sql.AppendLine("         INNER JOIN FINALIDADE_PROCESSO_TCE FPT")
        sql.AppendLine("            ON FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE")

        ' The range test uses the table's Data column, the month start, while the date returned is
        ' DATABUSCA, one month later.
        sql.AppendLine(String.Format("   WHERE SMC.DATA BETWEEN {0} AND {1}", clsSQL.DataToSQL(filtros.DataInicial), clsSQL.DataToSQL(filtros.DataFinal)))
        sql.AppendLine("   GROUP BY SMC.DATABUSCA) AS SMC")
        ' A LEFT JOIN keeps months that have no registro yet; their RE columns are null.
        sql.AppendLine("  LEFT JOIN VW_FENRETEC_REGESFINGE_ULT_OCORRE RE")
        sql.AppendLine("    ON RE.DATA_SITUACAO_MANUTENCAO_CONTRATO = SMC.DATA")
        sql.AppendLine(String.Format("   AND RE.CODIGO_UNIDADE_GESTORA = {0}", filtros.UG))
        ' Accepting a null subject keeps the unregistered months from the left join, while rows
        ' for other subjects are removed.
        sql.AppendLine(String.Format(" WHERE (RE.CODIGO_ASSUNTO IS NULL OR RE.CODIGO_ASSUNTO = {0})", 9))
        ' Pendente accepts null or codes 1, 4 and 2; Realizada accepts 3; Processando accepts 2;
        ' TransmissaoComErro accepts 4. Any other filter value adds no status condition, so every
        ' status is returned.
        Select Case filtros.CodigoSituacaoTransmissao
            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Pendente
                sql.AppendLine(String.Format(" 	AND (RE.CODIGO_SITUACAO_TRANSMISSAO IS NULL OR RE.CODIGO_SITUACAO_TRANSMISSAO = {0} OR RE.CODIGO_SITUACAO_TRANSMISSAO = {1} " +
                                " OR RE.CODIGO_SITUACAO_TRANSMISSAO = {2})", 1, 4, 2))
            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Realizada
                sql.AppendLine(String.Format(" 	AND RE.CODIGO_SITUACAO_TRANSMISSAO = {0}", 3))
            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.Processando
                sql.AppendLine(String.Format(" 	AND RE.CODIGO_SITUACAO_TRANSMISSAO = {0}", 2))
            Case clsESfingeEnumerator.enuSituacaoTransmissaoConsulta.TransmissaoComErro
                sql.AppendLine(String.Format(" 	AND RE.CODIGO_SITUACAO_TRANSMISSAO = {0}", 4))
        End Select
        sql.AppendLine(" ORDER BY SMC.DATA")

        Return sql.ToString
    End Function

    ''' <summary>
    ''' The drop and the create are sent as separate commands because CREATE PROCEDURE must be the
    ''' first statement in its batch.
    ''' </summary>
    Public Shared Sub RecriaSP_SITUACAO_MANUTENCAO_CONTRATO_FENRETEC()
        clsSQL.ExecutaSemConversao("IF EXISTS(SELECT name FROM sysobjects WHERE name = 'SP_SITUACAO_MANUTENCAO_CONTRATO_FENRETEC' AND type = 'P') 
                                        DROP PROCEDURE SP_SITUACAO_MANUTENCAO_CONTRATO_FENRETEC")

        ' The procedure builds dynamic SQL because the target table name is a parameter. A
        ' recursive CTE starts with Data at @DATA_INICIO and DataBusca one month later, adding a
        ' month while Data is before @DATA_FIM; start and end two months apart give three rows.
        ' OUTER APPLY attaches the UG's contracts that are not flagged as unsent, have TCE
        ' finality 2 and meet the value bound. Each contract appears with no situation, or with
        ' its latest situation on or before DataBusca. That situation is kept if it is not 5, or
        ' if it falls on DataBusca or in the preceding month.
        clsSQL.ExecutaSemConversao("CREATE PROCEDURE SP_SITUACAO_MANUTENCAO_CONTRATO_FENRETEC (
									@DATA_INICIO DATE
								   ,@DATA_FIM DATE
								   ,@NOME_TABELA_TEMPORARIA VARCHAR(100)
								   ,@UG_TCE INT
                                   ,@VALOR_PROCESSO_SITUACAO_MEDICAO_CONTRATO MONEY
                                   ,@CD_PAIS INT
                                   ,@CD_UF INT
									)
								AS

								DECLARE @SqlScript NVARCHAR(4000) = '

									WITH CTE
									AS (
										SELECT CAST(''' + CAST(@DATA_INICIO AS VARCHAR(1000)) + ''' AS SMALLDATETIME) AS Data
											  ,DATEADD(month, 1, CAST( ''' + CAST(@DATA_INICIO AS VARCHAR(1000)) + ''' AS SMALLDATETIME)) AS DataBusca
		
										UNION ALL
		
										SELECT DATEADD(MONTH, 1, Data)
											,DATEADD(month, 1, DataBusca) AS DataBusca
										FROM CTE
										WHERE Data  < cast(''' + CAST(@DATA_FIM AS VARCHAR(1000)) + ''' as SMALLDATETIME)
										)
									SELECT *
									INTO ' + @NOME_TABELA_TEMPORARIA + '
									FROM CTE
									OUTER APPLY (
										SELECT SMC.DATA_SITUACAO
                                            ,SMC.ID_SITUACAO
                                            ,SMC.ID_TERMO_ADITIVO
                                            ,SMC.ID_RESPONSAVEL
											,SC.DESCRICAO_SITUACAO
                                            ,C.PKID AS ID_CONTRATO                         
										FROM CONTRATO C
										INNER JOIN INSTRUMENTOCONTRATUAL IC ON IC.ID = C.ID_INSTRUMENTOCONTRATUAL
										INNER JOIN PROCESSOLICITATORIO PL ON PL.PKID = IC.ID_PROCESSOLICITATORIO
                                        INNER JOIN FINALIDADE_PROCESSO FP
                                           ON FP.CD_PAIS = ' +  CAST(@CD_PAIS AS VARCHAR(10)) + '
                                          AND FP.CD_UF = ' +  CAST(@CD_UF AS VARCHAR(10)) + '
                                          AND FP.CD_FINALIDADE_PROCESSO = PL.tpCompra
                                        INNER JOIN FINALIDADE_PROCESSO_TCE FPT
                                           ON FPT.PKID = FP.FK_FINALIDADE_PROCESSO_TCE      
										 LEFT JOIN SITUACAO_MANUTENCAO_CONTRATO SMC ON C.PKID = SMC.ID_CONTRATO
										 LEFT JOIN SITUACAO_CONTRATO SC ON SC.PKID = SMC.ID_SITUACAO
										 LEFT JOIN CONTRATO_COMPLEMENTO CC ON CC.ID_CONTRATO = C.PKID
										WHERE C.cdUnidadeGestora IN (SELECT UNIDADE_GESTORA FROM DADOS_ESFINGE_WEBSERVICE WHERE UNIDADE_GESTORA_TCE = ' +  CAST(@UG_TCE AS VARCHAR(10)) + ')
                                          AND COALESCE(CC.FL_NAO_ENVIADO_ESFINGE, 0) = 0
                                          AND FPT.CD_FINALIDADE_PROCESSO_TCE = 2
                                          AND PL.vlCotacao >= ' +  CAST(@VALOR_PROCESSO_SITUACAO_MEDICAO_CONTRATO AS VARCHAR(25)) + '
                                          AND (SMC.PKID IS NULL 
                                               OR (SMC.PKID IN (
											        	SELECT TOP 1 PKID
											        	FROM SITUACAO_MANUTENCAO_CONTRATO SMC2
											        	WHERE (
											        			SMC.ID_CONTRATO = SMC2.ID_CONTRATO
											        			AND SMC2.DATA_SITUACAO <= cte.DataBusca
											        			)
											        	ORDER BY SMC2.DATA_SITUACAO DESC
											        	)
											        AND (
											        	(SMC.ID_SITUACAO <> 5)
											        	OR (
											        		(SMC.DATA_SITUACAO = CTE.DataBusca)
											        		OR (
											        			MONTH(SMC.DATA_SITUACAO) = (
											        				CASE 
											        					WHEN MONTH(CTE.DataBusca) = 1
											        						THEN 12
											        					ELSE MONTH(CTE.DataBusca) - 1
											        					END
											        				)
											        			AND YEAR(SMC.DATA_SITUACAO) = year(CTE.DataBusca)
											        			)
											        		)
											        	)
                                                 )
                                            )
										) SMC
										'

										EXEC(@SqlScript) ")
    End Sub

End Class
