' Handles entry of twelve monthly values (realized, plus committed or reduction) for one economic
' category code, entity, function and year, and prints a transfer-type line. When the category
' field loses focus, the code is masked and looked up as a revenue or expense nature, depending on
' cmbTabela. subCarregaDadosTela then reads the matching RelLRFBalancoOrcamentario rows into the
' per-month boxes and locks the selection fields. For years above 2019 with revenue codes starting
' "171", the transfer-type combo appears first and loading waits until that combo loses focus.
' Each month's sign is held in a label array, apart from its text box.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.RecordsetExtensions
Imports SU = SULibrary.modSUPRINT
Imports SULibrary.modSUGLOBAIS
Imports SUControls
Imports Torravo.CP.modConsultas
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Aplicacao.ModelViewAliasExtensions
Imports Torravo.CP.modFuncoesGerais

Partial Public Class frmRelResultadoPrimarioLRF
    Inherits SUForm

#Region " Form Eventos "

    ''' <summary>
    ''' Runs only when the field validates and holds a number. An empty lookup description stops the
    ''' flow before any data is loaded.
    ''' </summary>
    Private Sub mskCdCatEconomica_Leave() Handles mskcdCatEconomica.Leave

        If supValidaCampo(mskcdCatEconomica) Then

            If supNumericoPreenchido(mskcdCatEconomica, False) = True Then

                ' ListIndex 0 means revenue, and the mask uses 1 January of the year typed in
                ' mskdtAno; any other index means expense, with no date.
                If cmbTabela.ListIndex = 0 Then

                    mskcdCatEconomica.Text = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaReceita, mskcdCatEconomica.Text, True, "01/01/" & mskdtAno.Text)
                    mskcdCatEconomica.Description = fugRetornadsCatNaturezaReceita(mskcdCatEconomica.Text, locDtVigencia, False, 0)

                    ' Only the revenue branch reevaluates the transfer combo, so for expense the
                    ' combo keeps whatever visibility it had before.
                    subMostraCamposTipoTransferencia(False)
                Else
                    mskcdCatEconomica.Text = fugAjustaMascaraReceitaDespesa(enuTipoConsulta.NaturezaDespesa, mskcdCatEconomica.Text, True, "")
                    mskcdCatEconomica.Description = fugRetornadsCatNaturezaDespesa(mskcdCatEconomica.Text, locDtVigencia)
                End If

                ' An empty description is taken as a failed lookup, so focus returns to the field
                ' and nothing is queried.
                If mskcdCatEconomica.Description = "" Then
                    supSMsgBox("Natureza da " & If(cmbTabela.ListIndex = 0, "Receita", "Despesa") & " não cadastrada.", vbExclamation)
                    supVoltaCampo(mskcdCatEconomica)
                    Exit Sub
                End If

                ' When the combo is visible, loading is left to cboTipoTransferencia_Leave, so the
                ' ID_COMPLEMENTO_FONTE filter uses the user's choice.
                If Not cboTipoTransferencia.Visible Then
                    subCarregaDadosTela()
                End If

            End If

        End If

    End Sub
#End Region

