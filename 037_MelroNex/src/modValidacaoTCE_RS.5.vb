' Checks bidding data on commitments (empenhos), bank accounts and revenue records, and writes
' fixed-width 132-column problem lines to the status report log through sugGravaLogStatusRel. Each
' routine builds a SQL string, opens the shared read-only recordset snpArquivo with
' supCreateRecordset and walks it to EOF. A failed open exits the routine silently. The shared
' flag locPrimeiraCritica makes a section header print once, before that section's first row, and
' locImprimiuCabecalho records that a header was written. Each row is laid out by supMontaLinha
' into the shared buffer locLinha at fixed columns that match the header.
Imports Torravo.CP.modConstantesGerais
Imports VBLibrary
Imports SULibrary
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais

Partial Module modValidacaoTCE_RS

''' <summary>
''' Lists commitments with incomplete bidding data: type 4 or above with a bad year or number, plus
''' every row whose type is 0, merged into one list.
''' </summary>
Private Sub ImprimeCriticaEmpenhoLicitacao()

Dim locCritica As String = ""

    ' Only the per-section flag is reset here; locImprimiuCabecalho is left as earlier sections
    ' set it.
    locPrimeiraCritica = True

   'Selecionar Empenhos com Tipo de Licitação Inválido
    glbSQL = "SELECT Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao, Empenho.nrEmpenho,"
    glbSQL = glbSQL & " Empenho.cdTipoLicitacao, Empenho.nrLicitacao, Empenho.dtAnoLicitacao, QueryTipoLicitacao.dsTipoLicitacao As dsTipoLicitacao"
    glbSQL = glbSQL & " FROM Empenho, QueryTipoLicitacao, UnidadeGestora"
    ' Types below 4 other than 0 are never selected, so they need no bidding year or number.
    glbSQL = glbSQL & " WHERE Empenho.cdTipoLicitacao >= 4"
   'Ano Licitação Inválido
    glbSQL = glbSQL & " AND ((Empenho.dtAnoLicitacao < 1990 Or Empenho.dtAnoLicitacao > " & Year(glbDtMovimento) & ")"
   'Nro. Licitação Inválido
    glbSQL = glbSQL & " OR (nrLicitacao = '' Or nrLicitacao = ' ')"
    ' This parenthesis closes the whole OR group so the joins below apply to every failing
    ' condition. A number of 11 characters fails here, and so does a year outside 1990 to
    ' Year(glbDtMovimento): with 2015 as the movement year, 1989 and 2016 fail.
    glbSQL = glbSQL & " OR LEN(nrLicitacao) > 10)"
    ' Inner join: a commitment whose type has no row in QueryTipoLicitacao is dropped from this
    ' branch.
    glbSQL = glbSQL & " AND Empenho.cdTipoLicitacao = QueryTipoLicitacao.cdTipoLicitacao"
    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"

   'Selecionar Empenhos com Tipo de Licitação Null
    glbSQL = glbSQL & " UNION ALL SELECT Empenho.cdUnidadeGestora, Empenho.dtAnoEmissao, Empenho.nrEmpenho,"
    ' Type 0 has no description row, so a blank literal fills that column. Columns must keep the
    ' same count and order as the first SELECT for UNION ALL.
    glbSQL = glbSQL & " Empenho.cdTipoLicitacao, Empenho.nrLicitacao, Empenho.dtAnoLicitacao, ' ' As dsTipoLicitacao"
    glbSQL = glbSQL & " FROM Empenho, UnidadeGestora"
    glbSQL = glbSQL & " WHERE Empenho.cdTipoLicitacao = 0"
    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
    ' ORDER BY applies to the combined UNION ALL result, sorting by emission year, then commitment
    ' number.
    glbSQL = glbSQL & " ORDER BY dtAnoEmissao, nrEmpenho"
    ' On failure nothing is printed and the header flag stays True.
    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adLockReadOnly, glbPlataforma, snpArquivo) Then Exit Sub
    While Not snpArquivo.EOF

        ' A fresh 132-space buffer for each row, so fields from the previous row never leak into
        ' this one.
        locLinha = VB6Methods.String6(132, " ")

        If locPrimeiraCritica Then
            locImprimiuCabecalho = True
            sugGravaLogStatusRel("====================================================================================================================================", False)
            sugGravaLogStatusRel("                            Falta uma das informações do Processo Licitatório", False)
            sugGravaLogStatusRel("", False)
            sugGravaLogStatusRel(" UG   Ano Empenho Tipo                                 Ano Nr. da Licitação Descrição", False)
            locPrimeiraCritica = False
        End If

        ' Start columns and widths line up with the header text written above.
        supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
        supMontaLinha(locLinha, snpArquivo("dtAnoEmissao").Value, 4, "D", 6)
        supMontaLinha(locLinha, snpArquivo("nrEmpenho").Value, 6, "D", 12)
        ' Type is zero-padded to two digits, for example 5 becomes "05".
        supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdTipoLicitacao").Value, "00", 0, 0), 2, "D", 19)
        supMontaLinha(locLinha, " - ", 3, "E", 21)
        ' The description is cut to 30 characters to fit its 30-wide field.
        supMontaLinha(locLinha, Left(snpArquivo("dsTipoLicitacao").Value, 30), 30, "E", 24)
        supMontaLinha(locLinha, snpArquivo("dtanolicitacao").Value, 4, "D", 55)
        supMontaLinha(locLinha, snpArquivo("nrLicitacao").Value, 16, "E", 60)

       'Para gravar a descrição da inconsistência
        locCritica = ""

       'Verificar qual erro ocorreu para imprimir a descrição correta.
        If snpArquivo("cdTipoLicitacao").Value = 0 Then
            ' Type 0 rows come from the second UNION branch, so only this message is shown even if
            ' their year or number is also bad.
            locCritica = locCritica & "Tipo Licitação Inválido"
        Else
            ' This repeats the SQL year rule to pick the message. If the two drift apart, a
            ' selected row could print with an empty description.
            If snpArquivo("dtanolicitacao").Value < 1990 Or snpArquivo("dtanolicitacao").Value > Year(glbDtMovimento) Then
                locCritica = locCritica & "Ano da Licitação Inválido"
            End If

           'Nro. Licitação Inválido
            If snpArquivo("nrLicitacao").Value = "" Or snpArquivo("nrLicitacao").Value = " " Then
                ' A separator is added only after an earlier message. For example, year 1985 with
                ' an empty number gives "Ano da Licitação Inválido, Falta Nr. Licitação."
                If VB6Methods.Len6(locCritica) > 0 Then
                    locCritica = locCritica & ", "
                End If
                locCritica = locCritica & "Falta Nr. Licitação"
            End If

            ' An empty number cannot also exceed 10 characters, so at most two of the three
            ' messages can combine.
            If VB6Methods.Len6(snpArquivo("nrLicitacao").Value) > 10 Then
                If VB6Methods.Len6(locCritica) > 0 Then
                    locCritica = locCritica & ", "
                End If
                locCritica = locCritica & "Licitação Excede 10 Dígitos"
            End If

            ' The closing period is added only when some message was built.
            If VB6Methods.Len6(locCritica) > 0 Then
                locCritica = locCritica & "."
            End If
        End If

        ' Starting at column 77 with width 56, the text ends exactly at column 132.
        supMontaLinha(locLinha, Left(locCritica, 56), 56, "E", 77)
        sugGravaLogStatusRel(locLinha, False)

        snpArquivo.MoveNext()

    End While

    ' Closing frees the shared snpArquivo for the next routine.
    snpArquivo.Close()

