' Validates the empenho entry on this form and fills its tabs from the database as each field
' loses focus. mskEmpenho_Leave pads the number, reads the Empenho row, and loads the category and
' budget unit. It fills the creditor field of whichever tab locTabAtivo selects, then either sends
' the user to the subempenho field or checks the payment month against mskMes. The month,
' payroll-month and quantity handlers depend on the year, UG, empenho and subempenho fields
' already holding values. Shared form state (locCatEmpenho, locTipoEmpenho, locDtExigibilidade,
' locAltera) and the glbSQL text are reused between these handlers.
Imports GARMETIX.Financeira.Utils
Imports VBLibrary
Imports SULibrary

Partial Public Class frmDocumentosEmpenhoTCERJ
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Rotina principal que executa as validações
    ''' quando o campo do empenho perde o foco
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub mskEmpenho_Leave() Handles mskEmpenho.Leave

        Dim snpCadastroCategoria As VBLibrary.DAORecordset
        Dim snpOrgaoUnidade As VBLibrary.DAORecordset
        Dim vlPago As Decimal
        ' locCatEmpenho is reset before any validation, so an early exit leaves the category at 0
        ' rather than keeping the previous empenho's category.
        locPrimeira = True
        locCatEmpenho = 0
        If Not supValidaCampo(mskEmpenho) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskEmpenho) Then
            Exit Sub
        End If
        ' Tab fields are cleared before the lookup so values from a previously entered empenho do
        ' not remain when the new one fails or differs.
        subLimpaCamposAbas()
        ' Left-pads the trimmed text with zeros to six characters, e.g. "123" gets String6(3, "0")
        ' = "000" prepended, giving "000123".
        mskEmpenho.Text = String6(6 - Len6(Trim(mskEmpenho.Text)), "0") + Trim(mskEmpenho.Text)
        '/* SE O DIGITADO FOR DIFERENTE DO ANTERIOR, LIMPEM OS CONTROLES */ 
        If locnrEmpenhoAnt.Value <> mskEmpenho.Text Then
            mskSubEmpenho.Text = "0"
            glbSequenciaSubEmpenho = 0
            locDtExigibilidade = ""
            locdtPagamento = ""
            locnrEmpenhoAnt.Value = mskEmpenho.Text
        End If
        'Ao fazer a consulta do empenho e confrontar com o subempenho, é usada a DtExigibilidade para definir o mês do empenho.
        'Usaremos o mês do pagamento para definir o mês do Empenho.

        glbSQL = "SELECT nrEmpenho as EMP, cdCatEmpenho as CAT, cdFornecedor AS Credor,"
        glbSQL = glbSQL & " cdDespesa as DES, cdTipoEmpenho"
        glbSQL = glbSQL & " FROM Empenho"
        ' Val turns the year and UG text into numbers, so non-numeric text becomes 0 and simply
        ' matches no row.
        glbSQL = glbSQL & " WHERE dtAnoEmissao = " & CStr(Val(mskAno.Text))
        glbSQL = glbSQL & " AND nrEmpenho = " & mskEmpenho.Text.ToSqlComString()
        glbSQL = glbSQL & " AND cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))
        ' If the recordset cannot be opened, the mouse pointer is restored and the handler stops
        ' with nothing else changed.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TABELA_SOMENTE_LEITURA, glbPlataforma, snpEmpenho) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        '/* SE O EMPENHO NAO FOR CADASTRADO */ 
        If snpEmpenho.EOF Then
            picTabs.Enabled = False
            supSMsgBox("Empenho não cadastrado.", vbCritical + vbOKOnly)
            glbNrEmpenho = ""
            lblCategoria.Caption = ""
            snpEmpenho.Close()
            locTipoEmpenho = 0
            supLimpaForm(Me)
            Exit Sub
        End If
        picTabs.Enabled = True
        ' glbNrEmpenho is kept for later use by FunExisteSubEmpenho and by the final
        ' buscaValoresEmpenho call.
        glbNrEmpenho = snpEmpenho("EMP").Value
        locCatEmpenho = snpEmpenho("CAT").Value

        '/* Captura o nome da categoria em CategoriaEmpenho */
        glbSQL = "SELECT * FROM CategoriaEmpenho WHERE cdCatEmpenho = " & snpEmpenho("CAT").Value
        ' The category comes from the CP database while the empenho comes from the movement
        ' database; on failure snpEmpenho is closed before exiting.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseCP, glbDataBaseCPODBC, TipoRecordset.TABELA_SOMENTE_LEITURA, glbPlataforma, snpCadastroCategoria) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            snpEmpenho.Close()
            Exit Sub
        End If
        If Not snpCadastroCategoria.EOF Then
            lblCategoria.Caption = snpCadastroCategoria("cdCatEmpenho").Value & "  " & snpCadastroCategoria("dsCatEmpenho").Value
        End If
        snpCadastroCategoria.Close()

        '/* PREENCHE AS UNIDADES ORCAMENTARIAS */
        glbSQL = "SELECT OrgaoUnidade.cdOrgao as ORG, OrgaoUnidade.cdUnidade as UND,"
        glbSQL = glbSQL & " OrgaoUnidade.dsOrgaoUnidade as DOU"
        glbSQL = glbSQL & " FROM Despesa, OrgaoUnidade"
        glbSQL = glbSQL & " WHERE Despesa.cdOrgao=OrgaoUnidade.cdOrgao"
        glbSQL = glbSQL & " AND Despesa.cdUnidade=OrgaoUnidade.cdUnidade"
        glbSQL = glbSQL & " AND Despesa.cdDespesa = " & snpEmpenho("DES").Value
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = OrgaoUnidade.cdUnidadeGestora"
        glbSQL = glbSQL & " AND Despesa.cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.TABELA_SOMENTE_LEITURA, glbPlataforma, snpOrgaoUnidade) Then
            VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            snpEmpenho.Close()
            Exit Sub
        End If
        '/* PREENCHE OS CREDORES */
        Select Case locTabAtivo
            Case 1
                mskCredorNota.Text = snpEmpenho("Credor").Value
            Case 2
                mskCredorRecibo.Text = snpEmpenho("Credor").Value
            Case 3
                mskCredorBilhete.Text = snpEmpenho("Credor").Value
            Case 5
                mskCredorDiaria.Text = snpEmpenho("Credor").Value
            Case 6
                mskCredorDoc.Text = snpEmpenho("Credor").Value
        End Select
        ' Only the first matching row is used; when none is found the unit label stays as it was.
        If Not snpOrgaoUnidade.EOF Then
            subPreencheUnidadeOrcamentaria(snpOrgaoUnidade("ORG").Value, snpOrgaoUnidade("UND").Value, snpOrgaoUnidade("DOU").Value)
        End If
        snpOrgaoUnidade.Close()

        ' The type is copied into locTipoEmpenho before snpEmpenho is closed, because the checks
        ' after the close read only the copy.
        locTipoEmpenho = snpEmpenho("cdTipoEmpenho").Value

        ' Only type 1 loads totals with subempenho 0 and sets vlPago; for other types vlPago stays
        ' 0, which matters in the no-payment branch below.
        If snpEmpenho("cdTipoEmpenho").Value = 1 Then
            '/* SE O SUB-EMPENHO FOR IGUAL A ZERO BUSCA OS VALORES TOTAIS DO
            '   EMPENHO NA TABELA VALORES EMPENHO*/
            If Not buscaValoresEmpenho(mskEmpenho.Text, 0, Val(mskAno.Text), Val(mskcdUG.Text)) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                snpEmpenho.Close()
                Exit Sub
            End If
            '/* SE CATEGORIA = CONSIGNADO * */
            vlPago = FunObterValorAComprovarAteMes(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))
        End If
        snpEmpenho.Close()

        ' A non-type-1 empenho with subempenho 0 needs a subempenho to be chosen, so focus moves
        ' there and the payment-date checks are skipped.
        If locTipoEmpenho <> 1 And Val(mskSubEmpenho.Text) = 0 Then
            Dim nValor As Double
            nValor = -1

            ' nValor stays -1 when subempenhos exist or when the value query returns nothing. Only
            ' an empenho with no subempenhos and vlLiquidado minus vlPago equal to 0 can lock the
            ' field, e.g. liquidated 500 and paid 500 give 0.
            If Not supExisteSQL("SELECT TOP 1 1 " &
                                "FROM Subempenho " &
                                String.Format("WHERE dtAnoEmissao = {0} AND nrEmpenho = {1} AND cdUnidadeGestora = {2}", Val(mskAno.Text), mskEmpenho.Text.ToSqlComString(), Val(mskcdUG.Text)),
                                      512, glbDatabaseMvtoODBC) Then
                nValor = supValorSQL("SELECT (vlLiquidado - vlPago) valor " &
                                     "FROM ValoresEmpenho " &
                                     String.Format("WHERE dtAnoEmissao = {0} AND nrEmpenho = {1} AND cdUnidadeGestora = {2}", Val(mskAno.Text), mskEmpenho.Text.ToSqlComString(), Val(mskcdUG.Text)),
                                     512, glbDatabaseMvtoODBC, "valor", -1)
            End If

            If nValor = 0 Then
                ' Categories 10 and 2 with nothing left to pay get the subempenho field disabled;
                ' in every case supVoltaCampo is still called on it.
                If locCatEmpenho = 10 OrElse locCatEmpenho = 2 Then
                    mskSubEmpenho.Enabled = False
                    GoTo PulaSubempenho
                End If
            End If

            mskSubEmpenho.Enabled = True
PulaSubempenho:

            supVoltaCampo(mskSubEmpenho)
            Exit Sub
        End If

        ' The checks below read locDtExigibilidade as it stands after this call.
        ProcuraDataPagto()

        '/*SE A CATEGORIA FOR DIFERENTE DE 1PARCELA E 13SALARIO E A DATA DE
        '  VINCENDO FOR DIFERENTE DA MASCARA DO MES OU TIVER DATA DE PAGTO
        '  ANTERIOR , MOSTRA MENSAGEM MES DE MOVIMENTO E DE PAGTO DIFERENTES
        '  E SE FOR MAIOR GERA A MENSAGEM DE ERRO */
        If locDtExigibilidade <> "" Then
            ' Category 1 requires the payment month to equal the movement month, and category
            ' above 1 only rejects a later payment month. For example, a payment in March with
            ' mskMes "05" fails for category 1 but passes for category 2, since 3 > 5 is false.
            ' Category 0 skips both checks.
            If locCatEmpenho = 1 And Month(CDate(locDtExigibilidade)) <> Val(mskMes.Text) Then
                supSMsgBox("Mês de pagamento e mês de movimento diferentes!", vbCritical + vbOKOnly)
                mskEmpenho.Text = ""
                supLimpaForm(Me)
                Exit Sub
            End If
            If locCatEmpenho > 1 And Month(CDate(locDtExigibilidade)) > Val(mskMes.Text) Then
                supSMsgBox("Mês de movimento menor que mês de pagamento!", vbCritical + vbOKOnly)
                mskEmpenho.Text = ""
                supLimpaForm(Me)
                Exit Sub
            End If
        Else
            ' With no payment date, locPeloMenu nonzero and vlPago nonzero only shows a message.
            ' locPeloMenu = 0 clears the form and unloads it through BeginInvoke, so the unload
            ' runs after this Leave handler returns. locPeloMenu = -1 with vlPago = 0 continues
            ' silently.
            If locPeloMenu <> 0 AndAlso vlPago <> 0 Then
                supSMsgBox("Não há pagamento para este empenho no mês informado!", 64)
            ElseIf locPeloMenu <> -1 Then
                mskEmpenho.Text = ""
                supSMsgBox("Não há pagamento para este empenho no mês informado!", 64)
                BeginInvoke(Sub() Unload6(Me))
                supLimpaForm(Me)
                Exit Sub
            End If
        End If
        '/* SE O CAMPO MES FOR LIBERADO OU NOTA FOR DIFERENTE DE CNC DESBLOQUEIA */
        If locConsultaValor = 0 Then
            LocControle = -1
            sbbButtonBar.ButtonEnabled("Consulta") = True
            LocControle = 0
            locConsultaValor = -1
            buscaValoresEmpenho(glbNrEmpenho, glbSequenciaSubEmpenho, glbAnoEmpenho, glbcdUGArgumento)
        End If

    End Sub

    ''' <summary>
    ''' Builds "OOUU description" with two-digit organ and unit, e.g. organ 2, unit 5 and "Saude"
    ''' give "0205 Saude"; tab 6 has no unit label here, so nothing is shown for it.
    ''' </summary>
    Private Sub subPreencheUnidadeOrcamentaria(parOrgao As Short, parUnidade As Short, parDescricao As String)

        Dim unidade As String = ""

        '/* PREENCHE AS UNIDADES ORCAMENTARIAS */
        unidade = Format6(parOrgao, "00") + _
                  Format6(parUnidade, "00") + " " + parDescricao

        Select Case locTabAtivo

            Case 1
                lblUnidadeNota.Caption = unidade

            Case 2
                lblUnidadeRecibo.Caption = unidade

            Case 3
                lblUnidadeBilhete.Caption = unidade

            Case 4
                lblUnidadeFolha.Caption = unidade

            Case 5
                lblUnidadeDiaria.Caption = unidade

        End Select
    End Sub


    Private Sub mskMes_Leave() Handles mskMes.Leave

        ' glbMes is zeroed first, so every failed validation leaves it at 0 rather than at the
        ' previous month.
        glbMes = 0
        If Not supValidaCampo(mskMes) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskMes) Then
            Exit Sub
        End If
        If Val(mskMes.Text) < 1 Or Val(mskMes.Text) > 12 Then
            supSMsgBox("Mês inválido.", vbCritical + vbOKOnly)
            supVoltaCampo(mskMes)
            glbMes = 0
            Exit Sub
        End If
        ' The month is stored two-digit, e.g. "3" becomes "03" and glbMes becomes 3, before the
        ' blocked-movement flag is computed from that text.
        mskMes.Text = Format6(mskMes.Text, "00")
        glbMes = CShort(mskMes.Text)
        locMvtoBloqueado.Value = funMovimentoBloqueado(mskMes.Text)

    End Sub

    Private Sub mskMesFolha_Leave() Handles mskMesFolha.Leave

        If Not supValidaCampo(mskMesFolha) Then
            Exit Sub
        End If
        If Not supCampoPreenchido(mskMesFolha) Then
            Exit Sub
        End If
        If Val(mskMesFolha.Text) < 1 OrElse Val(mskMesFolha.Text) > 12 Then
            supSMsgBox("Mês inválido.", vbCritical + vbOKOnly)
            supVoltaCampo(mskMesFolha)
            lblMesFolha.Caption = ""

            Exit Sub
        End If
        mskMesFolha.Text = Format6(mskMesFolha.Text, "00")
        ' The label shows the month name in upper case, taken from funMesExtenso.
        lblMesFolha.Caption = UCase(Trim(funMesExtenso(Val(mskMesFolha.Text))))
        ' An existing payroll document switches to edit mode. The previous value counts vlTotal
        ' only when VALIDO is true and 0 otherwise, and Save and Delete are enabled.
        If buscaDocFolha(mskAno.Text, mskMesFolha.Text, mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskcdUG.Text), "") Then
            locAltera = True
            locValorAnterior = CDec(If(CBool(snpDocumentos("VALIDO").Value), snpDocumentos("vlTotal").Value, 0))
            sbbButtonBar.ButtonEnabled("Grava") = True
            sbbButtonBar.ButtonEnabled("Exclui") = True
        Else
            locAltera = False
            sbbButtonBar.ButtonEnabled("Exclui") = False
        End If
        ' snpDocumentos is closed on both branches, so the edit-mode values must be read before
        ' this line.
        snpDocumentos.Close()

        ' locAltera is Boolean, so comparing it with 0 selects the new-document case.
        If locAltera = 0 Then
            If Not buscaValoresEmpenho(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text)) Then
                VisualBasic6_Support.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            DataPagamento()
            ' An empty payment date after DataPagamento means nothing was paid, so no payroll
            ' document can be entered.
            If locdtPagamento = "" Then
                supSMsgBox("Não existe pagamento para este empenho!", 64)
                supVoltaCampo(mskMesFolha)
                Exit Sub
            End If
            txtValorFolha.Text = FunObterValorAComprovarAteMes(mskEmpenho.Text, Val(mskSubEmpenho.Text), Val(mskAno.Text), Val(mskcdUG.Text))

            ' The amount is written to the text box and read back with CDec; zero or negative
            ' blocks saving, and formatting happens only after this check.
            If CDec(txtValorFolha.Text) <= 0 Then
                supSMsgBox("Não há valor a comprovar!", 64)
                supVoltaCampo(mskMesFolha)
                Exit Sub
            End If

            supFormataConteudo(txtValorFolha)
            sbbButtonBar.ButtonEnabled("Grava") = True
        End If
    End Sub

    Private Sub mskQuantidadeDiaria_Enter() Handles mskQuantidadeDiaria.Enter
        ' Formatting is removed on entry so the raw number can be edited; Leave formats it again.
        supTiraFormatoNumerico(mskQuantidadeDiaria)
    End Sub

    Private Sub mskQuantidadeDiaria_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskQuantidadeDiaria.KeyDown
        supVerificaTeclasEspeciais(mskQuantidadeDiaria, KeyCode)
    End Sub

    Private Sub mskQuantidadeDiaria_KeyPress(ByRef KeyAscii As Short) Handles mskQuantidadeDiaria.KeyPress
        supInputNumerico(mskQuantidadeDiaria, KeyAscii)
    End Sub

    Private Sub mskQuantidadeDiaria_Leave() Handles mskQuantidadeDiaria.Leave
        If Not supValidaCampo(mskQuantidadeDiaria) Then
            Exit Sub
        End If
        ' Empty text becomes "0" so the numeric check and formatting always have a value.
        If mskQuantidadeDiaria.Text = "" Then
            mskQuantidadeDiaria.Text = "0"
        End If
        If supNumericoPreenchido(mskQuantidadeDiaria, False) Then
            supFormataConteudo(mskQuantidadeDiaria)
        End If
    End Sub

    Private Sub mskSubEmpenho_ButtonClick() Handles mskSubEmpenho.ButtonClick

        ' LocControle is set to -1 before the lookup and is still -1 afterwards.
        LocControle = -1

        ' The lookup takes an ODBC connect string on platforms other than 1 and a database name on
        ' platform 1.
        If glbPlataforma <> 1 Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Subempenho"
        glbNomeTabela = "Subempenho"
        glbCampo = "@nrSequenciaSubempenho dtEmissaoSubempenho vlPago"
        glbRetorno = "nrSequenciaSubempenho"
        glbSQL = "SELECT Subempenho.nrSequenciaSubempenho, dtEmissaoSubempenho, vlPago"
        glbSQL = glbSQL & " FROM Subempenho, ValoresEmpenho"
        glbSQL = glbSQL & " WHERE Subempenho.nrEmpenho = " & mskEmpenho.Text.ToSqlComString()
        glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao = " & CStr(Val(mskAno.Text))
        glbSQL = glbSQL & " AND ValoresEmpenho.nrEmpenho = " & mskEmpenho.Text.ToSqlComString()
        glbSQL = glbSQL & " AND ValoresEmpenho.dtAnoEmissao = " & CStr(Val(mskAno.Text))
        glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
        ' Only subempenhos with a paid value above zero are listed, in sequence order, for the
        ' same year and UG.
        glbSQL = glbSQL & " AND vlPago > 0"
        glbSQL = glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"
        glbSQL = glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & CStr(Val(mskcdUG.Text))
        glbSQL = glbSQL & " ORDER BY Subempenho.nrSequenciaSubempenho"
        glbNomeColunas = "[Subempenho] [Data Emissão] [Valor]"
        glbTamanhoColunas = "14 12 18"
        sugConsultaTabela(glbSQL)
        LocControle = -1

        ' A selection is written to the field, glbItemSelect is reset, and TAB moves focus onward
        ' as if the user had typed it.
        If glbItemSelect <> "" Then
            mskSubEmpenho.Text = glbItemSelect
            glbItemSelect = VB6VariantMethods.Null6
            SendKeys("{TAB}", False)
        End If
    End Sub

    '''
    ''' Função que indica se existe um determinado Sub-empenho
    ''' Par.:
    '''  -
    ''' Ret.:
    '''  -
    ''' Obs.:
    '''     Btree, ODBC, Oracle, SQLServer
    '''
    Private Function FunExisteSubEmpenho() As Boolean
        ' Uses glbNrEmpenho set in mskEmpenho_Leave rather than the field text, and returns True
        ' when any subempenho row exists for that number, UG and year.
        Return supExisteSQL("SELECT TOP 1 1 FROM Subempenho" &
                            String.Format(" WHERE nrEmpenho = {0}", glbNrEmpenho.ToSqlComString()) &
                            String.Format("   AND cdUnidadeGestora = {0}", Val(mskcdUG.Text)) &
                            String.Format("   AND dtAnoEmissao = {0}", Val(mskAno.Text)), 512, glbDatabaseMvtoODBC)
    End Function

End Class
