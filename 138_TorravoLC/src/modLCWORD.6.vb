' Builds SQL SELECT statements and returns them as strings for callers to run. Each statement
' lists budget expense rows together with the descriptions of their function, program,
' sub-program, project/activity, economic category, funding source, managing unit and organ
' hierarchy. funSnapshot_Despesa selects expenses tied to an administrative process. It works out
' the organ-hierarchy prefix lengths itself by reading the year's mask through the shared
' glbSnapShot recordset. funSnapshot_DespesaEmpAut2 reaches expenses from a contractual instrument
' through commitment requests and uses the glbNivel prefix lengths instead. Both read glbUsaAudesp
' to choose between real columns and placeholder columns, and both report exceptions through
' supSMsgBox instead of rethrowing them.
Imports SULibrary
Imports VBLibrary

Partial Public Module modLCWORD

    ''' <summary>
    ''' Returns the SQL for the expenses of one process, identified by process year, process type
    ''' and number. The organ, unit and department columns are found by cutting the expense organ
    ''' code to prefix lengths taken from the year's mask. When pAnoExercicio is nonzero it also
    ''' restricts the expense year.
    ''' </summary>
    Public Function funSnapshot_Despesa(ByVal pdtAnoProcesso As Short,
                                        ByVal pcdTipoProcesso As Short,
                                        ByVal pNrProcesso As Integer,
                                        ByVal pAnoExercicio As Short) As String

        ' wNivelUnidade ends up holding the width of the mask after its second separator, and
        ' stays 0 when the mask has only two segments.
        Dim wNivelUnidade, wNivelDepartamento As Short
        Dim wsSQL As String = ""
        Dim wQtdPontosUnidade As Object = Nothing
        Dim wQtdPontosDepartamento As Object = Nothing
        Try

            ' The mask is looked up by the process year, not by pAnoExercicio, so the prefix
            ' lengths follow the process year.
            wsSQL = "Select * from Mascara WHERE Exercicio = " & Val(pdtAnoProcesso)

            ' If the recordset cannot be opened, the function leaves before anything is assigned
            ' to its result, so the caller receives Nothing instead of SQL.
            If Not supCreateRecordset(wsSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Snapshot, glbPlataforma) Then
                Exit Function
            End If

            If Not glbSnapShot.EOF Then
                ' InStr is 1-based, so subtracting one gives the width of the first segment. For
                ' example, in "99.99.999" the first dot is at position 3, which gives a width of
                ' 2.
                wQtdPontosDepartamento = InStr(1, glbSnapShot("dsMascara").Value, ".") - 1

                ' With no separator, InStr returns 0 and the subtraction gives -1. In that case
                ' the whole mask counts as the first segment.
                If wQtdPontosDepartamento = -1 Then
                    wQtdPontosDepartamento = VB6Methods.Len6(glbSnapShot("dsMascara").Value)
                End If

                Dim wArrayNivel() As String = VB6Methods.Split6(glbSnapShot("dsMascara").Value, ".", -1, CompareMethod.Binary)

                ' An upper bound above 1 means at least three segments. For "99.99.999", Right
                ' keeps the 6 characters "99.999", whose dot sits at 3, so the unit width is 2.
                ' The remaining width is 9 - (2 + 2 + 1) - 1 = 3.
                If VB6ArrayMethods.UBound6(wArrayNivel, 1) > 1 Then
                    wQtdPontosUnidade = InStr(1, Right(glbSnapShot("dsMascara").Value, VB6Methods.Len6(glbSnapShot("dsMascara").Value) - (wQtdPontosDepartamento + 1)), ".") - 1
                    wNivelUnidade = VB6Methods.Len6(glbSnapShot("dsMascara").Value) - ((wQtdPontosDepartamento + wQtdPontosUnidade) + 1) - 1
                ElseIf VB6ArrayMethods.UBound6(wArrayNivel, 1) = 1 Then
                    ' Two segments, for example "99.999": the unit width is 6 - (2 + 1) = 3, and
                    ' there is no department width.
                    wQtdPontosUnidade = VB6Methods.Len6(glbSnapShot("dsMascara").Value) - (wQtdPontosDepartamento + 1)
                    wNivelUnidade = 0
                End If
            Else
                ' With no mask for the year, no prefix lengths can be derived, so the user is
                ' warned and the function returns Nothing.
                supSMsgBox("Máscara do Órgão não localizada para o exercício de " & pdtAnoProcesso & "!", vbExclamation)
                Exit Function
            End If

            ' The shared recordset is closed once the mask has been read, before the long SQL is
            ' assembled.
            glbSnapShot.Close()

            wsSQL = "SELECT D.dtAno,"
            wsSQL = wsSQL & " D.cdDespesa, "
            wsSQL = wsSQL & " D.cdOrgaoReduzido, "
            wsSQL = wsSQL & " D.cdFuncao, "
            wsSQL = wsSQL & " D.cdPrograma, "
            wsSQL = wsSQL & " D.cdSubPrograma, "
            wsSQL = wsSQL & " D.cdDestino,"
            wsSQL = wsSQL & " D.cdProjetoAtividade, "
            wsSQL = wsSQL & " D.cdSubProjetoSubAtividade, "
            wsSQL = wsSQL & " D.cdCategoriaEconomica, "
            wsSQL = wsSQL & " D.inIncorporacaoPatrimonial,"
            wsSQL = wsSQL & " F.dsFuncao, "
            wsSQL = wsSQL & " P.dsPrograma, "
            wsSQL = wsSQL & " SP.dsSubPrograma, "
            wsSQL = wsSQL & " CA.dsCategoriaEconomica,"
            wsSQL = wsSQL & " FR.cdFonteRecurso, "
            wsSQL = wsSQL & " FR.dsFonteRecurso, "
            wsSQL = wsSQL & " PA.dsProjetoAtividade,"
            ' The managing-unit code comes from the latest UNIDADEGESTORA row dated at or before
            ' the expense year. It is left-padded to four characters, so 7 becomes '0007', and an
            ' empty string is used when no row exists.
            wsSQL = wsSQL & " ISNULL(RIGHT('0000' + CAST("
            wsSQL = wsSQL & " (SELECT TOP 1 U.cdUnidadeGestora FROM UNIDADEGESTORA AS U"
            wsSQL = wsSQL & "   WHERE U.cdUnidadeGestora = D.cdUnidadeGestora "
            wsSQL = wsSQL & "         AND U.dtAno <= D.dtAno "
            wsSQL = wsSQL & "   ORDER BY dtAno DESC "
            wsSQL = wsSQL & " ) AS VARCHAR) ,4), '') AS CDUNIDADEGESTORA,"
            wsSQL = wsSQL & " ISNULL((SELECT TOP 1 U2.dsUnidadeGestora FROM UNIDADEGESTORA AS U2"
            wsSQL = wsSQL & "         WHERE U2.cdUnidadeGestora = D.cdUnidadeGestora "
            wsSQL = wsSQL & "           AND U2.dtAno <= D.dtAno "
            wsSQL = wsSQL & "         ORDER BY dtano DESC"
            wsSQL = wsSQL & "        ), ''"
            wsSQL = wsSQL & "       ) AS DSUNIDADEGESTORA,"
            ' Application code and name are matched on the same year as the expense, and fall back
            ' to an empty string when there is no match.
            wsSQL = wsSQL & " ISNULL((SELECT C.CDAPLICACAO FROM CODIGOAPLICACAO AS C"
            wsSQL = wsSQL & " WHERE C.DTANO = D.dtAno AND C.CDAPLICACAO = D.cdAplicacao), '') AS CDAPLICACAO,"
            wsSQL = wsSQL & " ISNULL((SELECT C2.NMAPLICACAO FROM CODIGOAPLICACAO AS C2"
            wsSQL = wsSQL & " WHERE C2.DTANO = D.dtAno AND C2.CDAPLICACAO = D.cdAplicacao), '') AS NMAPLICACAO,"

            ' The inner subquery fetches the row's full cdOrgao. LEFT keeps the first segment
            ' widths added together, with no separator counted, and the outer query returns the
            ' Orgao row with that shorter code. For "99.99.999" the department prefix is 2 + 2 + 3
            ' = 7 characters.
            If glbUsaAudesp Then
                wsSQL = wsSQL & " (SELECT cdOrgao FROM Orgao AS G Where G.dtAno = O.DTANO"
                wsSQL = wsSQL & " AND G.cdOrgao = LEFT (( SELECT cdOrgao FROM Orgao AS O2 Where O2.dtAno = O.DTANO"
                wsSQL = wsSQL & " AND O2.cdOrgaoReduzido = O.cdOrgaoReduzido)," & wQtdPontosDepartamento + wQtdPontosUnidade + wNivelUnidade & " )) AS cdDepartamento,"
                wsSQL = wsSQL & " (SELECT nmOrgao FROM Orgao AS G Where G.dtAno = O.DTANO"
                wsSQL = wsSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O2 WHERE O2.dtAno = O.DTANO"
                wsSQL = wsSQL & " AND O2.cdOrgaoReduzido = O.cdOrgaoReduzido)," & wQtdPontosDepartamento + wQtdPontosUnidade + wNivelUnidade & " )) AS nmDepartamento,"
            Else
                ' Without glbUsaAudesp the department columns are constants, so the result keeps
                ' the same column list either way.
                wsSQL = wsSQL & " '0' AS cdDepartamento,"
                wsSQL = wsSQL & " 'Não utiliza' AS nmDepartamento,"
            End If
            ' The unit columns use the first two widths, for example 2 + 2 = 4 characters for
            ' "99.99.999".
            wsSQL = wsSQL & " (SELECT cdOrgao FROM Orgao AS G Where G.dtAno = O.DTANO"
            wsSQL = wsSQL & " AND G.cdOrgao = LEFT (( SELECT cdOrgao FROM Orgao AS O2 Where O2.dtAno = O.DTANO"
            wsSQL = wsSQL & " AND O2.cdOrgaoReduzido = O.cdOrgaoReduzido)," & wQtdPontosDepartamento + wQtdPontosUnidade & " )) AS cdUnidade,"
            wsSQL = wsSQL & " (SELECT nmOrgao FROM Orgao AS G Where G.dtAno = O.DTANO"
            wsSQL = wsSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O2 WHERE O2.dtAno = O.DTANO"
            wsSQL = wsSQL & " AND O2.cdOrgaoReduzido = O.cdOrgaoReduzido)," & wQtdPontosDepartamento + wQtdPontosUnidade & " )) AS nmUnidade,"
            ' The organ columns use only the first width, for example 2 characters.
            wsSQL = wsSQL & " (SELECT cdOrgao FROM Orgao AS G Where G.dtAno = O.DTANO"
            wsSQL = wsSQL & " AND G.cdOrgao = LEFT (( SELECT cdOrgao FROM Orgao AS O2 Where O2.dtAno = O.DTANO"
            wsSQL = wsSQL & " AND O2.cdOrgaoReduzido = O.cdOrgaoReduzido)," & wQtdPontosDepartamento & " )) AS cdOrgao,"
            wsSQL = wsSQL & " (SELECT nmOrgao FROM Orgao AS G Where G.dtAno = O.DTANO"
            wsSQL = wsSQL & " AND G.cdOrgao = LEFT((SELECT cdOrgao FROM Orgao AS O2 WHERE O2.dtAno = O.DTANO"
            wsSQL = wsSQL & " AND O2.cdOrgaoReduzido = O.cdOrgaoReduzido)," & wQtdPontosDepartamento & " )) AS nmOrgao,"
            wsSQL = wsSQL & "       D.CODIGO_DESPESA_PRINCIPAL AS cdDespesaPrincipal"
            ' Every join is an inner join, so an expense missing any of the joined catalogue rows
            ' for its year is left out of the result.
            wsSQL = wsSQL & "  FROM ProcessoDespesa PD"
            wsSQL = wsSQL & " INNER JOIN Despesa AS D"
            wsSQL = wsSQL & "    ON PD.cdDespesa = D.cdDespesa"
            wsSQL = wsSQL & "   AND PD.dtAnoExercicio = D.dtAno"
            wsSQL = wsSQL & " INNER JOIN Orgao AS O"
            wsSQL = wsSQL & "   ON D.cdOrgaoReduzido = O.cdOrgaoReduzido"
            wsSQL = wsSQL & "   AND D.dtAno = O.dtAno"
            wsSQL = wsSQL & " INNER JOIN Funcao AS F"
            wsSQL = wsSQL & "    ON D.dtAno = F.dtAno"
            wsSQL = wsSQL & "   AND D.cdFuncao = F.cdFuncao"
            wsSQL = wsSQL & " INNER JOIN Programa AS P"
            wsSQL = wsSQL & "    ON D.dtAno = P.dtAno"
            wsSQL = wsSQL & "   AND D.cdPrograma = P.cdPrograma"
            wsSQL = wsSQL & " INNER JOIN SubPrograma AS SP"
            wsSQL = wsSQL & "    ON D.dtAno = SP.dtAno"
            wsSQL = wsSQL & "   AND D.cdSubPrograma = SP.cdSubPrograma"
            wsSQL = wsSQL & " INNER JOIN ProjetoAtividade AS PA"
            wsSQL = wsSQL & "    ON D.dtAno = PA.dtAno"
            wsSQL = wsSQL & "   AND D.cdProjetoAtividade = PA.cdProjetoAtividade"
            wsSQL = wsSQL & "   AND D.cdSubProjetoSubAtividade = PA.cdSubProjetoSubAtividade"
            wsSQL = wsSQL & "   AND D.cdDestino = PA.cdDestino"
            wsSQL = wsSQL & " INNER JOIN CategoriaEconomica AS CA"
            wsSQL = wsSQL & "    ON D.dtAno = CA.dtAno"
            wsSQL = wsSQL & "   AND D.cdCategoriaEconomica = CA.cdCategoriaEconomica"
            ' The funding source comes from the process row and is matched on the process year,
            ' not on the expense year.
            wsSQL = wsSQL & " INNER JOIN FonteRecurso AS FR"
            wsSQL = wsSQL & "    ON PD.cdFonteRecurso = FR.cdFonteRecurso"
            wsSQL = wsSQL & "   AND PD.dtAnoProcesso = FR.dtAno"

            ' The parameters are numeric types, so their concatenated text contains only digits
            ' and an optional sign.
            wsSQL = wsSQL & " WHERE PD.dtAnoProcesso = " & pdtAnoProcesso
            wsSQL = wsSQL & "   AND PD.cdTipoProcesso = " & pcdTipoProcesso
            wsSQL = wsSQL & "   AND PD.nrProcesso = " & pNrProcesso
            ' A nonzero pAnoExercicio limits the rows to that expense year.
            If pAnoExercicio <> 0 Then
                wsSQL = wsSQL & "   AND PD.dtAnoExercicio = " & pAnoExercicio
            Else
                glbSQL = glbSQL & " AND ProcessoDespesa.dtAnoExercicio = (select max(dtAnoExercicio) from ProcessoDespesa where dtAnoProcesso = PD.dtAnoExercicio and cdTipoProcesso = PD.cdTipoProcesso and nrProcesso = PD.nrProcesso)"
            End If

            wsSQL = wsSQL & " ORDER BY D.CDDESPESA"

            ' Only the SQL text is returned, and the statement is never executed here.
            funSnapshot_Despesa = wsSQL

        Catch ex As Exception
            ' After an exception the user sees a translated error message, and the function
            ' returns Nothing because no result was assigned.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

    ''' <summary>
    ''' Returns the SQL for the expenses reached from one contractual instrument, identified by
    ''' number, year, type and managing unit. Optionally, pAnoAutorizacao narrows the result to
    ''' commitment requests of one year.
    ''' </summary>
    Public Function funSnapshot_DespesaEmpAut2(pNrInstContratual As Integer,
                                                  pDtAnoInstContratual As Short,
                                                  pTpInstContratual As Short,
                                                  pCdUgInstContratual As String,
                                                  pInRP As Boolean,
                                      Optional pAnoAutorizacao As Short = 0) As String

        Dim wsSQL As String = ""

        Try
            ' The result is set to an empty string first, so an exception returns that value and
            ' not Nothing.
            funSnapshot_DespesaEmpAut2 = ""

            ' This call is made before any glbNivelOrgao, glbNivelUnidade or glbNivelDepartamento
            ' value is spliced into the query text.
            subRetornaNivelOrgaoUnidadeDepartamento(pDtAnoInstContratual)

            ' DISTINCT merges rows that repeat because one expense appears in several commitment
            ' requests or commitments with the same columns.
            wsSQL = "SELECT DISTINCT"
            wsSQL = wsSQL & "    D.dtAno, "
            wsSQL = wsSQL & "    D.cdDespesa, "
            wsSQL = wsSQL & "    D.cdOrgaoReduzido,  "
            wsSQL = wsSQL & "    D.cdFuncao, "
            wsSQL = wsSQL & "    D.cdPrograma, "
            wsSQL = wsSQL & "    D.cdSubPrograma,  "
            wsSQL = wsSQL & "    D.cdDestino, "
            wsSQL = wsSQL & "    D.cdProjetoAtividade,  "
            wsSQL = wsSQL & "    D.cdSubProjetoSubAtividade, "
            wsSQL = wsSQL & "    D.cdCategoriaEconomica,  "
            wsSQL = wsSQL & "    D.inIncorporacaoPatrimonial, "
            wsSQL = wsSQL & "    F.dsFuncao, "
            wsSQL = wsSQL & "    P.dsPrograma , "
            wsSQL = wsSQL & "    SP.dsSubPrograma, "
            wsSQL = wsSQL & "    CE.dsCategoriaEconomica, "
            wsSQL = wsSQL & "    FR.cdFonteRecurso, "
            wsSQL = wsSQL & "    FR.dsFonteRecurso, "
            wsSQL = wsSQL & "    PA.dsProjetoAtividade,"

            ' The level-1 lookup cuts OrgaoDespesa.cdOrgao to glbNivelOrgao characters and finds
            ' the Orgao row of that code with nrNivel 1. The outer select then returns its code,
            ' and the next block returns its name.
            wsSQL = wsSQL & "    (select cdOrgao "
            wsSQL = wsSQL & "    from Orgao "
            wsSQL = wsSQL & "    where dtAno = D.dtAno"
            wsSQL = wsSQL & "    and cdOrgaoReduzido = ("
            wsSQL = wsSQL & "       SELECT cdOrgaoReduzido"
            wsSQL = wsSQL & "       FROM Orgao    "
            wsSQL = wsSQL & "       WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelOrgao & ")"
            wsSQL = wsSQL & "       AND dtAno = D.dtAno"
            wsSQL = wsSQL & "       AND nrNivel = 1)) as cdOrgao,"
            wsSQL = wsSQL & "    (select nmOrgao "
            wsSQL = wsSQL & "    from Orgao "
            wsSQL = wsSQL & "    where dtAno = D.dtAno"
            wsSQL = wsSQL & "    and cdOrgaoReduzido = ("
            wsSQL = wsSQL & "       SELECT cdOrgaoReduzido"
            wsSQL = wsSQL & "       FROM Orgao    "
            wsSQL = wsSQL & "       WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelOrgao & ")"
            wsSQL = wsSQL & "       AND dtAno = D.dtAno"
            wsSQL = wsSQL & "       AND nrNivel = 1)) as nmOrgao,"

            ' The same lookup at level 2, cut to glbNivelUnidade characters.
            wsSQL = wsSQL & "    (select cdOrgao "
            wsSQL = wsSQL & "    from Orgao "
            wsSQL = wsSQL & "    where dtAno = D.dtAno"
            wsSQL = wsSQL & "    and cdOrgaoReduzido = ("
            wsSQL = wsSQL & "       SELECT cdOrgaoReduzido"
            wsSQL = wsSQL & "       FROM Orgao    "
            wsSQL = wsSQL & "       WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelUnidade & ")"
            wsSQL = wsSQL & "       AND dtAno = D.dtAno"
            wsSQL = wsSQL & "       AND nrNivel = 2)) as cdUnidade,"
            wsSQL = wsSQL & "    (select nmOrgao "
            wsSQL = wsSQL & "    from Orgao "
            wsSQL = wsSQL & "    where dtAno = D.dtAno"
            wsSQL = wsSQL & "    and cdOrgaoReduzido = ("
            wsSQL = wsSQL & "       SELECT cdOrgaoReduzido"
            wsSQL = wsSQL & "       FROM Orgao    "
            wsSQL = wsSQL & "       WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelUnidade & ")"
            wsSQL = wsSQL & "       AND dtAno = D.dtAno"
            wsSQL = wsSQL & "       AND nrNivel = 2)) as nmUnidade,"

            ' The same lookup at level 3, cut to glbNivelDepartamento characters.
            wsSQL = wsSQL & "    (select cdOrgao "
            wsSQL = wsSQL & "    from Orgao "
            wsSQL = wsSQL & "    where dtAno = D.dtAno"
            wsSQL = wsSQL & "    and cdOrgaoReduzido = ("
            wsSQL = wsSQL & "       SELECT cdOrgaoReduzido"
            wsSQL = wsSQL & "       FROM Orgao    "
            wsSQL = wsSQL & "       WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelDepartamento & ")"
            wsSQL = wsSQL & "       AND dtAno = D.dtAno"
            wsSQL = wsSQL & "       AND nrNivel = 3)) as cdDepartamento,"
            wsSQL = wsSQL & "    (select nmOrgao "
            wsSQL = wsSQL & "    from Orgao "
            wsSQL = wsSQL & "    where dtAno = D.dtAno"
            wsSQL = wsSQL & "    and cdOrgaoReduzido = ("
            wsSQL = wsSQL & "       SELECT cdOrgaoReduzido"
            wsSQL = wsSQL & "       FROM Orgao    "
            wsSQL = wsSQL & "       WHERE cdOrgao LIKE left(OrgaoDespesa.cdOrgao, " & glbNivelDepartamento & ")"
            wsSQL = wsSQL & "       AND dtAno = D.dtAno"
            wsSQL = wsSQL & "       AND nrNivel = 3)) as nmDepartamento, "

            wsSQL = wsSQL & "    D.cdUnidadeGestora ,"
            ' The column aliased dsUnidadeGestora carries the year (DTANO) of the latest
            ' UNIDADEGESTORA row dated at or before the expense year, not a description.
            wsSQL = wsSQL & "    (SELECT TOP 1 (UG2.DTANO)"
            wsSQL = wsSQL & "     FROM UNIDADEGESTORA UG2"
            wsSQL = wsSQL & "     WHERE UG2.cdUnidadeGestora = D.cdUnidadeGestora"
            wsSQL = wsSQL & "        AND UG2.dtAno <= D.dtAno "
            wsSQL = wsSQL & "        ORDER BY UG2.DTANO DESC) AS dsUnidadeGestora,"
            ' Without glbUsaAudesp, NULL columns keep the column list the same, and the
            ' CodigoAplicacao join below is left out.
            If glbUsaAudesp Then
                wsSQL = wsSQL & " CA.cdAplicacao,  "
                wsSQL = wsSQL & " CA.nmAplicacao, "
            Else
                wsSQL = wsSQL & " NULL as cdAplicacao,  "
                wsSQL = wsSQL & " NULL as nmAplicacao, "
            End If

            wsSQL = wsSQL & "    D.CODIGO_DESPESA_PRINCIPAL AS cdDespesaPrincipal"
            wsSQL = wsSQL & "  FROM Despesa D INNER JOIN Funcao F"
            wsSQL = wsSQL & "    ON F.cdFuncao = D.cdFuncao"
            wsSQL = wsSQL & "   AND F.dtAno = D.dtAno"
            wsSQL = wsSQL & " INNER JOIN Programa P"
            wsSQL = wsSQL & "    ON P.dtAno = D.dtAno"
            wsSQL = wsSQL & "   AND P.cdPrograma = D.cdPrograma"
            wsSQL = wsSQL & "   AND P.dtAno = D.dtAno"
            wsSQL = wsSQL & " INNER JOIN SubPrograma SP"
            wsSQL = wsSQL & "   ON SP.cdSubPrograma = D.cdSubPrograma"
            wsSQL = wsSQL & "   AND SP.dtAno = D.dtAno"
            wsSQL = wsSQL & " INNER JOIN CategoriaEconomica CE"
            wsSQL = wsSQL & "    ON CE.cdCategoriaEconomica = D.cdCategoriaEconomica"
            wsSQL = wsSQL & "   AND CE.dtAno = D.dtAno"
            wsSQL = wsSQL & " INNER JOIN ProjetoAtividade PA"
            wsSQL = wsSQL & "    ON PA.dtAno = D.dtAno"
            wsSQL = wsSQL & "   AND PA.cdSubProjetoSubAtividade = D.cdSubProjetoSubAtividade"
            wsSQL = wsSQL & "   AND PA.cdProjetoAtividade = D.cdProjetoAtividade"
            wsSQL = wsSQL & "   AND PA.cdDestino = D.cdDestino"
            wsSQL = wsSQL & " INNER JOIN orgao O"
            ' The expense's cdOrgaoReduzido is converted to INTEGER for this match, while
            ' OrgaoDespesa then joins O on the same key without conversion.
            wsSQL = wsSQL & "    ON O.cdOrgaoReduzido = CONVERT (INTEGER , D.cdOrgaoReduzido)"
            wsSQL = wsSQL & "   AND O.dtAno = D.dtAno"
            ' The join chain runs from expense to commitment request, to request header, to the
            ' instrument-commitment link matched on number and year, and then to the instrument
            ' matched on all four of its key parts.
            wsSQL = wsSQL & " INNER JOIN PEDIDO_EMPENHO_DESPESA ED ON ED.ID_DESPESA = D.ID"
            wsSQL = wsSQL & " INNER JOIN PEDIDO_EMPENHO E ON E.ID = ED.ID_PEDIDO_EMPENHO"
            wsSQL = wsSQL & " INNER JOIN INSTRUMENTO_CONTRATUAL_EMPENHO ICE"
            wsSQL = wsSQL & "    ON E.NUMERO = ICE.NR_EMPENHO"
            wsSQL = wsSQL & "   AND E.ANO = ICE.DT_ANO_EMPENHO"
            wsSQL = wsSQL & " INNER JOIN INSTRUMENTOCONTRATUAL IC"
            wsSQL = wsSQL & "    ON ICE.NR_INSTRUMENTO_CONTRATUAL = IC.nrInstrumentoContratual"
            wsSQL = wsSQL & "   AND ICE.DT_ANO_INSTRUMENTO_CONTRATUAL = IC.dtAnoInstrumentoContratual"
            wsSQL = wsSQL & "   AND ICE.TP_INSTRUMENTO_CONTRATUAL = IC.tpInstrumentoContratual"
            wsSQL = wsSQL & "   AND ICE.CD_UG = IC.cdUnidadeGestora"
            ' Orgao is joined a second time under the alias OrgaoDespesa, and the hierarchy
            ' subqueries above read their source code from that alias.
            wsSQL = wsSQL & " INNER JOIN Orgao AS OrgaoDespesa"
            wsSQL = wsSQL & "    ON OrgaoDespesa.cdOrgaoReduzido = O.cdOrgaoReduzido"
            wsSQL = wsSQL & "   AND OrgaoDespesa.dtAno = O.dtAno"
            ' The funding source and application code are taken from the commitment-request line,
            ' not from the expense itself.
            wsSQL = wsSQL & " INNER JOIN FonteRecurso FR ON ED.ID_FONTERECURSO = FR.ID"
            If glbUsaAudesp Then
                wsSQL = wsSQL & " INNER JOIN CodigoAplicacao CA ON ED.ID_CODIGOAPLICACAO = CA.ID"
            End If
            wsSQL = wsSQL & " WHERE IC.nrInstrumentoContratual = " & pNrInstContratual
            wsSQL = wsSQL & "   AND IC.dtAnoInstrumentoContratual = " & pDtAnoInstContratual
            wsSQL = wsSQL & "   AND IC.tpInstrumentoContratual = " & pTpInstContratual
            ' The managing-unit parameter is the only text argument. Doubling its single quotes
            ' keeps it inside the literal, so O'X becomes 'O''X'.
            wsSQL = wsSQL & "   AND IC.cdUnidadeGestora = '" & Replace(pCdUgInstContratual, "'", "''") & "'"

            ' A value of 0 leaves the request year unrestricted.
            If pAnoAutorizacao <> 0 Then
                wsSQL = wsSQL & "   AND E.ANO = " & pAnoAutorizacao
            End If

            funSnapshot_DespesaEmpAut2 = wsSQL

        Catch ex As Exception
            ' After an exception the user sees a translated error message, and the caller receives
            ' the empty string set at the start.
            supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function

End Module
