' Loads the grid of accounting locals for the chosen category, expense type and payroll item, and
' fills each row's accounting codes. The year, month and organogram come from snpTipoIntegracao,
' and the user's choices come from the masked fields. CarregaDados first sets which grid columns
' are shown and editable, using the expense type and the ICEstruturaLancamentoRegistro rules. It
' then rebuilds locLocal: a fixed "Geral" entry, followed by three staging arrays filled from one
' ordered query. Finally it reads each entry's per-level codes from ICLotacao. The results left in
' locLocal, locTipoDespesa, loccdVerbaAnt and the grid's row count are what the rest of the form
' works from.
Imports VB = Microsoft.VisualBasic
Imports System.Data.Odbc
Imports SUFormatacao.modFormatacao
Imports SUCriptografia.modCriptografia
Imports SUConstantes.modConstantes
Imports SULibrary
Imports SULibrary.modSULIB
Imports SUControls
Imports SUControls.SUToolBar
Imports SUFuncoes.modFuncoes
Imports SUMensagem.modMensagem
Imports SUPesquisa.modPesquisa
Imports SUGrid.modGrid
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class frmDespesasCategoriaLocalContabil
    Inherits frmBase


    ''' <summary>
    ''' The row data and the grid's row count are rebuilt together here, so locLocal index N always
    ''' matches grid row N, and index 0 is never used. Any early exit after the arrays are reset
    ''' leaves them holding only what was added so far.
    ''' </summary>
    Private Sub CarregaDados()
        Dim rstDadosAux As DAORecordset
        Dim cdReferencia As Integer
        Dim cdVerba As Integer
        Dim cdsVerbas As Integer
        Dim limite As Short
        Dim lnrCategoria As Object

        ' Shows the busy pointer (11) until the load finishes. Each exit path after a failed query
        ' puts it back to 0.
        Screen6.MousePointer = 11

        ' The length of this masked text is used later as the number of trailing characters of
        ' cdLotacao that must match the category code.
        glbMascaraCE = mskcdCategoria.Text

        lnrCategoria = CShort(snpTipoIntegracao.Fields("cdOrganogramaContabil").Value)

        ' The expense type is the leading digit of the label caption, so a caption starting "2 -
        ' ..." gives 2. Values 1 and 2 take the budget-allocation path and anything else takes the
        ' financial one.
        locTipoDespesa = Val(Mid(lblTipoDespesa.Caption, 1, 1))

        If locTipoDespesa = 1 Or locTipoDespesa = 2 Then 'LOTAÇĂO ORÇAMENTÁRIA
            tgrnrCampo.ColumnVisible(2) = True ' MATRICULA CONTABIL
            tgrnrCampo.ColumnVisible(3) = True '" Nivel lançamento 6"
            tgrnrCampo.ColumnVisible(4) = False '"Termo Referência"
            ' Column numbers here and below are level numbers shifted by locColsIni, the same
            ' offset used when rows are read back from ICLotacao.
            tgrnrCampo.ColumnEditable(12 + locColsIni) = False '12 = Número do contrato
            tgrnrCampo.ColumnEditable(16 + locColsIni) = False '16 = NaturezaDespesa
            tgrnrCampo.ColumnVisible(tgrnrCampo.Columns - 1) = True ' data de validade nível 12
            Label1.Visible = True
        Else 'LOTAÇĂO FINANCEIRA.
            tgrnrCampo.ColumnVisible(2) = False 'MATRICULA CONTABIL
            tgrnrCampo.ColumnVisible(3) = False  '"Nivel lançamento 6"
            tgrnrCampo.ColumnVisible(4) = True   '"Termo Referência"
            tgrnrCampo.ColumnEditable(12 + locColsIni) = True '12 = Número do contrato
            tgrnrCampo.ColumnEditable(16 + locColsIni) = True  '16 = NaturezaDespesa
            tgrnrCampo.ColumnEditable(20 + locColsIni) = True  '17 = Licitaçăo do exercício
            tgrnrCampo.ColumnVisible(tgrnrCampo.Columns - 1) = False ' data de validade nível 12
            Label1.Visible = False
        End If

        ' Reads the per-level rules for this period and type. These rules decide which level
        ' columns appear in the grid.
        glbSQL = "  SELECT * FROM ICEstruturaLancamentoRegistro  "
        glbSQL &= " WHERE nrAnoExercicio = " & snpTipoIntegracao.Fields("nrAnoExercicio").Value
        glbSQL &= "   AND nrMesExercicio = " & snpTipoIntegracao.Fields("nrMesExercicio").Value
        glbSQL &= "   AND cdTpRegistro = " & locTipoDespesa
        glbSQL &= " ORDER BY cdTpRegistro "

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberto, glbPlataforma) Then Exit Sub
        While glbSnapShot.EOF <> True
            ' Level 5 for types 1–2, or level 16 for types 3 and up, is always hidden here
            ' whatever dsConteudo says. Every other level is shown only when its content flag
            ' starts with "S".
            If (locTipoDespesa <= 2 And glbSnapShot.Fields("cdNivelEstruturaLancamento").Value = 5) Or (locTipoDespesa >= 3 And glbSnapShot.Fields("cdNivelEstruturaLancamento").Value = 16) Then
                tgrnrCampo.ColumnVisible(glbSnapShot.Fields("cdNivelEstruturaLancamento").Value + locColsIni) = False 'MatriculaContábil
            ElseIf Mid(glbSnapShot.Fields("dsConteudo").Value, 1, 1) = "S" Then  'LOTAÇĂO ORÇAMENTÁRIA
                tgrnrCampo.ColumnVisible(glbSnapShot.Fields("cdNivelEstruturaLancamento").Value + locColsIni) = True ' MATRICULA CONTABIL
            Else
                tgrnrCampo.ColumnVisible(glbSnapShot.Fields("cdNivelEstruturaLancamento").Value + locColsIni) = False
            End If
            glbSnapShot.MoveNext()
        End While
        glbSnapShot.Close()

        ' These hides run after the rule loop, so they win over anything the loop set for column 5
        ' and the final column.
        tgrnrCampo.ColumnVisible(5) = False 'Data de validade
        tgrnrCampo.ColumnVisible(tgrnrCampo.Columns) = False

        ' Each staging array is cut back to a single unused slot 0. Appends start at index 1, and
        ' the copy loops below start from 1.
        Redim6(locLocal, 0, 0)
        Redim6(locLocal_B, 0, 0)
        Redim6(locLocal_C, 0, 0)
        Redim6(locLocal_D, 0, 0)

        ' The "Geral" entry always sits at index 1 and is marked as highlighted, so the grid has
        ' at least one row even when the later query returns nothing.
        RedimPreserve6(locLocal, 0, UBound6(locLocal, 1) + 1)
        locLocal(UBound6(locLocal, 1)).cdLocalContabil = "0000"
        locLocal(UBound6(locLocal, 1)).dsLocalContabil = "Geral"
        locLocal(UBound6(locLocal, 1)).inDestaca = 1
        locLocal(UBound6(locLocal, 1)).CodigoContabilAlteradoPeloUsuario = False
        'mudei para aparecer somente as despesas que tem vinculadas na organograma de "informacoes do usuário"

        glbSQL = "SELECT TOP 1 cdDespesa FROM ICLotacaoOrganograma L "
        glbSQL &= " WHERE L.nrAnoExercicio = " & snpTipoIntegracao.Fields("nrAnoExercicio").Value
        glbSQL &= "   AND L.nrMesExercicio = " & snpTipoIntegracao.Fields("nrMesExercicio").Value
        glbSQL &= "   AND L.cdLocalContabil = 0"
        glbSQL &= "   AND L.cdOrganograma = " & snpTipoIntegracao.Fields("cdOrganogramaContabil").Value
        glbSQL &= "   AND L.cdDespesa > 0"
        ' Doubling single quotes keeps the category text inside the SQL string literal. Only the
        ' trailing characters of cdLotacao, as many as the mask is long, are compared.
        glbSQL &= "   AND right(L.cdLotacao," & Len6(glbMascaraCE) & ") = '" & Replace(Trim(mskcdCategoria.Text), "'", "''") & "'"

        ' Only the first expense code found for local 0 is kept for "Geral". If none is found, the
        ' entry keeps its default expense.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberto, glbPlataforma, rstDadosAux) Then Screen6.MousePointer = 0 : Exit Sub
        If rstDadosAux.EOF = False Then
            locLocal(UBound6(locLocal, 1)).cdDespesa = rstDadosAux.Fields("cdDespesa").Value
        End If
        rstDadosAux.Close()

        ' The DADOS block joins two sets. The first is level-7-local rows that carry an expense
        ' and match the category suffix. The second is every level-7 row with a local above 0.
        glbSQL = " WITH DADOS"
        glbSQL &= "      AS ("

        glbSQL &= "     SELECT nrAnoExercicio,"
        glbSQL &= "                nrMesExercicio,"
        glbSQL &= "                cdOrganograma,"
        glbSQL &= "                cdLotacao,"
        glbSQL &= "                nmLotacao,"
        glbSQL &= "                nrNivel,"
        glbSQL &= "                cdLocalContabil,"
        glbSQL &= "                cdFonteRecurso,"
        glbSQL &= "                cdAplicacao,"
        glbSQL &= "                cdDespesa,"
        glbSQL &= "                cdUnidadeGestora"
        glbSQL &= "         FROM   ICLotacaoOrganograma L"
        glbSQL &= "         WHERE  L.nrAnoExercicio = " & snpTipoIntegracao.Fields("nrAnoExercicio").Value
        glbSQL &= "                AND L.nrMesExercicio = " & snpTipoIntegracao.Fields("nrMesExercicio").Value
        glbSQL &= "                AND L.cdLocalContabil IN (SELECT cdlocalcontabil"
        glbSQL &= "                                          FROM   ICLotacaoOrganograma LO"
        glbSQL &= "                                          WHERE  LO.nrAnoExercicio = " & snpTipoIntegracao.Fields("nrAnoExercicio").Value
        glbSQL &= "                                                 AND LO.nrMesExercicio =" & snpTipoIntegracao.Fields("nrMesExercicio").Value
        glbSQL &= "                                                 AND LO.cdOrganograma = " & snpTipoIntegracao.Fields("cdOrganogramaContabil").Value
        glbSQL &= "                                                 AND LO.nrNivel = 7"
        glbSQL &= "                                                 AND LO.cdLocalContabil > 0)"
        glbSQL &= "                AND L.cdOrganograma = " & snpTipoIntegracao.Fields("cdOrganogramaContabil").Value
        glbSQL &= "                AND L.cdDespesa > 0"
        glbSQL &= "                AND right(L.cdLotacao," & Len6(glbMascaraCE) & ") = '" & Replace(Trim(mskcdCategoria.Text), "'", "''") & "'"
        ' UNION ALL can repeat a row that fits both halves. The DISTINCT in the outer selects
        ' below collapses those repeats.
        glbSQL &= "         UNION ALL"
        glbSQL &= "         SELECT nrAnoExercicio,"
        glbSQL &= "                nrMesExercicio,"
        glbSQL &= "                cdOrganograma,"
        glbSQL &= "                cdLotacao,"
        glbSQL &= "                nmLotacao,"
        glbSQL &= "                nrNivel,"
        glbSQL &= "                cdLocalContabil,"
        glbSQL &= "                cdFonteRecurso,"
        glbSQL &= "                cdAplicacao,"
        glbSQL &= "                cdDespesa,"
        glbSQL &= "                cdUnidadeGestora"
        glbSQL &= "         FROM   ICLotacaoOrganograma LO"
        glbSQL &= "         WHERE  LO.nrAnoExercicio = " & snpTipoIntegracao.Fields("nrAnoExercicio").Value
        glbSQL &= "                AND LO.nrMesExercicio = " & snpTipoIntegracao.Fields("nrMesExercicio").Value
        glbSQL &= "                AND LO.cdOrganograma = " & snpTipoIntegracao.Fields("cdOrganogramaContabil").Value
        glbSQL &= "                AND LO.nrNivel = 7"
        glbSQL &= "                AND LO.cdLocalContabil > 0) "
        ' Each DADOS row is tagged tem 0 or 1, depending on whether any employee of that local has
        ' a type-9 payroll entry for this verba in the chosen competence month.
        glbSQL &= " SELECT DISTINCT nrAnoExercicio,"
        glbSQL &= "                 nrMesExercicio,"
        glbSQL &= "                 cdOrganograma,"
        glbSQL &= "                 cdLotacao,"
        glbSQL &= "                 nmLotacao,"
        glbSQL &= "                 nrNivel,"
        glbSQL &= "                 cdLocalContabil,"
        glbSQL &= "                 cdFonteRecurso,"
        glbSQL &= "                 cdAplicacao,"
        glbSQL &= "                 cdDespesa,"
        glbSQL &= "                 cdUnidadeGestora,"
        glbSQL &= " 0 as tem"
        glbSQL &= "           from dados"
        glbSQL &= " where NOT  exists (      SELECT  top 1 FI.cdVerba"
        glbSQL &= "                  FROM   FICHAFINANCEIRA FI,"
        glbSQL &= "                         FUNCIONARIO FU,"
        glbSQL &= "                         ICLocalContabil LO"
        glbSQL &= "                  WHERE  LO.cdLocalContabil = dados.cdLocalContabil"
        glbSQL &= "                         and FU.cdLocal = LO.cdLocal"
        glbSQL &= "                         and FI.cdMatricula = FU.cdMatricula"
        glbSQL &= "                         AND FI.sqContrato = FU.SqContrato"
        glbSQL &= "                         AND FI.tpCalculo = 9"
        ' Builds the competence as day 01 of the masked period, formatted MM/DD/YYYY inside # date
        ' delimiters.
        glbSQL &= "                         AND FI.dtCompetencia = #" & Format6("01/" & msknrAnoExercicio.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL &= "                        AND LO.nrAnoExercicio = dados.nranoexercicio"
        glbSQL &= "                         AND LO.nrMesExercicio = dados.nrmesexercicio"
        glbSQL &= "                         AND FI.cdVerba = " & Val(mskcdVerba.Text) & ")"
        glbSQL &= " UNION ALL"
        glbSQL &= " SELECT DISTINCT nrAnoExercicio,"
        glbSQL &= "                 nrMesExercicio,"
        glbSQL &= "                 cdOrganograma,"
        glbSQL &= "                 cdLotacao,"
        glbSQL &= "                 nmLotacao,"
        glbSQL &= "                 nrNivel,"
        glbSQL &= "                 cdLocalContabil,"
        glbSQL &= "                 cdFonteRecurso,"
        glbSQL &= "                 cdAplicacao,"
        glbSQL &= "                 cdDespesa,"
        glbSQL &= "                 cdUnidadeGestora,"
        glbSQL &= " 1 as tem"
        glbSQL &= "           from dados"
        glbSQL &= " where  exists (    SELECT   FI.cdVerba"
        glbSQL &= "                  FROM   FICHAFINANCEIRA FI,"
        glbSQL &= "                         FUNCIONARIO FU,"
        glbSQL &= "                         ICLocalContabil LO"
        glbSQL &= "                  WHERE  LO.cdLocalContabil = dados.cdLocalContabil"
        glbSQL &= "                         and FU.cdLocal = LO.cdLocal"
        glbSQL &= "                         and FI.cdMatricula = FU.cdMatricula"
        glbSQL &= "                         AND FI.sqContrato = FU.SqContrato"
        glbSQL &= "                         AND FI.tpCalculo = 9"
        glbSQL &= "                         AND FI.dtCompetencia = #" & Format6("01/" & msknrAnoExercicio.FormattedText, "MM/DD/YYYY", 0, 0) & "#"
        glbSQL &= "                        AND LO.nrAnoExercicio = dados.nranoexercicio"
        glbSQL &= "                         AND LO.nrMesExercicio = dados.nrmesexercicio"
        glbSQL &= "                         AND FI.cdVerba = " & Val(mskcdVerba.Text) & ")"
        ' Sorting by local ascending and level descending puts each local's level-8 rows ahead of
        ' its level-7 row. The loop below relies on that order.
        glbSQL &= " ORDER  BY cdlocalcontabil ASC,"
        glbSQL &= "           nrnivel DESC "


        Dim rstRegistros As New clsContainer

        ' On a failed load the method stops with only the "Geral" entry, and the grid row count is
        ' not updated.
        If LoadFromSQLGP(rstRegistros, glbSQL, glbDatabaseEmpresaODBC, 0) = False Then
            Screen6.MousePointer = 0
            Exit Sub
        End If

        ' Collects the four-digit codes already taken as highlighted, as "0012, 0034, ". Later
        ' rows of those locals are checked against this list and skipped.
        Dim contt As String = ""
        '============================================
        ''Adiciona contas que estiverem com destaque
        rstRegistros.MoveFirst()
        While rstRegistros.EOF = False
            ' For a level-8 row with an expense, for example local 12 with expense 300, B gets
            ' "0012"/300 and the code is recorded in contt. The cursor then steps to the next row,
            ' the local's lower-level row under the sort, to take its name. The MoveNext at the
            ' loop's end skips that row, so it is never classified again.
            If rstRegistros.Fields("cdDespesa").AsInteger > 0 And rstRegistros.Fields("nrNivel").AsInteger = 8 Then
                ReDim Preserve locLocal_B(0 To UBound6(locLocal_B, 1) + 1)
                locLocal_B(UBound6(locLocal_B, 1)).cdLocalContabil = Format6(rstRegistros.Fields("cdLocalContabil").AsInteger, "0000", 0, 0)
                locLocal_B(UBound6(locLocal_B, 1)).cdDespesa = rstRegistros.Fields("cdDespesa").AsInteger
                locLocal_B(UBound6(locLocal_B, 1)).inDestaca = 0
                contt = contt & Format6(rstRegistros.Fields("cdLocalContabil").AsInteger, "0000", 0, 0) & ", "
                rstRegistros.MoveNext()
                locLocal_B(UBound6(locLocal_B, 1)).dsLocalContabil = rstRegistros.Fields("nmLotacao").AsString
            Else
                ' InStr matches anywhere in the list, so a local whose code already appears in
                ' contt gets no C or D entry.
                If InStr(1, contt, Format6(rstRegistros.Fields("cdLocalContabil").AsInteger, "0000", 0, 0)) <= 0 Then
                    ' Locals with payroll for this verba (tem 1) go to C and are highlighted. The
                    ' rest go to D without a highlight. Both kinds get expense 0.
                    If rstRegistros.Fields("Tem").AsInteger > 0 Then
                        ReDim Preserve locLocal_C(0 To UBound6(locLocal_C, 1) + 1)
                        locLocal_C(UBound6(locLocal_C, 1)).cdLocalContabil = Format6(rstRegistros.Fields("cdLocalContabil").AsInteger, "0000", 0, 0)
                        locLocal_C(UBound6(locLocal_C, 1)).dsLocalContabil = rstRegistros.Fields("nmLotacao").AsString
                        locLocal_C(UBound6(locLocal_C, 1)).cdDespesa = 0
                        locLocal_C(UBound6(locLocal_C, 1)).inDestaca = 1
                    Else
                        ReDim Preserve locLocal_D(0 To UBound6(locLocal_D, 1) + 1)
                        locLocal_D(UBound6(locLocal_D, 1)).cdLocalContabil = Format6(rstRegistros.Fields("cdLocalContabil").AsInteger, "0000", 0, 0)
                        locLocal_D(UBound6(locLocal_D, 1)).dsLocalContabil = rstRegistros.Fields("nmLotacao").AsString
                        locLocal_D(UBound6(locLocal_D, 1)).cdDespesa = 0
                        locLocal_D(UBound6(locLocal_D, 1)).inDestaca = 0
                    End If
                End If
            End If
            rstRegistros.MoveNext()
        End While

        ' The final order of locLocal is fixed by these loops: "Geral", then B (locals with
        ' expenses), then C (locals with payroll), then D (the rest).
        For limite = 1 To UBound6(locLocal_B, 1)
            RedimPreserve6(locLocal, 0, UBound6(locLocal, 1) + 1)
            locLocal(UBound6(locLocal, 1)).cdLocalContabil = locLocal_B(limite).cdLocalContabil
            locLocal(UBound6(locLocal, 1)).dsLocalContabil = locLocal_B(limite).dsLocalContabil
            locLocal(UBound6(locLocal, 1)).cdLotacao = locLocal_B(limite).cdLotacao
            locLocal(UBound6(locLocal, 1)).cdDespesa = locLocal_B(limite).cdDespesa
            locLocal(UBound6(locLocal, 1)).inDestaca = locLocal_B(limite).inDestaca
            ' NĂO JOGA A LOTAÇĂO PARA DENTRO DO LOCAL SE JÁ FOI LIDO O LOCAL EM QUESTĂO
            locLocal(UBound6(locLocal, 1)).CodigoContabilAlteradoPeloUsuario = False
        Next
        '==============================================================================
        'Adiciona contas que todas as lotacoes abaixo dela para pessoal nao estiverem destacadas.
        For limite = 1 To UBound6(locLocal_C, 1)
            RedimPreserve6(locLocal, 0, UBound6(locLocal, 1) + 1)
            locLocal(UBound6(locLocal, 1)).cdLocalContabil = locLocal_C(limite).cdLocalContabil
            locLocal(UBound6(locLocal, 1)).dsLocalContabil = locLocal_C(limite).dsLocalContabil
            locLocal(UBound6(locLocal, 1)).cdLotacao = locLocal_C(limite).cdLotacao
            locLocal(UBound6(locLocal, 1)).cdDespesa = locLocal_C(limite).cdDespesa
            locLocal(UBound6(locLocal, 1)).inDestaca = locLocal_C(limite).inDestaca
            ' NĂO JOGA A LOTAÇĂO PARA DENTRO DO LOCAL SE JÁ FOI LIDO O LOCAL EM QUESTĂO
            locLocal(UBound6(locLocal, 1)).CodigoContabilAlteradoPeloUsuario = False
        Next

        '==============================================================================
        'Adiciona contas que todas as lotacoes abaixo dela para pessoal nao estiverem destacadas.
        For limite = 1 To UBound6(locLocal_D, 1)
            RedimPreserve6(locLocal, 0, UBound6(locLocal, 1) + 1)
            locLocal(UBound6(locLocal, 1)).cdLocalContabil = locLocal_D(limite).cdLocalContabil
            locLocal(UBound6(locLocal, 1)).dsLocalContabil = locLocal_D(limite).dsLocalContabil
            locLocal(UBound6(locLocal, 1)).cdLotacao = locLocal_D(limite).cdLotacao
            locLocal(UBound6(locLocal, 1)).cdDespesa = locLocal_D(limite).cdDespesa
            locLocal(UBound6(locLocal, 1)).inDestaca = locLocal_D(limite).inDestaca
            ' NĂO JOGA A LOTAÇĂO PARA DENTRO DO LOCAL SE JÁ FOI LIDO O LOCAL EM QUESTĂO
            locLocal(UBound6(locLocal, 1)).CodigoContabilAlteradoPeloUsuario = False
        Next
        ' Second pass: each entry gets its stored accounting codes for the current reference and
        ' verba.
        tgrnrCampo.RowIndex = 1
        For limite = 1 To UBound6(locLocal, 1)
            glbSQL = "SELECT cdCodigoInformado, cdCodigoContabil, dtValidade , cdNivelEstruturaLancamento FROM ICLotacao"
            glbSQL &= " WHERE nrAnoExercicio = " & snpTipoIntegracao.Fields("nrAnoExercicio").Value
            glbSQL &= "   AND nrMesExercicio = " & snpTipoIntegracao.Fields("nrMesExercicio").Value
            glbSQL &= "   AND  cdNivelEstruturaLancamento >= 1 "
            glbSQL &= "   AND cdTpRegistro = " & locTipoDespesa
            ' The code is concatenated without quotes, so "0000" for "Geral" is compared as the
            ' number 0.
            glbSQL &= "   AND cdLocalContabil = " & locLocal(limite).cdLocalContabil
            glbSQL &= "   AND cdReferencia = " & Val(mskcdReferencia.FormattedText)
            glbSQL &= "   AND cdVerba = " & Val(mskcdVerba.FormattedText)
            ' Levels are read from highest to lowest. When a level repeats, the last value written
            ' into campo wins.
            glbSQL &= "   ORDER BY cdNivelEstruturaLancamento DESC "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberto, glbPlataforma, rstDadosAux) Then Screen6.MousePointer = 0 : Exit Sub

            While rstDadosAux.EOF <> True
                ' Codes are kept only for levels whose column is visible, plus level 5, which is
                ' always kept even when its column is hidden.
                If (tgrnrCampo.ColumnVisible(rstDadosAux.Fields("cdNivelEstruturaLancamento").Value + locColsIni) = True Or rstDadosAux.Fields("cdNivelEstruturaLancamento").Value = 5) Then
                    locLocal(limite).campo(rstDadosAux.Fields("cdNivelEstruturaLancamento").Value) = rstDadosAux.Fields("cdCodigoContabil").Value
                    If rstDadosAux.Fields("cdNivelEstruturaLancamento").Value = 5 Then
                        ' Level 5 also gives the entered code. A null becomes 0, so the test
                        ' further down falls back to cdDespesa.
                        locLocal(limite).cdInformado = If(IsNull(rstDadosAux.Fields("cdCodigoInformado").Value), 0, Trim(rstDadosAux.Fields("cdCodigoInformado").Value))
                    End If
                    If rstDadosAux.Fields("cdNivelEstruturaLancamento").Value = 5 Or rstDadosAux.Fields("cdNivelEstruturaLancamento").Value = 12 Then
                        ' The validity date is taken only from levels 5 and 12, and is stored as
                        ' MM/YYYY, or as an empty string when the value is not a date.
                        locLocal(limite).dtValidade = If(IsDate6(rstDadosAux.Fields("dtValidade").Value), Format6(rstDadosAux.Fields("dtValidade").Value, "MM/YYYY", 0, 0), "")
                    End If
                End If
                rstDadosAux.MoveNext()
            End While
            rstDadosAux.Close()

            ' For the budget types, the contract, nature and campo(20) values come from the
            ' expense. The entered code takes priority over the local's own expense, so informed
            ' 450 with expense 300 looks up 450.
            If locTipoDespesa = 1 Or locTipoDespesa = 2 Then
                If locLocal(limite).cdDespesa > 0 Or locLocal(limite).cdInformado > 0 Then
                    ' The values BuscaDadosDespesa leaves in these three locals are written into
                    ' campo(12), campo(16) and campo(20). These are the columns that were made
                    ' read-only for these types.
                    Call BuscaDadosDespesa(If(locLocal(limite).cdInformado > 0, locLocal(limite).cdInformado, locLocal(limite).cdDespesa), cdReferencia, cdVerba, cdsVerbas)
                    locLocal(limite).campo(12) = cdReferencia
                    locLocal(limite).campo(16) = cdVerba
                    ' campo(20) keeps its stored value unless that value is "0" or Nothing. In
                    ' those cases it takes the value returned from the lookup.
                    locLocal(limite).campo(20) = If(locLocal(limite).campo(20) <> "0", locLocal(limite).campo(20), cdsVerbas)
                    locLocal(limite).campo(20) = If(IsNothing(locLocal(limite).campo(20)) = False, locLocal(limite).campo(20), cdsVerbas)
                End If
            Else
                ' For the financial types, campo(16) and cdUG both get the largest management-unit
                ' code found for the local in this organogram.
                glbSQL = "SELECT Max(cdUnidadeGestora) cdUnidadeGestora FROM ICLotacaoOrganograma L "
                glbSQL &= " WHERE L.nrAnoExercicio = " & snpTipoIntegracao.Fields("nrAnoExercicio").Value
                glbSQL &= "   AND L.nrMesExercicio = " & snpTipoIntegracao.Fields("nrMesExercicio").Value
                glbSQL &= "   AND L.cdOrganograma = " & snpTipoIntegracao.Fields("cdOrganogramaContabil").Value
                glbSQL &= "   AND L.cdLocalContabil = " & locLocal(limite).cdLocalContabil

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpAberto, glbPlataforma, rstDadosAux) Then
                    Screen6.MousePointer = 0
                    Exit Sub
                End If
                If rstDadosAux.EOF = False Then
                    locLocal(limite).campo(16) = rstDadosAux.Fields("cdUnidadeGestora").Value
                    locLocal(limite).cdUG = rstDadosAux.Fields("cdUnidadeGestora").Value
                End If
            End If
        Next

        ' UBound equals the number of entries from index 1, "Geral" included, so the grid gets one
        ' row per locLocal entry.
        tgrnrCampo.Rows = UBound6(locLocal, 1)

        tgrnrCampo.RowIndex = 1

        ' The grid and its companion lists are enabled only when there is a row. supVoltaCampo
        ' then returns focus to the grid.
        If tgrnrCampo.Rows > 0 Then
            tgrnrCampo.Enabled = True
            lstLotaCB.Enabled = True
            tgrDespesa.Enabled = True
            supVoltaCampo(tgrnrCampo)
        End If

        Picture1.Top = lstLotaCB.Top
        ' Pins Picture1 to the top edge of lstLotaCB, 1000 units in from its right edge. It is
        ' shown only for the budget types.
        Picture1.Left = lstLotaCB.Left + lstLotaCB.Width - Picture1.Width - 1000
        Picture1.Visible = locTipoDespesa = 1 Or locTipoDespesa = 2

        ' Stores the verba this load was built for, so other members can compare it against the
        ' current field value.
        loccdVerbaAnt = Val(mskcdVerba.Text)
        Screen6.MousePointer = 0
    End Sub

End Class
