' Contract-level helpers for one contract and its procurement process. They query the database
' with SQL text built from the contract's unit, year and number. The main path copies the
' contract's items into CONTRATO_ITEM with a single INSERT ... SELECT inside a transaction. The
' SELECT comes from one of two builders, chosen by the contract scenario, and both read Me.ano,
' Me.Numero and the cDados record, so those must be loaded first. Separately, the process's
' contracts are sorted into in-term and out-of-term lists, and a later call turns those lists into
' a warning or confirmation prompt.
Option Strict Off
Option Explicit On
Imports VBLibrary
Imports VBLibrary.VB6
Imports VBLibrary.VB6.Support
Imports [AS].Comum
Imports SULibrary
Imports SUControls

Imports Newtonsoft.Json
Imports Newtonsoft.Json.JsonConvert
Imports LC.Resources.PT_BR

Partial Public Class clsContrato
    Implements Global.[AS].Comum.clsIConsulta

    ''' <summary>
    ''' Lazily loads the amendment rows for this contract into cTermosAditivos and returns that
    ''' cached container. After the first successful call, later calls skip the query even if the
    ''' unit, year or number has since changed. On error the message is shown and the function
    ''' returns Nothing.
    ''' </summary>
    Private Function funCarregaAditivos() As SULibrary.clsContainer

        Dim lSQL As String = ""

        On Error GoTo trata_erro

            ' The cache is filled only when the field is still Nothing. To force a reload, reset
            ' the field first.
            If (cTermosAditivos Is Nothing) Then

                cTermosAditivos = New SULibrary.clsContainer

                lSQL = "  SELECT * FROM TERMOADITIVO "

                lSQL = lSQL & " WHERE cdUnidadeGestora = " & Me.UnidadeGestora
                lSQL = lSQL & "   AND dtAnoInstrumentoContratual = " & Me.ano
                lSQL = lSQL & "   AND nrInstrumentoContratual = " & Me.Numero

                cTermosAditivos.LoadFromSQL(lSQL)
            End If

            funCarregaAditivos = cTermosAditivos

            Exit Function
