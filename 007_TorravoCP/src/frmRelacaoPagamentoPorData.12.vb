' Builds the SQL for a report of payment movements by date and loads up to two recordsets from it.
' The routine first resets the in-memory container locConsultaBancoData. It then composes a first
' query from the form's filter controls and runs it into snpRelatorio. Only when that succeeds,
' and either a bank code is entered or optMovimentacoes(1) is selected, it composes a second query
' of retention movements into snpMvtoRetencao. Both queries compute an effective movement date and
' an effective ledger account in an inner SELECT and apply the date range in an outer SELECT, and
' both are accumulated in the shared glbSQL, which each query rebuilds from scratch.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VBRUN
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.Empenho
Imports GARMETIX.Financeira.CP.Dominio
Imports GARMETIX.Financeira.Dominio.Despesa
Imports GARMETIX.Financeira.Dominio.Receita
Imports GARMETIX.Financeira.Dominio.UnidadeGestora
Imports GARMETIX.Financeira.Dominio.Funcao
Imports GARMETIX.Financeira.Dominio.Programa
Imports GARMETIX.Financeira.Dominio.Subfuncao
Imports GARMETIX.Financeira.Dominio.FonteRecurso
Imports GARMETIX.Financeira.Dominio.Aplicacao
Imports GARMETIX.Financeira.Dominio.Movimento
Imports SULibrary
Imports Microsoft.VisualBasic.Compatibility
Imports VBFrameworkClasses
Imports SUControls
Imports GARMETIX.Financeira.Dominio.Banco.Cheque
Imports GARMETIX.Financeira.Utils

