' Builds SQL text for snapshot reports on a procurement process: dispensation data, adjudication
' phases, commitment requests and funding sources. Each function only assembles and returns a
' query string, and the caller runs it and reads columns by the aliases chosen here. Several
' functions write into the shared glbSQL global before returning it, so each such call replaces
' whatever text an earlier call left there. Parameter values are appended as unquoted literals, so
' each must format as a plain number. The two commitment queries switch columns and joins on
' whether the CP integration is active for glbExercicio.
Imports System
Imports [AS].Comum
Imports SULibrary

Partial Public Module modLCWORD

#Region " Snapshot's Word "

    ''' <summary>
    ''' Joins the dispensation row to its ProcessoLicitatorio on the three-part key (year, type,
    ''' number), then to the management unit of that process. On an exception it shows a message box
    ''' and leaves Try without a Return, so the result is Nothing.
    ''' </summary>
    Public Function funSnapshot_DispensaInexigibilidade(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso) As String
        Try

            glbSQL = "SELECT DispensaInexigibilidade.*, "
            ' Left-pads the unit code to four digits: code 7 becomes '00007', and RIGHT(...,4)
            ' keeps '0007'. A code with more than four digits keeps only its last four.
            glbSQL += " RIGHT('0000' + CAST(ug.cdUnidadeGestora AS VARCHAR) ,4) AS cdUnidadeGestora,"
            glbSQL += " UG.dsUnidadeGestora"

            glbSQL += " from DispensaInexigibilidade "
            glbSQL += " INNER JOIN PROCESSOLICITATORIO"
            glbSQL += " ON DispensaInexigibilidade.dtAnoProcesso = PROCESSOLICITATORIO.dtAnoProcesso"
            glbSQL += " AND DispensaInexigibilidade.cdTipoProcesso = PROCESSOLICITATORIO.cdTipoProcesso"
            glbSQL += " AND DispensaInexigibilidade.nrProcesso = PROCESSOLICITATORIO.nrProcesso"

            glbSQL += " INNER JOIN UNIDADEGESTORA UG"
            glbSQL += "    ON UG.cdUnidadeGestora = PROCESSOLICITATORIO.cdUnidadeGestora "
            ' UNIDADEGESTORA holds one row per unit per year, and this subquery picks the latest
            ' year not after the process year. With rows for years A and C and a process year B
            ' where A < B < C, the A row is used. If no row is at or before B, the inner join
            ' drops the process entirely.
            glbSQL += "   AND UG.dtAno = (SELECT MAX(UG2.DTANO) FROM UNIDADEGESTORA UG2  "
            glbSQL += "                   WHERE UG2.cdUnidadeGestora =  UG.cdUnidadeGestora "
            glbSQL += "                     AND UG2.dtAno <= " & pdtAnoProcesso
            glbSQL += "                  ) "

            ' pdtAnoProcesso is inserted twice, once in the unit-year subquery above and once
            ' here.
            glbSQL += " WHERE DispensaInexigibilidade.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL += "   and DispensaInexigibilidade.nrProcesso = " & pNrProcesso
            glbSQL += "   and DispensaInexigibilidade.cdTipoProcesso = " & pcdTipoProcesso

            Return glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

    ''' <summary>
    ''' Has no As clause, so it returns Object. It lists every FaseProcesso row of the process whose
    ''' phase code is 45 or 12. On an exception it returns Nothing.
    ''' </summary>
    Public Function funSnapshot_DtAdjudicacao(pdtAnoProcesso, pNrProcesso, pcdTipoProcesso)
        Try
            glbSQL = "SELECT * FROM FaseProcesso "
            glbSQL += " WHERE FaseProcesso.dtAnoProcesso= " & pdtAnoProcesso
            glbSQL += " AND FaseProcesso.nrProcesso= " & pNrProcesso
            glbSQL += " AND FaseProcesso.cdTipoProcesso= " & pcdTipoProcesso
            ' Either code qualifies and there is no ORDER BY, so a caller reading only the first
            ' row cannot rely on which of the two phases it gets.
            glbSQL += " AND (FaseProcesso.cdFaseProcesso = 45 Or FaseProcesso.cdFaseProcesso = 12)"
            Return glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Produces one row per item of each expense line of each commitment request. It only covers
    ''' processes whose INREGISTROPRECO is 0. The three optional filters default to -1, and any
    ''' value of 0 or less leaves that filter out.
    ''' </summary>
    Public Function funSnapshot_Empenho(ByVal pdtAnoProcesso As Integer,
                                        ByVal pNrProcesso As Integer,
                                        ByVal pcdTipoProcesso As Integer,
                                        ByVal pDtAnoEmpenho As Integer,
                                        ByVal pNrEmpenho As Integer,
                                        Optional ByVal pCdFornecedor As Long = -1,
                                        Optional ByVal pCdDespesa As Long = -1,
                                        Optional ByVal pCdAplicacao As Long = -1) As String

        Dim res As String

        ' Starts empty so the += chain works, and each fragment carries its own leading space.
        Dim STRSQL As String = String.Empty

        Try
            STRSQL += " SELECT PEDIDO_EMPENHO.ANO AS DTANOEMPENHO "
            STRSQL += " 	,PEDIDO_EMPENHO.NUMERO AS NREMPENHO "
            STRSQL += " 	,P.DTANOPROCESSO "
            STRSQL += " 	,P.CDTIPOPROCESSO "
            STRSQL += " 	,P.NRPROCESSO "
            ' The CONCESSAO_DIRETA value is written into the SQL as a number. Rows of that type
            ' report 1 as IDTIPOEMPENHO, and every other type keeps its own code.
            STRSQL += "     ,CASE WHEN PEDIDO_EMPENHO_TIPO.CODIGO <> " & PEDIDO_EMPENHO_TIPO.CONCESSAO_DIRETA
            STRSQL += "           THEN PEDIDO_EMPENHO_TIPO.CODIGO "
            STRSQL += "        ELSE 1 "
            STRSQL += "        END IDTIPOEMPENHO "
            STRSQL += " 	,PEDIDO_EMPENHO.CD_FORNECEDOR AS CDFORNECEDOR "
            STRSQL += " 	,PEDIDO_EMPENHO.DATA_PAGAMENTO AS DTPREVISTA "
            STRSQL += " 	,PEDIDO_EMPENHO.DATA AS DTEMPENHO "
            STRSQL += " 	,INC_I.NUMERO_LOTE as LOTE "
            STRSQL += " 	,INC_I.NUMERO_ITEM as NRITEM "
            STRSQL += " 	,PEDIDO_EMPENHO_ITEM.QUANTIDADE AS QTDEITEM "
            STRSQL += " 	,PEDIDO_EMPENHO.ORDEM AS NRORDEM "
            STRSQL += " 	,DESPESA.CDDESPESA "
            STRSQL += " 	,CODIGOAPLICACAO.CDAPLICACAO "
            STRSQL += " 	,FONTERECURSO.CDFONTERECURSO "
            STRSQL += " 	,PEDIDO_EMPENHO_DESPESA.CODIGO_UG AS CDUG "
            STRSQL += " 	,PEDIDO_EMPENHO_DESPESA.CODIGO_CONTA AS CDCONTA "
            STRSQL += " 	,PEDIDO_EMPENHO.OBSERVACAO AS DSOBSERVACAO "
            STRSQL += " 	,0 AS TPINSTRUMENTOCONTRATUAL "
            ' PE_PAI comes from a LEFT JOIN, so a request without a parent yields NULL here, which
            ' COALESCE turns into 0.
            STRSQL += " 	,COALESCE(PE_PAI.ANO, 0) AS DTANOINSTRUMENTOCONTRATUAL "
            STRSQL += " 	,COALESCE(PE_PAI.NUMERO, 0) AS NRINSTRUMENTOCONTRATUAL "
            ' For a request without a parent, PE_PAI.ANO is NULL and the comparison is not true,
            ' so the ELSE branch gives 0.
            STRSQL += "     ,CASE WHEN PE_PAI.ANO > 0 "
            STRSQL += "           THEN PEDIDO_EMPENHO_DESPESA.VALOR "
            STRSQL += "        ELSE 0 "
            STRSQL += "        END AS VLCOMPLEMENTAR "
            STRSQL += "     ,0 VLITEMCONCESSAO "
            ' A NULL or 0 flag gives 'Presencial', and any other value gives 'Eletrônico'.
            STRSQL += " 	,CASE WHEN P.INPREGAOELETRONICO = 0 "
            STRSQL += " 			OR P.INPREGAOELETRONICO IS NULL "
            STRSQL += " 			THEN 'Presencial' "
            STRSQL += " 		ELSE 'Eletrônico' "
            STRSQL += " 		END AS DS_FORMA_EXECUCAO_PREGAO "

            ' The same test runs again before the FROM clause, and both results must agree, since
            ' these columns refer to the MOV alias joined there. The Else branch emits zeros under
            ' the same aliases so consumers see the same column set either way.
            If glbSistema.IntegracaoCP(glbExercicio).Integrado Then
                STRSQL += "      ,MOV.nrEmpenho NREMPENHOCP"
                ' When the movement has no complementary request (0), the parent number is its own
                ' empenho. Otherwise it takes the movement with idTipoLancamento 1 for the same
                ' process and supplier whose request number equals nrPedidoEmpenhoCompl, in the
                ' parent request's year. A missing lookup or a missing MOV row yields 0 through
                ' COALESCE.
                STRSQL += "      ,COALESCE(CASE "
                STRSQL += "          WHEN MOV.nrPedidoEmpenhoCompl = 0 THEN MOV.nrEmpenho "
                STRSQL += "        ELSE (SELECT NREMPENHO FROM MOVIMENTOINTEGRACAOPEDIDOLCCP MOV2"
                STRSQL += "              WHERE MOV2.dtAnoProcesso = MOV.dtAnoProcesso"
                STRSQL += "                AND MOV2.nrProcesso = MOV.nrProcesso"
                STRSQL += "                AND MOV2.idTipoLancamento = 1"
                STRSQL += "                AND MOV2.CdFornecedor = MOV.CdFornecedor"
                STRSQL += "                AND MOV2.nrPedidoEmpenho = MOV.nrPedidoEmpenhoCompl "
                STRSQL += "                AND YEAR(MOV2.dtMovimento) = PE_PAI.ANO) "
                STRSQL += "        END,0) AS NREMPENHOPAICP"
            Else
                STRSQL += ", 0 NREMPENHOCP "
                STRSQL += ", 0 NREMPENHOPAICP "
            End If


            STRSQL += " FROM PEDIDO_EMPENHO "
            ' This self-join resolves the parent request, and being a LEFT JOIN it keeps requests
            ' that have none.
            STRSQL += " LEFT JOIN PEDIDO_EMPENHO PE_PAI ON PE_PAI.ID = PEDIDO_EMPENHO.ID_PEDIDO_EMPENHO "
            STRSQL += " INNER JOIN PEDIDO_EMPENHO_TIPO ON PEDIDO_EMPENHO_TIPO.ID = PEDIDO_EMPENHO.ID_PEDIDO_EMPENHO_TIPO "
            STRSQL += " INNER JOIN PROCESSOLICITATORIO AS P ON P.PKID = PEDIDO_EMPENHO.ID_PROCESSOLICITATORIO AND P.INREGISTROPRECO = 0 "

            ' These inner joins multiply rows, giving one row per item per expense line. A request
            ' with no expense line or no item drops out of the result.
            STRSQL += " INNER JOIN PEDIDO_EMPENHO_DESPESA ON PEDIDO_EMPENHO_DESPESA.ID_PEDIDO_EMPENHO = PEDIDO_EMPENHO.ID "
            STRSQL += " INNER JOIN PEDIDO_EMPENHO_ITEM ON PEDIDO_EMPENHO_ITEM.ID_PEDIDO_EMPENHO_DESPESA = PEDIDO_EMPENHO_DESPESA.ID "
            STRSQL += " INNER JOIN INSCON_ITEM INC_I ON INC_I.id = PEDIDO_EMPENHO_ITEM.ID_INSCON_ITEM "
            STRSQL += " INNER JOIN DESPESA ON DESPESA.ID = PEDIDO_EMPENHO_DESPESA.ID_DESPESA "
            STRSQL += " INNER JOIN CODIGOAPLICACAO ON CODIGOAPLICACAO.ID = PEDIDO_EMPENHO_DESPESA.ID_CODIGOAPLICACAO "
            STRSQL += " INNER JOIN FONTERECURSO ON FONTERECURSO.ID = PEDIDO_EMPENHO_DESPESA.ID_FONTERECURSO "

            If glbSistema.IntegracaoCP(glbExercicio).Integrado Then
                ' This is a LEFT JOIN, so a request with no movement still appears, with
                ' NREMPENHOCP NULL and NREMPENHOPAICP 0.
                STRSQL += " LEFT JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP MOV "
                STRSQL += "    ON MOV.dtAnoProcesso = P.dtAnoProcesso"
                STRSQL += "   AND MOV.nrProcesso = P.nrProcesso"
                STRSQL += "   AND YEAR(MOV.dtMovimento) = PEDIDO_EMPENHO.ANO"
                STRSQL += "   AND MOV.nrPedidoEmpenho = PEDIDO_EMPENHO.NUMERO"
            End If

            STRSQL += String.Format(" WHERE P.dtAnoProcesso = {0} ", pdtAnoProcesso)
            STRSQL += String.Format(" 	AND P.cdTipoProcesso = {0} ", pcdTipoProcesso)
            STRSQL += String.Format(" 	AND P.nrProcesso = {0} ", pNrProcesso)

            ' If both year and number are 0, every commitment request of the process is returned,
            ' filtered only by the optional parameters.
            If pDtAnoEmpenho > 0 Then
                STRSQL += String.Format(" 	AND PEDIDO_EMPENHO.ANO = {0} ", pDtAnoEmpenho)
            End If

            If pNrEmpenho > 0 Then
                STRSQL += String.Format(" 	AND PEDIDO_EMPENHO.NUMERO = {0} ", pNrEmpenho)
            End If

            ' The -1 defaults fail the > 0 test, so these conditions appear only when a positive
            ' code is passed.
            If pCdFornecedor > 0 Then
                STRSQL += String.Format(" 	AND PEDIDO_EMPENHO.CD_FORNECEDOR = {0} ", pCdFornecedor)
            End If

            If pCdDespesa > 0 Then
                STRSQL += String.Format(" 	AND DESPESA.cdDespesa = {0} ", pCdDespesa)
            End If

            If pCdAplicacao > 0 Then
                STRSQL += String.Format(" 	AND CODIGOAPLICACAO.cdAplicacao = {0} ", pCdAplicacao)
            End If

            STRSQL += " ORDER BY INC_I.NUMERO_ITEM  "

            res = STRSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
            ' On failure this returns an empty string rather than Nothing.
            res = String.Empty
        End Try

        Return res
    End Function

    ''' <summary>
    ''' Selects a commitment request by year and number alone, with no process filter and no item
    ''' join, so it yields one row per matching request. Most derived columns branch on the request
    ''' type PT.CODIGO. On an exception it returns Nothing.
    ''' </summary>
    Public Function funSnapshot_EmpenhoRP(pDtAnoEmpenho, pNrEmpenho) As String
        Try
            Dim strSQL As String = String.Empty

            strSQL = " SELECT E.ANO AS DTANOEMPENHO "
            strSQL += " 	,E.NUMERO AS NREMPENHO "
            strSQL += " 	,P.dtAnoProcesso "
            strSQL += " 	,P.cdTipoProcesso "
            strSQL += " 	,P.nrProcesso "
            strSQL += " 	,E.DATA_PAGAMENTO AS DTPREVISTA "
            strSQL += " 	,E.CD_FORNECEDOR AS CDFORNECEDOR "
            strSQL += " 	,E.ORDEM AS NRORDEM "
            strSQL += " 	,E.DATA AS DTEMPENHO "
            strSQL += " 	,0 TPINSTRUMENTOCONTRATUAL "
            strSQL += " 	,CASE  " '-- ANOS E NROS INSTRUMENTOS CONTRATUAIS "
            ' Only type 2 takes the parent request (COM) year and number as the instrument. Other
            ' types get 0.
            strSQL += " 		WHEN PT.CODIGO = 2 "
            strSQL += " 			THEN COM.ANO "
            strSQL += " 		ELSE 0 "
            strSQL += " 		END AS DTANOINSTRUMENTOCONTRATUAL "
            strSQL += " 	,CASE  " '-- ANOS E NROS INSTRUMENTOS CONTRATUAIS "
            strSQL += " 		WHEN PT.CODIGO = 2 "
            strSQL += " 			THEN COM.NUMERO "
            strSQL += " 		ELSE 0 "
            strSQL += " 		END AS NRINSTRUMENTOCONTRATUAL "
            ' Type 3 is reported as type 1 and also sets INREQUISICAO to -1. Every other type
            ' keeps its code and gets INREQUISICAO 0.
            strSQL += " 	,CASE  " '-- TIPO EMPENHO "
            strSQL += " 		WHEN PT.CODIGO = 3 "
            strSQL += " 			THEN 1 "
            strSQL += " 		ELSE PT.CODIGO "
            strSQL += " 		END AS IDTIPOEMPENHO "
            strSQL += " 	,CASE  " '-- REQUISICAO (FONTE MANUAL) "
            strSQL += " 		WHEN PT.CODIGO = 3 "
            strSQL += " 			THEN - 1 "
            strSQL += " 		ELSE 0 "
            strSQL += " 		END AS INREQUISICAO "
            ' Type 1 takes the parent's number, and type 2 takes the grandparent's. For example,
            ' if request E is type 2, its parent is C, and C's parent is R, then the result is
            ' R.NUMERO. Other types get 0.
            strSQL += " 	,CASE  " '-- NROS INSTRUMENTOS CONTRATUAIS (RESERVA ou COMPLEMENTAR) "
            strSQL += " 		WHEN PT.CODIGO = 1 "
            strSQL += " 			THEN REQN.NUMERO "
            strSQL += " 		WHEN PT.CODIGO = 2 "
            strSQL += " 			THEN REQC.NUMERO "
            strSQL += " 		ELSE 0 "
            strSQL += " 		END AS NRREQUISICAO "
            ' Gives the CP reservation number linked to this request through its expense lines. It
            ' skips any reservation that has an occurrence with the RESERVA_ZERADA_SEM_SALDO code.
            ' If no such reservation exists, the column is NULL.
            strSQL += " 	,( "
            strSQL += "			SELECT R.NUMERO_RESERVA_CP "
            strSQL += "			FROM INSCON_RESERVA R "
            strSQL += "			INNER JOIN INSCON_RESERVA_PED_EMP_DESPESA RPD ON RPD.ID_INSCON_RESERVA = R.ID "
            strSQL += "			INNER JOIN PEDIDO_EMPENHO_DESPESA PD ON PD.ID = RPD.ID_PEDIDO_EMPENHO_DESPESA "
            strSQL += "			WHERE PD.ID_PEDIDO_EMPENHO = E.ID "
            strSQL += "	           AND R.ID NOT IN (SELECT R2.ID "
            strSQL += "								FROM INSCON_RESERVA R2 "
            strSQL += "								INNER JOIN INSCON_RESERVA_OCORRENCIA IRO ON IRO.ID_INSCON_RESERVA = R2.ID "
            strSQL += "								INNER JOIN INSCON_OCORRENCIA IO ON IRO.ID_INSCON_OCORRENCIA = IO.ID "
            ' R2 is tied to the outer R, so the exclusion checks only the occurrences of that same
            ' reservation.
            strSQL += "								WHERE R.ID = R2.ID "
            strSQL += "								AND IO.CODIGO = " & INSCON_OCORRENCIA.RESERVA_ZERADA_SEM_SALDO & " ) "
            strSQL += " 		) AS NRRESERVASALDOCP "
            strSQL += " 	,E.OBSERVACAO AS dsObservacao "
            strSQL += " 	,CASE  " '-- Na coluna, ao informar 0 (zero), então o LibreOffice deixará em branco, senão exibe FALSO "
            strSQL += " 		WHEN p.inPregaoEletronico = 0 "
            strSQL += " 			OR p.inPregaoEletronico IS NULL "
            strSQL += " 			THEN 'Presencial' "
            strSQL += " 		ELSE 'Eletrônico' "
            strSQL += " 		END AS DS_FORMA_EXECUCAO_PREGAO "

            ' This matches the integration block in funSnapshot_Empenho, except that this parent
            ' lookup does not restrict MOV2 by the parent request's year.
            If glbSistema.IntegracaoCP(glbExercicio).Integrado Then
                strSQL += "      ,MOV.nrEmpenho NREMPENHOCP"
                strSQL += "      ,COALESCE(CASE "
                strSQL += "          WHEN MOV.nrPedidoEmpenhoCompl = 0 THEN MOV.nrEmpenho "
                strSQL += "        ELSE (SELECT NREMPENHO FROM MOVIMENTOINTEGRACAOPEDIDOLCCP MOV2"
                strSQL += "              WHERE MOV2.dtAnoProcesso = MOV.dtAnoProcesso"
                strSQL += "                AND MOV2.nrProcesso = MOV.nrProcesso"
                strSQL += "                AND MOV2.idTipoLancamento = 1"
                strSQL += "                AND MOV2.CdFornecedor = MOV.CdFornecedor"
                strSQL += "                AND MOV2.nrPedidoEmpenho = MOV.nrPedidoEmpenhoCompl) "
                strSQL += "        END,0) AS NREMPENHOPAICP"
            Else
                strSQL += ", 0 NREMPENHOCP "
                strSQL += ", 0 NREMPENHOPAICP "
            End If


            strSQL += " FROM PEDIDO_EMPENHO E "
            strSQL += " INNER JOIN PROCESSOLICITATORIO P ON P.PKID = E.ID_PROCESSOLICITATORIO "
            strSQL += " INNER JOIN PEDIDO_EMPENHO_TIPO PT ON PT.ID = E.ID_PEDIDO_EMPENHO_TIPO "

            If glbSistema.IntegracaoCP(glbExercicio).Integrado Then
                strSQL += " LEFT JOIN MOVIMENTOINTEGRACAOPEDIDOLCCP MOV "
                strSQL += "    ON MOV.dtAnoProcesso = P.dtAnoProcesso"
                strSQL += "   AND MOV.nrProcesso = P.nrProcesso"
                strSQL += "   AND YEAR(MOV.dtMovimento) = E.ANO"
                strSQL += "   AND MOV.nrPedidoEmpenho = E.NUMERO"
            End If

            ' COM and REQN join on the same column and so hold the same parent row. REQC joins
            ' through COM to reach the grandparent.
            strSQL += " LEFT JOIN PEDIDO_EMPENHO COM ON COM.ID = E.ID_PEDIDO_EMPENHO "
            strSQL += " LEFT JOIN PEDIDO_EMPENHO REQN ON REQN.ID = E.ID_PEDIDO_EMPENHO "
            strSQL += " LEFT JOIN PEDIDO_EMPENHO REQC ON REQC.ID = COM.ID_PEDIDO_EMPENHO "
            ' With no process condition, every request sharing this year and number is returned.
            strSQL += String.Format(" WHERE E.ANO = {0} ", pDtAnoEmpenho)
            strSQL += String.Format("    AND E.NUMERO = {0} ", pNrEmpenho)

            Return strSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try

    End Function

    ''' <summary>
    ''' Lists the funding sources of the expense rows behind one contractual instrument, identified
    ''' by number, year, type and unit. ProcessoDespesa is matched on process number and year only,
    ''' and each source is matched by the expense row's exercise year. There is no DISTINCT, so a
    ''' source repeats once per expense row. The Int16 parameters limit year, type and unit to at
    ''' most 32767.
    ''' </summary>
    Public Function funSnapshot_FonteRecursoPorInstContratual(pNrInstContratual As Integer,
                                                              pDtAnoInstContratual As Int16,
                                                              pTpInstContratual As Int16,
                                                              pCdUgInstContratual As Int16) As String

        funSnapshot_FonteRecursoPorInstContratual =
        "          SELECT" &
        "    FR.cdFonteRecurso , FR.dsFonteRecurso" &
        " FROM ProcessoDespesa PD" &
        " INNER JOIN FonteRecurso FR" &
        "    ON FR.dtAno = PD.dtAnoExercicio" &
        "    AND FR.cdFonteRecurso = PD.cdFonteRecurso" &
        " INNER JOIN INSTRUMENTOCONTRATUAL IC" &
        "    ON IC.nrProcesso = PD.nrProcesso" &
        "    AND IC.dtAnoProcesso = PD.dtAnoProcesso" &
        " WHERE IC.nrInstrumentoContratual = " & pNrInstContratual &
        "    AND IC.dtAnoInstrumentoContratual = " & pDtAnoInstContratual &
        "    AND IC.tpInstrumentoContratual = " & pTpInstContratual &
        "    AND IC.cdUnidadeGestora = " & pCdUgInstContratual

    End Function
    ''' <summary>
    ''' Reaches the funding sources through the instrument's full three-part process key, then
    ''' INSCON_Despesa, then FonteRecurso by ID. There is no year filter on the source and no
    ''' DISTINCT.
    ''' </summary>
    Public Function funSnapshot_INSCONFonteRecursoPorInstContratual(pNrInstContratual As Integer,
                                                                    pDtAnoInstContratual As Int16,
                                                                    pTpInstContratual As Int16,
                                                                    pCdUgInstContratual As Int16) As String

        funSnapshot_INSCONFonteRecursoPorInstContratual =
        "select Fonte.cdFonteRecurso, Fonte.dsFonteRecurso " & _
        "from InstrumentoContratual IC " & _
        "inner join ProcessoLicitatorio PL on PL.nrProcesso = IC.nrProcesso " & _
        "                                 and PL.dtAnoProcesso = IC.dtAnoProcesso " & _
        "                                 and PL.cdTipoProcesso = IC.cdTipoProcesso " & _
        "inner join INSCON_Despesa ICDesp on ICDesp.ID_ProcessoLicitatorio = PL.PKID " & _
        "inner join FonteRecurso Fonte on Fonte.ID = ICDesp.ID_FonteRecurso " & _
        "where IC.nrInstrumentoContratual = " & pNrInstContratual & "  " & _
        " and IC.dtAnoInstrumentoContratual = " & pDtAnoInstContratual & "  " & _
        " and IC.tpInstrumentoContratual = " & pTpInstContratual & "  " & _
        " and IC.cdUnidadeGestora = " & pCdUgInstContratual

    End Function

    ''' <summary>
    ''' Returns each distinct source used by the process's expense rows in the given exercise year.
    ''' It uses a comma join whose matching conditions sit in the WHERE clause.
    ''' </summary>
    Public Function funSnapshot_FonteRecurso(ByVal pdtAnoProcesso As Object, ByVal pcdTipoProcesso As Int16, ByVal pNrProcesso As Object, ByVal pAnoExercicio As Object) As String

        funSnapshot_FonteRecurso = "SELECT DISTINCT Fonte.cdFonteRecurso, Fonte.dsFonteRecurso" _
                & " FROM FonteRecurso Fonte, ProcessoDespesa PD" _
                & " where Fonte.dtAno = PD.dtAnoExercicio" _
                & " and Fonte.cdFonteRecurso = PD.cdFonteRecurso" _
                & " and PD.dtAnoProcesso = " & pdtAnoProcesso _
                & " and PD.nrProcesso = " & pNrProcesso _
                & " and PD.dtAnoExercicio = " & pAnoExercicio

    End Function

    ''' <summary>
    ''' Uses the process primary key instead of year and number, and keeps only sources whose dtAno
    ''' equals the given exercise year, each listed once.
    ''' </summary>
    Public Function funSnapshot_INSCONFonteRecurso(idProcesso As Integer, AnoExercicio As Integer) As String
        funSnapshot_INSCONFonteRecurso =
            "select DISTINCT Fonte.cdFonteRecurso, Fonte.dsFonteRecurso " &
            "from INSCON_Despesa ICDesp " &
            "inner join FonteRecurso Fonte on Fonte.ID = ICDesp.ID_FonteRecurso " &
            "where ICDesp.ID_ProcessoLicitatorio = " & idProcesso & " And Fonte.dtAno = " & AnoExercicio
    End Function

    ''' <summary>
    ''' Uses the research tables instead of the process tables and returns Object. dtAnoPesquisa and
    ''' nrPesquisa are unqualified, so the database resolves them to whichever joined table has
    ''' them. There is no DISTINCT, the text is left in glbSQL, and an exception returns Nothing.
    ''' </summary>
    Public Function funSnapshot_FonteRecursoPesquisa(pdtAnoPesquisa, pnrPesquisa, pdtAnoExercicio) As Object

        Try
            glbSQL = "SELECT FonteREcurso.cdFonteRecurso, FonteRecurso.dsFonteRecurso FROM FonteRecurso, ProcessoDespesaPesquisa where "
            glbSQL += " FonteRecurso.cdFonteRecurso = ProcessoDespesaPesquisa.cdFonteRecurso"
            glbSQL += " and FonteRecurso.dtAno = ProcessoDespesaPesquisa.dtAnoExercicio"
            glbSQL += " and dtAnoPesquisa = " & pdtAnoPesquisa
            glbSQL += " and nrPesquisa = " & pnrPesquisa
            glbSQL += " AND ProcessoDespesaPesquisa.dtAnoExercicio = " & pdtAnoExercicio
            Return glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Function

#End Region

End Module
