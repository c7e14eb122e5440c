' Rebuilds the SQL view VIPQ_DocumentosEmpenho in the movement database. Each row is a liquidation
' document joined to its liquidation movement, creditor, responsible person, commitment, expense,
' organ/unit and expense nature. The single function first checks that DOCUMENTO_LIQUIDACAO
' exists. It then drops the old view and assembles the CREATE VIEW text in the shared glbSQL
' buffer before running it. Some columns are appended only when the table has them, and one column
' depends on the state in glbUFPrefeitura. glbExercicio is concatenated into the text as a
' literal, so the stored view compares issue years against the exercise that was current when it
' was built.
Imports System.Data.Odbc
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Compromisso
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Utils

Partial Public Module modQuery

    ''' <summary>
    ''' Returns True and does nothing when the table is absent. The result of the DROP is ignored,
    ''' so the function returns False only when the final CREATE VIEW fails.
    ''' </summary>
    Private Function FunCriaVIPQ_DocumentosEmpenho() As Boolean

        ' The view selects from DOCUMENTO_LIQUIDACAO, so without it the CREATE would fail. A
        ' missing table is treated as nothing to build rather than as an error.
        If Not fugExisteTabela("DOCUMENTO_LIQUIDACAO", glbDatabaseMvtoODBC) Then
            FunCriaVIPQ_DocumentosEmpenho = True
            Exit Function
        End If

        ' The only use of this object is its TiposDocumento recordset, which feeds the tpDocumento
        ' CASE below.
        Dim clsDoctoLiq As New clsDoctoLiquidacao

        ' CREATE VIEW fails if the name already exists, hence the drop first. Its outcome is not
        ' checked, so a first run with no existing view still goes on.
        supExecutaSQL("DROP VIEW VIPQ_DocumentosEmpenho", ADO_EXECUTE_NO_RECORDS, glbDatabaseMvtoODBC)

        ' glbSQL is a module-wide buffer. This assignment resets it, and every later line appends
        ' to it.
        glbSQL = "CREATE VIEW VIPQ_DocumentosEmpenho "
        glbSQL &= "AS "

        '-- Seleciona os Documentos de Empenho
        glbSQL &= "  SELECT "
        glbSQL &= "   Liq.id,"
        glbSQL &= "   Liq.cdUnidadeGestora,"
        ' idEmpenho 2 is tested before the year. For any other kind, an issue year below
        ' glbExercicio gives 'Restos', and an equal or later year gives 'Orçamentário'. With
        ' glbExercicio = N, a year N-1 commitment of kind 1 is labelled 'Restos'.
        glbSQL &= "   CASE WHEN MovLiq.idEmpenho = 2 THEN 'Extraorçamentário'"
        glbSQL &= "      ELSE CASE WHEN MovLiq.dtAnoEmissao < " & glbExercicio & " THEN 'Restos' ELSE 'Orçamentário' END"
        glbSQL &= "   END AS idTipoEmpenho,"
        glbSQL &= "   Liq.nrEmpenho,"
        glbSQL &= "   Liq.dtAnoEmissao as dtAnoEmissaoEmpenho,"
        ' The + operator here is string concatenation, so nrEmpenho must already be character
        ' data. With nrEmpenho '123' and year Y, the result is '123/Y'.
        glbSQL &= "   Liq.nrempenho + '/' + CONVERT(VARCHAR(4), Liq.dtAnoEmissao) as nrEmpenhoAno,"
        glbSQL &= "   Liq.nrSequenciaSubEmpenho as nrSubEmpenho,"
        glbSQL &= "   CASE Liq.tpDocumento "
        ' MoveFirst rewinds the recordset, which may have been read before. Each record then adds
        ' one "WHEN Valor THEN (Item)" branch. Valor is emitted unquoted, exactly as its string
        ' form. Codes without a matching record yield NULL, because no ELSE is written.
        clsDoctoLiq.TiposDocumento.MoveFirst()
        While Not clsDoctoLiq.TiposDocumento.EOF
            glbSQL &= String.Format("  WHEN {0} THEN", clsDoctoLiq.TiposDocumento.FieldByName("Valor").AsString)
            glbSQL &= String.Format(" ({0})", clsDoctoLiq.TiposDocumento.FieldByName("Item").AsString.ToSqlComString)
            clsDoctoLiq.TiposDocumento.MoveNext()
        End While
        glbSQL &= "   End As tpDocumento, "
        glbSQL &= "   Liq.nrDocumento,"
        ' A single column check decides all three columns together, so the view either has
        ' nrNotaFiscalEletronica, nrAIDF and dtVencimento or none of them. The view's column list
        ' therefore follows the schema of the database.
        If fugExisteTabela("DOCUMENTO_LIQUIDACAO", glbDatabaseMvtoODBC) AndAlso
           fugExisteCampoTabela("nrNotaFiscalEletronica", "DOCUMENTO_LIQUIDACAO", enuBancoFinanceira.CP) Then
            glbSQL &= "   Liq.nrNotaFiscalEletronica,"
            glbSQL &= "   Liq.nrAIDF,"
            glbSQL &= "   Liq.dtVencimento,"
        End If
        ' Only for PR is nrSerie turned into a labelled text. RTRIM lets padded char values match.
        ' Codes '12' and '99' share one label, and any other code gives NULL. Elsewhere the raw
        ' column is returned.
        If glbUFPrefeitura.Equals("PR") Then
            glbSQL &= "   CASE RTRIM(Liq.nrSerie) "
            glbSQL &= "     WHEN '1' THEN ('1 - D-1')"
            glbSQL &= "     WHEN '2' THEN ('2 - M-1')"
            glbSQL &= "     WHEN '3' THEN ('3 - A')"
            glbSQL &= "     WHEN '4' THEN ('4 - A-1')"
            glbSQL &= "     WHEN '5' THEN ('5 - A-2')"
            glbSQL &= "     WHEN '6' THEN ('6 - B')"
            glbSQL &= "     WHEN '7' THEN ('7 - B-1')"
            glbSQL &= "     WHEN '8' THEN ('8 - B-2')"
            glbSQL &= "     WHEN '9' THEN ('9 - M-7')"
            glbSQL &= "     WHEN '10' THEN ('10 - M-8')"
            glbSQL &= "     WHEN '11' THEN ('11 - 1')"
            glbSQL &= "     WHEN '12' THEN ('99 - Outras Séries')"
            glbSQL &= "     WHEN '99' THEN ('99 - Outras Séries')"
            glbSQL &= "   END AS nrSerie,"

        Else
            glbSQL &= "  Liq.nrSerie,"
        End If
        glbSQL &= "   Liq.dsSerie,"
        glbSQL &= "   Liq.qtCombustivel,"
        glbSQL &= "   Liq.qtPneus,"
        ' Only object codes 27 to 30 get a description. Every other code, including NULL, leaves
        ' dsTipoObjeto NULL.
        glbSQL &= "   Case Liq.cdTipoObjeto"
        glbSQL &= "     WHEN 27 THEN ('Pneus para Caminhões')"
        glbSQL &= "     WHEN 28 THEN ('Pneus para Tratores')"
        glbSQL &= "     WHEN 29 THEN ('Pneus para Veículos de Utilitários')"
        glbSQL &= "     WHEN 30 THEN ('Pneus para Outros Veículos e Equipamentos')"
        glbSQL &= "   END dsTipoObjeto,"
        glbSQL &= "   Pessoa.nmPessoa,"
        glbSQL &= "   Credor.cdFornecedor,"
        glbSQL &= "   Credor.nmFornecedor,"
        glbSQL &= "   Credor.nmFantasia,"
        ' nrCNPJ and nrCPF come from the same expression, so both columns carry the same formatted
        ' value.
        glbSQL &= "   dbo.FC_CpfCnpjFormatado(Credor.nrCgcCpf, Credor.idTipoFornecedor) as nrCNPJ,"
        glbSQL &= "   dbo.FC_CpfCnpjFormatado(Credor.nrCgcCpf, Credor.idTipoFornecedor) as nrCPF,"

        ' This column is added only when dtAnoProcessoPagamento exists. A non-zero year is
        ' prefixed, so year Y with process '15' gives 'Y/15'. A zero year leaves the process
        ' number as it is.
        If fugExisteCampoTabela("dtAnoProcessoPagamento", "DOCUMENTO_LIQUIDACAO", enuBancoFinanceira.CP) Then
            glbSQL &= "   CASE WHEN Liq.dtAnoProcessoPagamento <> 0 THEN CONVERT(CHAR(4),Liq.dtAnoProcessoPagamento) + '/' + Liq.nrProcessoPagamento ELSE Liq.nrProcessoPagamento END nrProcessoPagamentoFormatado, "
        End If
        glbSQL &= "   Liq.dtEmissaoDocto,"
        glbSQL &= "   Liq.vlDocumento,"
        ' For reversal movements (idEstorno = 1), nrSequencia shows the movement's system
        ' sequence. The document's own sequence is still kept in nrSequenciaDoctoLiq.
        glbSQL &= "   CASE"
        glbSQL &= "   WHEN MovLiq.idEstorno = 1 THEN MovLiq.nrSequenciaSistema"
        glbSQL &= "   Else Liq.nrSequencia"
        glbSQL &= "   END nrSequencia,"
        glbSQL &= "   Liq.nrSequencia AS nrSequenciaDoctoLiq,"
        glbSQL &= "   CASE WHEN MovLiq.idEstorno = 1 then 'True' ELSE 'False' END as idEstorno,"
        glbSQL &= "   MovLiq.dtMovimento dtLiquidacao,"
        ' Picks one of four movement columns. The first choice is current-year versus earlier-year
        ' (Restos) values, the second is reversal versus normal.
        glbSQL &= "   CASE WHEN MovLiq.dtAnoEmissao = " & glbExercicio
        glbSQL &= "     then CASE WHEN MovLiq.idEstorno = 1 THEN MovLiq.vlEstornoLiquidado ELSE MovLiq.vlLiquidado END"
        glbSQL &= "     Else CASE WHEN MovLiq.idEstorno = 1 THEN MovLiq.vlEstornoLiquidacaoRestos ELSE MovLiq.vlLiquidacaoRestos END"
        glbSQL &= "   End As vlLiquidado,"

        'Valor Pago
        glbSQL &= "   COALESCE((SELECT SUM(pagto.vlPago - pagto.vlEstornoPago)"
        ' vlPago sums paid minus reversed-paid over the movements that share the same five-part
        ' key: UG, liquidation sequence, commitment, year and sub-commitment. Paid 100 with 30
        ' reversed gives 70. COALESCE turns "no rows" into 0.
        glbSQL &= "    FROM DATAVIEW_MovimentoPorLiquidacao pagto"
        glbSQL &= "    Where pagto.cdUnidadeGestora = MovLiq.cdUnidadeGestora"
        glbSQL &= "        AND pagto.nrSequenciaLiquidacao = MovLiq.nrSequencia"
        glbSQL &= "        AND pagto.nrEmpenho = MovLiq.nrEmpenho"
        glbSQL &= "        AND pagto.dtAnoEmissao = MovLiq.dtAnoEmissao"
        glbSQL &= "        AND pagto.nrSequenciaSubEmpenho = MovLiq.nrSequenciaSubEmpenho),0) as vlPago,"

        'Valor Retido
        glbSQL &= "   COALESCE((SELECT SUM("
        ' The retention columns are chosen per movement row. Current-year rows use vlRetencao, and
        ' older ones use the Restos pair, under the same key as vlPago.
        glbSQL &= "      CASE WHEN pagto.dtAnoEmissao = " & glbExercicio
        glbSQL &= "         then pagto.vlRetencao - pagto.vlEstornoRetencao"
        glbSQL &= "         Else pagto.vlRetencaoRestos -pagto.vlEstornoRetencaoRestos"
        glbSQL &= "      END)"
        glbSQL &= "    FROM DATAVIEW_MovimentoPorLiquidacao pagto"
        glbSQL &= "    Where pagto.cdUnidadeGestora = MovLiq.cdUnidadeGestora"
        glbSQL &= "        AND pagto.nrSequenciaLiquidacao = MovLiq.nrSequencia"
        glbSQL &= "        AND pagto.nrEmpenho = MovLiq.nrEmpenho"
        glbSQL &= "        AND pagto.dtAnoEmissao = MovLiq.dtAnoEmissao"
        glbSQL &= "        AND pagto.nrSequenciaSubEmpenho = MovLiq.nrSequenciaSubEmpenho),0) as vlRetido,"

        'Valor a pagar
        glbSQL &= "   COALESCE((SELECT SUM("
        ' For idEmpenho 2, the base is gross committed minus annulled. Otherwise the base is net
        ' liquidated, taken from the current-year or Restos columns. Both branches then subtract
        ' vlPago, vlEstornoPago and net retention. For example, liquidated 1000, paid 600,
        ' retention 50 and no reversals give 350.
        glbSQL &= "      CASE WHEN pagto.idEmpenho = 2"
        glbSQL &= "         then pagto.vlEmpenhadoBruto - pagto.vlAnulado - pagto.vlPago - pagto.vlEstornoPago -"
        glbSQL &= "             CASE WHEN pagto.dtAnoEmissao = " & glbExercicio
        glbSQL &= "               then pagto.vlRetencao - pagto.vlEstornoRetencao"
        glbSQL &= "               Else pagto.vlRetencaoRestos -pagto.vlEstornoRetencaoRestos"
        glbSQL &= "             End"
        glbSQL &= "         Else"
        glbSQL &= "             CASE WHEN pagto.dtAnoEmissao = " & glbExercicio
        glbSQL &= "               then pagto.vlLiquidado - pagto.vlEstornoLiquidado"
        glbSQL &= "               Else pagto.vlLiquidacaoRestos -pagto.vlEstornoLiquidacaoRestos"
        glbSQL &= "             END - pagto.vlPago - pagto.vlEstornoPago -"
        glbSQL &= "                  CASE WHEN pagto.dtAnoEmissao = " & glbExercicio
        glbSQL &= "                    then pagto.vlRetencao - pagto.vlEstornoRetencao"
        glbSQL &= "                    Else pagto.vlRetencaoRestos -pagto.vlEstornoRetencaoRestos"
        glbSQL &= "                  End"
        glbSQL &= "      END)"
        glbSQL &= "    FROM DATAVIEW_MovimentoPorLiquidacao pagto"
        glbSQL &= "    Where pagto.cdUnidadeGestora = MovLiq.cdUnidadeGestora"
        glbSQL &= "        AND pagto.nrSequenciaLiquidacao = MovLiq.nrSequencia"
        glbSQL &= "        AND pagto.nrEmpenho = MovLiq.nrEmpenho"
        glbSQL &= "        AND pagto.dtAnoEmissao = MovLiq.dtAnoEmissao"
        glbSQL &= "        AND pagto.nrSequenciaSubEmpenho = MovLiq.nrSequenciaSubEmpenho),0) vlAPagar,"

        '--Valor Comprovado
        glbSQL &= "   COALESCE((SELECT SUM(LiqComprovado.vlDocumento)"
        ' vlComprovado reads DOCUMENTO_LIQUIDACAO from the database named glbPrefixoSql + "CPE" +
        ' the year of glbDtMovimento. This is the same database as the main FROM, matched on Liq's
        ' key.
        glbSQL &= "    FROM " & glbPrefixoSql & "CPE" & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento).ToString & ".dbo.DOCUMENTO_LIQUIDACAO LiqComprovado"
        glbSQL &= "    Where LiqComprovado.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "      AND LiqComprovado.nrSequencia = Liq.nrSequencia"
        glbSQL &= "      AND LiqComprovado.nrEmpenho = Liq.nrEmpenho"
        glbSQL &= "      AND LiqComprovado.dtAnoEmissao = Liq.dtAnoEmissao"
        glbSQL &= "      AND LiqComprovado.nrSequenciaSubEmpenho = Liq.nrSequenciaSubEmpenho),0) vlComprovado,"

        '--Valor a comprovar
        glbSQL &= "   COALESCE(CASE WHEN MovLiq.dtAnoEmissao = " & glbExercicio
        ' This is the same liquidated amount as vlLiquidado, minus the documented total. Because
        ' Liq itself matches the key, the subquery includes at least its own vlDocumento. A
        ' liquidation of 500 documented by 300 + 200 gives 0.
        glbSQL &= "     then CASE WHEN MovLiq.idEstorno = 1 THEN MovLiq.vlEstornoLiquidado ELSE MovLiq.vlLiquidado END"
        glbSQL &= "     Else CASE WHEN MovLiq.idEstorno = 1 THEN MovLiq.vlEstornoLiquidacaoRestos ELSE MovLiq.vlLiquidacaoRestos END"
        glbSQL &= "   End - "
        glbSQL &= "        (SELECT SUM(LiqComprovado.vlDocumento)"
        glbSQL &= "         FROM " & glbPrefixoSql & "CPE" & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento).ToString & ".dbo.DOCUMENTO_LIQUIDACAO LiqComprovado"
        glbSQL &= "         Where LiqComprovado.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "           AND LiqComprovado.nrSequencia = Liq.nrSequencia"
        glbSQL &= "           AND LiqComprovado.nrEmpenho = Liq.nrEmpenho"
        glbSQL &= "           AND LiqComprovado.dtAnoEmissao = Liq.dtAnoEmissao"
        glbSQL &= "           AND LiqComprovado.nrSequenciaSubEmpenho = Liq.nrSequenciaSubEmpenho),0) vlAComprovar,"


        ' The code is left-padded to two digits before the description. cdOrgao 5 becomes '05   '
        ' followed by the text. The unit column is built the same way.
        glbSQL &= "   replicate('0', 2 - LEN(CONVERT(VARCHAR(2), Orgao.cdOrgao))) + CONVERT(VARCHAR(2), Orgao.cdOrgao) + '   ' + Orgao.dsOrgaoUnidade as dsOrgao,"
        glbSQL &= "   replicate('0', 2 - LEN(CONVERT(VARCHAR(2), Unidade.cdUnidade))) + CONVERT(VARCHAR(2), Unidade.cdUnidade) + '   ' + Unidade.dsOrgaoUnidade as dsUnidade,"
        ' Dotacao is empty for idEmpenho 2. Current-year rows join Desp codes padded to 2, 3 and 4
        ' digits for função, programa and subprograma, then 3 and 3 for projeto and subprojeto.
        ' Earlier years split cdProjetoAtividadeRestos as text into its first character and two
        ' 3-character slices, padding each. For example, 1001002 gives '1.001.002'.
        glbSQL &= "   CASE WHEN MovLiq.idEmpenho <> 2 THEN"
        glbSQL &= "       CASE WHEN MovLiq.dtAnoEmissao = " & glbExercicio
        glbSQL &= "         THEN CONVERT(VARCHAR, Desp.cdDespesa) + '   ' +"
        glbSQL &= "             replicate('0', 2 - LEN(CONVERT(VARCHAR(2), Desp.cdFuncao))) + CONVERT(VARCHAR(2), Desp.cdFuncao) +"
        glbSQL &= "             replicate('0', 3 - LEN(CONVERT(VARCHAR(3), Desp.cdPrograma))) + CONVERT(VARCHAR(3), Desp.cdPrograma) +"
        glbSQL &= "             replicate('0', 4 - LEN(CONVERT(VARCHAR(4), Desp.cdSubPrograma))) + CONVERT(VARCHAR(4), Desp.cdSubPrograma) +"
        glbSQL &= "             CONVERT(VARCHAR, Desp.cdDestino) + '.' +"
        glbSQL &= "             replicate('0', 3 - LEN(CONVERT(VARCHAR(3), Desp.cdProjetoAtividade))) + CONVERT(VARCHAR(3), Desp.cdProjetoAtividade) +"
        glbSQL &= "             replicate('0', 3 - LEN(CONVERT(VARCHAR(3), Desp.cdSubprojetoSubatividade))) + CONVERT(VARCHAR(3), Desp.cdSubprojetoSubatividade) + '.' +"
        glbSQL &= "             NatDesp.cdNaturezaDespesa + '   ' +"
        glbSQL &= "             NatDesp.dsNaturezaDespesa"
        glbSQL &= "         ELSE replicate('0', 2 - LEN(CONVERT(VARCHAR(2), Emp.cdFuncaoRestos))) + CONVERT(VARCHAR(2), Emp.cdFuncaoRestos) + '.' +"
        glbSQL &= "             replicate('0', 3 - LEN(CONVERT(VARCHAR(3), Emp.cdProgramaRestos))) + CONVERT(VARCHAR(3), Emp.cdProgramaRestos) + '.' +"
        glbSQL &= "             replicate('0', 4 - LEN(CONVERT(VARCHAR(4), Emp.cdSubProgramaRestos))) + CONVERT(VARCHAR(4), Emp.cdSubProgramaRestos) + '.' +"
        glbSQL &= "             SUBSTRING(CONVERT(VARCHAR, Emp.cdProjetoAtividadeRestos), 1, 1) + '.' +"
        glbSQL &= "             replicate('0', 3 - LEN(SUBSTRING(CONVERT(VARCHAR, Emp.cdProjetoAtividadeRestos), 2, 3))) + SUBSTRING(CONVERT(VARCHAR, Emp.cdProjetoAtividadeRestos), 2, 3) + '.' +"
        glbSQL &= "             replicate('0', 3 - LEN(SUBSTRING(CONVERT(VARCHAR, Emp.cdProjetoAtividadeRestos), 5, 3))) + SUBSTRING(CONVERT(VARCHAR, Emp.cdProjetoAtividadeRestos), 5, 3) + '.' +"
        glbSQL &= "             NatDesp.cdNaturezaDespesa + '   ' +"
        glbSQL &= "             NatDesp.dsNaturezaDespesa"
        glbSQL &= "       End"
        glbSQL &= "     Else ''"
        glbSQL &= "   END As Dotacao"

        'Verifica se o campo ID_ARQUIVO_ANEXADO existe na tabela DOCUMENTO_LIQUIDACAO.
        If fugExisteCampoTabela("ID_ARQUIVO_ANEXADO", "DOCUMENTO_LIQUIDACAO", enuBancoFinanceira.CP) Then
            ' The leading comma is needed because Dotacao ends the column list without one.
            ' ID_ARQUIVO_ANEXADO is referenced unqualified.
            glbSQL &= ", CASE WHEN ID_ARQUIVO_ANEXADO IS NULL THEN 'False' ELSE 'True' END idPossuiAnexo"
        End If

        ' Only DOCUMENTO_LIQUIDACAO, and the Pessoa table in the CPC database, are qualified with
        ' a database name. UnidadeGestora, the DATAVIEW views and the other unqualified names
        ' resolve in the database the command runs against.
        glbSQL &= " FROM " & glbPrefixoSql & "CPE" & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento).ToString & ".dbo.DOCUMENTO_LIQUIDACAO Liq"
        glbSQL &= " INNER JOIN UnidadeGestora UG on UG.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "     INNER JOIN DATAVIEW_MovimentoPorLiquidacao MovLiq"
        glbSQL &= "        ON MovLiq.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "       AND MovLiq.nrSequencia = Liq.nrSequencia"
        glbSQL &= "       AND MovLiq.nrEmpenho = Liq.nrEmpenho"
        glbSQL &= "       AND MovLiq.dtAnoEmissao = Liq.dtAnoEmissao"
        glbSQL &= "       AND MovLiq.nrSequenciaSubEmpenho = Liq.nrSequenciaSubEmpenho"
        ' When UG.idFormaContabilizacao = 1, the supplier is looked up under glbCdUgCriacao
        ' instead of the movement's own UG. Because this is an inner join, documents whose
        ' supplier is not found drop out of the view.
        glbSQL &= "     INNER JOIN QueryFornecedor Credor"
        glbSQL &= "        ON Credor.cdFornecedor = MovLiq.cdFornecedor"
        glbSQL &= "       and credor.cdUnidadeGestora = CASE WHEN UG.idFormaContabilizacao = 1 THEN " & glbCdUgCriacao & " else MovLiq.cdUnidadeGestora END"
        ' This is a left join, so nmPessoa is NULL when no responsible person matches in the same
        ' UG.
        glbSQL &= "      LEFT JOIN " & glbPrefixoSql & "CPC.dbo.Pessoa"
        glbSQL &= "        ON Pessoa.cdPessoa = Liq.cdPessoaResponsavel"
        glbSQL &= "       AND Pessoa.cdUnidadeGestora = Liq.cdUnidadeGestora"
        ' EMPENHO, SUBEMPENHO and DESPESA join only for idEmpenho 1, and EMPENHOEXTRA only for
        ' idEmpenho 2. For other rows their columns stay NULL, and so do the CASE expressions that
        ' read them.
        glbSQL &= "      LEFT JOIN EMPENHO Emp"
        glbSQL &= "        ON MovLiq.idEmpenho = 1"
        glbSQL &= "       AND Emp.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "       AND Emp.nrEmpenho = Liq.nrEmpenho"
        glbSQL &= "       AND Emp.dtAnoEmissao = Liq.dtAnoEmissao"
        glbSQL &= "      LEFT JOIN SUBEMPENHO SubEmp"
        glbSQL &= "        ON MovLiq.idEmpenho = 1"
        glbSQL &= "       AND SubEmp.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "       AND SubEmp.nrEmpenho = Liq.nrEmpenho"
        glbSQL &= "       AND SubEmp.dtAnoEmissao = Liq.dtAnoEmissao"
        glbSQL &= "       AND SubEmp.nrSequenciaSubEmpenho = Liq.nrSequenciaSubEmpenho"
        glbSQL &= "      LEFT JOIN EMPENHOEXTRA EmpExtra"
        glbSQL &= "        ON MovLiq.idEmpenho = 2"
        glbSQL &= "       AND EmpExtra.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "       AND EmpExtra.nrEmpenho = Liq.nrEmpenho"
        glbSQL &= "       AND EmpExtra.dtAnoEmissao = Liq.dtAnoEmissao"
        glbSQL &= "      LEFT JOIN DESPESA Desp"
        glbSQL &= "        ON MovLiq.idEmpenho = 1"
        glbSQL &= "       AND Desp.cdDespesa = Emp.cdDespesa"
        glbSQL &= "       AND Desp.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "      LEFT JOIN OrgaoUnidade Orgao"
        ' Earlier-year rows take the organ from Emp's Restos fields, and current-year rows take it
        ' from Desp. The row with cdUnidade = 0 is the organ-level entry.
        glbSQL &= "        ON Orgao.cdOrgao = CASE WHEN MovLiq.dtAnoEmissao < " & glbExercicio & " THEN Emp.cdOrgaoRestos ELSE Desp.cdOrgao END"
        glbSQL &= "       AND Orgao.cdUnidade = 0"
        glbSQL &= "       AND Orgao.cdUnidadeGestora = Liq.cdUnidadeGestora"
        ' For the unit, the row with cdDepartamento = 0 is the unit-level entry. Organ and unit
        ' codes come from the same year switch.
        glbSQL &= "      LEFT JOIN OrgaoUnidade Unidade"
        glbSQL &= "        ON Unidade.cdOrgao = CASE WHEN MovLiq.dtAnoEmissao < " & glbExercicio & " THEN Emp.cdOrgaoRestos ELSE Desp.cdOrgao END"
        glbSQL &= "       AND Unidade.cdUnidade = CASE WHEN MovLiq.dtAnoEmissao < " & glbExercicio & " THEN Emp.cdUnidadeRestos ELSE Desp.cdUnidade END"
        glbSQL &= "       AND Unidade.cdUnidadeGestora = Liq.cdUnidadeGestora"
        glbSQL &= "       AND Unidade.cdDepartamento = 0"

        ' The expense nature follows the same switch: Emp's Restos id for earlier years, Desp's id
        ' otherwise.
        glbSQL &= "      LEFT JOIN DATAVIEW_NATUREZA_DESPESA NatDesp"
        glbSQL &= "        ON NatDesp.idNaturezaDespesa = CASE WHEN MovLiq.dtAnoEmissao < " & glbExercicio & " THEN Emp.idNaturezaDespesaRestos ELSE Desp.idNaturezaDespesa END"

        ' By this point the old view has already been dropped. If the CREATE fails, the view stays
        ' absent until a later successful run.
        If supExecutaSQL(glbSQL, ADO_EXECUTE_NO_RECORDS, glbDatabaseMvtoODBC) = False Then
            Return False
        End If

        Return True
    End Function

End Module