End Sub

''' <summary>
''' Lists accounts of grouping 1, 2 or 17 with idSituacao 1 that have movement for a gestora in
''' glbExercicio; the message treats that situation as deactivated.
''' </summary>
Private Sub ImprimeCriticaContaBancaria()

    Dim locCritica As String = ""
    locPrimeiraCritica = True

    glbSQL = "SELECT ug.cdUnidadeGestora, b.cdContaContabil FROM UnidadeGestora UG"
    ' Accounts are always taken from the glbCdUgCriacao unit; the join to UnidadeGestora comes
    ' only through the linked-unit condition below.
    glbSQL &= " INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO B ON b.cdUnidadeGestora = " & glbCdUgCriacao
    ' A linked unit of 9999 matches every gestora, so such an account can appear once for each
    ' unit with movement.
    glbSQL &= " AND (B.cdUGVinculada = ug.cdUnidadeGestora OR B.cdUGVinculada = 9999)"
    ' Each matching row in C or A yields its own output line, so an account with several rows
    ' there prints repeatedly.
    glbSQL &= " INNER JOIN DATAVIEW_CONTA_CORRENTE_TUDO C ON C.cdContaContabil = B.cdContaContabil"
    glbSQL &= " JOIN DATAVIEW_GRUPO_ASSUNTO A ON A.cdContaContabil = B.cdContaContabil"
    glbSQL &= " WHERE A.cdGrupoAssunto IN (1, 2, 17) AND B.idSituacao = 1"
    glbSQL &= " AND EXISTS"
    glbSQL &= " ("
    ' TOP 1 1 makes EXISTS a presence test: one movement of the account for that unit within the
    ' fiscal year is enough.
    glbSQL &= "   SELECT TOP 1 1 FROM MOVIMENTO m WHERE m.cdContaContabil = A.cdContaContabil and m.cdUnidadeGestora = ug.cdUnidadeGestora and Year(m.dtMovimento) = " & glbExercicio
    glbSQL &= " )"
    glbSQL &= " ORDER BY cdContaContabil"

    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adLockReadOnly, glbPlataforma, snpArquivo) Then Exit Sub

    While Not snpArquivo.EOF

        'critica - Conta Bancária Desativada e com Movimentação no Exercício.
        locLinha = VB6Methods.String6(132, " ")

        If locPrimeiraCritica Then
            locImprimiuCabecalho = True
            sugGravaLogStatusRel("====================================================================================================================================", False)
            sugGravaLogStatusRel("                            Críticas Contas Bancárias", False)
            sugGravaLogStatusRel("", False)
            supMontaLinha(locLinha, "UG", 4, "D", 001)
            supMontaLinha(locLinha, "Conta", 6, "D", 007)
            supMontaLinha(locLinha, "Descrição", 76, "E", 016)
            sugGravaLogStatusRel(locLinha, False)

            locPrimeiraCritica = False
        End If

        locCritica = "Conta Bancária desativada e com movimentação no exercício."

        supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
        supMontaLinha(locLinha, snpArquivo("cdContaContabil").Value, 6, "D", 7)
        supMontaLinha(locLinha, Left(locCritica, 76), 76, "E", 16)

        sugGravaLogStatusRel(locLinha, False)

        snpArquivo.MoveNext()
    End While
    snpArquivo.Close()