trata_erro:
            supSMsgBox(supRetornaErroTraduzido(Err), 16)

    End Function

    ''' <summary>
    ''' Returns True only when the apostille table exists and holds at least one row for this
    ''' contract's number, year and unit. Every other outcome returns False, including a missing
    ''' table, a failed query and an error.
    ''' </summary>
    Public Function funContratoPossuiApostilamento(ByVal parUG As Short, ByVal parAnoContrato As Short, ByVal parnrContrato As Integer) As Boolean
        Dim rsTabelaExiste As DAORecordset
        Dim rsQTDApostilamento As DAORecordset
        Dim sSQL As String
        funContratoPossuiApostilamento = False

        On Error GoTo trata_erro
        '--- Verifica se a tabela MG_LC_APOSTILAMENTO existe
        sSQL = "SELECT SYSOBJECTS.Name " & " FROM SYSOBJECTS " & " WHERE SYSOBJECTS.Name = 'MG_LC_APOSTILAMENTO'"
        ' The table is looked up by name in SQL Server's SYSOBJECTS catalog. This lets the
        ' function work on databases where the apostille table was never created.
        If Not supCreateRecordset(sSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsTabelaExiste) Then Exit Function

        '--- Se a tabela de apostilamento existir, verifica se há alguma
        If Not rsTabelaExiste.EOF Then
            '--- Se não houver, o contrato não teve apostilamento
            If Not supCreateRecordset("SELECT COUNT(1) as qtdApostilamentos   " &
                                  "FROM MG_LC_APOSTILAMENTO apost " &
                                  " WHERE apost.NR_CONTRATO = " & parnrContrato & "  " &
                                  " AND apost.ANO = '" & parAnoContrato & "'   " &
                                  " AND apost.CD_UNIDADE_GESTORA = " & parUG, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rsQTDApostilamento) Then
                rsQTDApostilamento.Close()
                Exit Function
            End If
            ' COUNT(1) always returns exactly one row, so the field can be read without an EOF
            ' check. A count of 0 gives False, and any positive count gives True.
            funContratoPossuiApostilamento = rsQTDApostilamento.Fields("qtdApostilamentos").Value > 0
            rsQTDApostilamento.Close()
        End If
        rsTabelaExiste.Close()

        Exit Function
trata_erro:
        supSMsgBox(supRetornaErroTraduzido(Err), 16)
    End Function
    ''' <summary>
    ''' Builds the SELECT half of the insert in IncluiItens for non-registry-price scenarios.
    ''' Columns are matched by position, not by name. The 23 expressions must stay in the same order
    ''' as the 23 columns of the INSERT list, so adding, removing or reordering one here means
    ''' changing the INSERT too.
    ''' </summary>
    Private Function _montaSqlIncluiItensProcessosNormais() As String
        Dim sSQL As String = " SELECT "

        sSQL = sSQL + "    I.cdUnidadeGestora, "
        sSQL = sSQL + "    I.dtAnoInstrumentoContratual, "
        sSQL = sSQL + "    I.nrInstrumentoContratual, "
        sSQL = sSQL + "    I.tpInstrumentoContratual, "
        sSQL = sSQL + "    I.cdFornecedor,"
        sSQL = sSQL + "    I.dtAnoProcesso, "
        sSQL = sSQL + "    I.nrProcesso, "
        sSQL = sSQL + "    I.cdTipoProcesso, "
        sSQL = sSQL + "    P.cdTipoModalidade,"
        ' Normal processes have no commitment order, so DT_ANO_EMPENHO_RP and NR_EMPENHO_RP are
        ' filled with 0.
        sSQL = sSQL + "    0 dtAnoEmpenho_RP, "
        sSQL = sSQL + "    0 nrEmpenho_RP, "
        ' COALESCE turns a missing expense, fund or application code into 0. Codes can be missing
        ' when the joins below are LEFT, which happens in every scenario except Normal.
        sSQL = sSQL + "    COALESCE(D.cdDespesa,0) AS cdDespesa, "
        sSQL = sSQL + "    COALESCE(FR.cdFonteRecurso,0) AS cdFonteRecurso, "
        sSQL = sSQL + "    COALESCE(CA.cdAplicacao,0) AS cdAplicacao, "
        sSQL = sSQL + "    II.NUMERO_LOTE, "
        sSQL = sSQL + "    II.NUMERO_ITEM, "
        sSQL = sSQL + "    II.CODIGO_MATERIAL, "
        ' Credentialing processes take quantity and price from the credentialing view. All other
        ' processes take quantity from the awarded proposal and price from the classification.
        If Me.Processo.IsChamamentoPublicoCredenciamento Then

            sSQL = sSQL + "    cham_P.qtItemObjeto as qtItemAdjudicado, "
            sSQL = sSQL + "    cham_P.vlCotacaoItem as vlCotacaoProposta, "
        Else
            sSQL = sSQL + "    PRO.qtItemAdjudicado, "
            sSQL = sSQL + "    C.vlCotacaoProposta, "
        End If
        ' Repeating the contract year here fills DT_ANO_EXERCICIO. The two NULLs that follow fill
        ' the price-table keys, which normal processes do not use.
        sSQL = sSQL + "    I.dtAnoInstrumentoContratual, "
        sSQL = sSQL + "    NULL, "
        sSQL = sSQL + "    NULL, "
        ' The contract's PKID is embedded as a literal and fills ID_CONTRATO on every inserted
        ' row.
        sSQL = sSQL & cDados.FieldByName("PKID").AsInteger

        sSQL = sSQL + " FROM INSTRUMENTOCONTRATUAL AS I "

        sSQL = sSQL + " INNER JOIN PROCESSOLICITATORIO AS P "
        sSQL = sSQL + "    ON I.dtAnoProcesso = P.dtAnoProcesso "
        sSQL = sSQL + "    AND I.nrProcesso = P.nrProcesso "
        sSQL = sSQL + "    AND I.cdTipoProcesso = P.cdTipoProcesso "
        '61306 - Tratamento para inserir itens sem despesa, torna as tabelas como OPCIONAIS
        Dim sJoin As String
        ' In the Normal scenario, an item without an expense row is dropped by the INNER joins.
        ' Manual and Importado also reach this builder, and they use LEFT joins so such items are
        ' still inserted with 0 codes.
        If (Me.TipoCenario = TipoCenarioContrato.Normal) Then
            sJoin = "INNER"
        Else
            sJoin = "LEFT"
        End If
        ' Process items are always required. Only the expense, fund and application tables below
        ' become optional.
        sSQL = sSQL & " INNER JOIN INSCON_ITEM II ON II.ID_PROCESSOLICITATORIO = P.PKID"
        sSQL = sSQL & String.Format(" {0} JOIN VW_INSCON_ITEM_DESPESA ID ON ID.ID_INSCON_ITEM = II.ID", sJoin)
        ' The year filter sits in the ON clause, not the WHERE. That way a LEFT join keeps the
        ' item even when no expense exists for the contract year.
        sSQL = sSQL & String.Format(" {0} JOIN DESPESA D ON D.ID = ID.ID_DESPESA AND D.dtAno = {1}", sJoin, Me.ano)
        sSQL = sSQL & String.Format(" {0} JOIN FONTERECURSO FR ON FR.ID = ID.ID_FONTERECURSO", sJoin)
        sSQL = sSQL & String.Format(" {0} JOIN CODIGOAPLICACAO CA ON CA.ID = ID.ID_CODIGOAPLICACAO", sJoin)

        ' Credentialed items are matched by process, supplier, lot and item number. An extra
        ' condition is built by clsCredenciamentoUtils from the contract start date.
        If Me.Processo.IsChamamentoPublicoCredenciamento Then

            sSQL = sSQL & String.Format("
                inner join VW_Credenciamento_Item_Prop cham_P on
                        cham_P.ID_ProcessoLicitatorio = P.PKID 
                    and cham_P.cdFornecedor = I.cdFornecedor             
                    and cham_P.Lote = II.NUMERO_LOTE
                    and cham_P.nrItem = II.NUMERO_ITEM
                    and {0}
                ", clsCredenciamentoUtils.MontaCondicaoSQLItemOcorrenciaCredenciado("cham_P.ID_Credenciamento_Item", CDate(dtInicioContrato)))
        Else

            ' Only the classification row with Ordem = 1 and nrClassificacao = 1 for this
            ' supplier's lot and item is joined. This keeps one price per item instead of one per
            ' ranking entry.
            sSQL = sSQL + " INNER JOIN CLASSIFICACAOPROPOSTA C"
            sSQL = sSQL + "    ON I.dtAnoProcesso = C.dtAnoProcesso"
            sSQL = sSQL + "    AND I.nrProcesso = C.nrProcesso"
            sSQL = sSQL + "    AND I.cdFornecedor = C.cdFornecedor"
            sSQL = sSQL + "    AND II.NUMERO_LOTE = C.Lote "
            sSQL = sSQL + "    AND II.NUMERO_ITEM = C.nrItem "
            sSQL = sSQL + "    AND C.Ordem = 1"
            sSQL = sSQL + "    AND C.nrClassificacao = 1"

            ' The proposal is joined on the same process, supplier, lot and item as the
            ' classification, so the awarded quantity belongs to the same bid as the price.
            sSQL = sSQL + " INNER JOIN PROPOSTA PRO "
            sSQL = sSQL + "    ON PRO.dtAnoProcesso = C.dtAnoProcesso"
            sSQL = sSQL + "   AND PRO.nrProcesso = C.nrProcesso"
            sSQL = sSQL + "   AND PRO.cdFornecedor = C.cdFornecedor"
            sSQL = sSQL + "   AND PRO.Lote = C.Lote"
            sSQL = sSQL + "   AND PRO.nrItemProposta = C.nrItem"
        End If
        sSQL = sSQL + " WHERE I.dtAnoInstrumentoContratual = " & Me.ano
        sSQL = sSQL + "   AND I.nrInstrumentoContratual = " & Me.Numero
        ' Only instruments of type 1 are read, the same type filter used by the other instrument
        ' queries in this class.
        sSQL = sSQL + "   AND I.tpInstrumentoContratual = 1 "
        'IF Não deixa incluir item que já existe.
        sSQL = sSQL + "   AND NOT EXISTS (SELECT TOP 1 PKID "
        sSQL = sSQL + "                     FROM CONTRATO_ITEM "
        sSQL = sSQL + "                    WHERE CONTRATO_ITEM.CD_UG = I.cdUnidadeGestora "
        sSQL = sSQL + "                      AND CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = I.dtAnoInstrumentoContratual "
        sSQL = sSQL + "                      AND CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL = I.nrInstrumentoContratual "
        sSQL = sSQL + "                  ) "

        Return sSQL
    End Function
    ''' <summary>
    ''' Builds the SELECT half of the insert for registry-price scenarios. Here the items come from
    ''' the commitment orders placed against the process. There is one row per order line, so the
    ''' same item ordered twice produces two contract rows. Column order must match the INSERT list
    ''' exactly, as in the normal builder.
    ''' </summary>
    Private Function _montaSqlIncluiItensProcessosRP() As String
        Dim sSQL As String = " SELECT "

        sSQL = sSQL + "    I.cdUnidadeGestora, "
        sSQL = sSQL + "    I.dtAnoInstrumentoContratual, "
        sSQL = sSQL + "    I.nrInstrumentoContratual, "
        sSQL = sSQL + "    I.tpInstrumentoContratual, "
        sSQL = sSQL + "    I.cdFornecedor,"
        sSQL = sSQL + "    I.dtAnoProcesso, "
        sSQL = sSQL + "    I.nrProcesso, "
        sSQL = sSQL + "    I.cdTipoProcesso, "
        sSQL = sSQL + "    P.cdTipoModalidade,"
        ' The commitment order's year and number fill DT_ANO_EMPENHO_RP and NR_EMPENHO_RP,
        ' recording which order each item came from.
        sSQL = sSQL + "    PE.ANO AS dtAnoEmpenho_RP,"
        sSQL = sSQL + "    PE.NUMERO AS nrEmpenho_RP, "
        ' There is no COALESCE here. Expense is an INNER join, but fund and application are LEFT
        ' joins, so those two codes can be inserted as NULL.
        sSQL = sSQL + "    D.cdDespesa, "
        sSQL = sSQL + "    FR.cdFonteRecurso, "
        sSQL = sSQL + "    CA.cdAplicacao, "
        ' The same scenario test is repeated for the columns, the price keys, the joins and the
        ' quantity filter. All four must agree, or the SELECT refers to aliases that were never
        ' joined.
        If (RetornaTipoCenario(Me.cDados.FieldByName("cdTipoModalidade").AsInteger, Me.cDados.FieldByName("inRegistroPreco").AsInteger, Me.cDados.FieldByName("inMaiordescontoTabela").AsInteger) = CLng(TipoCenarioContrato.RPSemTabela)) Then
            sSQL = sSQL + "    IO.NUMERO_LOTE AS LOTE,"
            sSQL = sSQL + "    IO.NUMERO_ITEM AS NRITEM,"
            sSQL = sSQL + "    IO.CODIGO_MATERIAL AS cdMaterial,"
            sSQL = sSQL + "    PEI.QUANTIDADE AS qtdeItem, "
            sSQL = sSQL + "    PEI.VALOR_UNITARIO AS VALOR_UNITARIO, "
        Else
            sSQL = sSQL + "    PET.LOTE AS LOTE, "
            sSQL = sSQL + "    PET.NUMERO_ITEM AS NRITEM, "
            sSQL = sSQL + "    TPI.CD_PRODUTO AS cdMaterial, "
            sSQL = sSQL + "    PET.QUANTIDADE AS qtdeItem, "
            sSQL = sSQL + "    PET.VALOR_UNITARIO AS VALOR_UNITARIO, "
        End If
        sSQL = sSQL + "    I.dtAnoInstrumentoContratual, "
        If (RetornaTipoCenario(Me.cDados.FieldByName("cdTipoModalidade").AsInteger, Me.cDados.FieldByName("inRegistroPreco").AsInteger, Me.cDados.FieldByName("inMaiordescontoTabela").AsInteger) = CLng(TipoCenarioContrato.RPSemTabela)) Then
            ' Registry price without a price table has no table rows, so both price-table keys are
            ' NULL. Otherwise they come from the order's table line.
            sSQL = sSQL + "    NULL AS FK_TABELA_PRECO, "
            sSQL = sSQL + "    NULL AS FK_TABELA_PRECO_ITEM, "
        Else
            sSQL = sSQL + "    PET.ID_TABELA_PRECO_PROCESSO AS FK_TABELA_PRECO, "
            sSQL = sSQL + "    PET.ID_TABELA_PRECO_ITEM AS FK_TABELA_PRECO_ITEM, "
        End If
        sSQL = sSQL & cDados.FieldByName("PKID").AsInteger
        sSQL = sSQL + " FROM INSTRUMENTOCONTRATUAL AS I "
        sSQL = sSQL + " INNER JOIN PROCESSOLICITATORIO AS P ON I.dtAnoProcesso = P.dtAnoProcesso"
        sSQL = sSQL + "                                    AND I.cdTipoProcesso = P.cdTipoProcesso"
        sSQL = sSQL + "                                    AND I.nrProcesso = P.nrProcesso"
        ' M2 - Modulo 2 Tables
        sSQL = sSQL + " INNER JOIN PEDIDO_EMPENHO PE ON(PE.ID_PROCESSOLICITATORIO = P.PKID) "
        sSQL = sSQL + " INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) "
        sSQL = sSQL + " INNER JOIN DESPESA AS D ON(D.ID = PED.ID_DESPESA) "
        sSQL = sSQL + " LEFT JOIN FONTERECURSO AS FR ON(FR.ID = PED.ID_FONTERECURSO) "
        sSQL = sSQL + " LEFT JOIN CODIGOAPLICACAO AS CA ON(CA.ID = PED.ID_CODIGOAPLICACAO) "
        sSQL = sSQL + " INNER JOIN PEDIDO_EMPENHO_TIPO PETI ON(PETI.ID = PE.ID_PEDIDO_EMPENHO_TIPO) "
        ' M2 - Modulo 2 Tables - Fim
        If (RetornaTipoCenario(Me.cDados.FieldByName("cdTipoModalidade").AsInteger, Me.cDados.FieldByName("inRegistroPreco").AsInteger, Me.cDados.FieldByName("inMaiordescontoTabela").AsInteger) = CLng(TipoCenarioContrato.RPSemTabela)) Then
            ' Without a price table, items come from the order's item lines joined back to the
            ' process items. With a price table, they come from the order's table lines and the
            ' price table item's product code.
            sSQL = sSQL + " INNER JOIN PEDIDO_EMPENHO_ITEM PEI ON(PEI.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) "
            sSQL = sSQL + " INNER JOIN INSCON_ITEM IO ON IO.ID = PEI.ID_INSCON_ITEM"
        Else
            sSQL = sSQL + " INNER JOIN PEDIDO_EMPENHO_TABELA PET ON(PET.ID_PEDIDO_EMPENHO_DESPESA = PED.ID) "
            sSQL = sSQL + " INNER JOIN TABELA_PRECO_ITEM TPI ON(TPI.PKID = PET.ID_TABELA_PRECO_ITEM) "
        End If
        sSQL = sSQL + "  WHERE I.dtAnoInstrumentoContratual = " & Me.ano
        sSQL = sSQL + "    And I.nrInstrumentoContratual = " & Me.Numero
        sSQL = sSQL + "    And I.cdUnidadeGestora = " & Me.UnidadeGestora
        sSQL = sSQL + "    And I.tpInstrumentoContratual = 1"

        '10.13226.2020 - Filtrar a Origem Empenho apenas para Pedido Normal
        sSQL = sSQL & "    AND PETI.CODIGO = " & enuTipoPedidoEmpenhoNovo.Empenho

        If (RetornaTipoCenario(Me.cDados.FieldByName("cdTipoModalidade").AsInteger, Me.cDados.FieldByName("inRegistroPreco").AsInteger, Me.cDados.FieldByName("inMaiordescontoTabela").AsInteger) = CLng(TipoCenarioContrato.RPSemTabela)) Then
            ' Order lines with zero or negative quantity are skipped, so they never become
            ' contract items.
            sSQL = sSQL + "    AND PEI.QUANTIDADE > 0 "
        Else
            sSQL = sSQL + "    AND PET.QUANTIDADE > 0 "
        End If
        'IF Não deixa incluir item que já existe.
        sSQL = sSQL + "    And Not EXISTS (Select TOP 1 PKID "
        sSQL = sSQL + "                      FROM CONTRATO_ITEM "
        sSQL = sSQL + "                     WHERE CONTRATO_ITEM.CD_UG = I.cdUnidadeGestora "
        sSQL = sSQL + "                       And CONTRATO_ITEM.DT_ANO_INSTRUMENTO_CONTRATUAL = I.dtAnoInstrumentoContratual "
        sSQL = sSQL + "                       And CONTRATO_ITEM.NR_INSTRUMENTO_CONTRATUAL = I.nrInstrumentoContratual "
        sSQL = sSQL + "                   ) "
        Return sSQL
    End Function
    ''' <summary>
    ''' Inserts the contract's items and returns True only after the INSERT ... SELECT runs and
    ''' commits. When parMostraMensagem is False the year check below fails silently. Execution
    ''' errors are always reported by a message box.
    ''' </summary>
    Public Function IncluiItens(ByVal parMostraMensagem As Boolean) As Boolean
        On Error GoTo trata_erro
        Dim sInsert As String
        Dim sSQL As String = ""
        IncluiItens = False
        Screen6.MousePointer = vbHourglass

        ' When the contract year differs from the process year and the contract has expenses, the
        ' process must already have its annual rollover for that year. Otherwise the expense codes
        ' could not match the contract year, and the method exits with False before touching the
        ' database.
        If (ano <> DtAnoProcesso) And (ContratoTemDespesa = True) AndAlso (PossuiViradaAnual = False) Then
            ' The hourglass set above is reset on every exit path, including this early one and
            ' the error block.
            Screen6.MousePointer = vbDefault
            If parMostraMensagem Then
                supSMsgBox("O processo não possui Virada Anual para o exercício de " & ano & "." & vbNewLine & "Efetue o procedimento no módulo Virada Anual.", 48)
            End If
            Exit Function
        End If

        sInsert = "INSERT INTO CONTRATO_ITEM (" _
                & "    CD_UG, " _
                & "    DT_ANO_INSTRUMENTO_CONTRATUAL, " _
                & "    NR_INSTRUMENTO_CONTRATUAL, " _
                & "    TP_INSTRUMENTO_CONTRATUAL, " _
                & "    CD_FORNECEDOR, " _
                & "    DT_ANO_PROCESSO, " _
                & "    NR_PROCESSO, " _
                & "    CD_TIPO_PROCESSO, " _
                & "    CD_TIPO_MODALIDADE," _
                & "    DT_ANO_EMPENHO_RP, " _
                & "    NR_EMPENHO_RP, " _
                & "    CD_DESPESA, " _
                & "    CD_FONTE_RECURSO, " _
                & "    CD_APLICACAO, " _
                & "    NR_LOTE, " _
                & "    NR_ITEM, " _
                & "    CD_MATERIAL, " _
                & "    QT_ITEM, " _
                & "    VL_UNITARIO," _
                & "    DT_ANO_EXERCICIO," _
                & "    FK_TABELA_PRECO," _
                & "    FK_TABELA_PRECO_ITEM," _
                & "    ID_CONTRATO" _
                & "    )"

        ' Normal, Manual and Importado use the process-item builder. Every other scenario uses the
        ' commitment-order builder.
        If (Me.TipoCenario = TipoCenarioContrato.Normal) Or _
           (Me.TipoCenario = TipoCenarioContrato.Manual) Or _
           (Me.TipoCenario = TipoCenarioContrato.Importado) Then
            sSQL = _montaSqlIncluiItensProcessosNormais
        Else
            sSQL = _montaSqlIncluiItensProcessosRP
        End If


        ' The transaction opened here is closed either by the commit below or by the rollback in
        ' the error block.
        Call supBeginTrans()
        ' Not of a True result compares equal to 0, so this branch runs when the statement
        ' succeeds. A False result skips it and falls through into the error block.
        If ((Not supCreateRecordset(sInsert & sSQL, 512, glbDatabase, glbDataBaseODBC, CType(4, TipoRecordset), glbPlataforma)) = 0) Then
            Call supCommitTrans()
            Screen6.MousePointer = vbDefault
            IncluiItens = True
            Exit Function
        End If

