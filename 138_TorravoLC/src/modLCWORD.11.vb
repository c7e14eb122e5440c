' Builds SQL query text for snapshot reports: present commission members, integration movements,
' non-invited suppliers, the expense authoriser and the organ hierarchy of a survey. Each function
' writes its query into the shared glbSQL and also returns it, so a later call overwrites the
' previous text. Only funSnapshot_OrgaoPesquisa runs a query itself: it reads the organ code mask
' through supCreateRecordset and glbSnapShot, then uses the segment lengths to shape the final
' SQL. On an exception each function shows the translated error through supSMsgBox and returns
' Nothing, because no return value was assigned.
Imports SULibrary
Imports VBLibrary

Partial Public Module modLCWORD

    '-------------------------------------------------------
    '------ snapshot Membro Comissao Presentes -------
    '-------------------------------------------------------
    Public Function funSnapshot_MembroComissaoPresente(ByVal parNrPortariaComissao As String, ByVal parNrProcesso As Integer, ByVal pardtAnoProcesso As Short) As String
        ' Lists the members of one commission portaria recorded against the given process and
        ' year, with each member's name and function description. The inner joins drop any member
        ' who has no ProcessoComissaoAusente row, or no Integrante or FuncaoIntegrante row.
        Try

            'dt - pardtAnoProcesso
            'C - parNrPortariaComissao
            'I - parNrProcesso
            glbSQL = "          SELECT MembroComissao.nrPortariaComissao,"
            glbSQL = glbSQL & "        MembroComissao.cdIntegrante,"
            glbSQL = glbSQL & "        MembroComissao.cdFuncaoIntegrante,"
            glbSQL = glbSQL & "        Integrante.nmIntegrante,"
            glbSQL = glbSQL & "        FuncaoIntegrante.dsFuncaoIntegrante,"
            glbSQL = glbSQL & "        MembroComissao.dtExoneracao"
            glbSQL = glbSQL & " FROM MembroComissao"
            glbSQL = glbSQL & " INNER JOIN Integrante ON MembroComissao.cdIntegrante = Integrante.cdIntegrante"
            glbSQL = glbSQL & " INNER JOIN FuncaoIntegrante ON MembroComissao.cdFuncaoIntegrante = FuncaoIntegrante.cdFuncaoIntegrante"
            ' The match uses all three keys (member, function and portaria), so one person holding
            ' two functions yields one row per function.
            glbSQL = glbSQL & " INNER JOIN ProcessoComissaoAusente ON ProcessoComissaoAusente.cdIntegrante = MembroComissao.cdIntegrante"
            glbSQL = glbSQL & " AND ProcessoComissaoAusente.cdFuncaoIntegrante = MembroComissao.cdFuncaoIntegrante"
            glbSQL = glbSQL & " AND ProcessoComissaoAusente.nrPortariaComissao = MembroComissao.nrPortariaComissao"
            ' Doubling single quotes keeps the portaria inside its string literal; for example
            ' 12'A is written as '12''A'. The two numeric parameters are concatenated without
            ' quotes.
            glbSQL = glbSQL & " WHERE MembroComissao.nrPortariaComissao = '" & Replace(parNrPortariaComissao, "'", "''") & "'"
            glbSQL = glbSQL & "   AND ProcessoComissaoAusente.nrProcesso = " & parNrProcesso
            glbSQL = glbSQL & "   AND ProcessoComissaoAusente.dtAnoProcesso = " & pardtAnoProcesso
            'a pedido do usuario 05/02/2008
            glbSQL = glbSQL & "   AND ProcessoComissaoAusente.inIntegranteAusente = 0"
            glbSQL = glbSQL & " ORDER BY MembroComissao.cdIntegrante"

            ' The query is built and returned, not executed; the caller is expected to open it.
            funSnapshot_MembroComissaoPresente = glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    '-------------------------------------------------------
    '------ snapshot MovimentoIntegracao  -------
    '-------------------------------------------------------
    Public Function funSnapshot_MovimentoIntegracao(ByVal pdtAnoProcesso As Short, _
                                                    ByVal pNrProcesso As Integer, _
                                                    ByVal pnrPedidoEmpenho As Integer, _
                                                    ByVal pdtAnoEmpenho As Short) As String
        ' Selects the movement rows of a single purchase-order request, matched on process year,
        ' process number, request number and commitment year. Only rows with idTipoLancamento
        ' equal to 1 are returned.
        Try
            glbSQL = "SELECT dtAnoProcesso, nrProcesso, nrPedidoEmpenho, cdDespesa, cdFornecedor, nmFornecedor, dtAnoEmpenho, nrEmpenho, vlReservado, cdFonteRecurso"
            glbSQL = glbSQL & " FROM MovimentoIntegracaoPedidoLCCP where "
            glbSQL = glbSQL & " dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " and nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " and nrPedidoEmpenho = " & pnrPedidoEmpenho
            glbSQL = glbSQL & " and dtAnoEmpenho = " & pdtAnoEmpenho
            glbSQL = glbSQL & " and idTipoLancamento = 1"

            funSnapshot_MovimentoIntegracao = glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    Public Function funSnapshot_MovimentoIntegracao2(ByVal pdtAnoProcesso As Short, _
                                           ByVal pNrProcesso As Integer, _
                                           ByVal pnrPedidoEmpenho() As Integer, _
                                           ByVal pAnoPedidoEmpenho() As Integer) As String
        ' Same source table as funSnapshot_MovimentoIntegracao, but it accepts several requests at
        ' once through IN lists, returns every column, and filters by the year of dtmovimento
        ' instead of dtAnoEmpenho.
        Try
            Dim cPedidos As String = ""
            Dim cAnoPedido As String = ""
            Dim i As Short
            Dim strSQL As New System.Text.StringBuilder

            cPedidos = "("
            cAnoPedido = "("

            ' Reading starts at index 1, so element 0 of both arrays is ignored. pAnoPedidoEmpenho
            ' must have at least as many elements as pnrPedidoEmpenho.
            For i = 1 To VB6ArrayMethods.UBound6(pnrPedidoEmpenho, 1)
                cPedidos = cPedidos & pnrPedidoEmpenho(i) & ", "
                cAnoPedido = cAnoPedido & pAnoPedidoEmpenho(i) & ", "
            Next

            ' Removes the trailing ", ". For example, requests 10 and 20 give "(10, 20, ", which
            ' becomes "(10, 20" and then "(10, 20)". At least one element from index 1 onward is
            ' needed to produce a non-empty list.
            cPedidos = Left(cPedidos, VB6Methods.Len6(cPedidos) - 2)
            cAnoPedido = Left(cAnoPedido, VB6Methods.Len6(cAnoPedido) - 2)

            cPedidos = cPedidos & ")"
            cAnoPedido = cAnoPedido & ")"

            strSQL.AppendLine("SELECT * FROM MOVIMENTOINTEGRACAOPEDIDOLCCP ")
            strSQL.AppendLine(String.Format(" WHERE dtAnoProcesso = {0}", pdtAnoProcesso))
            strSQL.AppendLine(String.Format(" AND nrProcesso = {0}", pNrProcesso))
            strSQL.AppendLine(String.Format(" AND nrPedidoEmpenho IN {0}", cPedidos))
            ' Each IN list filters its own column independently. Any listed request number
            ' combined with any listed year therefore matches; the lists are not paired by
            ' position.
            strSQL.AppendLine(String.Format(" AND YEAR(dtmovimento) IN {0}", cAnoPedido))
            strSQL.AppendLine(" AND idTipoLancamento = 1 ")

            ' AppendLine ends every fragment with a line break, so the returned text spans several
            ' lines.
            funSnapshot_MovimentoIntegracao2 = strSQL.ToString

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    '-------------------------------------------------------
    '------ snapshot NaoConvidados -------
    '-------------------------------------------------------
    Public Function funSnapshot_NaoConvidados(ByVal pdtAnoProcesso, ByVal pNrProcesso, ByVal pcdTipoProcesso)
        ' Returns two row sets for one process, combined with UNION ALL. The first holds
        ' proponents that were not invited, or that have a blank protocol but a delivered receipt.
        ' The second holds suppliers with a type-1 disqualification and no matching Proponente
        ' row. The parameters and the return value are untyped Object.
        Try
            '-----------------------------------------------------
            ' fevereiro/2009
            '------------------------------------------------------
            glbSQL = "SELECT Proponente.cdFornecedor, Fornecedor.nmFornecedor, "
            glbSQL = glbSQL & "Fornecedor.nmFantasia, "
            ' When nrDocumentoEstrangeiro is '0', the document column shows nrCGCCPF formatted by
            ' STR to width 14. Otherwise it shows the foreign document number.
            glbSQL = glbSQL & " IIF(Fornecedor.nrDocumentoEstrangeiro = '0', "
            glbSQL = glbSQL & "      STR(Fornecedor.nrCGCCPF, 14), "
            glbSQL = glbSQL & "     Fornecedor.nrDocumentoEstrangeiro) as ecvCGCCPF, "

            ' This half maps codes 1, 2 and 3 to their own labels and every other code to the
            ' international label. The second half below only separates 1, 2 and everything else.
            glbSQL = glbSQL & " CASE WHEN Fornecedor.inPessoaFisicaJuridica = 1 THEN 'Física'"
            glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 2 THEN 'Jurídica'"
            glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 3 THEN 'Pessoa Física-Estrangeiro'"
            glbSQL = glbSQL & " ELSE 'Identificação Internacional-Empresa'"
            glbSQL = glbSQL & " END  as TpPessoa"

            glbSQL = glbSQL & " FROM Proponente INNER JOIN Fornecedor ON "
            glbSQL = glbSQL & " Fornecedor.cdFornecedor = Proponente.cdFornecedor"

            ' The outer parentheses group the three process keys so that the OR added below
            ' applies only to the protocol and invitation conditions.
            glbSQL = glbSQL & " WHERE (cdTipoProcesso = " & pcdTipoProcesso
            glbSQL = glbSQL & " AND dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND nrProcesso = " & pNrProcesso & ")"
            glbSQL = glbSQL & " AND ((nrProtocolo = ' '"
            glbSQL = glbSQL & " AND dtEntregaRecibo Is Not NULL)"
            glbSQL = glbSQL & " OR (inConvidado = 0)) "
            ' UNION ALL needs both SELECTs to produce the same five columns in the same order.
            ' Duplicate rows are kept.
            glbSQL = glbSQL & " UNION ALL SELECT"
            glbSQL = glbSQL & " Desclassificacao.cdFornecedor, Fornecedor.nmFornecedor, Fornecedor.nmFantasia, "
            glbSQL = glbSQL & " IIF(Fornecedor.nrDocumentoEstrangeiro = '0', "
            glbSQL = glbSQL & "      STR(Fornecedor.nrCGCCPF, 14), "
            glbSQL = glbSQL & "     Fornecedor.nrDocumentoEstrangeiro) as ecvCGCCPF, "
            glbSQL = glbSQL & " CASE WHEN Fornecedor.inPessoaFisicaJuridica = 1 THEN 'Física'"
            glbSQL = glbSQL & " WHEN Fornecedor.inPessoaFisicaJuridica = 2 THEN 'Jurídica'"
            glbSQL = glbSQL & " ELSE 'Estrangeiro'"
            glbSQL = glbSQL & " END  as TpPessoa"

            ' When glbPlataforma is 3, the outer join to Proponente is written with the (+) marker
            ' in the WHERE clause. Otherwise an explicit LEFT JOIN is used. Both branches end
            ' inside a WHERE clause, so the conditions below can start with AND.
            If glbPlataforma = 3 Then
                glbSQL = glbSQL & " FROM Desclassificacao, Fornecedor, Proponente "
                glbSQL = glbSQL & " WHERE Desclassificacao.cdFornecedor = Fornecedor.cdFornecedor"
                glbSQL = glbSQL & " AND Desclassificacao.dtAnoProcesso = Proponente.dtAnoProcesso(+)"
                glbSQL = glbSQL & " AND Desclassificacao.nrProcesso = Proponente.nrProcesso(+)"
                glbSQL = glbSQL & " AND Desclassificacao.cdTipoProcesso = Proponente.cdTipoProcesso(+)"
                glbSQL = glbSQL & " AND Desclassificacao.cdfornecedor = Proponente.cdFornecedor(+)"
                glbSQL = glbSQL & " AND Desclassificacao.cdTipoProcesso = " & pcdTipoProcesso
            Else
                glbSQL = glbSQL & " FROM (Desclassificacao "
                glbSQL = glbSQL & " INNER JOIN Fornecedor ON"
                glbSQL = glbSQL & " Desclassificacao.cdFornecedor = Fornecedor.cdFornecedor)"
                glbSQL = glbSQL & " LEFT JOIN Proponente ON"
                glbSQL = glbSQL & " Desclassificacao.dtAnoProcesso = Proponente.dtAnoProcesso"
                glbSQL = glbSQL & " AND Desclassificacao.nrProcesso = Proponente.nrProcesso"
                glbSQL = glbSQL & " AND Desclassificacao.cdTipoProcesso = Proponente.cdTipoProcesso"
                glbSQL = glbSQL & " AND Desclassificacao.cdfornecedor = Proponente.cdFornecedor"
                glbSQL = glbSQL & " WHERE Desclassificacao.cdTipoProcesso = " & pcdTipoProcesso
            End If

            ' These filters are shared by both branches and restrict the disqualifications to the
            ' requested process.
            glbSQL = glbSQL & " AND Desclassificacao.dtAnoProcesso = " & pdtAnoProcesso
            glbSQL = glbSQL & " AND Desclassificacao.nrProcesso = " & pNrProcesso
            glbSQL = glbSQL & " AND Desclassificacao.cdTipoDesclassificacao = 1"
            ' The null test after the outer join keeps only disqualified suppliers that never
            ' became proponents of this process. This also prevents overlap with the first half of
            ' the union.
            glbSQL = glbSQL & " AND Proponente.cdFornecedor Is Null"

            funSnapshot_NaoConvidados = glbSQL

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    '--------------------------------------------------
    ' function snapshot OrdenadorDespesa
    '--------------------------------------------------
    Public Function funSnapshot_OrdenadorDespesa(ByVal cdOrdenador) As String

        Try
            ' The code is concatenated as is, so it has to be numeric text for the comparison to
            ' be valid.
            glbSQL = "SELECT * FROM OrdenadorDespesa WHERE cdOrdenador = " & cdOrdenador
            funSnapshot_OrdenadorDespesa = glbSQL
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    '-------------------------------------------------------
    '------ snapshot Orgao Pesquisa  -------
    '-------------------------------------------------------
    Public Function funSnapshot_OrgaoPesquisa(ByVal pdtAnoPesquisa, ByVal pnrPesquisa, ByVal pdtAnoExercicio) As String
        ' Builds the organ, unit and optional department columns for the organs of a survey. The
        ' code widths come from the dsMascara row for the survey year. The values are Object
        ' because the later lTotal + lTam1 sums rely on late binding.
        Dim lTotal As Object = Nothing
        Dim lTam1 As Object = Nothing
        Dim lTam2 As Object = Nothing
        Dim minicio As Short
        Dim marray As Object = Nothing

        Try

            ' The defaults assume a fixed two-character organ prefix and a mask without a
            ' department level. The values below replace them once the mask has been read.
            lTotal = 2
            lTam1 = 0
            lTam2 = 0
            minicio = 2

            ' Val turns the year parameter into a number, so text input such as "2020" is written
            ' without quotes.
            glbSQL = "SELECT * FROM Mascara WHERE Exercicio = " & Val(pdtAnoPesquisa)
            ' If the recordset cannot be created, the function exits and returns Nothing.
            ' Otherwise the code reads the result from glbSnapShot immediately after the call.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Dynaset, glbPlataforma) Then Exit Function
            If Not glbSnapShot.EOF Then
                marray = VB6Methods.Split6(glbSnapShot("dsMascara").Value, ".", -1, CompareMethod.Binary) ' o vetor de máscara
                lTam1 = VB6Methods.Len6(marray(1))  'length do primeiro nível
                ' More than one index in the split mask means there is a department segment.
                ' minicio = 3 switches on the department columns, and lTam2 holds that segment's
                ' width.
                If VB6ArrayMethods.UBound6(marray, 1) > 1 Then
                    minicio = 3
                    lTam2 = VB6Methods.Len6(marray(2))  'length do 2. nível - departamento
                End If
            Else
                supSMsgBox("Máscara da estrutura de Órgão não localizada para o exercício de " & pdtAnoPesquisa & "!", vbExclamation)
                ' Without a mask the function returns a one-row query of empty columns with the
                ' expected names, so the caller still gets the report's column layout.
                glbSQL = "SELECT '' AS cdOrgao, '' AS nmOrgao, '' AS naOrgao, '' AS sgOrgao, '' AS cdUnidade, '' AS nmUnidade, '' AS naUnidade, '' AS sgUnidade, '' as cdDepartamento, '' as nmDepartamento, ''  AS sgDepartamento"
                funSnapshot_OrgaoPesquisa = glbSQL
                Exit Function
            End If
            ' The mask recordset is closed before glbSQL is reused for the main query.
            glbSnapShot.Close()

            glbSQL = "SELECT"
            ' Each organ column first finds the full cdOrgao of the survey row through
            ' cdOrgaoReduzido. It then looks up the Orgao row whose code equals the first 2
            ' characters of it, which is the top-level organ.
            glbSQL = glbSQL & " (SELECT cdOrgao FROM Orgao AS G Where G.dtAno = P.dtAnoExercicio "
            glbSQL = glbSQL & " AND G.cdOrgao = LEFT (( SELECT cdOrgao FROM Orgao AS O Where O.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND O.cdOrgaoReduzido = P.cdOrgaoReduzido), 2)) AS cdOrgao ,"
            glbSQL = glbSQL & " (SELECT nmOrgao FROM Orgao AS G Where G.dtAno = P.dtAnoExercicio "
            glbSQL = glbSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O"
            glbSQL = glbSQL & " WHERE O.dtAno = P.dtAnoExercicio "
            glbSQL = glbSQL & " AND O.cdOrgaoReduzido = P.cdOrgaoReduzido), 2)) AS nmOrgao,"
            glbSQL = glbSQL & " (SELECT NAORGAO FROM Orgao AS G Where G.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O"
            glbSQL = glbSQL & " WHERE O.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND O.cdOrgaoReduzido = P.cdOrgaoReduzido), 2)) AS naOrgao,"
            glbSQL = glbSQL & " (SELECT sgOrgao FROM Orgao AS G Where G.dtAno = P.dtAnoExercicio "
            glbSQL = glbSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O"
            glbSQL = glbSQL & " WHERE O.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND O.cdOrgaoReduzido = P.cdOrgaoReduzido), 2)) AS sgOrgao, "
            ' The unit code is shown as the 2-character organ code, a dot, and the next lTam1
            ' characters. For example, with lTam1 = 3 a code 12345… is displayed as 12.345.
            glbSQL = glbSQL & " (SELECT LEFT(cdOrgao, 2) + '.' + SUBSTRING(cdorgao,3, " & lTam1 & ") as cdOrgao"
            glbSQL = glbSQL & " FROM Orgao AS G Where G.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND G.cdOrgao = LEFT (( SELECT cdOrgao FROM Orgao AS O"
            glbSQL = glbSQL & "                         WHERE O.dtAno = P.dtAnoExercicio"
            ' Because + binds tighter than &, lTotal + lTam1 is summed before concatenation. With
            ' a 3-character first segment, the unit is the organ whose code equals the first 5
            ' characters.
            glbSQL = glbSQL & "                         AND O.cdOrgaoReduzido = P.cdOrgaoReduzido), " & lTotal + lTam1 & ")) AS cdUnidade,"
            glbSQL = glbSQL & " (SELECT nmOrgao FROM Orgao AS G Where G.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O"
            glbSQL = glbSQL & "                         WHERE O.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & "                         AND O.cdOrgaoReduzido = P.cdOrgaoReduzido), " & lTotal + lTam1 & ")) AS nmUnidade,"
            glbSQL = glbSQL & " (SELECT nmOrgao FROM Orgao AS G Where G.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O"
            glbSQL = glbSQL & "                         WHERE O.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & "                         AND O.cdOrgaoReduzido = P.cdOrgaoReduzido), " & lTotal + lTam1 & ")) AS naUnidade,"
            glbSQL = glbSQL & " (SELECT sgOrgao FROM Orgao AS G Where G.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O"
            glbSQL = glbSQL & "                         WHERE O.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & "                         AND O.cdOrgaoReduzido = P.cdOrgaoReduzido), " & lTotal + lTam1 & ")) AS sgUnidade,"

            ' Department values are filled only when the survey row's organ (X2) is at level 3.
            ' Rows at other levels get empty strings.
            If minicio = 3 Then
                glbSQL = glbSQL & "(CASE X2.NRNIVEL WHEN 3 THEN"
                ' RIGHT takes the last lTam2 characters as the department segment. For example,
                ' lTam2 = 2 gives 12.345.67 when the code is 1234567.
                glbSQL = glbSQL & " (SELECT LEFT(cdOrgao, 2) + '.' + SUBSTRING(cdOrgao,3," & lTam1 & ") + '.' + RIGHT(cdOrgao, " & lTam2 & ") as cdOrgao"
                glbSQL = glbSQL & "     FROM Orgao AS G WHERE G.dtAno = P.dtAnoExercicio AND cdOrgaoreduzido = P.cdOrgaoReduzido )"
                glbSQL = glbSQL & " ELSE '' END )  AS cdDepartamento,"
                glbSQL = glbSQL & "(CASE X2.NRNIVEL WHEN 3 THEN"
                glbSQL = glbSQL & " (SELECT nmOrgao FROM Orgao AS G WHERE G.dtAno = P.dtAnoExercicio AND cdOrgaoreduzido = P.cdOrgaoReduzido ) "
                glbSQL = glbSQL & " ELSE '' END ) AS nmDepartamento,"
                glbSQL = glbSQL & "(CASE X2.NRNIVEL WHEN 3 THEN"
                glbSQL = glbSQL & " (SELECT sgOrgao FROM Orgao AS G WHERE G.dtAno = P.dtAnoExercicio AND cdOrgaoreduzido = P.cdOrgaoReduzido )  "
                glbSQL = glbSQL & " ELSE '' END ) AS sgDepartamento,"
            Else
                ' For a two-level mask, the department columns are a single space in every row.
                glbSQL = glbSQL & " ' ' AS cdDepartamento,"
                glbSQL = glbSQL & " ' ' AS nmDepartamento,"
                glbSQL = glbSQL & " ' ' AS sgDepartamento, "
            End If
            ' The remaining columns come from the survey row, followed by constant process columns
            ' with the same value in every row.
            glbSQL = glbSQL & " P.nrRequisicao , P.nrProtocolo "
            glbSQL = glbSQL & ", 0 AS nrProcAdm"
            glbSQL = glbSQL & ", 0 AS msProcAdm"
            glbSQL = glbSQL & ", 0 AS anProcAdm"
            glbSQL = glbSQL & ", '' AS InProcAdmPrincipal"
            ' The join to Orgao X2 supplies the organ level used by the department CASE. A survey
            ' row with no matching organ in its exercise year is therefore dropped.
            glbSQL = glbSQL & " FROM OrgaoPesquisa AS P, Orgao AS X2 Where X2.dtAno = P.dtAnoExercicio"
            glbSQL = glbSQL & " AND X2.cdOrgaoReduzido = P.cdOrgaoReduzido "
            glbSQL = glbSQL & " AND P.dtAnoPesquisa = " & pdtAnoPesquisa
            glbSQL = glbSQL & " AND P.dtAnoExercicio = " & pdtAnoExercicio
            glbSQL = glbSQL & " AND P.nrPesquisa = " & pnrPesquisa
            funSnapshot_OrgaoPesquisa = glbSQL
        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