#Region " VB6 Array Control Event Proxy Methods "

    Private Sub txtvlEmpenhado_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        Call supVerificaTeclasEspeciais(txtvlEmpenhado(Index), KeyCode)

    End Sub

    Private Sub txtvlEmpenhado_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)

        ' The minus key toggles the month's sign label, so the box holds only the magnitude;
        ' pressing it twice clears the sign.
        If Chr(KeyAscii) = "-" Then
            If lblSinalEmpenhado(Index).Caption = "" Then
                lblSinalEmpenhado(Index).Caption = "-"
            Else
                lblSinalEmpenhado(Index).Caption = ""
            End If
        End If
        Call supInputNumerico(txtvlEmpenhado(Index), KeyAscii)

    End Sub

    Private Sub txtvlEmpenhado_Leave(ByRef Index As Short)

        If supValidaCampo(txtvlEmpenhado(Index)) Then

            ' Every month from 1 to 12 is filled with "0", not just the box being left, so no
            ' month stays blank once any one is edited.
            For locContador = 1 To 12

                If txtvlEmpenhado(locContador).Text = "" Then
                    txtvlEmpenhado(locContador).Text = "0"
                End If

            Next locContador

            'Formatação das áreas tratadas
            Call supFormataConteudo(txtvlEmpenhado(Index))

            ' Shows the value with thousands grouping and two decimals, e.g. 1234.5 becomes
            ' 1,234.50 under comma grouping.
            txtvlEmpenhado(Index).Text = VBLibrary.VB6Methods.Format6(txtvlEmpenhado(Index).Text, "#,###,###,###,##0.00", 0, 0)

            txtvlEmpenhado(Index).Text = txtvlEmpenhado(Index).Text

        End If

    End Sub

    Private Sub txtVlReceitaReal_KeyDown(ByRef Index As Short, ByRef KeyCode As Short, ByRef Shift As Short)

        Call supVerificaTeclasEspeciais(txtVlReceitaReal(Index), KeyCode)

    End Sub


    Private Sub txtVlReceitaReal_KeyPress(ByRef Index As Short, ByRef KeyAscii As Short)

        ' The same sign toggle as the committed column, kept in lblSinalRecReal for the realized
        ' column.
        If Chr(KeyAscii) = "-" Then
            If lblSinalRecReal(Index).Caption = "" Then
                lblSinalRecReal(Index).Caption = "-"
            Else
                lblSinalRecReal(Index).Caption = ""
            End If
        End If
        Call supInputNumerico(txtVlReceitaReal(Index), KeyAscii)

    End Sub

    Private Sub txtVlReceitaReal_Leave(ByRef Index As Short)

        If supValidaCampo(txtVlReceitaReal(Index)) Then

            ' Fills blank realized months with "0" in the same way as the committed column.
            For locContador = 1 To 12

                If txtVlReceitaReal(locContador).Text = "" Then
                    txtVlReceitaReal(locContador).Text = "0"
                End If

            Next locContador

            'Formatação das áreas tratadas
            Call supFormataConteudo(txtVlReceitaReal(Index))
            txtVlReceitaReal(Index).Text = VBLibrary.VB6Methods.Format6(txtVlReceitaReal(Index).Text, "#,###,###,###,##0.00", 0, 0)

            txtVlReceitaReal(Index).Text = txtVlReceitaReal(Index).Text

        End If

    End Sub

#End Region

