' Consults a single contract: it shows the contract's registration data on the first tab and its
' movement ledger for a date range on the second, optionally narrowed to one amendment. The
' management unit (UG), contract year and number, and optional amendment are entered in that
' order, by the user or through fugConsultaContrato. Each field's Leave handler validates it,
' loads data from the movement database and locks the fields already resolved. The Consulta button
' logs the query and calls CarregaMovimentacao, which reads the period totals and then the detail
' rows into the grid. The parsed dates are kept in locdtInicial and locdtFinal, and glfEmExecucao
' stays True from fugConsultaContrato until the form unloads.
Option Explicit On

Imports GARMETIX.Financeira.CP.Dominio
Imports SULibrary

Partial Public Class frmConsultaRazaoContrato

    ''' <summary>
    ''' Parsed start date, filled by supValidaData in fundtInicial_Leave. It is an Object so it can
    ''' stay Empty or Null until a date is accepted, and fundtFinal_Leave compares it against
    ''' locdtFinal.
    ''' </summary>
    Private locdtInicial As Object
    ''' <summary>
    ''' Parsed end date. sbbButtonBar_Consulta tests it for Empty or Null to decide whether the
    ''' end-date validation still has to run.
    ''' </summary>
    Private locdtFinal As Object
    ''' <summary>
    ''' Set True in fugConsultaContrato and back to False in Form_Unload. It is exposed read-only
    ''' through EmExecucao.
    ''' </summary>
    Private glfEmExecucao As Boolean
    'Descrição Resumida: Status do processamento.
    Private glfStatusProcesso As Short
    ' Classes obrigatorias para o funcionamento do pesquisa de contrato e NE
    Private glfPesquisaContrato As PesquisaContrato

    'Descrição Resumida: Retorna o status de processamento.
    Public ReadOnly Property StatusProcesso As Short
        Get
            StatusProcesso = glfStatusProcesso
        End Get
    End Property

    'Descrição Resumida: Retorna se o processamento está em execução
    Public ReadOnly Property EmExecucao As Boolean
        Get
            EmExecucao = glfEmExecucao
        End Get
    End Property

    ''' <summary>
    ''' Drives the form in code, repeating the steps a user would take. The UG is resolved first
    ''' because the contract lookup filters on mskcdUG. The contract is loaded next, then both dates
    ''' are set to cover the whole exercise year. Finally the query runs with Limpa disabled.
    ''' </summary>
    Public Function fugConsultaContrato(ByVal parCdUnidadeGestora As Short, ByVal pardtAnoContratoInicial As Short, ByVal parnrContratoInicial As String)
        ' Entrada: parCdUnidadeGestora = UG
        '          pardtAnoContratoInicial = Ano Contrato Inicial
        '          parnrContratoInicial = Número do contrato inicial
        ' Objetivo: Iniciar a consulta de Contrato chamando a unidade já estanciada
        ' Saída: Nada
        glfStatusProcesso = 0
        ' Raised before the form is shown, so EmExecucao already reads True while the form is
        ' processing its first events.
        glfEmExecucao = True
        sugTornaJanelaSempreVisivel(Me)
        Me.Show()
        ' Lets pending Load and Paint events run now. The one-time supLimpaForm in Form_Paint then
        ' clears the form before the fields below are filled, not after.
        VBLibrary.VB6Methods.DoEvents6()

        'Atribui os valores recebidos aos respectivos campos.
        mskcdUG.Text = CStr(parCdUnidadeGestora)

        'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão da variável de objeto. Mais Informações: http://www.vbtonet.com/ewis/ewi6001.asp
        funcdUG_Leave()

        ' Assigning Text does not raise Leave, so each field's validation routine is called
        ' directly after it is set.
        mskDtAnoContrato.Text = CStr(pardtAnoContratoInicial)
        txtNrContrato.Text = parnrContratoInicial

        ' The Boolean result is not used. The dates and query below run whether or not the
        ' contract was found.
        funnrContrato_Leave()

        ' An empty amendment selects whole-contract mode: FC_Saldo_Contrato is used and no
        ' nrTermoAditivo filter is added.
        txtNrContratoSuperior.Text = ""

        ' For exercise year Y the range becomes 01/01/Y to 31/12/Y.
        mskdtInicial.Text = "01/01/" & glbExercicio
        ' The start date must be parsed first, because fundtFinal_Leave compares locdtFinal with
        ' locdtInicial.
        fundtInicial_Leave()
        mskdtFinal.Text = "31/12/" & glbExercicio
        fundtFinal_Leave()

        ' With Limpa disabled, the contract passed in by the caller cannot be cleared from this
        ' screen.
        sbbButtonBar.ButtonEnabled("Limpa") = False

        ' Runs only if sbbButtonBar_Consulta finds year, number and both dates filled, and only if
        ' its log entry succeeds.
        Call sbbButtonBar_Consulta()
    End Function

    ''' <summary>
    ''' Runs two queries. The first returns the period totals from a table-valued function; the
    ''' second loads the individual movements into trgContrato. The second runs only when the first
    ''' recordset was created.
    ''' </summary>
    Private Sub CarregaMovimentacao()
        Dim vlSaldoAnterior As Decimal
        Dim vlDebito As Decimal
        Dim vlCredito As Decimal
        Dim vlSaldoAtual As Decimal
        ' The totals stay zero when the function returns no row, so the labels then show 0.00.
        vlSaldoAnterior = 0
        vlDebito = 0
        vlCredito = 0
        Dim sql As String = "SELECT vlSaldoAnterior, vlCredito, vlDebito, vlSaldoAtual"
        ' Whole-contract and amendment balances come from different functions. Both take the same
        ' start and end dates, and both are filtered by UG, contract year and contract number.
        If txtNrContratoSuperior.Text = "" Then
            sql = sql & "  FROM FC_Saldo_Contrato( " & funSQLAjustaData(mskdtInicial.Text) & "," & funSQLAjustaData(mskdtFinal.Text) & ")"
        Else
            sql = sql & "  FROM FC_Saldo_Termo_Aditivo( " & funSQLAjustaData(mskdtInicial.Text) & "," & funSQLAjustaData(mskdtFinal.Text) & ")"
        End If
        ' Val converts the masked text to a number, so "0012" becomes 12 and an empty field
        ' becomes 0.
        sql = sql & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
        sql = sql & "   AND dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
        sql = sql & "   AND nrContratoInicial = " & funSQLAjustaString(txtNrContrato.Text)
        If txtNrContratoSuperior.Text <> "" Then
            sql = sql & " AND nrTermoAditivo = " & funSQLAjustaString(txtNrContratoSuperior.Text)
        End If

        Dim rsconsul As VBLibrary.DAORecordset
        ' A False result from supCreateRecordset is the success case here; the recordset is read
        ' only on this branch.
        If supCreateRecordset(sql, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, rsconsul) = False Then
            If Not rsconsul.EOF Then
                vlSaldoAnterior = rsconsul("vlSaldoAnterior").Value
                vlCredito = rsconsul("vlCredito").Value
                vlDebito = rsconsul("vlDebito").Value
                vlSaldoAtual = rsconsul("vlSaldoAtual").Value
            End If
            rsconsul.Close()
            ' The previous balance, current balance and settled labels appear only for a whole
            ' contract. With an amendment selected, only the debit and credit totals are shown.
            Label12.Visible = Trim(txtNrContratoSuperior.Text) = ""
            lblVlSaldoAnterior.Visible = Label12.Visible
            lblVlSaldoAtual.Visible = Label12.Visible
            lblLiquidado.Visible = Label12.Visible

            ' Grouped thousands with two decimals, so 1234567.5 becomes 1,234,567.50 under a
            ' comma-grouping locale.
            lblVlSaldoAnterior.Caption = VBLibrary.VB6Methods.Format6(vlSaldoAnterior, "####,###,###,##0.00", 0, 0)
            lblVlDebitos.Caption = VBLibrary.VB6Methods.Format6(vlDebito, "####,###,###,##0.00", 0, 0)
            lblvlCreditos.Caption = VBLibrary.VB6Methods.Format6(vlCredito, "####,###,###,##0.00", 0, 0)
            lblVlSaldoAtual.Caption = VBLibrary.VB6Methods.Format6(vlSaldoAtual, "####,###,###,##0.00", 0, 0)

            ' The grid is emptied before refilling, so rows from a previous contract do not remain
            ' if the refresh below fails.
            trgContrato.Rows = 0

            ' Each movement is matched to its standard history text through cdHistoricoSistema,
            ' and to its Movimento row by UG and sequence number.
            sql = "SELECT Contrato.nrSequencia, Contrato.dtMovimento, dsHistoricoRelato dsHistoricoTela, Contrato.idTipoValor, Contrato.nrTermoAditivo, "
            ' The complement text is looked up only when nrComplHistorico is nonzero; otherwise
            ' the column holds a single space.
            sql += " IIF(Contrato.nrComplHistorico = 0, ' ', (SELECT CONVERT(NVARCHAR(250), dsComplHistorico) AS dsComplHistorico FROM ComplementoHistorico "
            sql += "                                           WHERE Contrato.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora"
            sql += "                                             AND Contrato.nrComplHistorico = ComplementoHistorico.nrComplHistorico)) dsComplHistorico, "
            sql += " Movimento.dtAnoEmissao, Movimento.nrEmpenho, Movimento.nrSequenciaSubEmpenho, Contrato.vlMovimento,"
            ' idTipo is 'Extra' when idEmpenho is 2. When idEmpenho is 1 it is 'Restos' if the
            ' commitment was issued in a year before the current movement year, and 'Orç'
            ' otherwise. Any other idEmpenho gives a space. Example: with movement year Y, an
            ' emission year of Y-1 gives 'Restos'.
            sql = sql & " IIF(Movimento.idEmpenho = 2, 'Extra', IIF(Movimento.idEmpenho = 1, IIF(Movimento.dtAnoEmissao < " & Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) & ", 'Restos', 'Orç'), ' ')) AS idTipo"
            sql += " FROM DATAVIEW_MOVIMENTO_Contrato Contrato, QueryHistoricoPadrao, Movimento "
            sql = sql & " WHERE Contrato.dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
            sql = sql & "   AND Contrato.nrContratoInicial    = " & funSQLAjustaString(txtNrContrato.Text)
            sql = sql & "   AND Contrato.cdUnidadeGestora     = " & Val(mskcdUG.Text)
            If Trim(txtNrContratoSuperior.Text) <> "" Then
                sql = sql & " AND nrTermoAditivo = " & funSQLAjustaString(txtNrContratoSuperior.Text)
            End If
            sql += "   AND Contrato.cdHistoricoSistema = QueryHistoricoPadrao.cdHistoricoPadrao"
            sql += "   AND Contrato.cdUnidadeGestora = Movimento.cdUnidadeGestora"
            sql += "   AND Contrato.nrSequencia = Movimento.nrSequencia"

            ' BETWEEN includes both ends, so movements dated on the start or end day are listed.
            sql = sql & "   AND Contrato.dtMovimento Between " & funSQLAjustaData(mskdtInicial.Text) & " AND " & funSQLAjustaData(mskdtFinal.Text)

            ' Rows are chronological; the sequence number orders movements that share the same
            ' day.
            sql += " ORDER BY Contrato.DtMovimento, Contrato.nrSequencia"

            ' When the grid loads but has no rows, a message is shown and focus returns to the
            ' start date. The movement tab is selected either way.
            If (fugDataGridRefresh(sql, 0, glbDatabaseMvtoODBC, trgContrato, Nothing)) Then
                If trgContrato.Recordset.EOF Then
                    supSMsgBox("Não existe movimentação para este Contrato neste período.", vbInformation)
                    supVoltaCampo(mskdtInicial)
                End If

                ' Tab 1 holds the movement grid; LimpaForm switches back to tab 0, which holds the
                ' contract data.
                SSTab1.Tab = 1
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs on every activation. If clsContrato.ExisteGrupoContratoCadastrado returns False, the
    ''' form is closed through supFechaForm.
    ''' </summary>
    Private Sub Form_Activate() Handles MyBase.Activate
        Dim objContrato As New clsContrato

        Dim blnRetorno As Boolean
        Dim strGrupo As String = ""

        blnRetorno = True
        If objContrato.ExisteGrupoContratoCadastrado(blnRetorno, strGrupo, 0) = False Then
            supFechaForm(Me)
        End If
    End Sub

    ''' <summary>
    ''' Closes the grid's data connection and lowers the running flag that EmExecucao reports.
    ''' </summary>
    Private Sub Form_Unload(ByRef Cancel As Short) Handles MyBase.Unload
        sugDataGridFechaConexao(trgContrato)

        glfEmExecucao = False
    End Sub

    Private Sub mskDtAnoContrato_Leave() Handles mskDtAnoContrato.Leave
        Call funTrataLostFocusAnoContrato(mskDtAnoContrato, True)
    End Sub

    ''' <summary>
    ''' If the calendar returns False, focus goes back to the end-date field.
    ''' </summary>
    Private Sub mskdtFinal_ButtonClick() Handles mskdtFinal.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskdtFinal) Then
            supVoltaCampo(mskdtFinal)
        End If
    End Sub

    ''' <summary>
    ''' The date check runs only when the field passes supValidaCampo and is filled, so an empty end
    ''' date is not checked here.
    ''' </summary>
    Private Sub mskdtFinal_Leave() Handles mskdtFinal.Leave
        If supValidaCampo(mskdtFinal) Then
            If supCampoPreenchido(mskdtFinal) Then fundtFinal_Leave()
        End If
    End Sub

    ''' <summary>
    ''' Checks run in order. First the end date must parse into locdtFinal. Next, a start date that
    ''' was typed but never parsed sends focus back to the start field. Last, an end date before the
    ''' start is rejected with M1625 and cleared. Example: start day 10, end day 9 of the same month
    ''' gives DateDiff -1 and is rejected; equal dates give 0 and are accepted.
    ''' </summary>
    Private Function fundtFinal_Leave() As Boolean

        If supValidaData(mskdtFinal, locdtFinal) = False Then
            supVoltaCampo(mskdtFinal)
            fundtFinal_Leave = False
        ElseIf Trim(mskdtInicial.Text) <> "/  /" And Not IsDate(locdtInicial) Then
            supVoltaCampo(mskdtInicial)
            fundtFinal_Leave = False
        ElseIf DateDiff("d", CDate(locdtInicial), CDate(locdtFinal)) < 0 Then
            supSMsgBox("M1625 - Data Final Inválida!", vbExclamation)
            mskdtFinal.Text = ""
            supVoltaCampo(mskdtFinal)
            fundtFinal_Leave = False
        Else
            fundtFinal_Leave = True
        End If

    End Function

    Private Sub mskdtInicial_ButtonClick() Handles mskdtInicial.ButtonClick
        If Not fugMostraTelaCalendario(Me, mskdtInicial) Then
            supVoltaCampo(mskdtInicial)
        End If
    End Sub

    Private Sub mskdtInicial_Leave() Handles mskdtInicial.Leave
        If supValidaCampo(mskdtInicial) Then
            If supCampoPreenchido(mskdtInicial) Then fundtInicial_Leave()
        End If
    End Sub

    ''' <summary>
    ''' Only parses and stores the start date. The start/end order is checked when the end date is
    ''' validated.
    ''' </summary>
    Private Function fundtInicial_Leave() As Boolean
        If supValidaData(mskdtInicial, locdtInicial) = False Then
            supVoltaCampo(mskdtInicial)
            fundtInicial_Leave = False
        Else
            fundtInicial_Leave = True
        End If
    End Function

    ''' <summary>
    ''' Returns True only after a contract row is found and its labels are filled. It stays False
    ''' when year or number is empty, the query fails or no row matches.
    ''' </summary>
    Private Function funCarregaContrato() As Boolean
        Dim tbContrato As VBLibrary.DAORecordset
        If supCampoPreenchido(mskDtAnoContrato) And supCampoPreenchido(txtNrContrato) Then
            ' Clears every display label, the grid and the amendment panel first, so a new lookup
            ' never shows data from the previous contract.
            Call LimpaForm()

            glbSQL = "SELECT DISTINCT ContratoInicial.*, TipoContratacao.nmTipoContratacao FROM ContratoInicial, TipoContratacao"
            glbSQL = glbSQL & " WHERE ContratoInicial.cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & " AND ContratoInicial.dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
            ' The number is wrapped in double quotes, with embedded quotes doubled by
            ' supDuplicaAspas.
            glbSQL = glbSQL & " AND ContratoInicial.nrContratoInicial = " & Chr(34) & supDuplicaAspas(txtNrContrato.Text) & Chr(34)
            glbSQL += " AND TipoContratacao.cdTipoContratacao = ContratoInicial.cdTipoContratacao"

            ' Same success convention as in CarregaMovimentacao: a zero result means the recordset
            ' was created.
            If supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, tbContrato) = 0 Then
                If tbContrato.EOF Then
                    tbContrato.Close()
                    Exit Function
                End If

                ' The code is printed without leading zeros, followed by three spaces and the
                ' name.
                lblDsTipoContratacao.Caption = VBLibrary.VB6Methods.Format6(tbContrato("cdTipoContratacao").Value, "###0", 0, 0) & Space(3) & tbContrato("nmTipoContratacao").Value
                lblNmCredor.Caption = VBLibrary.VB6Methods.Format6(tbContrato("cdFornecedor").Value, "####0", 0, 0) & Space(3) & funBuscaFornecedor(tbContrato("cdFornecedor").Value, Val(mskcdUG.Text), False)
                ' A zero or negative process year leaves the label blank, as LimpaForm set it.
                If tbContrato("dtAnoProcesso").Value > 0 Then lblAnoProcesso.Caption = tbContrato("dtAnoProcesso").Value
                lblNrProcesso.Caption = tbContrato("nrProcesso").Value
                lbldsObjeto.Caption = tbContrato("dsObjeto").Value
                lblvlContrato.Caption = VBLibrary.VB6Methods.Format6(tbContrato("vlContratoInicial").Value, "#,###,###,###,##0.00", 0, 0)
                lblvlGarantia.Caption = VBLibrary.VB6Methods.Format6(tbContrato("vlGarantia").Value, "#,###,###,###,##0.00", 0, 0)
                lbldtAssinatura.Caption = VBLibrary.VB6Methods.Format6(tbContrato("dtAssinatura").Value, "dd/mm/yyyy", 0, 0)

                ' Optional dates are formatted only when not Null; otherwise their labels stay
                ' blank from LimpaForm.
                If Not IsNull(tbContrato("dtInicioVigencia").Value) Then
                    lbldtVigencia.Caption = VBLibrary.VB6Methods.Format6(tbContrato("dtInicioVigencia").Value, "dd/mm/yyyy", 0, 0)
                End If

                If Not IsNull(tbContrato("dtRescisao").Value) Then
                    lbldtRescisao.Caption = VBLibrary.VB6Methods.Format6(tbContrato("dtRescisao").Value, "dd/mm/yyyy", 0, 0)
                End If

                If Not IsNull(tbContrato("dtTermino").Value) Then
                    lblDtTermino.Caption = VBLibrary.VB6Methods.Format6(tbContrato("dtTermino").Value, "dd/mm/yyyy", 0, 0)
                End If
                tbContrato.Close()

                funCarregaContrato = True

            Else

                Exit Function

            End If

        End If

    End Function

    'Descrição Resumida:Carrega Termo Aditivo
    Private Function funCarregaTermoAditivo() As Boolean
        ' Clears the amendment date labels first. With no amendment number it returns True without
        ' querying. If the query fails or finds no row it returns False, and
        ' subNrContratoSuperior_Leave then reports the amendment as not registered.
        Dim tbTermoAditivoContrato As VBLibrary.DAORecordset
        lbldtAssinaturaTermo.Caption = ""
        lblDtTerminoTermo.Caption = ""
        If Trim(txtNrContratoSuperior.Text) <> "" Then
            ' Here a truthy result from supCreateRecordset means failure, the reverse of the
            ' success test used elsewhere.
            If supCreateRecordset("SELECT * FROM TermosAditivosContrato" & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text) & " AND dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text) & " AND nrContratoInicial = " & Chr(34) & supDuplicaAspas(txtNrContrato.Text) & Chr(34) & " AND nrTermoAditivo = " & Chr(34) & supDuplicaAspas(txtNrContratoSuperior.Text) & Chr(34), 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.supTipoSnapshot, glbPlataforma, tbTermoAditivoContrato) Then
                Exit Function
            End If
            If tbTermoAditivoContrato.EOF Then
                tbTermoAditivoContrato.Close()
                Exit Function
            End If
            lblDsTermoAditivo.Caption = tbTermoAditivoContrato("dsAlteracao").Value
            If Not IsNull(tbTermoAditivoContrato("dtAssinatura").Value) Then
                lbldtAssinaturaTermo.Caption = VBLibrary.VB6Methods.Format6(tbTermoAditivoContrato("dtAssinatura").Value, "dd/mm/yyyy", 0, 0)
            End If
            If Not IsNull(tbTermoAditivoContrato("dtTermino").Value) Then
                lblDtTerminoTermo.Caption = VBLibrary.VB6Methods.Format6(tbTermoAditivoContrato("dtTermino").Value, "dd/mm/yyyy", 0, 0)
            End If
            tbTermoAditivoContrato.Close()
        End If
        funCarregaTermoAditivo = True
    End Function

    ''' <summary>
    ''' Requires year, number and both dates. If the end date was never parsed, its Leave routine
    ''' runs first. The movement query runs only when funIncluiLogConsulta records the consultation,
    ''' with the hourglass shown while it loads.
    ''' </summary>
    Private Sub sbbButtonBar_Consulta() Handles sbbButtonBar.Consulta
        If supCampoPreenchido(Me.mskDtAnoContrato) AndAlso supCampoPreenchido(Me.txtNrContrato) AndAlso supCampoPreenchido(Me.mskdtInicial) AndAlso supCampoPreenchido(Me.mskdtFinal) Then
            If VBLibrary.VB6VariantMethods.IsEmpty6(locdtFinal) Or IsNull(locdtFinal) Then
                mskdtFinal_Leave()
            End If
            glbFuncao = Me.Caption
            ' For year 23 and contract ABC, the "0000" format gives "Consulta: Contrato 0023/ABC
            ' ".
            glbServico = "Consulta: " & "Contrato " & VBLibrary.VB6Methods.Format6(Me.mskDtAnoContrato.Text, "0000", 0, 0) & "/" & Me.txtNrContrato.Text & " "
            If funIncluiLogConsulta(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento, glbFuncao, glbServico, "G") Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass
                CarregaMovimentacao()
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
            End If
        End If
    End Sub

    Private Sub spnAnoContrato_DownClick() Handles spnAnoContrato.DownClick
        Call subTrataDownClickAnoContrato(mskDtAnoContrato)
    End Sub

    Private Sub spnAnoContrato_UpClick() Handles spnAnoContrato.UpClick
        Call subTrataUpClickAnoContrato(mskDtAnoContrato)
    End Sub

    ''' <summary>
    ''' ReferenceRow is set first so that ColumnText reads the hovered row rather than the current
    ''' one.
    ''' </summary>
    Private Sub trgContrato_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String, ByRef Value As String) Handles trgContrato.FetchToolTip
        Dim strTip As String = ""
        trgContrato.ReferenceRow = Row
        ' Column 8 shows its text followed by " - " when nonzero. Columns 4 and 5 get a tooltip
        ' only when longer than 25 trimmed characters, and column 9 only when longer than 8. Every
        ' other case gives an empty tip.
        If Col = 8 And Val(trgContrato.ColumnText(Col)) <> 0 Then
            strTip = trgContrato.ColumnText(Col) & " - "
        ElseIf (Col = 5 Or Col = 4) And Trim(trgContrato.ColumnText(Col)) <> "" And (Len(Trim(trgContrato.ColumnText(Col))) > 25) Then
            strTip = trgContrato.ColumnText(Col)
        ElseIf Col = 9 And Trim(trgContrato.ColumnText(Col)) <> "" And Len(Trim(trgContrato.ColumnText(Col))) > 8 Then
            strTip = trgContrato.ColumnText(Col)
        End If
        ' The tooltip is capped at 255 characters.
        Value = Strings.Left(strTip, 255)
    End Sub

    ''' <summary>
    ''' Entering the grid brings its tab to the front.
    ''' </summary>
    Private Sub trgContrato_Enter() Handles trgContrato.Enter
        Me.SSTab1.Tab = 1
    End Sub

    ''' <summary>
    ''' Opens the UG lookup, limited to codes below 9000. A user whose glbPermissaoUG is not 9999 is
    ''' further limited to that single UG.
    ''' </summary>
    Private Sub mskcdUG_ButtonClick() Handles mskcdUG.ButtonClick
        glbWhere = " cdUnidadeGestora < 9000"
        If glbPermissaoUG <> 9999 Then
            glbWhere = glbWhere & " AND cdUnidadeGestora = " & CStr(glbPermissaoUG) & " "
        End If

        funConsultaTabela("UnidadeGestora", True)

        mskcdUG.Enabled = True
        mskcdUG.Text = ""

        ' A selection is padded to four digits, for example 12 becomes 0012. glbItemSelect is then
        ' reset so it does not carry into the next lookup.
        If glbItemSelect <> "" Then
            mskcdUG.Text = glbItemSelect
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(mskcdUG.Text, "0000", 0, 0)
            glbItemSelect = VBLibrary.VB6VariantMethods.Null6
            ' Sending Tab moves focus out of the field, which raises Leave and runs funcdUG_Leave
            ' on the chosen code.
            SendKeys("{TAB}", False)
        End If

    End Sub

    ''' <summary>
    ''' Resets to the starting state. The UG returns to the creation UG when glbPermissaoUG is 9999,
    ''' otherwise to the permitted UG. The contract fields are emptied and re-enabled; they are
    ''' re-enabled only here after funnrContrato_Leave or subNrContratoSuperior_Leave locks them.
    ''' </summary>
    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa
        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsUGCriacao
        Else
            mskcdUG.Text = VBLibrary.VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            lbldsUnidadeGestora.Caption = glbdsPermissaoUG
        End If

        mskDtAnoContrato.Text = ""
        txtNrContrato.Text = ""
        txtNrContratoSuperior.Text = ""

        mskDtAnoContrato.Enabled = True
        spnAnoContrato.Enabled = True
        txtNrContrato.Enabled = True

        ' The default range runs from the first day of the exercise year to the current movement
        ' date, not to year end as in fugConsultaContrato.
        mskdtInicial.Text = "01/01/" & glbExercicio
        mskdtFinal.Text = GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento
        Call LimpaForm()

        mskcdUG.Enabled = True
        Call supVoltaCampo(mskcdUG)

    End Sub

    Private Sub Form_Load() Handles MyBase.Load
        Call subPoeHelpContexIdObjetos(Me)
        Call supAtribuiPermissaoBotoes(Me)
        Call supCentralizaForm(Me)
        Call supTornaLabelTransparente(Me)
        ' Grid column 6 is hidden from view.
        trgContrato.ColumnVisible(6) = False
        ' PesquisaContrato receives the contract number, year and amendment inputs.
        glfPesquisaContrato = New PesquisaContrato(txtNrContrato, mskDtAnoContrato, txtNrContratoSuperior)
        Me.Tag = "#LIMPAR#"

    End Sub

    ''' <summary>
    ''' The "#LIMPAR#" tag set in Form_Load makes supLimpaForm run on the first paint only.
    ''' </summary>
    Private Sub Form_Paint() Handles MyBase.Paint
        If Me.Tag = "#LIMPAR#" Then
            ' The tag is cleared before clearing the form, so later repaints do not wipe values
            ' already entered.
            Me.Tag = ""

            Call supLimpaForm(Me)
            Me.KeyPreview = True
        End If
    End Sub

    ''' <summary>
    ''' Resets only the display labels, the amendment panel, the grid and the selected tab; the
    ''' input fields keep their values.
    ''' </summary>
    Private Sub LimpaForm()

        lblDsTipoContratacao.Caption = ""
        lblNmCredor.Caption = ""
        lblAnoProcesso.Caption = ""
        lblNrProcesso.Caption = ""
        lbldsObjeto.Caption = ""
        lblvlContrato.Caption = ""
        lblvlGarantia.Caption = ""
        lbldtAssinatura.Caption = ""
        lbldtVigencia.Caption = ""
        lbldtRescisao.Caption = ""
        lblDtTermino.Caption = ""
        pnlTermoAditivo.Visible = False
        lblDsTermoAditivo.Caption = ""
        lbldtAssinaturaTermo.Caption = ""
        lblDtTerminoTermo.Caption = ""
        lblVlSaldoAnterior.Caption = ""
        lblVlDebitos.Caption = ""
        lblvlCreditos.Caption = ""
        lblVlSaldoAtual.Caption = ""

        trgContrato.Rows = 0
        SSTab1.Tab = 0

    End Sub

    ''' <summary>
    ''' The result of funcdUG_Leave is not acted on; that routine already moves focus back when the
    ''' code is rejected.
    ''' </summary>
    Private Sub mskcdUG_Leave() Handles mskcdUG.Leave

        If supValidaCampo(mskcdUG) Then
            'UPGRADE_WARNING: Não foi possível resolver a propriedade padrão da variável de objeto. Mais Informações: http://www.vbtonet.com/ewis/ewi6001.asp
            If Not funcdUG_Leave() Then
            End If
        End If
    End Sub

    'UPGRADE_WARNING: Propriedade padrão do controle mskcdUG é ambíguo. Informações adicionais foram adicionadas a este controle no arquivo de suporte.
    Private Function funcdUG_Leave() As Object
        ' An empty field falls back to glbCdUgCriacao.
        If Trim(Me.mskcdUG.Text) = "" Then Me.mskcdUG.Text = glbCdUgCriacao

        ' The code is normalised to four digits, so "12" becomes "0012".
        Me.mskcdUG.Text = VBLibrary.VB6Methods.Format6(Val(Me.mskcdUG.Text), "0000", 0, 0)
        ' glbcdUGArgumento is assigned before the checks below, so it holds the typed code even
        ' when that code is rejected.
        glbcdUGArgumento = CType(Me.mskcdUG.Text, Short)
        ' Codes of 9000 and above are rejected, in line with the "< 9000" filter used by the
        ' lookup button.
        If Val(Me.mskcdUG.Text) >= 9000 Then
            supSMsgBox("M1200 - Unidade Gestora inválida!", vbExclamation)
            supVoltaCampo(mskcdUG)
        Else
            lbldsUnidadeGestora.Caption = funBuscaUG(Val(Me.mskcdUG.Text), True, "")
            ' An empty description from funBuscaUG is treated as an unknown UG.
            If lbldsUnidadeGestora.Caption = "" Then
                supVoltaCampo(mskcdUG)
            ElseIf glbPermissaoUG <> 9999 AndAlso Val(Me.mskcdUG.Text) <> glbPermissaoUG Then
                supSMsgBox("Unidade Gestora não Autorizada para este Usuário!", vbInformation)
                supVoltaCampo(mskcdUG)
            Else
                ' A valid UG locks the field and returns True; every other path leaves the result
                ' unset.
                mskcdUG.Enabled = False
                funcdUG_Leave = True
            End If
        End If
    End Function

    ''' <summary>
    ''' KeyCode 9 is Tab, which runs supLimpaForm on the form.
    ''' </summary>
    Private Sub trgContrato_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles trgContrato.KeyDown
        Select Case KeyCode
            Case 9
                Call supLimpaForm(Me)
        End Select
    End Sub

    ''' <summary>
    ''' Opens the contract lookup for the chosen UG and year through global lookup parameters. The
    ''' selection fills the number and year, and Tab then triggers the contract's Leave validation.
    ''' </summary>
    Private Sub txtNrContrato_ButtonClick() Handles txtNrContrato.ButtonClick

        Try
            If supCampoPreenchido(mskDtAnoContrato) = False Then
                txtNrContrato.Text = ""
                Exit Sub
            End If


            ' Platform 1 passes a database name; any other platform passes the ODBC connect string
            ' instead.
            If glbPlataforma <> 1 Then
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbNomeDatabase = ""
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If

            glbTituloConsulta = "Contratos"
            glbNomeTabela = "ContratoInicial"
            glbNomeColunas = "[Número] [Ano] [Tipo Contrato] [Descrição do Contrato] [Assinatura] [Término]"
            glbCampo = "@NrContratoInicial dtAnoContratoInicial nmTipoContratacao dsObjeto dtAssinatura dtTermino"
            glbRetorno = "NrContratoInicial dtAnoContratoInicial"
            glbTamanhoColunas = "16 12 18 50 14 14"

            glbSQL = "SELECT * FROM ContratoInicial"

            glbSQL = glbSQL & " INNER JOIN TipoContratacao ON ContratoInicial.cdTipoContratacao = TipoContratacao.cdTipoContratacao"

            glbSQL = glbSQL & " WHERE 1=1"
            glbSQL = glbSQL & " AND cdUnidadeGestora = " & Val(Me.mskcdUG.Text)
            glbSQL = glbSQL & " AND dtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
            glbSQL = glbSQL & " ORDER BY ContratoInicial.NrContratoInicial, ContratoInicial.dtAnoContratoInicial"

            Call sugConsultaTabela((glbSQL))

            If glbItemSelect <> "" Then
                ' glbRetorno names two fields, number then year. The number comes from
                ' supRetiraRetorno and the year from glbItemSelect.
                txtNrContrato.Text = supRetiraRetorno()
                mskDtAnoContrato.Text = glbItemSelect
                SendKeys("{TAB}", False)
            Else
                Call supVoltaCampo((txtNrContrato))
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    ''' <summary>
    ''' On success, year, spinner and number are disabled so that the header stays tied to the
    ''' loaded contract until Limpa re-enables them.
    ''' </summary>
    Private Function funnrContrato_Leave() As Boolean
        If Not funCarregaContrato() Then
            supSMsgBox("Contrato não cadastrado!", vbExclamation)
            supVoltaCampo(txtNrContrato)
            Exit Function
        End If
        mskDtAnoContrato.Enabled = False
        spnAnoContrato.Enabled = False
        txtNrContrato.Enabled = False
        funnrContrato_Leave = True

    End Function

    ''' <summary>
    ''' The contract is loaded only when both year and number are filled.
    ''' </summary>
    Private Sub txtNrContrato_Leave() Handles txtNrContrato.Leave
        If supValidaCampo(Me.txtNrContrato) Then
            If supCampoPreenchido(mskDtAnoContrato) And supCampoPreenchido(Me.txtNrContrato) Then
                Call funnrContrato_Leave()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Opens the amendment lookup for the current UG, year and contract. It requires year and
    ''' number to be filled and returns only nrTermoAditivo.
    ''' </summary>
    Private Sub txtNrContratoSuperior_ButtonClick() Handles txtNrContratoSuperior.ButtonClick

        Try
            If supCampoPreenchido(mskDtAnoContrato) = False Then
                txtNrContratoSuperior.Text = ""
                Exit Sub
            End If

            If supCampoPreenchido(txtNrContrato) = False Then
                txtNrContratoSuperior.Text = ""
                Exit Sub
            End If

            If glbPlataforma <> 1 Then
                glbConnect = glbDatabaseMvtoODBC.Connect
                glbNomeDatabase = ""
            Else
                glbConnect = ""
                glbNomeDatabase = glbNomeDataBaseMvto
            End If

            glbTituloConsulta = "Termos Aditivos do Contrato"
            glbNomeTabela = "TermosAditivosContrato"
            glbNomeColunas = "[Número] [Ano] [Descrição da Alteração] [Assinatura]"
            glbCampo = "@nrTermoAditivo dtAnoTermoAditivo dsAlteracao dtAssinatura"
            glbRetorno = "nrTermoAditivo"
            glbTamanhoColunas = "16 5 50 14"

            glbSQL = "SELECT * FROM TermosAditivosContrato"
            glbSQL = glbSQL & " WHERE cdUnidadeGestora = " & Val(mskcdUG.Text)
            glbSQL = glbSQL & " AND DtAnoContratoInicial = " & Val(mskDtAnoContrato.Text)
            glbSQL = glbSQL & " AND NrContratoInicial = " & Chr(34) & supDuplicaAspas(txtNrContrato.Text) & Chr(34)
            glbSQL += " ORDER BY dtAnoTermoAditivo, nrTermoAditivo"

            Call sugConsultaTabela((glbSQL))

            If glbItemSelect <> "" Then
                txtNrContratoSuperior.Text = glbItemSelect
                SendKeys("{TAB}", False)
            End If

        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Sub

    Private Sub txtNrContratoSuperior_Leave() Handles txtNrContratoSuperior.Leave
        If supValidaCampo(Me.txtNrContratoSuperior) Then
            Call subNrContratoSuperior_Leave()
        End If
    End Sub

    ''' <summary>
    ''' Hides the amendment panel first. An empty amendment leaves it hidden, which is
    ''' whole-contract mode. A non-empty one needs year and contract number and must exist before
    ''' the panel is shown and the contract fields are locked.
    ''' </summary>
    Private Sub subNrContratoSuperior_Leave()

        pnlTermoAditivo.Visible = False
        If Trim(txtNrContratoSuperior.Text) <> "" Then
            If supCampoPreenchido(mskDtAnoContrato) = False Then
                txtNrContratoSuperior.Text = ""
                Exit Sub
            End If

            If supCampoPreenchido(txtNrContrato) = False Then
                txtNrContratoSuperior.Text = ""
                Exit Sub
            End If

            If Not funCarregaTermoAditivo() Then
                supSMsgBox("Termo Aditivo do Contrato não cadastrado!", vbExclamation)
                supVoltaCampo(txtNrContratoSuperior)
                Exit Sub
            End If
            ' The panel is shown only after funCarregaTermoAditivo has filled its labels.
            pnlTermoAditivo.Visible = True

            mskDtAnoContrato.Enabled = False
            spnAnoContrato.Enabled = False
            txtNrContrato.Enabled = False
        End If
    End Sub

End Class