trata_erro:
        ' The rollback runs only while glbInTransacao shows a transaction is still open, so errors
        ' raised outside the transaction do not roll back.
        If glbInTransacao Then
            Call supRollback()
        End If
        Screen6.MousePointer = vbDefault

        supSMsgBox(supRetornaErroTraduzido(Err), 16)

        IncluiItens = False
    End Function

    ''' <summary>
    ''' Sorts the type 1 contracts of a process into two comma-separated ByRef lists of
    ''' "number/year": within term and out of term. Supplier filtering applies only when
    ''' pcdFornecedor is above 0. There is no error handler, so a failure raises to the caller.
    ''' </summary>
    Public Sub funVerificaVigenciaContrato(pdtAnoProcesso As Short, pNrProcesso As Integer, pcdTpProcesso As Short, pnrModalidade As Integer, pcdFornecedor As Integer, pDtInstCont As Date, ByRef pContPrazoVigencia As String, ByRef pContForaPrazoVigencia As String, Optional pDtFimVigencia As Date = #12/30/1899#)

        Dim rs As DAORecordset
        Dim sSQL As String
        Dim dtFim As Date

        '//OBJETIVO: VERIFICA SE EXISTE ALGUM CONTRATO ATIVO PARA O PROCESSO

        'Contratos com diferentes vigências
        sSQL = "Select I.dtAnoInstrumentoContratual, I.nrInstrumentoContratual, C.dtExpiracao, C.dtInicioContrato, I.dtProrrogacao FROM InstrumentoContratual I"
        sSQL = sSQL & " INNER JOIN Contrato C On C.dtAnoInstrumentoContratual = I.dtAnoInstrumentoContratual"
        sSQL = sSQL & "                      And C.nrInstrumentoContratual = I.nrInstrumentoContratual"
        sSQL = sSQL & "                      And C.cdUnidadeGestora = I.cdUnidadeGestora"
        sSQL = sSQL & " WHERE I.dtAnoProcesso = " & pdtAnoProcesso
        sSQL = sSQL & " And I.nrProcesso = " & pNrProcesso
        If pcdFornecedor > 0 Then
            sSQL = sSQL & " And I.cdFornecedor = " & pcdFornecedor
        End If
        sSQL = sSQL & " And I.tpInstrumentoContratual = 1"
        If Not supCreateRecordset(sSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.SomenteLeitura, glbPlataforma, rs) Then Exit Sub

        Do While Not rs.EOF

            ' The effective end date is the extension date when one exists, otherwise the original
            ' expiration.
            dtFim = CDate(If(IsNull(rs.Fields("dtProrrogacao").Value), rs.Fields("dtExpiracao").Value, rs.Fields("dtProrrogacao").Value))

            '16894 - verificar vigência do contrato relacionado a aquisição de determinado item
            If pDtFimVigencia > #12/30/1899# Then
                If pDtInstCont > rs.Fields("dtInicioContrato").Value Or (dtFim > pDtFimVigencia) Then
                    pContForaPrazoVigencia = pContForaPrazoVigencia & ", " & rs.Fields("nrInstrumentoContratual").Value & "/" & rs.Fields("dtAnoInstrumentoContratual").Value
                Else
                    pContPrazoVigencia = pContPrazoVigencia & ", " & rs.Fields("nrInstrumentoContratual").Value & "/" & rs.Fields("dtAnoInstrumentoContratual").Value
                End If
            Else
                ' Without an end date, a contract is within term when the given date falls between
                ' its start and its effective end, both inclusive.
                If (pDtInstCont >= rs.Fields("dtInicioContrato").Value) And (pDtInstCont <= dtFim) Then
                    pContPrazoVigencia = pContPrazoVigencia & ", " & rs.Fields("nrInstrumentoContratual").Value & "/" & rs.Fields("dtAnoInstrumentoContratual").Value
                Else
                    pContForaPrazoVigencia = pContForaPrazoVigencia & ", " & rs.Fields("nrInstrumentoContratual").Value & "/" & rs.Fields("dtAnoInstrumentoContratual").Value
                End If
            End If
            rs.MoveNext()
        Loop
        rs.Close()

        ' Entries are appended as ", n/year", so a list that started empty begins with ", ". For
        ' example, contracts 12 and 15 of year X give ", 12/X, 15/X", and dropping two characters
        ' yields "12/X, 15/X". A list passed in non-empty keeps its text and gets the new entries
        ' after it.
        If pContPrazoVigencia <> "" And Left(pContPrazoVigencia, 1) = "," Then
            pContPrazoVigencia = Right(pContPrazoVigencia, Len(pContPrazoVigencia) - 2)
        End If

        If pContForaPrazoVigencia <> "" And Left(pContForaPrazoVigencia, 1) = "," Then
            pContForaPrazoVigencia = Right(pContForaPrazoVigencia, Len(pContForaPrazoVigencia) - 2)
        End If

    End Sub
    ''' <summary>
    ''' Returns True when there is nothing to warn about or the user chooses to continue. It returns
    ''' False when the user answers No, and always returns False when parAbortar is True and a
    ''' warning was shown.
    ''' </summary>
    Public Function funMensagemVigenciaContrato(pdtAnoProcesso As Short, pNrProcesso As Integer, pnrModalidade As Integer, pcdTpProcesso As Short, locContPrazoVigencia As String, locContForaPrazoVigencia As String, Optional parAbortar As Boolean = False) As Boolean
        Dim sMsg As String = ""

        funMensagemVigenciaContrato = False

        ' A message is built only when some contract is out of term. In-term contracts alone
        ' produce no message, and the function returns True.
        If locContForaPrazoVigencia <> "" Then    'Contrato(s) ATIVO(s) foram encontrados para o processo:

            ' The header identifies the process by number, year and modality. The modality text
            ' comes from funModalidadeProcesso.
            sMsg = "Processo número " & pNrProcesso & "/" & pdtAnoProcesso & ", modalidade " & funModalidadeProcesso(pdtAnoProcesso, pNrProcesso, pcdTpProcesso, 0) & " número " & pnrModalidade & "/" & pdtAnoProcesso & "."

            If locContForaPrazoVigencia <> "" Then
                sMsg = sMsg & vbCr & "A data informada está fora Do prazo de vigência: "
                If locContForaPrazoVigencia <> "" Then
                    sMsg = sMsg & vbCr & "Do(s) Contrato(s) número(s) " & locContForaPrazoVigencia & "." & Chr(13)
                Else
                    sMsg = sMsg & vbCr
                End If

                ' In-term contracts are listed only as a complement to the out-of-term list, so
                ' the user sees both groups together.
                If locContPrazoVigencia <> "" Then
                    sMsg = sMsg & vbCr & "A data informada apenas está dentro do prazo de vigência: "
                    If locContPrazoVigencia <> "" Then
                        sMsg = sMsg & vbCr & "Do(s) Contrato(s) número(s) " & locContPrazoVigencia & "." & Chr(13)
                    Else
                        sMsg = sMsg & vbCr
                    End If
                End If
            End If

        End If

        If sMsg <> "" Then
            ' Without parAbortar the user is asked whether to continue, and No returns False. With
            ' parAbortar the warning is shown only as information, and the function returns False.
            If parAbortar = False Then
                If supFMsgBox(sMsg & vbCr & "Deseja continuar assim mesmo?", 292, 0) = vbNo Then
                    Exit Function
                End If
            Else
                supSMsgBox(sMsg, 48)
                Exit Function

            End If
        End If

        funMensagemVigenciaContrato = True

    End Function
End Class