#Region " Sub Rotinas do Form "
    ''' <summary>
    ''' Both deletes run in one transaction. If either fails, the rollback also undoes the first
    ''' delete, and the commit is skipped.
    ''' </summary>
    Private Sub TratarReceitasDespesasInexistentes()
        Call sugBeginTrans()

        ' Removes rows whose positive expense nature id has no PPACategoriaEconomica row with a
        ' vigência year up to the year of locDtVigencia. Rows with a null or zero id are kept.
        If Not supExecutaSQL("DELETE FROM RelLRFBalancoOrcamentario " &
                                   "WHERE ((NOT EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPACategoriaEconomica DSP " &
                                   "                     WHERE YEAR(dtVigencia) <= " & Year(locDtVigencia) &
                                   "                       AND RelLRFBalancoOrcamentario.idNaturezaDespesa = DSP.idNaturezaDespesa)) AND (RelLRFBalancoOrcamentario.idNaturezaDespesa IS NOT NULL) AND (RelLRFBalancoOrcamentario.idNaturezaDespesa > 0))", 0, glbDatabaseMvtoODBC) Then
            sugRollback()
            Exit Sub
        End If

        ' Applies the same rule to revenue nature ids.
        If Not supExecutaSQL("DELETE FROM RelLRFBalancoOrcamentario " &
                                   "WHERE ((NOT EXISTS (SELECT 1 FROM " & glbPrefixoPPA & "PPA.dbo.PPACategoriaEconomica REC " &
                                   "                     WHERE YEAR(dtVigencia) <= " & Year(locDtVigencia) &
                                   "                       AND RelLRFBalancoOrcamentario.idNaturezaReceita = REC.idNaturezaReceita)) AND (RelLRFBalancoOrcamentario.idNaturezaReceita IS NOT NULL) AND " &
                                   "      (RelLRFBalancoOrcamentario.idNaturezaReceita > 0))", 0, glbDatabaseMvtoODBC) Then
            sugRollback()
            Exit Sub
        End If
        Call sugCommitTrans()

    End Sub
    Private Sub subMostraCamposTipoTransferencia(ByVal parLimpa As Boolean)

        ' Both controls are hidden first, so they stay hidden unless every condition below holds;
        ' parLimpa True always leaves them hidden.
        lblTipoTransferencia.Visible = False
        cboTipoTransferencia.Visible = False

        ' For example, a year of 2020 with a code starting "171" shows the combo and moves focus
        ' to it, while 2019 leaves it hidden and unreset.
        If Val(mskdtAno) > 2019 Then

            Call sugPosicionaCombo(cboTipoTransferencia, 0)

            If cmbTabela.ListIndex = 0 AndAlso Not parLimpa AndAlso Strings.Left(supTiraMascara(mskcdCatEconomica.Text, 0), 3) = "171" Then
                lblTipoTransferencia.Visible = True
                cboTipoTransferencia.Visible = True

                cboTipoTransferencia.Enabled = True
                lblTipoTransferencia.Enabled = True
                Call supVoltaCampo(cboTipoTransferencia)
            End If

        End If


    End Sub

    ''' <summary>
    ''' Loads the combo with each complement's description and Id from the service, then selects
    ''' position 0.
    ''' </summary>
    Private Sub subInsereRegistroComboTipoTransferencia()
        Dim objRetorno As ICollection(Of ComplementoFonteViewModel)
        objRetorno = New ComplementoFonteServico(False).ObterTodosComplementosEmendaParlamentar(glbDataBasePAODBC)

        For Each item In objRetorno
            Call sugInsereRegistroCombo(cboTipoTransferencia, item.Descricao, item.Id)
        Next

        Call sugPosicionaCombo(cboTipoTransferencia, 0)


    End Sub

    Private Sub subCarregaDadosTela()
        Dim locSQL As String

        locSQL = "SELECT * FROM RelLRFBalancoOrcamentario"

        ' With poder index 2 or locIdPoder 3, the entity is fixed at 300 and cdFuncao filters only
        ' for expense. Otherwise cdFuncao must be 0.
        If cmbidPoder.ListIndex = 2 OrElse locIdPoder = 3 Then
            locSQL = locSQL & " WHERE cdEntidade = 300"
        Else
            locSQL = locSQL & " WHERE cdEntidade = " & Val(mskcdEntidade.Text)
        End If

        If cmbidPoder.ListIndex = 2 OrElse locIdPoder = 3 Then
            If cmbTabela.ListIndex = 1 Then
                locSQL = locSQL & " AND cdFuncao = " & Val(mskcdFuncao.Text)
            End If
        Else
            locSQL = locSQL & " AND cdFuncao = 0 "
        End If

        locSQL = locSQL & " AND cdPrograma = 0 AND cdSubprograma = 0"

        If cmbTabela.ListIndex = 0 Then
            ' The typed code is converted to the nature id valid for the stored vigência, so
            ' stored rows match by id rather than by text.
            locSQL = locSQL & " AND idNaturezaReceita = " & fugRetornaIdNaturezaReceita(mskcdCatEconomica.Text, locidVigenciaReceita, 0)
        Else
            locSQL = locSQL & " AND idNaturezaDespesa = " & fugRetornaidNaturezaDespesa(mskcdCatEconomica.Text, locidVigenciaDespesa, #1/1/1900#)
        End If

        locSQL = locSQL & " AND dtAno = " & Val(mskdtAno.Text)
        ' The complement filter is always added, so a hidden combo still adds the value at its
        ' current position.
        locSQL = locSQL & " AND ID_COMPLEMENTO_FONTE = " & fugRetornaValorCombo(cboTipoTransferencia)

        If Not supConsultaSQL(locSQL, 0, glbDatabaseMvtoODBC, snpRelTabela) Then Exit Sub

        Dim locMes As Integer

        ' dtMes picks the month box directly, so each row's month must fall within the arrays'
        ' 1–12 range.
        Do While Not snpRelTabela.EOF

            locMes = snpRelTabela("dtMes").Value

            ' The box shows the magnitude and a negative value sets the label; e.g. -150 shows
            ' 150.00 with "-". A non-negative value leaves the label as it was.
            txtVlReceitaReal(locMes).Text = Format(If(snpRelTabela("vlRealizado").Value < 0, snpRelTabela("vlRealizado").Value * -1, snpRelTabela("vlRealizado").Value), "####,###,###,###0.00")
            If snpRelTabela("vlRealizado").Value < 0 Then
                lblSinalRecReal(locMes).Caption = "-"
            End If

            ' The second column reads vlEmpenhado for expense and vlReducao for revenue.
            If cmbTabela.ListIndex = 1 Then
                txtvlEmpenhado(locMes).Text = Format(If(snpRelTabela("vlEmpenhado").Value < 0, snpRelTabela("vlEmpenhado").Value * -1, snpRelTabela("vlEmpenhado").Value), "####,###,###,###0.00")
                If snpRelTabela("vlEmpenhado").Value < 0 Then
                    lblSinalEmpenhado(locMes).Caption = "-"
                End If
            Else
                txtvlEmpenhado(locMes).Text = Format(If(snpRelTabela("vlReducao").Value < 0, snpRelTabela("vlReducao").Value * -1, snpRelTabela("vlReducao").Value), "####,###,###,###0.00")
                If snpRelTabela("vlReducao").Value < 0 Then
                    lblSinalEmpenhado(locMes).Caption = "-"
                End If
            End If

            ' Exclui is enabled only when at least one row was read, while Grava below is enabled
            ' whenever the query succeeds.
            sbbButtonBar.ButtonEnabled("Exclui") = True

            snpRelTabela.MoveNext()

        Loop

        snpRelTabela.Close()

        sbbButtonBar.ButtonEnabled("Grava") = True


        'Desabilita Campos de cima
        mskcdCatEconomica.Enabled = False
        ' Locking the key fields keeps the loaded months tied to the filters that produced them.
        cmbidPoder.Enabled = False
        cmbTabela.Enabled = False
        mskdtAno.Enabled = False
        mskcdEntidade.Enabled = False
        cboTipoTransferencia.Enabled = False
        lblTipoTransferencia.Enabled = False
    End Sub

    Private Sub cboTipoTransferencia_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles cboTipoTransferencia.Leave
        If supValidaCampo(cboTipoTransferencia) Then
            Call subCarregaDadosTela()

        End If

    End Sub

    ''' <summary>
    ''' An id of 0 returns "Não se aplica", and an id the service does not find returns an empty
    ''' string.
    ''' </summary>
    Private Function funDescricaoEmendaParlamentar(parID_COMPLEMENTO_FONTE As Integer) As String
        Dim objRetorno As ComplementoFonteViewModel
        Dim Servico = New ComplementoFonteServico(False)
        If parID_COMPLEMENTO_FONTE = 0 Then
            funDescricaoEmendaParlamentar = "Não se aplica"
            Exit Function
        Else
            objRetorno = Servico.Obter(parID_COMPLEMENTO_FONTE, glbDataBasePAODBC)
            If objRetorno IsNot Nothing Then
                funDescricaoEmendaParlamentar = objRetorno.Descricao
            Else
                funDescricaoEmendaParlamentar = ""
            End If
        End If

    End Function

    Private Sub subImprimeEmendaParlamentar(parcdNaturezaReceita As String, parID_COMPLEMENTO_FONTE As Integer)
        Dim locLinha As String
        ' Prints only for years above 2019 and codes whose unmasked form starts "171"; a null code
        ' prints nothing.
        If Val(mskdtAno) > 2019 Then

            If parcdNaturezaReceita Is Nothing OrElse Strings.Left(supTiraMascara(parcdNaturezaReceita, 0), 3) <> "171" Then
                Exit Sub
            End If

            locLinha = "       Tipo de Transferência: " & funDescricaoEmendaParlamentar(parID_COMPLEMENTO_FONTE)
            SU.supImprimeLinha(locLinha, "")

        End If
    End Sub
#End Region

End Class