Partial Public Class frmRelacaoPagamentoPorData
    Inherits SUControls.SUForm
    ''' <summary>
    ''' Reads the form controls and the fields locAnoMvto, locCdUG, locdtInicial and locdtFinal, so
    ''' these must be set before the call. parIDsNaturezaDespesa is pasted verbatim into an IN list,
    ''' so it must already be a comma-separated list of ids whenever funTodasNaturezaDespesa returns
    ''' False.
    ''' </summary>
    Private Sub SubCarregarMovtoDetalharRetencaodaLiquidacao(parIDsNaturezaDespesa)

        '*****************************************************************************************
        ' Função....: SubCarregarMovtoDetalharRetencaodaLiquidacao
        ' Objetivo..: Carregar o conetudo do Recordset com as retenções da liquidação movimentadas
        '             em uma data anterior à data de Pagamento. Este procedimento é realizado somente
        '             para as Liberações dos Pagamentos que possuem Retenção.
        '             O campo Retorno da cLASSE CONSULTA É UTILIZADO PARA MARCAR AS RETENÇÕES JÁ CALCULADAS COM
        '             A DATA DO MOVIMENTO DA RETENÇÃO DA LIQUIDAÇÃO, DE FORMA QUE, SABEMOS QUE JÁ FOI ENCONTRADO
        '             AQUELE REGISTRO DA LIQUIDAÇÃO.
        '             Chave primária do movimento : nrSequencia, vlMovimento e cdRetencao.
        '             Do mesmo empenho, aquisição, processo de compra podem existir pagamentos válidos que tenham nrSequencia
        '             e cdRetencao IDÊNTICOS.
        '             A validação aqui é para retenção e o valor retido.
        ' Criação...: 27/01/06
        ' Retorno...: - snpMvtoRetencao: Conteúdo do ADO Recordset
        '*****************************************************************************************

        locConsultaBancoData.DeleteAll()
        ' The container loses both its rows and its field layout on every call, so nothing marked
        ' in a previous run survives; the three key fields are then redefined in this order.
        locConsultaBancoData.DeleteFields()
        locConsultaBancoData.AddField("idChave", enuContainerDataType.strKeyField)
        locConsultaBancoData.AddField("Retorno", enuContainerDataType.strKeyField)
        locConsultaBancoData.AddField("nrSequenciaRel", enuContainerDataType.lngKeyField)


        ' A column alias such as DataMovto cannot be filtered in the same SELECT that defines it,
        ' so the whole query is wrapped in a derived table named MOVTO and the date range is
        ' applied outside it.
        glbSQL = "SELECT * FROM (SELECT  DtEmissaoEmpenho"
        glbSQL = glbSQL & " , Empenho.dtAnoEmissao"
        glbSQL = glbSQL & " , Empenho.nrEmpenho,MOVIMENTO.cdRetencao,MOVIMENTO.idEmpenho"

        ' For rows with system history 455 and type 445 or 453, the date comes from a related
        ' movement. The row's nrSequenciaSistema is looked up as an nrSequencia in the same unit,
        ' and that row's nrSequenciaSistema selects positive movements of type 445 or 453; the one
        ' with the lowest nrsequencia supplies the date. Example: row A has nrSequenciaSistema 10,
        ' row B with nrSequencia 10 has nrSequenciaSistema 7, and the earliest positive 445/453
        ' row with nrSequenciaSistema 7 gives DataMovto; if none exists, COALESCE falls back to
        ' A's own dtMovimento.
        glbSQL = glbSQL & ",CASE WHEN Movimento.cdhistoricosistema IN (455)"
        glbSQL = glbSQL & " AND Movimento.CDTIPOMOVIMENTO IN (445,453)"
        glbSQL = glbSQL & " THEN COALESCE((SELECT TOP 1 mv2.dtmovimento"
        glbSQL = glbSQL & "                FROM movimento mv2"
        glbSQL = glbSQL & "                WHERE mv2.cdtipomovimento IN (445,453)"
        glbSQL = glbSQL & "                AND mv2.cdunidadegestora = Movimento.cdunidadegestora"
        glbSQL = glbSQL & "                AND mv2.vlmovimento > 0"
        glbSQL = glbSQL & "                AND mv2.nrsequenciaSistema = ("
        glbSQL = glbSQL & "                SELECT TOP 1 nrSequenciaSistema"
        glbSQL = glbSQL & "                FROM movimento mv3"
        glbSQL = glbSQL & "                Where mv3.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL = glbSQL & "                AND mv3.nrSequencia = Movimento.nrSequenciaSistema)"
        glbSQL = glbSQL & "                ORDER BY mv2.nrsequencia"
        glbSQL = glbSQL & "                ), DTMOVIMENTO)"
        ' History 456 with type 446 or 454 follows the same scheme with one more hop.
        ' nrSequenciaSistema is resolved through two nrSequencia lookups (mv4, then mv3) before
        ' the type 445/453 rows are searched, again falling back to the row's own date. Every
        ' other row keeps its stored dtMovimento.
        glbSQL = glbSQL & "  WHEN Movimento.cdhistoricosistema IN (456)"
        glbSQL = glbSQL & "  AND Movimento.CDTIPOMOVIMENTO IN (446,454)"
        glbSQL = glbSQL & "  THEN COALESCE(("
        glbSQL = glbSQL & "  SELECT TOP 1 mv2.dtmovimento"
        glbSQL = glbSQL & "  FROM movimento mv2"
        glbSQL = glbSQL & "  WHERE mv2.cdtipomovimento IN (445,453)"
        glbSQL = glbSQL & "  AND mv2.cdunidadegestora = Movimento.cdunidadegestora"
        glbSQL = glbSQL & "  AND mv2.vlmovimento > 0"
        glbSQL = glbSQL & "  AND mv2.nrsequenciaSistema = ("
        glbSQL = glbSQL & "  SELECT TOP 1 nrSequenciaSistema"
        glbSQL = glbSQL & "  FROM movimento mv3 "
        glbSQL = glbSQL & "  Where mv3.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL = glbSQL & "  AND mv3.nrSequencia = (SELECT TOP 1 nrSequenciaSistema"
        glbSQL = glbSQL & "                         FROM movimento mv4"
        glbSQL = glbSQL & "                         Where mv4.cdUnidadeGestora = Movimento.cdUnidadeGestora"
        glbSQL = glbSQL & "                         AND mv4.nrSequencia = Movimento.nrSequenciaSistema))"
        glbSQL = glbSQL & "             ORDER BY nrsequencia), DTMOVIMENTO)"
        glbSQL = glbSQL & "  Else dtMovimento END As DataMovto "

        glbSQL = glbSQL & " , cdTipoEmpenho "
        glbSQL = glbSQL & " , QueryDespesaDespesaSecundaria.cdFonteRecurso "
        'Change SQLServer - 02/07/2012
        glbSQL = glbSQL & " , Empenho.cdFornecedor"
        glbSQL = glbSQL & " , QueryFornecedor.nmFornecedor"
        ' The effective expense code is the secondary one when it is nonzero, otherwise the
        ' primary. For example, cdDespesa 12 with cdDespesaSecundaria 0 yields 12, and with
        ' cdDespesaSecundaria 30 yields 30.
        glbSQL = glbSQL & " , iif(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria) AS cdDespesa "
        'Fim - Change SQLServer - 02/07/2012
        glbSQL = glbSQL & " , dtAnoProcessoCompra"
        glbSQL = glbSQL & " , nrProcessoCompra"

        '08/06/2007
        'Change - OS 34080
        glbSQL = glbSQL & " , Movimento.nrSequenciaSubempenho AS SequenciaSubempenho"
        'End Change
        glbSQL = glbSQL & " , Movimento.cdTipoMovimento"

        ' Rows without a retention keep the movement's own ledger account. Rows with a retention
        ' take the account configured for that retention in the PPARetencao table of the database
        ' named by glbPrefixoPPA followed by PPA. The lookup uses the validity record with the
        ' latest dtVigencia not after the movement date; for example, validity rows from January
        ' and June with a movement in March select the January row.
        glbSQL = glbSQL & " , CASE"
        glbSQL = glbSQL & "    WHEN Movimento.cdRetencao = 0 THEN Movimento.cdContaContabil"
        glbSQL = glbSQL & "    ELSE (SELECT R.cdContaContabil FROM "
        glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPARetencao R "
        ' glbExercicio is inserted as text through CStr, so the unit returned by
        ' funRetornacdUGRetencao depends on the exercise value as well as on the movement's unit.
        glbSQL = glbSQL & "          WHERE R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(Movimento.cdUnidadeGestora," & CStr(glbExercicio) & ") "
        glbSQL = glbSQL & "            AND R.cdRetencao = Movimento.cdRetencao "
        glbSQL = glbSQL & "            AND "
        glbSQL = glbSQL & "                R.dtVigencia = (SELECT MAX(PPAR.dtVigencia) FROM " & glbPrefixoPPA & "PPA.dbo.PPARetencao PPAR "
        glbSQL = glbSQL & "                                 WHERE PPAR.cdUnidadeGestora = R.cdUnidadeGestora "
        glbSQL = glbSQL & "                                   AND PPAR.cdRetencao = R.cdRetencao "
        glbSQL = glbSQL & "                                   AND PPAR.dtVigencia <= Movimento.dtMovimento"
        glbSQL = glbSQL & "                               ) "
        glbSQL = glbSQL & "         ) "
        glbSQL = glbSQL & "   END AS cdContaContabil "

        glbSQL = glbSQL & " , Movimento.vlMovimento "
        glbSQL = glbSQL & " , Movimento.nrComplHistorico "
        glbSQL = glbSQL & " , Empenho.cdObjetoDespesa "
        glbSQL = glbSQL & " , cdCatEmpenho "

        glbSQL = glbSQL & " , cdOrgao "
        glbSQL = glbSQL & " , cdUnidade "
        glbSQL = glbSQL & " , Movimento.cdReceita "

        glbSQL = glbSQL & " , Empenho.cdUnidadeGestora "
        ' nrSequencia is selected only when a bank code other than 99999 is entered or
        ' optMovimentacoes(3) is chosen. The recordset's column list therefore varies with those
        ' controls, and readers must not assume the column exists otherwise.
        If Val(mskcdBanco.Text) <> 99999 Or optMovimentacoes(3).Value = True Then
            glbSQL = glbSQL & ", Movimento.nrSequencia"
        End If
        glbSQL = glbSQL & " FROM Empenho "
        glbSQL = glbSQL & "    , QueryFornecedor "
        glbSQL = glbSQL & "    , Movimento "
        glbSQL = glbSQL & "    , QueryDespesaDespesaSecundaria "
        ' With a unit code of 9000 or above, the UnidadeGestora table is joined so that its
        ' idFormaContabilizacao can choose the supplier's unit further down; below 9000 the table
        ' is not referenced.
        If Val(mskcdUG.Text) >= 9000 Then glbSQL = glbSQL & ", UnidadeGestora"
        ' locAnoMvto is concatenated as a bare value, so it must hold a numeric year.
        glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & locAnoMvto
        glbSQL = glbSQL & "   AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
        glbSQL = glbSQL & "   AND Movimento.nrEmpenho = Empenho.nrEmpenho"
        ' Only positive movements with idEmpenho 1 and a nonnegative sub-commitment sequence are
        ' considered.
        glbSQL = glbSQL & "   AND Movimento.nrSequenciaSubempenho >= 0"
        glbSQL = glbSQL & "   AND Movimento.idEmpenho = 1"
        glbSQL = glbSQL & "   AND Movimento.vlMovimento > 0"
        ' With optMovimentacoes(3), the type set narrows to 445 and 446, and the system history
        ' must be 445, 446, 530 or 531. Otherwise types 445, 446, 472 and 473 are admitted with no
        ' history restriction at this point.
        If optMovimentacoes(3).Value Then
            glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento = 445 Or Movimento.cdTipoMovimento = 446)"
            glbSQL = glbSQL & " AND (cdHistoricoSistema = 445 "
            glbSQL = glbSQL & "      OR cdHistoricoSistema = 446 "
            glbSQL = glbSQL & "      OR cdHistoricoSistema = 530 "
            glbSQL = glbSQL & "      OR cdHistoricoSistema = 531"
            glbSQL = glbSQL & "     )"
        Else
            glbSQL = glbSQL & " AND Movimento.cdTipoMovimento IN (445,446,472,473)"
        End If

        glbSQL = glbSQL & "    AND Empenho.cdFornecedor = QueryFornecedor.cdFornecedor"

        ' The commitment's effective expense code and the movement's effective expense code must
        ' both equal the same QueryDespesaDespesaSecundaria row. A movement whose effective code
        ' differs from its commitment's therefore drops out.
        glbSQL = glbSQL & "    AND QueryDespesaDespesaSecundaria.cdDespesa ="
        glbSQL = glbSQL & "        IIF(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria)"

        glbSQL = glbSQL & "    AND QueryDespesaDespesaSecundaria.cdDespesa ="
        glbSQL = glbSQL & "        IIF(Movimento.cdDespesaSecundaria = 0, Movimento.cdDespesa, Movimento.cdDespesaSecundaria)"

        ' The movement's supplier must match its commitment's supplier, since both are joined to
        ' the same QueryFornecedor row.
        glbSQL = glbSQL & "    AND Movimento.cdFornecedor = QueryFornecedor.cdFornecedor"

        If clsGrupoUnidadeGestora.Consolidado = False Then
            ' inGrupoUnidadeGestora is appended directly after IN, so it must already carry its
            ' own parentheses. When the group is consolidated, no unit restriction is added.
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
        End If

        ' For units 9000 and above, suppliers are matched in the movement's own unit when that
        ' unit has idFormaContabilizacao 2, and in locCdUG otherwise. Below 9000, locCdUG is
        ' always used.
        If Val(mskcdUG.Text) >= 9000 Then
            glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = UnidadeGestora.cdUnidadeGestora"
            glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = "
            glbSQL = glbSQL & "     IIF(UnidadeGestora.idFormaContabilizacao = 2, Movimento.cdUnidadeGestora, " & locCdUG & ")"
        Else
            glbSQL = glbSQL & " AND QueryFornecedor.cdUnidadeGestora = " & locCdUG
        End If

        ' The application filter is nested inside the resource-source filter. It applies only when
        ' a specific source is chosen, applications are in use, and the unmasked application code
        ' is not glfTodosCodigoAplicacao; the value compared is glfIdCodigoAplicacao, not the box
        ' text.
        If Val(mskcdFonteRecurso.Text) <> glfTodasFonteRecurso Then
            glbSQL = glbSQL & " AND querydespesadespesasecundaria.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)

            If glbidUtilizaAplicacao <> enuidAplicacao.Nenhum Then
                If supTiraMascara(mskcdAplicacao.Text, glfNivelRetorno) <> glfTodosCodigoAplicacao Then
                    glbSQL = glbSQL & " And Empenho.cdAplicacao = " & Val(glfIdCodigoAplicacao)
                End If
            End If
        End If

        ' Each numeric filter below is added only when its box differs from a fixed value (99,
        ' 999, 9999 or 99999), so entering exactly that value leaves the field unfiltered. Val
        ' turns empty or non-numeric text into 0, which does add a filter for code 0.
        If Val(mskcdFuncao.Text) <> 99 Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdFuncao = " & Val(mskcdFuncao.Text)
        End If

        If Val(mskcdSubfuncao.Text) <> 999 Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdPrograma = " & Val(mskcdSubfuncao.Text)
        End If

        If Val(mskcdBanco.Text) <> 99999 Then
            ' The bank code filters the stored Movimento.cdContaContabil, not the account derived
            ' by the CASE above, so retention rows are matched by the account recorded on the
            ' movement itself.
            glbSQL = glbSQL & " AND Movimento.cdContaContabil = " & Val(mskcdBanco.Text)
        End If

        If Val(mskcdOrgao.Text) <> 99 Then
            glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
        End If

        ' The value that skips the unit filter depends on the mask length: 99 when
        ' glbTamMascaraUnidade is 2, and 999 otherwise.
        If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade <> 2, 999, 99) Then
            glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
        End If

        If glbUsaDepartamento Then
            ' Departments use the same scheme, and only when glbUsaDepartamento is set: mask
            ' length 2 gives 99, length 3 gives 999, and any other length gives 9999.
            If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento <> 2, If(glbTamMascaraDepartamento <> 3, 9999, 999), 99) Then
                glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
            End If
        End If

        If Val(mskcdDestino.Text) <> 99 Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDestino = " & Val(mskcdDestino.Text)
        End If

        If Val(mskcdProjAtividade.Text) <> 9999 Then
            glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
        End If

        ' The category list is restricted only when the number of selected items differs from the
        ' item count; funCategoriaEmpenhoSelecionada(2) supplies the IN list.
        If lstCategoriaEmpenho.ListCount <> lstCategoriaEmpenho.SelCount Then
            glbSQL = glbSQL & " AND cdCatEmpenho in (" & funCategoriaEmpenhoSelecionada(2) & ") "
        End If

        ' The three check boxes map to cdTipoEmpenho values 1, 2 and 3, and seven of the eight
        ' combinations add a condition. For example, the first two checked with the third clear
        ' gives cdTipoEmpenho < 3, while all three unchecked matches no branch and adds no type
        ' filter.
        If chkOrdinario.Value = CheckBoxConstants.vbChecked And chkGlobal.Value = CheckBoxConstants.vbChecked And chkEstimativa.Value = CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & " AND cdTipoEmpenho < 4 "
        ElseIf chkOrdinario.Value = CheckBoxConstants.vbChecked And chkGlobal.Value = CheckBoxConstants.vbChecked And chkEstimativa.Value = CheckBoxConstants.vbUnchecked Then
            glbSQL = glbSQL & " AND cdTipoEmpenho < 3 "
        ElseIf chkOrdinario.Value = CheckBoxConstants.vbChecked And chkGlobal.Value = CheckBoxConstants.vbUnchecked And chkEstimativa.Value = CheckBoxConstants.vbUnchecked Then
            glbSQL = glbSQL & " AND cdTipoEmpenho = 1 "
        ElseIf chkOrdinario.Value = CheckBoxConstants.vbUnchecked And chkGlobal.Value = CheckBoxConstants.vbUnchecked And chkEstimativa.Value = CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & " AND cdTipoEmpenho = 3 "
        ElseIf chkOrdinario.Value = CheckBoxConstants.vbUnchecked And chkGlobal.Value = CheckBoxConstants.vbChecked And chkEstimativa.Value = CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & " AND (cdTipoEmpenho = 3 Or cdTipoEmpenho = 2) "
        ElseIf chkOrdinario.Value = CheckBoxConstants.vbUnchecked And chkGlobal.Value = CheckBoxConstants.vbChecked And chkEstimativa.Value = CheckBoxConstants.vbUnchecked Then
            glbSQL = glbSQL & " AND cdTipoEmpenho = 2 "
        ElseIf chkOrdinario.Value = CheckBoxConstants.vbChecked And chkGlobal.Value = CheckBoxConstants.vbUnchecked And chkEstimativa.Value = CheckBoxConstants.vbChecked Then
            glbSQL = glbSQL & " AND (cdTipoEmpenho = 1 Or cdTipoEmpenho = 3) "
        End If

        ' When funTodasNaturezaDespesa returns True, this block is skipped and
        ' parIDsNaturezaDespesa is not used.
        If funTodasNaturezaDespesa() = False Then
            glbSQL = glbSQL & " AND idNaturezaDespesa IN (" & parIDsNaturezaDespesa & ")"
        End If

        ' This block is ANDed with the type filter above, so a row must satisfy both. For example,
        ' in the default branch a type 472 row survives only when cdHistoricoSistema is 455 or
        ' 456, while type 445 or 446 rows pass this block unconditionally.
        glbSQL = glbSQL & " and Movimento.vlMovimento > 0 AND"
        glbSQL = glbSQL & " ((Movimento.cdTipoMovimento = 453 AND Movimento.cdHistoricoPadrao <> 576)OR"
        glbSQL = glbSQL & "  (Movimento.cdTipoMovimento = 454 AND Movimento.cdHistoricoPadrao <> 577)OR"
        glbSQL = glbSQL & "  (Movimento.cdTipoMovimento BETWEEN 472 AND 473 AND Movimento.cdHistoricoSistema BETWEEN 455 AND 456)OR"
        glbSQL = glbSQL & " (Movimento.cdTipoMovimento BETWEEN 445 AND 446))"

        glbSQL = glbSQL & " )MOVTO "
        ' Dates are written between # delimiters in a fixed month/day/year format, so the range
        ' does not depend on regional settings. BETWEEN makes both ends inclusive, and the range
        ' is tested against the derived DataMovto, not the stored date.
        glbSQL = glbSQL & " WHERE MOVTO.DataMovto Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"

        ' The first sort key follows whichever optQuebra button is set, and the same tail of keys
        ' follows it. If none of optQuebra(0) to optQuebra(3) is set, no ORDER BY is added.
        If optQuebra(0).Value = True Then
            glbSQL = glbSQL & " ORDER BY MOVTO.DataMovto, nmFornecedor, MOVTO.idEmpenho,MOVTO.nrEmpenho,MOVTO.cdRetencao, MOVTO.SequenciaSubempenho"
        ElseIf optQuebra(1).Value = True Then
            glbSQL = glbSQL & " ORDER BY MOVTO.cdFonteRecurso, MOVTO.DataMovto, nmFornecedor, MOVTO.idEmpenho,MOVTO.nrEmpenho,MOVTO.cdRetencao,MOVTO.SequenciaSubempenho"
        ElseIf optQuebra(2).Value = True Then
            glbSQL = glbSQL & " ORDER BY cdOrgao, MOVTO.DataMovto, nmFornecedor, MOVTO.idEmpenho,MOVTO.nrEmpenho,MOVTO.cdRetencao, MOVTO.SequenciaSubempenho"
        ElseIf optQuebra(3).Value = True Then
            glbSQL = glbSQL & " ORDER BY MOVTO.cdContaContabil, MOVTO.DataMovto, nmFornecedor, MOVTO.idEmpenho,MOVTO.nrEmpenho,MOVTO.cdRetencao,MOVTO.SequenciaSubempenho"
        End If

        ' The Boolean result of supCreateRecordset gates the second query, so a failed first query
        ' also leaves snpMvtoRetencao unloaded by this call.
        If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinamico, glbPlataforma, snpRelatorio) Then

            ' The retention query runs only with a bank code other than 99999 or with
            ' optMovimentacoes(1) selected, an index different from the optMovimentacoes(3) tested
            ' while building the first query.
            If (Val(mskcdBanco.Text) <> 99999) Or (optMovimentacoes(1).Value = True) Then

                ' This query returns movements with system history 455 or 456, their
                ' nrSequenciaSistema, and the same derived date and account as the first query. It
                ' is joined to the commitment and expense views but not to suppliers, and it
                ' applies no bank-code filter.
                glbSQL = "SELECT * FROM (SELECT nrSequenciaSistema, Empenho.dtAnoEmissao, Empenho.nrEmpenho,"

                glbSQL = glbSQL & " nrSequenciaSubempenho AS SequenciaSubempenho,Movimento.cdTipoMovimento,Movimento.cdRetencao"
                glbSQL = glbSQL & ",CASE WHEN Movimento.cdhistoricosistema IN (455)"
                glbSQL = glbSQL & " AND Movimento.CDTIPOMOVIMENTO IN (445,453)"
                glbSQL = glbSQL & " THEN COALESCE((SELECT TOP 1 mv2.dtmovimento"
                glbSQL = glbSQL & "                FROM movimento mv2"
                glbSQL = glbSQL & "                WHERE mv2.cdtipomovimento IN (445,453)"
                glbSQL = glbSQL & "                AND mv2.cdunidadegestora = Movimento.cdunidadegestora"
                glbSQL = glbSQL & "                AND mv2.vlmovimento > 0"
                glbSQL = glbSQL & "                AND mv2.nrsequenciaSistema = ("
                glbSQL = glbSQL & "                SELECT TOP 1 nrSequenciaSistema"
                glbSQL = glbSQL & "                FROM movimento mv3"
                glbSQL = glbSQL & "                Where mv3.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "                AND mv3.nrSequencia = Movimento.nrSequenciaSistema)"
                glbSQL = glbSQL & "                ORDER BY mv2.nrsequencia"
                glbSQL = glbSQL & "                ), DTMOVIMENTO)"
                glbSQL = glbSQL & "  WHEN Movimento.cdhistoricosistema IN (456)"
                glbSQL = glbSQL & "  AND Movimento.CDTIPOMOVIMENTO IN (446,454)"
                glbSQL = glbSQL & "  THEN COALESCE(("
                glbSQL = glbSQL & "  SELECT TOP 1 mv2.dtmovimento"
                glbSQL = glbSQL & "  FROM movimento mv2"
                glbSQL = glbSQL & "  WHERE mv2.cdtipomovimento IN (445,453)"
                glbSQL = glbSQL & "  AND mv2.cdunidadegestora = Movimento.cdunidadegestora"
                glbSQL = glbSQL & "  AND mv2.vlmovimento > 0"
                glbSQL = glbSQL & "  AND mv2.nrsequenciaSistema = ("
                glbSQL = glbSQL & "  SELECT TOP 1 nrSequenciaSistema"
                glbSQL = glbSQL & "  FROM movimento mv3 "
                glbSQL = glbSQL & "  Where mv3.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "  AND mv3.nrSequencia = (SELECT TOP 1 nrSequenciaSistema"
                glbSQL = glbSQL & "                         FROM movimento mv4"
                glbSQL = glbSQL & "                         Where mv4.cdUnidadeGestora = Movimento.cdUnidadeGestora"
                glbSQL = glbSQL & "                         AND mv4.nrSequencia = Movimento.nrSequenciaSistema))"
                glbSQL = glbSQL & "             ORDER BY nrsequencia), DTMOVIMENTO)"
                ' Here the derived date is aliased dtMovimento, so the outer MOVTO2.dtMovimento
                ' filter, and any reader of that column, sees the derived date rather than the
                ' stored one.
                glbSQL = glbSQL & "  Else dtMovimento END As dtMovimento, "

                glbSQL = glbSQL & "   CASE"
                glbSQL = glbSQL & "    WHEN Movimento.cdRetencao = 0 THEN Movimento.cdContaContabil"
                glbSQL = glbSQL & "    ELSE (SELECT R.cdContaContabil FROM "
                glbSQL = glbSQL & glbPrefixoPPA & "PPA.dbo.PPARetencao R "
                glbSQL = glbSQL & "          WHERE R.cdUnidadeGestora = " & glbPrefixoPPA & "PPA.dbo.funRetornacdUGRetencao(Movimento.cdUnidadeGestora," & CStr(glbExercicio) & ") "
                glbSQL = glbSQL & "            AND R.cdRetencao = Movimento.cdRetencao "
                glbSQL = glbSQL & "            AND "
                glbSQL = glbSQL & "                R.dtVigencia = (SELECT MAX(PPAR.dtVigencia) FROM " & glbPrefixoPPA & "PPA.dbo.PPARetencao PPAR "
                glbSQL = glbSQL & "                                 WHERE PPAR.cdUnidadeGestora = R.cdUnidadeGestora "
                glbSQL = glbSQL & "                                   AND PPAR.cdRetencao = R.cdRetencao "
                glbSQL = glbSQL & "                                   AND PPAR.dtVigencia <= Movimento.dtMovimento"
                glbSQL = glbSQL & "                               ) "
                glbSQL = glbSQL & "         ) "
                glbSQL = glbSQL & "   END AS cdContaContabil "

                glbSQL = glbSQL & " ,vlMovimento, nrComplHistorico, cdReceita,"
                glbSQL = glbSQL & " Movimento.cdUnidadeGestora"

                glbSQL = glbSQL & " FROM Movimento, Empenho, QueryDespesaDespesaSecundaria"

                ' Same year, idEmpenho, sub-commitment and positive-value restrictions as the
                ' first query.
                glbSQL = glbSQL & " WHERE Movimento.dtAnoEmissao = " & locAnoMvto
                glbSQL = glbSQL & " AND Movimento.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & " AND Movimento.nrEmpenho = Empenho.nrEmpenho"
                glbSQL = glbSQL & " AND Movimento.nrSequenciaSubempenho >= 0"
                glbSQL = glbSQL & " AND Movimento.idEmpenho = 1"
                glbSQL = glbSQL & " AND Movimento.vlMovimento > 0"
                glbSQL = glbSQL & " AND (Movimento.cdTipoMovimento = 445 Or Movimento.cdTipoMovimento = 446 or Movimento.cdTipoMovimento = 472 Or Movimento.cdTipoMovimento = 473)"
                glbSQL = glbSQL & " AND cdHistoricoSistema BETWEEN 455 AND 456"

                glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDespesa ="
                glbSQL = glbSQL & " IIF(Empenho.cdDespesaSecundaria = 0, Empenho.cdDespesa, Empenho.cdDespesaSecundaria)"

                ' The movement and the commitment must also share cdUnidadeGestora in this query.
                glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora = Empenho.cdUnidadeGestora "

                If clsGrupoUnidadeGestora.Consolidado = False Then
                    glbSQL = glbSQL & " AND Movimento.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
                End If

                ' The filters from here to the nature list repeat the first query's rules,
                ' including the fixed skip values and the nesting of the application filter under
                ' the resource source, so a change to one copy must be mirrored in the other.
                If Val(mskcdFonteRecurso.Text) <> glfTodasFonteRecurso Then
                    glbSQL = glbSQL & " AND querydespesadespesasecundaria.cdFonteRecurso = " & Val(mskcdFonteRecurso.Text)

                    If glbidUtilizaAplicacao <> enuidAplicacao.Nenhum Then
                        If supTiraMascara(mskcdAplicacao.Text, glfNivelRetorno) <> glfTodosCodigoAplicacao Then
                            glbSQL = glbSQL & " And Empenho.cdAplicacao = " & Val(glfIdCodigoAplicacao)
                        End If
                    End If
                End If

                If Val(mskcdFuncao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdFuncao = " & Val(mskcdFuncao.Text)
                End If

                If Val(mskcdSubfuncao.Text) <> 999 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdPrograma = " & Val(mskcdSubfuncao.Text)
                End If

                If Val(mskcdOrgao.Text) <> 99 Then
                    glbSQL = glbSQL & " AND cdOrgao = " & Val(mskcdOrgao.Text)
                End If

                If Val(mskcdUnidade.Text) <> If(glbTamMascaraUnidade <> 2, 999, 99) Then
                    glbSQL = glbSQL & " AND cdUnidade = " & Val(mskcdUnidade.Text)
                End If

                If glbUsaDepartamento Then
                    If Val(mskcdDepartamento.Text) <> If(glbTamMascaraDepartamento <> 2, If(glbTamMascaraDepartamento <> 3, 9999, 999), 99) Then
                        glbSQL = glbSQL & " AND cdDepartamento = " & Val(mskcdDepartamento.Text)
                    End If
                End If

                If Val(mskcdDestino.Text) <> 99 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdDestino = " & Val(mskcdDestino.Text)
                End If

                If Val(mskcdProjAtividade.Text) <> 9999 Then
                    glbSQL = glbSQL & " AND QueryDespesaDespesaSecundaria.cdProjetoAtividade = " & Val(mskcdProjAtividade.Text)
                End If

                If lstCategoriaEmpenho.ListCount <> lstCategoriaEmpenho.SelCount Then
                    glbSQL = glbSQL & " AND cdCatEmpenho in (" & funCategoriaEmpenhoSelecionada(2) & ") "
                End If


                If chkOrdinario.Value = CheckBoxConstants.vbChecked And chkGlobal.Value = CheckBoxConstants.vbChecked And chkEstimativa.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho < 4 "
                ElseIf chkOrdinario.Value = CheckBoxConstants.vbChecked And chkGlobal.Value = CheckBoxConstants.vbChecked And chkEstimativa.Value = CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho < 3 "
                ElseIf chkOrdinario.Value = CheckBoxConstants.vbChecked And chkGlobal.Value = CheckBoxConstants.vbUnchecked And chkEstimativa.Value = CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho = 1 "
                ElseIf chkOrdinario.Value = CheckBoxConstants.vbUnchecked And chkGlobal.Value = CheckBoxConstants.vbUnchecked And chkEstimativa.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho = 3 "
                ElseIf chkOrdinario.Value = CheckBoxConstants.vbUnchecked And chkGlobal.Value = CheckBoxConstants.vbChecked And chkEstimativa.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & " AND (cdTipoEmpenho = 3 Or cdTipoEmpenho = 2) "
                ElseIf chkOrdinario.Value = CheckBoxConstants.vbUnchecked And chkGlobal.Value = CheckBoxConstants.vbChecked And chkEstimativa.Value = CheckBoxConstants.vbUnchecked Then
                    glbSQL = glbSQL & " AND cdTipoEmpenho = 2 "
                ElseIf chkOrdinario.Value = CheckBoxConstants.vbChecked And chkGlobal.Value = CheckBoxConstants.vbUnchecked And chkEstimativa.Value = CheckBoxConstants.vbChecked Then
                    glbSQL = glbSQL & " AND (cdTipoEmpenho = 1 Or cdTipoEmpenho = 3) "
                End If

                If funTodasNaturezaDespesa() = False Then
                    glbSQL = glbSQL & " AND idNaturezaDespesa IN (" & parIDsNaturezaDespesa & ")"
                End If

                glbSQL = glbSQL & " ) MOVTO2"

                glbSQL = glbSQL & " WHERE MOVTO2.dtMovimento Between #" & VB6Methods.Format6(locdtInicial, "mm/dd/yyyy", 0, 0) & "# And #" & VB6Methods.Format6(locdtFinal, "mm/dd/yyyy", 0, 0) & "#"
                ' Sorting by unit, year, commitment number and sub-commitment sequence keeps rows
                ' of one commitment adjacent, independent of the optQuebra order used by the first
                ' query.
                glbSQL = glbSQL & " ORDER BY MOVTO2.cdUnidadeGestora, MOVTO2.dtAnoEmissao,"
                glbSQL = glbSQL & " MOVTO2.nrEmpenho, MOVTO2.SequenciaSubempenho"

                ' The result lands in snpMvtoRetencao. When this branch is not reached, this call
                ' leaves that recordset untouched, holding whatever it held before.
                If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.Dinamico, glbPlataforma, snpMvtoRetencao) Then
                End If
            End If
        End If

    End Sub

End Class
