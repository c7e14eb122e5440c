''' <summary>
''' Builds the SQL text for the integration history of a contract or of an amendment. Both queries
''' join a header table to its occurrence table, plus user, reason and status lookups. They turn the
''' operation code into a word and list the highest occurrence ID first. The integer arguments are
''' written straight into the text with String.Format.
''' </summary>
Public Class clsHistoricoIntegracaoRepository

    ''' <summary>
    ''' Returns one row per occurrence of the matching contract. The INNER JOIN drops headers with
    ''' no occurrence. The LEFT JOINs keep occurrences whose user, reason or status is absent,
    ''' giving null in those columns. An ID_OPERACAO other than I, A or E yields null through the
    ''' CASE.
    ''' </summary>
    Public Shared Function RetornaHistoricoContrato(ByVal anoContrato As Integer, ByVal numeroContrato As Integer) As String
        ' INTEGRACAOCP joins the integration word and the reason text. A flag of -1 with reason
        ' description X gives "Integrado X"; any other flag value gives "Não integrado X". DATA
        ' adds the HORA column to the DATA column.
        Return String.Format("SELECT A.ANO_PROCESSO, 
			            A.NUMERO_PROCESSO, 
			     	    A.ANO_CONTRATO, 
			     	    A.NUMERO_CONTRATO, 
			     	    A.CODIGO_UNIDADE_GESTORA, 
			     	    B.DATA_MOVIMENTO, 
			     	    B.DATA_ASSINATURA,
			     	    CASE WHEN B.ID_OPERACAO = 'I' THEN 'Inclusão' WHEN B.ID_OPERACAO = 'A' THEN 'Alteração' WHEN B.ID_OPERACAO = 'E' THEN 'Exclusão' END ID_OPERACAO,
			     	    B.VALOR_CONTRATO,
			     	    B.DATA_INICIO_VIGENCIA,
			     	    B.DATA_PUBLICACAO,
			     	    C.NMUSUARIO AS USUARIO,
			     	    B.DATA + B.HORA AS DATA,
			     	    CASE WHEN B.INTEGRACAOCONTRATOCP = -1 THEN 'Integrado' ELSE 'Não integrado' END + ' ' + D.DESCRICAO AS INTEGRACAOCP,
					    D.DESCRICAO AS SITUACAO,
						B.EXERCICIO,
						SI.DESCRICAO AS STATUS
			       FROM INTEGRA_CONTRATO_CP A
			      INNER JOIN INTEGRA_CONTRATO_CP_OCORRE B ON B.ID_INTEGRA_CONTRATO_CP = A.ID
			       LEFT JOIN USUARIO C ON C.CdUsuario = B.CODIGO_USUARIO
				   LEFT JOIN MOTIVO_INTEGRACAO D ON D.ID = B.ID_MOTIVOINTEGRACAO
				   LEFT JOIN STATUS_INTEGRACAO_CP SI ON SI.ID = B.ID_STATUS_INTEGRACAO_CP
			      WHERE A.ANO_CONTRATO = {0}
			        AND A.NUMERO_CONTRATO = {1}
			      ORDER BY B.ID DESC", anoContrato, numeroContrato)
    End Function

    ''' <summary>
    ''' Same shape as the contract query, but on the amendment tables: it reads VALOR, has no
    ''' process columns and filters on four values.
    ''' </summary>
    Public Shared Function RetornaHistoricoTermoAditivo(ByVal anoTermoAditivo As Integer, ByVal numeroTermoAditivo As Integer,
                                                        ByVal anoContrato As Integer, ByVal numeroContrato As Integer) As String
        ' After the amendment pair, the format arguments go number then year, so numeroContrato
        ' fills {2} and anoContrato fills {3}, matching the WHERE order.
        Return String.Format("SELECT A.ANO_CONTRATO, 
			     	    A.NUMERO_CONTRATO, 
			     	    A.CODIGO_UNIDADE_GESTORA, 
			     	    B.DATA_MOVIMENTO, 
			     	    B.DATA_ASSINATURA,
			     	    CASE WHEN B.ID_OPERACAO = 'I' THEN 'Inclusão' WHEN B.ID_OPERACAO = 'A' THEN 'Alteração' WHEN B.ID_OPERACAO = 'E' THEN 'Exclusão' END ID_OPERACAO,
			     	    B.VALOR,
			     	    B.DATA_INICIO_VIGENCIA,
			     	    B.DATA_PUBLICACAO,
			     	    C.NMUSUARIO AS USUARIO,
			     	    B.DATA + B.HORA AS DATA,
			     	    CASE WHEN B.INTEGRACAOCONTRATOCP = -1 THEN 'Integrado' ELSE 'Não integrado' END + ' ' + D.DESCRICAO AS INTEGRACAOCP,
					    D.DESCRICAO AS SITUACAO,
						B.EXERCICIO,
						SI.DESCRICAO AS STATUS
			       FROM INTEGRA_TERMO_ADITIVO_CP A
			      INNER JOIN INTEGRA_TERMO_ADITIVO_CP_OCORRE B ON B.ID_INTEGRA_TERMO_ADITIVO_CP = A.ID
			       LEFT JOIN USUARIO C ON C.CdUsuario = B.CODIGO_USUARIO
				   LEFT JOIN MOTIVO_INTEGRACAO D ON D.ID = B.ID_MOTIVOINTEGRACAO
				   LEFT JOIN STATUS_INTEGRACAO_CP SI ON SI.ID = B.ID_STATUS_INTEGRACAO_CP
			      WHERE A.ANO_TERMO_ADITIVO = {0}
			        AND A.NUMERO_TERMO_ADITIVO = {1}
					AND A.NUMERO_CONTRATO = {2}
					AND A.ANO_CONTRATO = {3}
			      ORDER BY B.ID DESC", anoTermoAditivo, numeroTermoAditivo, numeroContrato, anoContrato)
    End Function

End Class
