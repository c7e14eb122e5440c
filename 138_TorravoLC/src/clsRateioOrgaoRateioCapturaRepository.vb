' Builds the SQL text run by the rateio organ service, putting glbExercicio, clsProcesso.PKID and
' glbCdUsuario into the strings with String.Format. The organ queries use the homologated flag to
' choose how an organ is tied to the process: through INSCON_ORGAO by process id, or through
' ORGAOPROCESSO matched to PROCESSOLICITATORIO on year, number and type. The two balance queries
' read the previous exercise, glbExercicio - 1. They take recorded movements and subtract both the
' type 3 movements and the quantities already ordered in PEDIDO_EMPENHO items whose type has code
' 1.
Imports SULibrary

''' <summary>
''' Holds only shared functions that return SQL strings; none of them runs a query.
''' </summary>
Public Class clsRateioOrgaoRateioCapturaRepository


        ''' <summary>
        ''' The optional join keeps only organs that USUARIOORGAO lists for glbCdUsuario in the same
        ''' year. It is added only when ParametrosProcesso.ControlaUsuarioOrgao is set; otherwise
        ''' {0} receives an empty string.
        ''' </summary>
        Public Shared Function MontaSqlConsultaF2(ByVal processoHomologado As Boolean) As String
            Dim ControlaUsuarioOrgao As String = ""

            If ParametrosProcesso.ControlaUsuarioOrgao Then
                ControlaUsuarioOrgao = String.Format(" INNER JOIN USUARIOORGAO UO ON UO.DTANO = O.DTANO AND UO.CDORGAOREDUZIDO = O.CDORGAOREDUZIDO AND UO.CDUSUARIO = {0}", glbCdUsuario)

            End If
            Dim sql As String
            If processoHomologado = True Then
                ' TIPO is 'S' when another organ of the same year has a code starting with this
                ' organ's code, and 'A' otherwise; for example, code 01 gets 'S' if 0101 exists.
                ' The selected CODIGO, TIPO, CDORGAOREDUZIDO and NMORGAO columns are the ones
                ' ConsultaF2Codigo lists.
                sql = String.Format("SELECT O.ID,
                            O.NMORGAO,
                            O.CDORGAO AS CODIGO,
                            CASE WHEN (SELECT Count(*) FROM Orgao T1 WHERE T1.DtAno = O.DtAno AND T1.CdOrgao LIKE O.CdOrgao + '%' AND t1.cdorgao <> O.cdorgao) > 0 THEN 'S' ELSE 'A' END AS TIPO,
                            O.CDORGAOREDUZIDO
                       FROM ORGAO O
                      INNER JOIN INSCON_ORGAO IO ON IO.ID_ORGAO = O.ID  
                      {0}
                      WHERE O.DTANO = {1}
                        AND IO.ID_PROCESSOLICITATORIO = {2}", ControlaUsuarioOrgao, glbExercicio, clsProcesso.PKID)
            Else
                sql = String.Format("SELECT O.ID,
                            O.NMORGAO,
                            O.CDORGAO AS CODIGO,
                            CASE WHEN (SELECT Count(*) FROM Orgao T1 WHERE T1.DtAno = O.DtAno AND T1.CdOrgao LIKE O.CdOrgao + '%' AND t1.cdorgao <> O.cdorgao) > 0 THEN 'S' ELSE 'A' END AS TIPO,
                            O.CDORGAOREDUZIDO
                       FROM ORGAO O
                      INNER JOIN ORGAOPROCESSO OP ON OP.CDORGAOREDUZIDO = O.CDORGAOREDUZIDO AND OP.DTANOEXERCICIO = O.DTANO
                      INNER JOIN PROCESSOLICITATORIO P ON P.DTANOPROCESSO = OP.DTANOPROCESSO AND P.NRPROCESSO = OP.NRPROCESSO AND P.CDTIPOPROCESSO = OP.CDTIPOPROCESSO
                      {0}
                      WHERE O.DTANO = {1}
                        AND P.PKID = {2}", ControlaUsuarioOrgao, glbExercicio, clsProcesso.PKID)
            End If
            Return sql
        End Function

        ''' <summary>
        ''' Lists each distinct previous-year source organ of the process with its stored target,
        ''' where the LEFT JOIN yields a NULL ID_ORGAO_PARA if no mapping exists. A row is kept only
        ''' when SALDO minus the ordered quantity minus the type 3 quantity is above zero. SALDO 10
        ''' with 4 ordered and 6 of type 3 gives 0 and is dropped, while 10, 4 and 3 give 3 and are
        ''' kept.
        ''' </summary>
        Public Shared Function MontaSqlConsultaOrgao() As String

            ' The text is built from two separate String.Format calls, joined by the literals 4
            ' and 3 of the NOT IN list. So {0}, {1}, {2} and {3} in the second part refer to that
            ' call's own arguments, not the first call's.
            Dim Sql As String = String.Format("SELECT DISTINCT ANO_EXERCICIO AS EXERCICIO,
                        CODIGO_ORGAO_REDUZIDO,
                 	    O.ID AS ID_ORGAO_DE,
                 	    ROC.ID_ORGAO_PARA
                   FROM RATEIO_IO RI
                  INNER JOIN RATEIO_IO_MOVIMENTO RIM ON RIM.ID_RATEIO_IO = RI.ID
                  INNER JOIN ORGAO O ON O.cdOrgaoReduzido = RIM.CODIGO_ORGAO_REDUZIDO AND O.dtAno = RI.ANO_EXERCICIO
                   LEFT JOIN RATEIO_ORGAO_CAPTURA ROC ON ROC.ID_ORGAO_DE = O.ID
                  WHERE RI.ID_PROCESSO_LICITATORIO = {0}
                    AND RI.ANO_EXERCICIO = {1}
                    AND RIM.TIPO NOT IN (", clsProcesso.PKID, glbExercicio - 1) & 4 & "," & 3 & String.Format(")
                    AND (RIM.SALDO - (SELECT COALESCE(SUM(PEI.QUANTIDADE), 0) AS QT_MOVIMENTADA 
                                           FROM PEDIDO_EMPENHO PE 
                                          INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) 
                                          INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) 
                                          INNER JOIN PEDIDO_EMPENHO_TIPO PETI ON(PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO) 
                                          INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) 
					                      INNER JOIN ITEMOBJETO IO ON IO.ID = PEI.ID_ITEM_OBJETO
					                      INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA
                                          WHERE PETI.CODIGO =  {0}
                                            And PL.PKID =  RI.ID_PROCESSO_LICITATORIO
					                        AND IO.nrItem = RIM.ITEM
					                        AND IO.Lote = RIM.LOTE
					                        AND D.cdOrgaoReduzido = O.cdOrgaoReduzido
					                        AND D.dtAno = O.dtAno
                                            And PE.ANO = {1}) -
                                        (SELECT COALESCE(SUM(RIMX.QUANTIDADE),0)
				    				       FROM RATEIO_IO RIX
				    				      INNER JOIN RATEIO_IO_MOVIMENTO RIMX ON RIMX.ID_RATEIO_IO = RIX.ID
				    				      INNER JOIN ORGAO OX ON OX.cdOrgaoReduzido = RIMX.CODIGO_ORGAO_REDUZIDO AND OX.dtAno = RIX.ANO_EXERCICIO
				    				       LEFT JOIN RATEIO_ORGAO_CAPTURA ROCX ON ROCX.ID_ORGAO_DE = OX.ID
				    				      WHERE RIX.ID_PROCESSO_LICITATORIO = RI.ID_PROCESSO_LICITATORIO
				    				        AND RIX.ANO_EXERCICIO = {2}
                                            AND RIMX.LOTE = RIM.LOTE
											AND RIMX.ITEM = RIM.ITEM
				    				        AND RIMX.TIPO = {3}
				    				        AND RIMX.CODIGO_ORGAO_REDUZIDO = O.cdOrgaoReduzido)) > 0", 1, glbExercicio - 1, glbExercicio - 1, 3)

            Return Sql

        End Function

        ''' <summary>
        ''' Returns one SALDO value for a single previous-year item, lot and organ of the process.
        ''' It takes movements of types other than 4 and 3, minus type 3 movements, minus quantities
        ''' ordered in PEDIDO_EMPENHO; for example, 12 moved, 2 of type 3 and 5 ordered give 5.
        ''' </summary>
        Public Shared Function MontaSqlConsultaSaldoAnterior(ByVal lote As Integer, ByVal item As Integer, ByVal codigoReduzido As Integer) As String
            ' Item and lot swap order among the twenty placeholders ({2} item, {3} lot, {9} lot,
            ' {10} item, {15} item, {16} lot), so the argument list has to follow that exact
            ' sequence whenever placeholders change.
            Dim Sql As String = String.Format("SELECT (SELECT SUM(RIM.QUANTIDADE) 
                   FROM RATEIO_IO RI
                  INNER JOIN RATEIO_IO_MOVIMENTO RIM ON RIM.ID_RATEIO_IO = RI.ID
                  INNER JOIN ORGAO O ON O.cdOrgaoReduzido = RIM.CODIGO_ORGAO_REDUZIDO AND O.dtAno = RI.ANO_EXERCICIO
                  WHERE RI.ID_PROCESSO_LICITATORIO = {0}
                    AND RI.ANO_EXERCICIO = {1}
                    AND RIM.ITEM = {2}
                    AND RIM.LOTE = {3}
                    AND RIM.TIPO NOT IN ({4},{5})
                    AND O.CDORGAOREDUZIDO = {6}) - 
                (SELECT COALESCE(SUM(RIMX.QUANTIDADE),0)
	           	   FROM RATEIO_IO RIX
	           	  INNER JOIN RATEIO_IO_MOVIMENTO RIMX ON RIMX.ID_RATEIO_IO = RIX.ID
	           	  INNER JOIN ORGAO OX ON OX.cdOrgaoReduzido = RIMX.CODIGO_ORGAO_REDUZIDO AND OX.dtAno = RIX.ANO_EXERCICIO
	           	   LEFT JOIN RATEIO_ORGAO_CAPTURA ROCX ON ROCX.ID_ORGAO_DE = OX.ID
	           	  WHERE RIX.ID_PROCESSO_LICITATORIO = {7}
	           	    AND RIX.ANO_EXERCICIO = {8}
                    AND RIMX.LOTE = {9}
	           	    AND RIMX.ITEM = {10}
	           	    AND RIMX.TIPO = {11}
	           	    AND RIMX.CODIGO_ORGAO_REDUZIDO = {12}) -
                (SELECT COALESCE(SUM(PEI.QUANTIDADE), 0) AS QT_MOVIMENTADA 
                   FROM PEDIDO_EMPENHO PE 
                  INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) 
                  INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) 
                  INNER JOIN PEDIDO_EMPENHO_TIPO PETI ON(PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO) 
                  INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) 
	           	  INNER JOIN ITEMOBJETO IO ON IO.ID = PEI.ID_ITEM_OBJETO
	           	  INNER JOIN DESPESA D ON D.ID = PED.ID_DESPESA
                  WHERE PETI.CODIGO =  {13}
                    And PL.PKID =  {14}
	           	    AND IO.nrItem = {15}
	           	    AND IO.Lote = {16}
	           	    AND D.cdOrgaoReduzido = {17}
	           	    AND D.dtAno = {18}
                    And PE.ANO = {19}) AS SALDO", clsProcesso.PKID, glbExercicio - 1, item, lote, 4, 3, codigoReduzido, clsProcesso.PKID, glbExercicio - 1, lote, item, 3, codigoReduzido, 1, clsProcesso.PKID, item, lote, codigoReduzido, glbExercicio - 1, glbExercicio - 1)
            Return Sql
        End Function

        ''' <summary>
        ''' Returns a row only when the organ with reduced code orgao exists in glbExercicio and is
        ''' tied to the current process by the same rule as MontaSqlConsultaF2; the service checks
        ''' this with ConsultaTemRegistros.
        ''' </summary>
        Public Shared Function OrgaoExisteProcesso(ByVal orgao As String, ByVal processoHomologado As Boolean) As String
            Dim sql As String

            If processoHomologado = True Then
                ' orgao goes into the text unquoted and is compared directly with CDORGAOREDUZIDO,
                ' which is why callers pass the code as plain digits.
                sql = String.Format("SELECT 1
                   FROM ORGAO O
                  INNER JOIN INSCON_ORGAO IO ON IO.ID_ORGAO = O.ID
                  WHERE O.DTANO = {0}
                    AND O.CDORGAOREDUZIDO = {1}
                    AND IO.ID_PROCESSOLICITATORIO = {2}", glbExercicio, orgao, clsProcesso.PKID)
            Else
                sql = String.Format("SELECT 1
                   FROM ORGAO O
                  INNER JOIN ORGAOPROCESSO OP ON OP.CDORGAOREDUZIDO = O.CDORGAOREDUZIDO AND OP.DTANOEXERCICIO = O.DTANO
                  INNER JOIN PROCESSOLICITATORIO P ON P.DTANOPROCESSO = OP.DTANOPROCESSO AND P.NRPROCESSO = OP.NRPROCESSO AND P.CDTIPOPROCESSO = OP.CDTIPOPROCESSO
                  WHERE O.DTANO = {0}
                    AND O.CDORGAOREDUZIDO = {1}
                    AND P.PKID = {2}", glbExercicio, orgao, clsProcesso.PKID)
            End If
            Return sql
        End Function

End Class