End Sub

''' <summary>
''' Lists analytic ('A') cash-type accounts that have no ContaCorrente row for their unit, covering
''' active ones and deactivated ones with a nonzero per-row amount. Institution type 2 is excluded.
''' </summary>
Private Sub ImprimeCriticaContaSemDadosBancarios()

    Dim locSQL = "           SELECT "
    locSQL &= "     cdUnidadeGestora, cdNivelContabil, cdContaContabil, cdGrupoContabil, dsConta, cdFonteRecurso, "
    locSQL &= "     idTipoConta, idTipoContaTC, COALESCE(cdOrgao,0) AS cdOrgao, COALESCE(cdUnidade,0) AS cdUnidade, "
    locSQL &= "     SUM(SaldoAnterior) as SaldoAnterior, SUM(DebitoMes) as DebitoMes, SUM(CreditoMes) as CreditoMes "
    locSQL &= "  FROM ("
    ' Dots are stripped so the first three characters give the account group, for example
    ' "1.1.1.1.0..." becomes "11110..." and then "111".
    locSQL &= "     SELECT qcca.cdUnidadeGestora,CONVERT(VARCHAR,replace(qcca.cdNivelContabil,'.','')) AS cdNivelContabil, qcca.cdContaContabil,"
    locSQL &= "        0 as cdGrupoContabil, qcca.dsConta,"
    locSQL &= "        qcca.cdFonteRecurso, qcca.idTipoConta, qcca.idTipoContaTC,"
    ' The organ code comes from the pcuo match first, else from the first plan row for the unit. A
    ' linked unit of 9999 means the account's own unit is used. With no match the code falls back
    ' to 0.
    locSQL &= "        COALESCE(COALESCE(pcuo.cdOrgao,( SELECT TOP 1 cdorgao"
    locSQL &= "                                         FROM " & glbPrefixoSql & "CPI" & glbExercicio & ".DBO.RS_planocontasunidorcam PCUO2"
    locSQL &= "                                         WHERE pcuo2.cdcontacontabil = qcca.cdcontacontabil"
    locSQL &= "                                            and pcuo2.cdUnidadeGestora = case when qcca.cdugvinculada = 9999 then qcca.cdUnidadeGestora else qcca.cdUGVinculada end)),0) as cdOrgao,"
    locSQL &= "        COALESCE(COALESCE(pcuo.cdUnidade,(SELECT TOP 1 cdunidade"
    locSQL &= "                                         FROM " & glbPrefixoSql & "CPI" & glbExercicio & ".DBO.rs_planocontasunidorcam PCUO2"
    locSQL &= "                                         WHERE pcuo2.cdcontacontabil = qcca.cdcontacontabil"
    locSQL &= "                                            and pcuo2.cdUnidadeGestora = case when qcca.cdugvinculada = 9999 then qcca.cdUnidadeGestora else qcca.cdUGVinculada end)), 0) as cdUnidade,"
    ' SaldoAnterior is debit minus credit for movements before January 1 of the fiscal year or
    ' with month 0. For example, 500 debit and 200 credit give 300.
    locSQL &= "                                            (iif((qscc.dtMovimento < #01/01/" & glbExercicio & "# OR dtMesMovimento = 0),vlDebitoBruto,0)) -"
    locSQL &= "                                            (iif((qscc.dtMovimento < #01/01/" & glbExercicio & "# OR dtMesMovimento = 0),vlCreditoBruto,0)) AS SaldoAnterior,"
    ' DebitoMes and CreditoMes take only movements dated within the fiscal year with a nonzero
    ' month, so no movement is counted in both the prior balance and the year.
    locSQL &= "                                            (iif((qscc.dtMovimento Between #01/01/" & glbExercicio & "# And #12/31/" & glbExercicio & "# AND dtMesMovimento <> 0), vlDebitoBruto,0)) AS DebitoMes,"
    locSQL &= "                                            (iif((qscc.dtMovimento Between #01/01/" & glbExercicio & "# And #12/31/" & glbExercicio & "# AND dtMesMovimento <> 0), vlCreditoBruto,0)) AS CreditoMes"
    locSQL &= "     FROM DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO qcca "
    locSQL &= "        INNER JOIN DATAVIEW_SALDO_CONTA_CONTABIL qscc"
    locSQL &= "           ON qcca.cdContaContabil = qscc.cdContaContabil"
    locSQL &= "        INNER JOIN DATAVIEW_GRUPO_ASSUNTO sellenor "
    locSQL &= "           ON qcca.cdContaContabil = sellenor.cdContaContabil and cdGrupoAssunto in (1,2,17) "
    ' The yearly database here follows Year(glbDtMovimento), while the subqueries above use
    ' glbExercicio.
    locSQL &= "        LEFT JOIN " & glbPrefixoSql & "CPI" & Year(glbDtMovimento) & ".dbo.RS_PlanoContasUnidOrcam pcuo on (pcuo.cdContaContabil = qcca.cdContaContabil "
    locSQL &= "           AND pcuo.cdUnidadeGestora = coalesce(qscc.cdUnidadeGestora, qcca.cdUnidadeGestora)) "
    locSQL &= "        LEFT JOIN UnidadeGestora ug ON (ug.cdUnidadeGestora = case when qcca.cdUGVinculada <> 9999 then qcca.cdUGVinculada else qcca.cdUnidadeGestora end)"
    locSQL &= "        LEFT JOIN " & glbPrefixoSql & "CPC.DBO.ContaCorrente CC "
    locSQL &= "           ON qcca.cdContaContabil = CC.cdContaContabil and qcca.cdUnidadeGestora = CC.cdUnidadeGestora"
    ' A null cc key after the LEFT JOIN means the account has no bank-data row for its unit.
    locSQL &= "     WHERE cc.cdContaContabil is null AND idTipoInstituicao <> 2 "
    locSQL &= "        AND NOT qcca.cdNivelContabil IN ('5.9.0.0.0.00.00.00.00.00','7.9.9.0.0.00.00.00.00.00') "
    locSQL &= "        AND (SUBSTRING (CONVERT(VARCHAR,REPLACE(qcca.cdNivelContabil,'.','')), 1,3) = 111 "
    locSQL &= "        OR  (SUBSTRING (Convert (VARCHAR, REPLACE(qcca.cdnivelcontabil, '.','')), 1, 3) = 114 and qcca.idIndicadorSuperavit = 1)) "
    locSQL &= "        AND qcca.idTipoConta = 'A'"
    ' Situation 0 is always kept; situation 1 is kept only when one of the three per-movement
    ' amounts is nonzero.
    locSQL &= "        AND (qcca.idSituacao = 0"
    locSQL &= "        OR (qcca.idSituacao = 1"
    locSQL &= "        AND ("
    locSQL &= "              (iif((qscc.dtMovimento < #01/01/" & glbExercicio & "# OR dtMesMovimento = 0),vlDebitoBruto,0)) -"
    locSQL &= "              (iif((qscc.dtMovimento < #01/01/" & glbExercicio & "# OR dtMesMovimento = 0),vlCreditoBruto,0)) <> 0"
    locSQL &= "              OR (iif((qscc.dtMovimento Between #01/01/" & glbExercicio & "# And #12/31/" & glbExercicio & "# AND dtMesMovimento <> 0), vlDebitoBruto,0)) <> 0 "
    locSQL &= "              OR (iif((qscc.dtMovimento Between #01/01/" & glbExercicio & "# And #12/31/" & glbExercicio & "# AND dtMesMovimento <> 0), vlCreditoBruto,0)) <> 0"
    locSQL &= "           )"
    locSQL &= "        )"
    locSQL &= "     )"
    ' Grouping sums the per-movement amounts into one row per account and unit.
    locSQL &= "  ) t GROUP BY cdUnidadeGestora, cdNivelContabil, cdContaContabil, cdGrupoContabil, dsConta, cdFonteRecurso, idTipoConta, idTipoContaTC, cdOrgao, cdUnidade"

    ' Before 2011, accounts whose summed amounts are all zero are dropped. For example, prior
    ' debit 100 and credit 100 with no year movement give 0 and are dropped in 2010 but listed in
    ' 2012.
    If glbExercicio < 2011 Then
        locSQL &= " HAVING SUM(SaldoAnterior) <> 0 OR SUM(DebitoMes) <> 0 OR SUM(CreditoMes) <> 0"
    End If

    locSQL &= " ORDER BY cdContaContabil"

    ' The query lives in the local locSQL, so glbSQL keeps its previous contents.
    If Not supCreateRecordset(locSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adLockReadOnly, glbPlataforma, snpArquivo) Then Exit Sub

    Dim locCritica As String : locCritica = ""
    While Not snpArquivo.EOF

        'Critica Conta Sem Dados Bancários
        locLinha = VB6Methods.String6(132, " ")

        ' This routine never sets locPrimeiraCritica to True, so its header prints only if the
        ' flag is still True on entry. Otherwise its rows follow the last header written.
        If locPrimeiraCritica Then
            locImprimiuCabecalho = True
            sugGravaLogStatusRel("====================================================================================================================================", False)
            sugGravaLogStatusRel("                            Críticas Contas Bancárias", False)
            sugGravaLogStatusRel("", False)
            supMontaLinha(locLinha, "UG", 4, "D", 001)
            supMontaLinha(locLinha, "Conta", 6, "D", 007)
            supMontaLinha(locLinha, "Descrição", 76, "E", 016)
            sugGravaLogStatusRel(locLinha, False)

            locPrimeiraCritica = False
        End If

        locCritica = "Conta sem dados bancários."

        supMontaLinha(locLinha, VB6Methods.Format6(snpArquivo("cdUnidadeGestora").Value, "0000", 0, 0), 4, "D", 1)
        supMontaLinha(locLinha, snpArquivo("cdContaContabil").Value, 6, "D", 7)
        supMontaLinha(locLinha, Left(locCritica, 76), 76, "E", 16)

        sugGravaLogStatusRel(locLinha, False)

        snpArquivo.MoveNext()
    End While
    snpArquivo.Close()

