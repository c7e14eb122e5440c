' Finds the parent ledger accounts behind payment-manager integration movements for one expense
' code and returns them as an ADO recordset. InitDatabase hands global setup to a clsIAGlobals
' instance. Every query here runs on the global glbDatabaseMvtoODBC connection.
' RecordSetContasContabeisPaidaDespesa runs the SQL built by
' funMontaConsultaSQLContaContabilPaiGP. That function first queries the matched commitment and
' retention accounts, and for any account whose origin is not 2 it climbs the account tree through
' funRetornaContaContabilNivelSuperior.
Imports System.Runtime.InteropServices
Imports VBLibrary

''' <summary>
''' Classe de Integração da Vpd com o Gerenciador de Pagamento
''' </summary>
<ProgId("CPRel.clsIntegracaoGP"), VB6Object("CPRel.clsIntegracaoGP")> _
Public Class clsIntegracaoGP

    Private objIAGlobals As New Torravo.CP.clsIAGlobals

    ''' <summary>
    ''' Inicializa as variaveis globais do GP
    ''' </summary>
    Public Function InitDatabase(ByVal parINI As String) As Object

        ' The INI path is passed on with fixed arguments False, glbSISTEMA_GC and True. No return
        ' value is assigned, so the function yields Nothing.
        objIAGlobals.InitDatabaseGlobal(parINI, False, glbSISTEMA_GC, True)

    End Function

    ''' <summary>
    '''  Retorna o comando sql que ira trazer a conta contabil pai da receita e da retenção
    ''' </summary>
    Private Function funMontaConsultaSQLContaContabilPaiGP(ByVal parCdDespesa As Short) As String

        Dim strComandoSQL As String
        Dim rs As DAORecordset
        Dim strContas As String = ""

        ' TABELA_VPD holds commitment movements that are not remainder movements, with their VPD
        ' account and the committed value from sub-commitment 0. TABELA_GP holds integration
        ' movements flagged IDATUALIZACAO = 1 and IDMOVIMENTO = 1, keyed by movement year. Rows
        ' match when unit, year, commitment, supplier and value are equal and the expense equals
        ' the secondary expense if above 0, else the primary one. The first branch yields the
        ' parents of the VPD accounts. The UNION ALL branch yields the parents of the retention
        ' accounts on the same commitments.
        strComandoSQL = "          WITH " & _
                        " TABELA_VPD AS " & _
                        " (SELECT DISTINCT M.CDUNIDADEGESTORA, M.DTANOEMISSAO, M.NREMPENHO, M.CDDESPESA, M.CDFORNECEDOR, M.CDDESPESASECUNDARIA, VPD.CDCONTACONTABIL, CC.CDNIVELCONTABIL, VE.VLEMPENHADO, " & _
                        "         CC.IDORIGEMCONTA, CC.CDCONTACONTABILPAI " & _
                        "    FROM DATAVIEW_SALDO_VPD VPD, MOVIMENTO M, DATAVIEW_CONTA_CONTABIL CC, VALORESEMPENHO VE   " & _
                        "   WHERE M.CDUNIDADEGESTORA = VPD.CDUNIDADEGESTORA  " & _
                        "     AND M.NRSEQUENCIA = VPD.NRSEQUENCIA " & _
                        "     AND M.INMOVIMENTORESTOS = 0 " & _
                        "     AND VPD.CDCONTACONTABIL = CC.CDCONTACONTABIL " & _
                        "     AND M.IDEMPENHO = 1 " & _
                        "     AND M.CDUNIDADEGESTORA = VE.CDUNIDADEGESTORA  " & _
                        "     AND M.DTANOEMISSAO = VE.DTANOEMISSAO " & _
                        "     AND M.NREMPENHO = VE.NREMPENHO " & _
                        "     AND VE.NRSEQUENCIASUBEMPENHO = 0), " & _
                        " TABELA_GP AS " & _
                        " (SELECT DISTINCT CDUNIDADEGESTORA, YEAR(DTMOVIMENTO) AS DTANOEMISSAO, NREMPENHO, CDDESPESA, VLMOVIMENTO, CDFORNECEDOR   " & _
                        "    FROM MOVIMENTOINTEGRACAOGP  " & _
                        "   WHERE IDATUALIZACAO = 1 AND IDMOVIMENTO = 1) " & _
                        "  " & _
                        " SELECT  DISTINCT TABELA_GP.CDDESPESA, TABELA_VPD.CDCONTACONTABILPAI, TABELA_VPD.IDORIGEMCONTA, LEFT(REPLACE(TABELA_VPD.CDNIVELCONTABIL,'.',''),9) AS CDNIVELCONTABIL,'VPD' AS IDTIPO " & _
                        "   FROM  TABELA_VPD, TABELA_GP " & _
                        "  WHERE  TABELA_GP.CDUNIDADEGESTORA = TABELA_VPD.CDUNIDADEGESTORA  " & _
                        "    AND  TABELA_GP.DTANOEMISSAO = TABELA_VPD.DTANOEMISSAO " & _
                        "    AND  TABELA_GP.NREMPENHO = TABELA_VPD.NREMPENHO " & _
                        "    AND  TABELA_GP.CDDESPESA = CASE WHEN TABELA_VPD.CDDESPESASECUNDARIA > 0 THEN TABELA_VPD.CDDESPESASECUNDARIA ELSE TABELA_VPD.CDDESPESA END " & _
                        "    AND  TABELA_VPD.VLEMPENHADO = TABELA_GP.VLMOVIMENTO " & _
                        "    AND  TABELA_GP.CDFORNECEDOR = TABELA_VPD.CDFORNECEDOR " & _
                        "    AND  TABELA_GP.CDDESPESA = " & parCdDespesa & " UNION ALL " & _
                        " SELECT DISTINCT EMPGP.CDDESPESA, CC.CDCONTACONTABILPAI, CC.IDORIGEMCONTA, LEFT(REPLACE(CC.CDNIVELCONTABIL,'.',''),9) AS CDNIVELCONTABIL, 'RETENCAO' AS IDTIPO  " & _
                        "   FROM RETENCAOEMPENHO RE,  " & _
                        "  (SELECT TABELA_GP.CDDESPESA, TABELA_GP.CDUNIDADEGESTORA, TABELA_GP.DTANOEMISSAO, TABELA_GP.NREMPENHO  " & _
                        "     FROM TABELA_GP,TABELA_VPD " & _
                        "    WHERE TABELA_GP.CDUNIDADEGESTORA = TABELA_VPD.CDUNIDADEGESTORA  " & _
                        "      AND TABELA_GP.DTANOEMISSAO = TABELA_VPD.DTANOEMISSAO " & _
                        "      AND TABELA_GP.NREMPENHO = TABELA_VPD.NREMPENHO " & _
                        "      AND TABELA_GP.CDDESPESA = CASE WHEN TABELA_VPD.CDDESPESASECUNDARIA > 0 THEN TABELA_VPD.CDDESPESASECUNDARIA ELSE TABELA_VPD.CDDESPESA END " & _
                        "      AND TABELA_VPD.VLEMPENHADO = TABELA_GP.VLMOVIMENTO " & _
                        "      AND TABELA_GP.CDFORNECEDOR = TABELA_VPD.CDFORNECEDOR) EMPGP,  " & _
                        "    DATAVIEW_CONTA_CONTABIL CC " & _
                        " WHERE EMPGP.CDUNIDADEGESTORA = RE.CDUNIDADEGESTORA  " & _
                        "   AND EMPGP.DTANOEMISSAO = RE.DTANOEMISSAO " & _
                        "   AND EMPGP.NREMPENHO = RE.NREMPENHO " & _
                        "   AND RE.IDEMPENHO = 1 " & _
                        "   AND RE.CDCONTA = CC.CDCONTACONTABIL " & _
                        "   AND EMPGP.CDDESPESA = " & parCdDespesa

        ' If the query fails, the function exits without assigning a result.
        If SULibrary.modSUSQL.supConsultaSQL(strComandoSQL, _
                                             DatabaseType.dbQuery, glbDatabaseMvtoODBC, _
                                             rs) = False Then
            Exit Function
        End If

        strContas = ""

        ' Builds a comma-separated id list. For example, parent 10 (origin 2) plus parent 25
        ' (origin 1, whose chain ends at 7) gives "10, 7". Duplicates from UNION ALL stay in the
        ' list, which an IN clause tolerates.
        While Not rs.EOF

            If strContas <> "" Then strContas = strContas & ", "

            ' A parent of origin 2 is used as it is. Any other parent is replaced by the first
            ' origin-2 account found above it.
            If rs("idOrigemConta").Value = 2 Then
                strContas = strContas & rs("cdContaContabilPai").Value
            Else
                strContas = strContas & funRetornaContaContabilNivelSuperior(rs("cdContaContabilPai").Value)
            End If

            rs.MoveNext()
        End While

        rs.Close()

        ' An empty list would produce "IN ()", which is invalid SQL, so 0 keeps the final query
        ' well formed.
        If strContas = "" Then strContas = "0"

        ' Sorts by highest account code first. The level code has its dots removed and is cut to 9
        ' characters, the same form the first query uses.
        funMontaConsultaSQLContaContabilPaiGP = "         SELECT cdContaContabil, left(REPLACE(cdNivelContabil,'.',''),9) as cdNivelContabil, idOrigemConta " & _
                                                "  FROM DATAVIEW_CONTA_CONTABIL " & _
                                                " WHERE cdContaContabil IN ( " & strContas & ")" & _
                                                " ORDER BY cdContaContabil DESC "

    End Function

    ''' <summary>
    ''' Walks up from parcdContaContabil until it reaches an account of origin 2 and returns that
    ''' account's code. For example, 25 (origin 1, parent 12) leads to 12 (origin 1, parent 7),
    ''' which leads to 7 (origin 2), so the result is 7. If a lookup fails or finds no row, the
    ''' function exits and returns the Short default of 0.
    ''' </summary>
    Private Function funRetornaContaContabilNivelSuperior(ByVal parcdContaContabil As Short) As Short

        Dim rs As DAORecordset
        Dim intcdContaContabil As Short
        Dim eof As Boolean

        Dim strComandoSQL As String

        intcdContaContabil = parcdContaContabil
        ' eof is the stop flag for the walk, not the recordset end.
        eof = False

        While Not eof

            strComandoSQL = "            SELECT cdContaContabil, cdContaContabilPai, idOrigemConta " & _
                            "     FROM DATAVIEW_CONTA_CONTABIL " & _
                            "    WHERE cdContaContabil = " & intcdContaContabil & _
                            " ORDER BY idOrigemConta "

            If SULibrary.modSUSQL.supConsultaSQL(strComandoSQL, _
                                                 DatabaseType.dbQuery, glbDatabaseMvtoODBC, _
                                                 rs) = False Then
                Exit Function
            End If

            If rs.EOF Then Exit Function

            ' Rows arrive in ascending idOrigemConta. Earlier rows only set the next code to their
            ' parent, and the first origin-2 row ends the scan with its own code.
            While Not rs.EOF And Not eof

                eof = rs("idOrigemConta").Value = 2

                If eof Then
                    intcdContaContabil = rs("cdContaContabil").Value
                Else
                    intcdContaContabil = rs("cdContaContabilPai").Value
                End If

                rs.MoveNext()

            End While

            ' The recordset is closed on each pass, before the outer loop queries the next code.
            rs.Close()

        End While

        funRetornaContaContabilNivelSuperior = intcdContaContabil

    End Function

    ''' <summary>
    ''' Gera o recordset com as contas contabeis Pai da Despesa
    ''' </summary>
    Public Sub RecordSetContasContabeisPaidaDespesa(ByVal parCdDespesa As Short, _
                                                    ByRef parListaContasContabeis As ADODB.Recordset)

        Dim objContainerToADORecordset As New Torravo.CP.clsContainerToADORecordSet
        Dim cntClient As New SULibrary.clsContainer
        Dim rs As DAORecordset

        'preenche o container com os dados
        cntClient.AddField("cdContaContabil", SULibrary.enuContainerDataType.TYPE_NUMBER)
        cntClient.AddField("cdNivelContabil", SULibrary.enuContainerDataType.TYPE_NUMBER)

        ' Building this SQL runs its own queries first. If this query fails,
        ' parListaContasContabeis keeps whatever the caller passed in.
        If SULibrary.modSUSQL.supConsultaSQL( _
            funMontaConsultaSQLContaContabilPaiGP(parCdDespesa), _
                                        DatabaseType.dbQuery, glbDatabaseMvtoODBC, rs) = False Then
            Exit Sub
        End If

        While Not rs.EOF

            ' Each source row becomes one container row holding the account code and the
            ' 9-character level code.
            cntClient.Insert()
            cntClient.FieldByName("cdContaContabil").AsInteger = rs("cdContaContabil").Value
            cntClient.FieldByName("cdNivelContabil").AsString = rs("cdNivelContabil").Value

            rs.MoveNext()

        End While

        rs.Close()

        ' When the container reports EOF after filling, one row with account 0 and an empty level
        ' code is added.
        If cntClient.EOF = True Then
            cntClient.Insert()
            cntClient.FieldByName("cdContaContabil").AsInteger = 0
            cntClient.FieldByName("cdNivelContabil").AsString = ""
        End If

        ' The converted recordset replaces whatever the ByRef parameter held.
        parListaContasContabeis = objContainerToADORecordset.Convert(cntClient, False)

        objContainerToADORecordset = Nothing

    End Sub

End Class
