Imports GARMETIX.Financeira.Dominio
Partial Public Class frmRelacionaNaturezasSIOPS
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Fills the "links already made" grid for the nature code typed in mskcdNaturezaSIOPS. Both
    ''' branches alias their columns as cdConta, cdNatureza and dsConta, so one grid layout serves
    ''' both revenue and expense rows.
    ''' </summary>
    Private Sub subCarregaNaturezasVinculadas()

        If cboTipoNatureza.ListIndex = 0 Then
            glbSQL = "SELECT DATAVIEW_RECEITA.cdReceita cdConta, DATAVIEW_RECEITA.cdNaturezaReceita cdNatureza, DATAVIEW_RECEITA.dsNaturezaReceita dsConta"
            glbSQL = glbSQL & " FROM " & glbPrefixoPPA & "PPA.dbo.NATUREZARECEITASIOPS NatSIOPS, DATAVIEW_RECEITA"
            glbSQL = glbSQL & "    , " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaRelacSIOPS"
            ' The revenue branch joins the SIOPS revenue nature, its relation table and
            ' DATAVIEW_RECEITA, matching the typed code exactly as masked text.
            glbSQL = glbSQL & " WHERE NatSIOPS.cdNaturezaReceitaSIOPS = " & funSQLAjustaString(Me.mskcdNaturezaSIOPS.Text)
            glbSQL = glbSQL & "   AND DATAVIEW_RECEITA.cdReceita = NaturezaReceitaRelacSIOPS.cdReceita"
            glbSQL = glbSQL & "   AND NatSIOPS.cdNaturezaReceitaSIOPS = NaturezaReceitaRelacSIOPS.cdNaturezaReceitaSIOPS"
            glbSQL = glbSQL & "   AND NATSIOPS.idNaturezaReceitaVigenciaSIOPS = NaturezaReceitaRelacSIOPS.idNaturezaReceitaVigenciaSIOPS"
            ' Only natures with idSituacao 0 and type 'A' can match; other rows of the same code
            ' are ignored.
            glbSQL = glbSQL & "   AND NatSIOPS.idSituacao = 0"
            glbSQL = glbSQL & "   AND NatSIOPS.idTipoNaturezaReceitaSIOPS = 'A'"
            ' This correlated subquery keeps, per code, STN code and vigência id, only the latest
            ' dtVigencia not later than the cutoff. For example, a combo value of 03 yields day 01
            ' of month 03 of glbExercicio, so a row dated later in that year is skipped.
            glbSQL = glbSQL & "   AND NatSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
            glbSQL = glbSQL & "                     FROM " & glbPrefixoPPA & "PPA.dbo.NaturezareceitaSIOPS aux"
            glbSQL = glbSQL & "                     WHERE aux.cdNaturezaReceitaSIOPS = NatSIOPS.cdNaturezaReceitaSIOPS"
            glbSQL = glbSQL & "                       AND aux.cdNaturezaReceitaSIOPSSTN = NatSIOPS.cdNaturezaReceitaSIOPSSTN"
            glbSQL = glbSQL & "                       AND aux.idNaturezaReceitaVigenciaSIOPS = NatSIOPS.idNaturezaReceitaVigenciaSIOPS"
            glbSQL = glbSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
            ' The same latest-not-after-cutoff rule is applied to the relation rows, grouped per
            ' revenue account and vigência id, so an account keeps only its most recent mapping.
            glbSQL = glbSQL & "   AND NaturezaReceitaRelacSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
            glbSQL = glbSQL & "                     FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaRelacSIOPS aux"
            glbSQL = glbSQL & "                     WHERE aux.cdReceita = NaturezaReceitaRelacSIOPS.cdReceita"
            glbSQL = glbSQL & "                       AND aux.idNaturezaReceitaVigenciaSIOPS = NaturezaReceitaRelacSIOPS.idNaturezaReceitaVigenciaSIOPS"
            glbSQL = glbSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
            ' Restricts the relation to the largest vigência id among the vigência rows whose
            ' dtReferencia is at or before the cutoff. If no such row exists, MAX yields NULL and
            ' nothing matches.
            glbSQL = glbSQL & " AND NaturezaReceitaRelacSIOPS.idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
            glbSQL = glbSQL & "                                                                 FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
            glbSQL = glbSQL & "                                                                 WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
            glbSQL = glbSQL & " ORDER BY DATAVIEW_RECEITA.cdReceita"
        Else
            ' The expense branch reads from DATAVIEW_DESPESA_DESPESASECUNDARIA, which exposes both
            ' cdDespesa and cdDespesaPrincipal used below.
            glbSQL = "SELECT DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa cdConta, DATAVIEW_DESPESA_DESPESASECUNDARIA.cdNaturezaDespesa cdNatureza, DATAVIEW_DESPESA_DESPESASECUNDARIA.dsNaturezaDespesa dsConta"
            glbSQL = glbSQL & " FROM DATAVIEW_DESPESA_DESPESASECUNDARIA"
            glbSQL = glbSQL & "    , " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS"
            glbSQL = glbSQL & "    , " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS"
            glbSQL = glbSQL & "   WHERE NaturezaDespesaRelacSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
            glbSQL = glbSQL & "                                                 FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaRelacSIOPS aux"
            glbSQL = glbSQL & "                                                 WHERE aux.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"
            glbSQL = glbSQL & "                                                   AND aux.idNaturezaDespesaVigenciaSIOPS = NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS"
            glbSQL = glbSQL & "                                                   AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

            ' When the nature code's first level is 8, the code is not compared directly. Instead,
            ' accounts are matched through RelLRFGastosSaude rows with idTipo 2 and idNivel equal
            ' to the code's last character. For example, a code ending in 3 gives idNivel = 3, and
            ' a non-digit last character gives 0 through Val.
            If funRetornaNivel(Me.mskcdNaturezaSIOPS.Text, 1) = 8 Then
                ' The scalar subquery is non-null when either the account itself or its principal
                ' account has a qualifying row. UNION drops the duplicate 1, so the subquery
                ' returns at most one row and stays a valid scalar.
                glbSQL = glbSQL & "   AND (SELECT TOP 1 1"
                glbSQL = glbSQL & "        FROM RelLRFGastosSaude"
                glbSQL = glbSQL & "        WHERE cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa"
                glbSQL = glbSQL & "          AND idTipo = 2 "
                glbSQL = glbSQL & "          AND idNivel = " & Val(Strings.Right(Me.mskcdNaturezaSIOPS.Text, 1))
                glbSQL = glbSQL & "        UNION "
                glbSQL = glbSQL & "        SELECT TOP 1 1"
                glbSQL = glbSQL & "        FROM RelLRFGastosSaude"
                glbSQL = glbSQL & "        WHERE cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal"
                glbSQL = glbSQL & "          AND idTipo = 2"
                glbSQL = glbSQL & "          AND idNivel = " & Val(Strings.Right(Me.mskcdNaturezaSIOPS.Text, 1))
                glbSQL = glbSQL & "          ) IS NOT NULL"
            Else
                ' All other expense codes must equal the relation's SIOPS code exactly.
                glbSQL = glbSQL & "   AND NaturezaDespesaRelacSIOPS.cdNaturezaDespesaSIOPS = " & funSQLAjustaString(Me.mskcdNaturezaSIOPS.Text)
            End If

            glbSQL = glbSQL & "   AND DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa = NaturezaDespesaRelacSIOPS.cdDespesa"

            ' The SIOPS expense nature is joined on both the vigência id and the code, with the
            ' same situation 0 and type 'A' filters as the revenue side.
            glbSQL = glbSQL & "   AND NaturezaDespesaRelacSIOPS.idNaturezaDespesaVigenciaSIOPS = NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS"
            glbSQL = glbSQL & "   AND NaturezaDespesaSIOPS.idTipoNaturezaDespesaSIOPS = 'A'"
            glbSQL = glbSQL & "   AND NaturezaDespesaRelacSIOPS.cdNaturezaDespesaSIOPS = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS "
            glbSQL = glbSQL & "   AND NaturezaDespesaSIOPS.idSituacao = 0"
            glbSQL = glbSQL & "   AND NaturezaDespesaSIOPS.dtVigencia = (SELECT max(aux.dtVigencia)"
            glbSQL = glbSQL & "                     FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaSIOPS aux"
            glbSQL = glbSQL & "                     WHERE aux.cdNaturezaDespesaSIOPS = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS"
            glbSQL = glbSQL & "                       AND aux.idNaturezaDespesaVigenciaSIOPS = NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS"
            glbSQL = glbSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
            ' As on the revenue side, only the highest vigência id with dtReferencia at or before
            ' the cutoff is accepted.
            glbSQL = glbSQL & "   AND NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
            glbSQL = glbSQL & "                                         FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
            glbSQL = glbSQL & "                                         WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

            ' Regardless of level, every expense account listed must itself, or through its
            ' principal, appear in RelLRFGastosSaude with idTipo 2. In the level-8 case this check
            ' is looser than the one above, so it adds nothing there.
            glbSQL = glbSQL & "   AND (SELECT TOP 1 1"
            glbSQL = glbSQL & "        FROM RelLRFGastosSaude"
            glbSQL = glbSQL & "        WHERE cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa"
            glbSQL = glbSQL & "          AND idTipo = 2 "
            glbSQL = glbSQL & "        UNION "
            glbSQL = glbSQL & "        SELECT TOP 1 1"
            glbSQL = glbSQL & "        FROM RelLRFGastosSaude"
            glbSQL = glbSQL & "        WHERE cdReduzido = DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesaPrincipal"
            glbSQL = glbSQL & "          AND idTipo = 2) IS NOT NULL"

            glbSQL = glbSQL & " ORDER BY DATAVIEW_DESPESA_DESPESASECUNDARIA.cdDespesa"
        End If

        ' The grid is emptied first so rows from a previous nature never mix with the new result;
        ' Atualiza then redraws it.
        Me.glfGridRelecionamentosEfetuados.Dados.DeleteAll()
        CarregaSQL_Mvto(glbSQL, Me.glfGridRelecionamentosEfetuados.Dados, False)
        Me.glfGridRelecionamentosEfetuados.Atualiza()
        ' An empty result shows a branch-specific warning and sends focus back to the nature field
        ' for another entry.
        If Me.glfGridRelecionamentosEfetuados.Dados.Count = 0 Then
            If cboTipoNatureza.ListIndex = 0 Then
                supSMsgBox("Para esta Natureza de Receita do SIOPS não existem Receitas da Entidade relacionadas.", MB_ICONEXCLAMATION)
            Else
                supSMsgBox("Para esta Natureza de Despesa do SIOPS não existem Despesas da Entidade relacionadas.", MB_ICONEXCLAMATION)
            End If
            supVoltaCampo(Me.mskcdNaturezaSIOPS)
        End If
    End Sub

    ''' <summary>
    ''' Opens the SIOPS nature lookup, passing 1 for revenue and 2 for expense along with the
    ''' reference combo value. On confirmation, the chosen code goes into the current row's
    ''' cdNaturezaSIOPS and the cell, and a TAB moves the cursor on. On cancel, a Home key is sent
    ''' instead.
    ''' </summary>
    Public Sub subClickConsultacdNaturezaSIOPS()
        'Consulta a Natureza SIOPS
        Dim varNaturezaSIOPS As String = ""
        If fugConsultaNaturezaRelacionaSIOPS(If(cboTipoNatureza.ListIndex = 0, 1, 2), fugRetornaValorCombo(cboDtBimestreReferencia), varNaturezaSIOPS, False) Then
            Me.glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaSIOPS").AsString = varNaturezaSIOPS
            Me.glfGridRelacionamentoEntidade.PreencheCelulaAtiva(Me.glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaSIOPS").AsString)
            Me.glfGridRelacionamentoEntidade.AtualizaLinha(Me.trgRelacionamentoEntidade.ReferenceRow)
            SendKeys("{TAB}", False)
        Else
            SendKeys("{Home}", False)
        End If
    End Sub

    ''' <summary>
    ''' Pads the typed digits with zeros to the mask's digit count and formats them with
    ''' supEditaMascara. It then looks up the active nature valid at the cutoff. Returns True only
    ''' when the nature is found, its first level equals that of the row's own cdNatureza, and the
    ''' row has been updated. A failed query, a missing nature or a category mismatch all leave the
    ''' default False. Because the parameter is ByRef, the caller's variable receives the padded
    ''' value.
    ''' </summary>
    Private Function LostFocus_cdNaturezaSIOPS(ByRef parNivelNaturezaSIOPS As String) As Boolean
        Dim prfRecordset = New RecordSetFinanceira
        If cboTipoNatureza.ListIndex = 0 Then
            ' The revenue mask holds 10 digits once the dots are removed. For example, "11"
            ' becomes "1100000000" before masking.
            While VBLibrary.VB6Methods.Len6(parNivelNaturezaSIOPS) < VBLibrary.VB6Methods.Len6(Replace("#.#.##.##.##.##", ".", ""))
                parNivelNaturezaSIOPS = parNivelNaturezaSIOPS & "0"
            End While

            glbSQL = "SELECT cdNaturezaReceitaSIOPS cdNaturezaSIOPS, dsNaturezaReceitaSIOPS dsNaturezaSIOPS, idNaturezaReceitaVigenciaSIOPS"
            glbSQL = glbSQL & " FROM NaturezaReceitaSIOPS"
            glbSQL = glbSQL & " WHERE cdNaturezaReceitaSIOPS = " & funSQLAjustaString(supEditaMascara(parNivelNaturezaSIOPS, "#.#.##.##.##.##"))
            glbSQL = glbSQL & " AND idTipoNaturezaReceitaSIOPS = 'A'"
            glbSQL = glbSQL & "   AND idSituacao = 0"
            glbSQL = glbSQL & "   AND idNaturezaReceitaVigenciaSIOPS = (SELECT MAX(idNaturezaReceitaVigenciaSIOPS) "
            glbSQL = glbSQL & "                                         FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaReceitaVigenciaSIOPS vigencia"
            glbSQL = glbSQL & "                                         WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

            glbSQL = glbSQL & "   AND dtVigencia = (SELECT max(aux.dtVigencia)"
            glbSQL = glbSQL & "                     FROM NaturezareceitaSIOPS aux"
            glbSQL = glbSQL & "                     WHERE aux.cdNaturezaReceitaSIOPS = NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPS"
            glbSQL = glbSQL & "                       AND aux.cdNaturezaReceitaSIOPSSTN = NaturezaReceitaSIOPS.cdNaturezaReceitaSIOPSSTN"
            glbSQL = glbSQL & "                       AND aux.idNaturezaReceitaVigenciaSIOPS = NaturezaReceitaSIOPS.idNaturezaReceitaVigenciaSIOPS"
            glbSQL = glbSQL & "                        AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

        Else

            ' Expense codes starting with 8 use the longer 12-digit mask; all others use the
            ' 10-digit one, both for padding and for formatting the WHERE value.
            If Val(Strings.Left(parNivelNaturezaSIOPS, 1)) = 8 Then
                While VBLibrary.VB6Methods.Len6(parNivelNaturezaSIOPS) < VBLibrary.VB6Methods.Len6(Replace("#.#.##.##.##.##.##", ".", ""))
                    parNivelNaturezaSIOPS = parNivelNaturezaSIOPS & "0"
                End While

            Else
                While VBLibrary.VB6Methods.Len6(parNivelNaturezaSIOPS) < VBLibrary.VB6Methods.Len6(Replace("#.#.##.##.##.##", ".", ""))
                    parNivelNaturezaSIOPS = parNivelNaturezaSIOPS & "0"
                End While
            End If

            glbSQL = "SELECT cdNaturezaDespesaSIOPS cdNaturezaSIOPS, dsNaturezaDespesaSIOPS dsNaturezaSIOPS, idNaturezaDespesaVigenciaSIOPS"
            glbSQL = glbSQL & " FROM NaturezaDespesaSIOPS"
            If Val(Strings.Left(parNivelNaturezaSIOPS, 1)) <> 8 Then
                glbSQL = glbSQL & " WHERE cdNaturezaDespesaSIOPS = " & funSQLAjustaString(supEditaMascara(parNivelNaturezaSIOPS, "#.#.##.##.##.##"))
            Else
                glbSQL = glbSQL & " WHERE cdNaturezaDespesaSIOPS = " & funSQLAjustaString(supEditaMascara(parNivelNaturezaSIOPS, "#.#.##.##.##.##.##"))
            End If
            glbSQL = glbSQL & " AND idTipoNaturezaDespesaSIOPS = 'A'"
            glbSQL = glbSQL & "   AND idSituacao = 0"
            ' The latest dtVigencia not after the cutoff is taken per code, grouping code and
            ' vigência id.
            glbSQL = glbSQL & "   AND dtVigencia = (SELECT max(aux.dtVigencia)"
            glbSQL = glbSQL & "                     FROM NaturezaDespesaSIOPS aux"
            glbSQL = glbSQL & "                     WHERE aux.cdNaturezaDespesaSIOPS = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPS"
            glbSQL = glbSQL & "                       AND aux.cdNaturezaDespesaSIOPSAgrupamento = NaturezaDespesaSIOPS.cdNaturezaDespesaSIOPSAgrupamento"
            glbSQL = glbSQL & "                       AND aux.idNaturezaDespesaVigenciaSIOPS = NaturezaDespesaSIOPS.idNaturezaDespesaVigenciaSIOPS"
            glbSQL = glbSQL & "                       AND aux.dtVigencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"
            glbSQL = glbSQL & "   AND idNaturezaDespesaVigenciaSIOPS = (SELECT MAX(idNaturezaDespesaVigenciaSIOPS) "
            glbSQL = glbSQL & "                                         FROM " & glbPrefixoPPA & "PPA.dbo.NaturezaDespesaVigenciaSIOPS vigencia"
            glbSQL = glbSQL & "                                         WHERE vigencia.dtReferencia <= " & funSQLAjustaData("01/" & fugRetornaValorCombo(Me.cboDtBimestreReferencia) & "/" & glbExercicio) & ")"

            ' This condition also requires the database function dbo.funRetornaNivel at level 1 to
            ' differ from 8 for the stored code.
            glbSQL = glbSQL & "  AND dbo.funRetornaNivel(cdNaturezaDespesaSIOPS, 1) <> 8"

        End If
        ' If ExecSQL returns False, no message is shown and the function returns False.
        If prfRecordset.ExecSQL(glbSQL, enuBancoFinanceira.Financeiro) Then
            'Verifica se achou natureza
            If prfRecordset.EOF Then
                If cboTipoNatureza.ListIndex = 0 Then
                    supSMsgBox("Natureza da Receita do SIOPS não cadastrada.", MB_ICONEXCLAMATION)
                Else
                    supSMsgBox("Natureza da Despesa do SIOPS não cadastrada.", MB_ICONEXCLAMATION)
                End If
            Else
                ' A found nature is rejected when its first level differs from that of the system
                ' nature already on the row, so a revenue or expense category cannot be crossed.
                If funRetornaNivel(prfRecordset("cdNaturezaSIOPS"), 1) <> funRetornaNivel(Me.glfGridRelacionamentoEntidade.Dados.FieldByName("cdNatureza").AsString, 1) Then
                    supSMsgBox("Categoria da natureza informada é diferente da natureza do sistema!", MB_ICONEXCLAMATION)
                Else
                    Me.glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaSIOPS").AsString = prfRecordset("cdNaturezaSIOPS")
                    Me.glfGridRelacionamentoEntidade.Dados.FieldByName("dsNaturezaSIOPS").AsString = prfRecordset("dsNaturezaSIOPS")
                    ' The vigência id of the found nature is kept on the row, in the revenue or
                    ' expense column according to the current type.
                    If cboTipoNatureza.ListIndex = 0 Then
                        Me.glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaReceitaVigenciaSIOPS").AsInteger = prfRecordset("idNaturezaReceitaVigenciaSIOPS")
                    Else
                        Me.glfGridRelacionamentoEntidade.Dados.FieldByName("idNaturezaDespesaVigenciaSIOPS").AsInteger = prfRecordset("idNaturezaDespesaVigenciaSIOPS")
                    End If
                    'Atualiza a Linha do grid
                    Me.glfGridRelacionamentoEntidade.AtualizaLinha(Me.trgRelacionamentoEntidade.ReferenceRow)
                    ' This is the only assignment of True, reached after the row has been fully
                    ' updated.
                    LostFocus_cdNaturezaSIOPS = True
                End If
            End If
        End If
    End Function

    ''' <summary>
    ''' Runs after the grid validates a cell. The dataset is first moved to the edited row so that
    ''' FieldByName writes go to that row. Only cdNaturezaSIOPS is handled: a non-empty value is
    ''' validated, and a failure sets Cancel and exits early, skipping the index restore and row
    ''' refresh below. Blanking the cell clears the code and description but leaves the stored
    ''' vigência id as it was.
    ''' </summary>
    Private Sub glfGridRelacionamentoEntidade_DepoisValidateCell(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnName As String, ByVal Value As String, ByRef Cancel As Boolean) Handles glfGridRelacionamentoEntidade.DepoisValidateCell
        Me.glfGridRelacionamentoEntidade.Dados.Index = Row
        Dim varColAtual As Short, varLinAtual As Short
        varLinAtual = Me.glfGridRelacionamentoEntidade.Dados.Index
        Select Case ColumnName
            Case "cdNaturezaSIOPS"
                Value = SULibrary.supTiraMascara(Value, varColAtual)
                If Trim(Value) <> "" Then
                    If LostFocus_cdNaturezaSIOPS(SULibrary.supTiraMascara(Value, varColAtual)) = False Then
                        Cancel = True
                        Exit Sub
                    End If
                Else
                    Me.glfGridRelacionamentoEntidade.Dados.FieldByName("cdNaturezaSIOPS").AsString = ""
                    Me.glfGridRelacionamentoEntidade.Dados.FieldByName("dsNaturezaSIOPS").AsString = ""
                End If
        End Select
        ' The saved index is restored and the row redrawn before LoadIndex reloads the dataset
        ' index.
        Me.glfGridRelacionamentoEntidade.Dados.Index = varLinAtual
        'Atualiza a Linha do grid
        Me.glfGridRelacionamentoEntidade.AtualizaLinha(Me.trgRelacionamentoEntidade.ReferenceRow)
        Me.glfGridRelacionamentoEntidade.Dados.LoadIndex()
    End Sub

    ''' <summary>
    ''' Only the dsConta column gets a tooltip, showing its full text, which may be cut off in the
    ''' cell.
    ''' </summary>
    Private Sub trgRelecionamentosEfetuados_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgRelecionamentosEfetuados.FetchToolTip
        If Me.glfGridRelecionamentosEfetuados.IndiceColuna("dsConta") = Col Then
            Value = ColumnText
        End If
    End Sub


    ''' <summary>
    ''' Rebuilds the selection filter. glfFiltro is created on first use and cleared on later calls,
    ''' so repeated calls never stack old settings. Field ids 2, 256 and 4096 are always included;
    ''' revenue adds 9010, and expense adds 4, 128, 9038, 16, 32 and 64. The fixed SQL part is
    ''' glbCdUgCriacao converted with Str6.
    ''' </summary>
    Private Sub SubCriaFiltros()
        Dim prfSQLFixo As String
        Dim prfCampos As New SULibrary.clsContainer
        prfSQLFixo = ""

        If Me.glfFiltro Is Nothing Then
            Me.glfFiltro = New clsFiltro
        Else
            Me.glfFiltro.subClear()
        End If

        prfSQLFixo = VBLibrary.VB6Methods.Str6(glbCdUgCriacao)
        subIncluiFiltros(prfCampos, 2)

        If cboTipoNatureza.ListIndex = 0 Then
            subIncluiFiltros(prfCampos, 9010)
        Else
            subIncluiFiltros(prfCampos, 4)
            subIncluiFiltros(prfCampos, 128)
            subIncluiFiltros(prfCampos, 9038)
            subIncluiFiltros(prfCampos, 16)
            subIncluiFiltros(prfCampos, 32)
            subIncluiFiltros(prfCampos, 64)
        End If

        subIncluiFiltros(prfCampos, 256)
        subIncluiFiltros(prfCampos, 4096)
        ' The date argument is built from the year of glbDtMovimento through DoubleToDate6.
        Me.glfFiltro.sub_Inicializa_LOA(
            trgSelecao,
            prfSQLFixo,
            0,
            Nothing,
            True,
            enuPosicaoDados.enuPosicaoEspecifica,
            VBLibrary.VB6Support.DoubleToDate6(Year(VariaveisGlobais.glbDtMovimento)),
            False,
            prfCampos,
            "")
        ' The local reference is dropped once the list has been handed to sub_Inicializa_LOA.
        prfCampos = Nothing
    End Sub

    ''' <summary>
    ''' Appends one filter field id to the container. The idCampo word field is defined only while
    ''' the container is empty, so the first call sets up the layout and every call then inserts
    ''' exactly one row holding the id.
    ''' </summary>
    Private Sub subIncluiFiltros(ByVal parCampos As SULibrary.clsContainer, ByVal paridCampo As Integer)
        If parCampos.Count = 0 Then
            parCampos.AddField("idCampo", SULibrary.enuContainerDataType.ContainerWord_)
        End If
        parCampos.Insert()
        parCampos.FieldByName("idCampo").AsInteger = paridCampo
    End Sub

End Class