End Sub

''' <summary>
''' Loads every revenue row ordered by category levels 1 to 8 and passes the open snpArquivo to
''' ImprimeCriticaRelacReceita, which must read it before the Close below.
''' </summary>
Private Sub VerificaRelacionamentoReceita()

    ' Both print flags are reset, so this section starts as if nothing had been printed yet.
    locImprimiu = False
    locImprimiuCabecalho = False

    locPrimeiraCritica = True

    glbSQL = "SELECT cdReceita AS Receita, cdCategoriaNivel1 AS Nivel1, cdCategoriaNivel2 AS Nivel2,"
    glbSQL = glbSQL & " cdCategoriaNivel3 AS Nivel3, cdCategoriaNivel4 AS Nivel4,"
    glbSQL = glbSQL & " cdCategoriaNivel5 AS Nivel5, cdCategoriaNivel6 AS Nivel6,"
    glbSQL = glbSQL & " cdCategoriaNivel7 AS Nivel7, cdCategoriaNivel8 AS Nivel8,"
    glbSQL = glbSQL & " idContaRedutora, cdUnidadeGestora"
    glbSQL = glbSQL & " FROM Receita"
    glbSQL = glbSQL & " ORDER BY cdCategoriaNivel1, cdCategoriaNivel2,"
    glbSQL = glbSQL & " cdCategoriaNivel3, cdCategoriaNivel4, cdCategoriaNivel5,"
    glbSQL = glbSQL & " cdCategoriaNivel6, cdCategoriaNivel7, cdCategoriaNivel8"

    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.adLockReadOnly, glbPlataforma, snpArquivo) Then Exit Sub

    ImprimeCriticaRelacReceita()

    snpArquivo.Close()

End Sub

End Module
