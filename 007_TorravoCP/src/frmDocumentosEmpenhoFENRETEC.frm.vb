' Validates and loads the data entry fields of a form that records supporting documents against an
' empenho: the movement month, the empenho number, the payroll month, a daily-allowance quantity
' and the subempenho lookup button. Each handler rebuilds the shared SQL text in
' SULibrary.modSULIB.glbSQL and opens a snapshot recordset through supCreateRecordset before it
' reads any result. The form-level loc* fields carry state from one handler to the next, so order
' matters. The movement month in mskMes is checked before the empenho's payment month is compared
' with it, and locAltera, set by the payroll month, decides whether a new outstanding amount is
' computed. Failed checks show a message and send focus back to the offending field with
' supVoltaCampo.
Imports System.Data.Common
Imports Microsoft.Office.Interop

Partial Public Class frmDocumentosEmpenhoFENRETEC
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs when focus leaves the empenho number. It loads the empenho for the year in lblAno and
    ''' the management unit in mskcdUG, and enables or disables the document tabs and command
    ''' buttons. It fills the category and the credor or unit of the active tab, then checks that a
    ''' payment exists in the movement month before moving focus on.
    ''' </summary>
    Private Sub mskEmpenho_Leave() Handles mskEmpenho.Leave

        ' Cleared on every exit from the field, before validation, so an empenho that is not found
        ' leaves the category at 0.
        locPrimeira = -1
        locCatEmpenho = 0


        Dim snp2 As VBLibrary.DAORecordset

        If SULibrary.modSULIB.supValidaCampo(mskEmpenho) Then

            If SULibrary.modSULIB.supCampoPreenchido(mskEmpenho) = True Then

                ' Left-pads the trimmed number with zeros to six characters, so "123" becomes
                ' "000123" and matches the stored nrEmpenho.
                mskEmpenho.Text = VBLibrary.VB6Methods.String6(6 - VBLibrary.VB6Methods.Len6(Trim(mskEmpenho.Text)), "0") & Trim(mskEmpenho.Text)

                ' Only a different number resets the subempenho and the dates. Leaving the field
                ' again with the same number keeps the subempenho and dates found earlier.
                If locnrEmpenhoAnt.Value <> mskEmpenho.Text Then

                    mskSubEmpenho.Text = "0" 'Inicializa
                    modConstantesGerais.glbSequenciaSubEmpenho = 0
                    locDtExigibilidade = "" 'Inicializa
                    locdtPagamento = "" 'Inicializa
                    locnrEmpenhoAnt.Value = mskEmpenho.Text
                    locdtEmissaoEmpenho = ""

                End If

                ' Looks up the empenho by emission year, padded number and management unit. Single
                ' quotes in the number are doubled so it stays inside the SQL string literal.
                SULibrary.modSULIB.glbSQL = "SELECT nrEmpenho as EMP, cdCatEmpenho as CAT, cdFornecedor AS Credor,"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " cdDespesa as DES, cdTipoEmpenho, dtEmissaoEmpenho"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " From Empenho"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE dtAnoEmissao = " & Val(lblAno.Caption)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                ' On a query failure the mouse pointer is restored and the handler stops, leaving
                ' the buttons in their previous state.
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpTipoSnapshot, SULibrary.modSUSQL.glbPlataforma, snpEmpenho) Then
                    VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If


                ' An unknown empenho disables every tab and document button so no document can be
                ' entered against it, and clears the global empenho number and the category label.
                If snpEmpenho.EOF Then
                    picTabs.Enabled = False
                    cmdN.Enabled = False
                    cmdR.Enabled = False
                    cmdB.Enabled = False
                    cmdP.Enabled = False
                    cmdD.Enabled = False
                    cmdO.Enabled = False
                    SULibrary.modSULIB.supSMsgBox("Empenho não cadastrado.", 16)
                    SULibrary.modSULIB.supVoltaCampo(mskEmpenho)
                    glbNrEmpenho = ""
                    lblCategoria.Caption = ""
                    snpEmpenho.Close()
                Else
                    picTabs.Enabled = True
                    cmdN.Enabled = True
                    cmdR.Enabled = True
                    cmdB.Enabled = True
                    cmdP.Enabled = True
                    cmdD.Enabled = True
                    cmdO.Enabled = True

                    ' The global empenho number and the category are taken from the database row,
                    ' not from the text box, for use by the later checks.
                    modConstantesGerais.glbNrEmpenho = snpEmpenho("EMP").Value
                    locCatEmpenho = snpEmpenho("CAT").Value

                    ' The category description comes from the CP database, while the empenho
                    ' itself comes from the movement database.
                    SULibrary.modSULIB.glbSQL = "SELECT * FROM CategoriaEmpenho WHERE cdCatEmpenho = " & snpEmpenho("CAT").Value


                    ' A failure here also closes snpEmpenho, because this exit path would
                    ' otherwise leave it open.
                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseCP, modConstantesGerais.glbDataBaseCPODBC, SULibrary.TipoRecordset.snpTipoSnapshot, SULibrary.modSUSQL.glbPlataforma, snp2) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        snpEmpenho.Close()
                        Exit Sub
                    Else
                        If snp2.EOF = False Then
                            lblCategoria.Caption = snp2("cdCatEmpenho").Value & "  " & snp2("dsCatEmpenho").Value
                        End If
                    End If
                    snp2.Close()

                    ' Finds the organ and unit of the empenho's expense (DES) within the same
                    ' management unit. The result is only used by the payroll tab.
                    SULibrary.modSULIB.glbSQL = "SELECT OrgaoUnidade.cdOrgao as ORG, OrgaoUnidade.cdUnidade as UND,"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " OrgaoUnidade.dsOrgaoUnidade as DOU"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM Despesa, OrgaoUnidade"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE Despesa.cdOrgao = OrgaoUnidade.cdOrgao"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Despesa.cdUnidade=OrgaoUnidade.cdUnidade"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Despesa.cdDespesa = " & snpEmpenho("DES").Value
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Despesa.cdUnidadeGestora = OrgaoUnidade.cdUnidadeGestora"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Despesa.cdUnidadeGestora = " & Val(mskcdUG.Text)


                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpTipoSnapshot, SULibrary.modSUSQL.glbPlataforma, snp2) Then
                        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                        snpEmpenho.Close()
                        Exit Sub
                    End If

                    ' locTabAtivo picks the tab being filled. Tabs 1, 2, 3, 5 and 6 receive the
                    ' empenho's credor. Tab 4 shows the organ and unit as two two-digit codes
                    ' followed by the description, so organ 3 and unit 7 display as "0307 ...".
                    Select Case locTabAtivo


                        Case 1
                            mskCredorNota.Text = snpEmpenho("Credor").Value
                        Case 2
                            mskCredorRecibo.Text = snpEmpenho("Credor").Value
                        Case 3
                            mskCredorBilhete.Text = snpEmpenho("Credor").Value
                        Case 4
                            If snp2.EOF = False Then
                                lblUnidadeFolha.Caption = VBLibrary.VB6Methods.Format6(snp2("ORG").Value, "00", 0, 0) & VBLibrary.VB6Methods.Format6(snp2("UND").Value, "00", 0, 0) & " " & snp2("DOU").Value
                            End If
                        Case 5
                            mskCredorDiaria.Text = snpEmpenho("Credor").Value
                        Case 6
                            mskCredorDoc.Text = snpEmpenho("Credor").Value

                    End Select

                    ' snp2 is reused for three queries and is closed after each one before it is
                    ' reopened.
                    snp2.Close()


                    ' For empenho type 1 the values row with subempenho sequence 0 is checked.
                    ' When both vlPago and vlComprovado are 0 nothing can be proven and the
                    ' empenho is rejected.
                    If snpEmpenho("cdTipoEmpenho").Value = 1 Then

                        SULibrary.modSULIB.glbSQL = "SELECT vlPago, vlComprovado FROM ValoresEmpenho"
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE nrSequenciaSubempenho = 0"
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)


                        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpTipoSnapshot, SULibrary.modSUSQL.glbPlataforma, snpValoresEmpenho) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            snpEmpenho.Close()
                            Exit Sub
                        Else
                            If (snpValoresEmpenho("vlPago").Value = 0) And (snpValoresEmpenho("vlComprovado").Value = 0) Then
                                SULibrary.modSULIB.supSMsgBox("Não há valor a comprovar!", 16)
                                SULibrary.modSULIB.supVoltaCampo(mskEmpenho)
                                snpValoresEmpenho.Close()
                                snpEmpenho.Close()
                                Exit Sub
                            Else
                                snpValoresEmpenho.Close()
                            End If
                        End If

                    End If


                    ' These values must be read before snpEmpenho is closed on the next line.
                    locTipoEmpenho = snpEmpenho("cdTipoEmpenho").Value
                    locdtEmissaoEmpenho = snpEmpenho("dtEmissaoEmpenho").Value

                    snpEmpenho.Close()

                    ' Not binds to the comparison only, so this reads (type is not 1) And (no
                    ' subempenho chosen). Such empenhos must first get a subempenho, and the
                    ' payment-month checks are skipped on this pass.
                    If Not locTipoEmpenho = 1 And Val(mskSubEmpenho.Text) = 0 Then

                        mskSubEmpenho.Enabled = True
                        SULibrary.modSULIB.supVoltaCampo(mskSubEmpenho)

                    Else

                        ' Moves focus to the first field of the active tab. Case 0, no tab, leaves
                        ' focus where it is.
                        Select Case locTabAtivo

                            Case 1
                                SULibrary.modSULIB.supVoltaCampo(txtnrNota)
                            Case 2
                                SULibrary.modSULIB.supVoltaCampo(txtRecibo)
                            Case 3
                                SULibrary.modSULIB.supVoltaCampo(txtBilhete)
                            Case 4
                                SULibrary.modSULIB.supVoltaCampo(mskAnoFolha)
                            Case 5
                                SULibrary.modSULIB.supVoltaCampo(txtMatriculaDiaria)
                            Case 6
                                SULibrary.modSULIB.supVoltaCampo(txtDocumento)
                            Case 0

                        End Select


                        ' The checks below read locDtExigibilidade, which this call is relied on
                        ' to fill. It was cleared only when the empenho number changed.
                        ProcuraDataPagto()

                        If locDtExigibilidade <> "" Then
                            ' Category 1 needs the payment month to equal the movement month.
                            ' Higher categories only need it not to be later. For example, a
                            ' payment in month 3 with movement month 4 is rejected for category 1
                            ' but accepted for category 2.
                            If (locCatEmpenho = 1) And (Month(locDtExigibilidade) <> Val(mskMes.Text)) Then
                                SULibrary.modSULIB.supSMsgBox("Mês de pagamento e mês de movimento diferentes!", 16)
                                mskEmpenho.Text = ""
                                SULibrary.modSULIB.supVoltaCampo(mskEmpenho)
                                Exit Sub
                            ElseIf (locCatEmpenho > 1) And (Month(locDtExigibilidade) > Val(mskMes.Text)) Then
                                SULibrary.modSULIB.supSMsgBox("Mês de movimento menor que mês de pagamento!", 16)
                                mskEmpenho.Text = ""
                                SULibrary.modSULIB.supVoltaCampo(mskEmpenho)
                                Exit Sub
                            End If
                        Else
                            ' No payment date means no payment in the given month, so the empenho
                            ' text is cleared and focus goes back to it.
                            SULibrary.modSULIB.supSMsgBox("Não há pagamento para este empenho no mês informado!", 16)
                            mskEmpenho.Text = ""
                            SULibrary.modSULIB.supVoltaCampo(mskEmpenho)
                            Exit Sub

                        End If

                        ' The values form opens modally only while locConsultaValor is 0, and then
                        ' the flag is set to -1 so it does not open again. LocControle stays at -1
                        ' while the form is open.
                        If locConsultaValor = 0 Then
                            LocControle = -1
                            sbbButtonBar.ButtonEnabled("Consulta") = True
                            VBLibrary.VB6Methods.Load6(CPGeral.frmValoresEmpenho)
                            CPGeral.frmValoresEmpenho.Show(1, Nothing)
                            LocControle = 0
                            locConsultaValor = -1
                        End If

                    End If

                End If


            End If


        End If

    End Sub

    ''' <summary>
    ''' Validates the movement month and publishes it in glbMes, refusing a month that is blocked
    ''' for the management unit.
    ''' </summary>
    Private Sub mskMes_Leave() Handles mskMes.Leave

        ' Zeroed first, so any rejected or empty entry leaves glbMes at 0.
        glbMes = 0

        If SULibrary.modSULIB.supValidaCampo(mskMes) Then
            If SULibrary.modSULIB.supCampoPreenchido(mskMes) = True Then


                ' Val returns 0 for non-numeric text, so such input also fails the 1 to 12 range
                ' check.
                If Val(mskMes.Text) < 1 Or Val(mskMes.Text) > 12 Then
                    SULibrary.modSULIB.supSMsgBox("Mês inválido.", 16)
                    SULibrary.modSULIB.supVoltaCampo(mskMes)
                    glbMes = 0
                Else
                    ' Pads to two digits, for example "3" becomes "03", before it is stored in
                    ' glbMes.
                    mskMes.Text = VBLibrary.VB6Methods.Format6(mskMes.Text, "00", 0, 0)
                    glbMes = mskMes.Text

                    ' A result of "1" means the month is blocked. The block only applies when
                    ' locPeloMenu is set.
                    locMvtoBloqueado.Value = funMovimentoBloqueado(Val(mskcdUG.Text), Val(mskMes.Text))
                    If (locPeloMenu And (locMvtoBloqueado.Value = "1")) Then
                        SULibrary.modSULIB.supSMsgBox("Mês de movimento bloqueado!", 48)
                        SULibrary.modSULIB.supVoltaCampo(mskMes)
                        glbMes = 0
                    End If
                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Validates the payroll month and looks for an existing payroll document for the empenho and
    ''' subempenho. It switches between edit mode for an existing document and new mode, where the
    ''' amount still to be proven is computed.
    ''' </summary>
    Private Sub mskMesFolha_Leave() Handles mskMesFolha.Leave


        ' Validation is skipped when focus went to the tab strip or to the first field of any tab,
        ' so switching tabs does not raise month errors.
        If (ActiveControl6 IsNot picTabs) AndAlso (ActiveControl6 IsNot txtnrNota) AndAlso (ActiveControl6 IsNot txtRecibo) AndAlso (ActiveControl6 IsNot txtBilhete) AndAlso (ActiveControl6 IsNot mskAnoFolha) AndAlso (ActiveControl6 IsNot txtMatriculaDiaria) AndAlso (ActiveControl6 IsNot txtDocumento) Then

            If SULibrary.modSULIB.supValidaCampo(mskMesFolha) Then
                If SULibrary.modSULIB.supCampoPreenchido(mskMesFolha) = True Then

                    If Val(mskMesFolha.Text) < 1 Or Val(mskMesFolha.Text) > 12 Then
                        SULibrary.modSULIB.supSMsgBox("Mês inválido.", 16)
                        SULibrary.modSULIB.supVoltaCampo(mskMesFolha)
                        lblMesFolha.Caption = ""
                    Else
                        mskMesFolha.Text = VBLibrary.VB6Methods.Format6(mskMesFolha.Text, "00", 0, 0)
                        ' Shows the month's name in upper case beside the field.
                        lblMesFolha.Caption = UCase(Trim(funMesExtenso(Val(mskMesFolha.Text))))

                        ' Searches the TC database for this empenho and subempenho in the movement
                        ' month taken from mskMes, with idEmpenho fixed at 1.
                        SULibrary.modSULIB.glbSQL = "SELECt * FROM SC_DocumentoFolhaPagto"

                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE dtAnoEmpenho = " & lblAno.Caption
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtMesMovimento = " & Val(mskMes.Text)
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND idEmpenho = 1"
                        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)


                        Dim snp1 As VBLibrary.DAORecordset

                        If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDataBaseTC, modConstantesGerais.glbDataBaseTCODBC, SULibrary.TipoRecordset.snpTipoSnapshot, SULibrary.modSUSQL.glbPlataforma, snp1) Then
                            VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                            Exit Sub
                        Else
                            ' A found row puts the form in edit mode (locAltera -1) and enables
                            ' save and delete. Without a row only delete is disabled.
                            If snp1.EOF = False Then
                                locAltera = -1
                                ' Before 2001 the prior amount is kept in vlComprometido. From
                                ' 2001 on it is kept in vlTotal.
                                If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) < 2001 Then
                                    locValorAnterior = snp1("vlComprometido").Value
                                Else
                                    locValorAnterior = snp1("vlTotal").Value
                                End If
                                sbbButtonBar.ButtonEnabled("Grava") = True
                                sbbButtonBar.ButtonEnabled("Exclui") = True
                            Else
                                locAltera = 0
                                sbbButtonBar.ButtonEnabled("Exclui") = False
                            End If
                            snp1.Close()
                        End If

                        ' Only a new document computes the outstanding amount. Edit mode keeps the
                        ' values already shown.
                        If locAltera = 0 Then

                            ' The amount still to prove is paid minus proven for the chosen
                            ' subempenho. For example, 500 paid and 200 proven gives 300.
                            SULibrary.modSULIB.glbSQL = "SELECT SUM(vlPago - vlComprovado) As VlAPrestar FROM ValoresEmpenho"
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE nrSequenciaSubempenho = " & Val(mskSubEmpenho.Text)

                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND dtAnoEmissao = " & Val(lblAno.Caption) & " AND nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
                            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND cdUnidadeGestora = " & Val(mskcdUG.Text)

                            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, modConstantesGerais.glbDatabaseMvto, modConstantesGerais.glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snpTipoSnapshot, SULibrary.modSUSQL.glbPlataforma, snpValoresEmpenho) Then
                                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                                Exit Sub
                            End If

                            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) < 2001 Then

                                ' SUM returns NULL when no row matches, so a missing total becomes
                                ' 0 and is then rejected as nothing to prove.
                                txtvlComprometidoFolha.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value)
                                SULibrary.modSULIB.supFormataConteudo(txtvlComprometidoFolha)
                                If CDec(txtvlComprometidoFolha.Text) <= 0 Then
                                    SULibrary.modSULIB.supSMsgBox("Não há valor a comprovar!", 16)
                                    SULibrary.modSULIB.supVoltaCampo(mskMesFolha)
                                    snpValoresEmpenho.Close()
                                    Exit Sub
                                End If
                            Else
                                ' From 2001 on the committed field is not used and is set to zero.
                                txtvlComprometidoFolha.Text = "0"
                            End If

                            If Year(GARMETIX.Financeira.Dominio.VariaveisGlobais.glbDtMovimento) > 2000 Then

                                ' DataPagamento is relied on to set locdtPagamento. An empty
                                ' result means no payment exists and blocks the entry.
                                DataPagamento()

                                If locdtPagamento = "" Then
                                    SULibrary.modSULIB.supSMsgBox("Não existe pagamento para este empenho!", 64)
                                    SULibrary.modSULIB.supVoltaCampo(mskMesFolha)
                                    snpValoresEmpenho.Close()
                                    Exit Sub
                                End If

                            End If


                            ' The same outstanding total becomes the document value. Zero or a
                            ' negative balance stops the entry, otherwise it is formatted and save
                            ' is enabled.
                            txtValorFolha.Text = If(IsNull(snpValoresEmpenho("VlAPrestar").Value), 0, snpValoresEmpenho("VlAPrestar").Value)
                            If CDec(txtValorFolha.Text) <= 0 Then
                                SULibrary.modSULIB.supSMsgBox("Não há valor a comprovar!", 64)
                                SULibrary.modSULIB.supVoltaCampo(mskMesFolha)
                                snpValoresEmpenho.Close()
                                Exit Sub
                            Else
                                SULibrary.modSULIB.supFormataConteudo(txtValorFolha)
                                snpValoresEmpenho.Close()
                                sbbButtonBar.ButtonEnabled("Grava") = True
                            End If
                        End If

                    End If

                End If
            End If


        End If

    End Sub


    ''' <summary>
    ''' Removes the display formatting on entry so the raw number is edited. The Leave handler
    ''' formats it again.
    ''' </summary>
    Private Sub mskQuantidadeDiaria_Enter() Handles mskQuantidadeDiaria.Enter

        SULibrary.modSULIB.supTiraFormatoNumerico(mskQuantidadeDiaria)

    End Sub
    Private Sub mskQuantidadeDiaria_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short) Handles mskQuantidadeDiaria.KeyDown

        SULibrary.modSULIB.supVerificaTeclasEspeciais(mskQuantidadeDiaria, KeyCode)

    End Sub
    Private Sub mskQuantidadeDiaria_KeyPress(ByRef KeyAscii As Short) Handles mskQuantidadeDiaria.KeyPress

        ' Passes each keystroke through the library's numeric input filter.
        SULibrary.modSULIB.supInputNumerico(mskQuantidadeDiaria, KeyAscii)

    End Sub
    ''' <summary>
    ''' Formats the quantity on exit, skipping tab switches in the same way as the payroll month.
    ''' </summary>
    Private Sub mskQuantidadeDiaria_Leave() Handles mskQuantidadeDiaria.Leave

        If ActiveControl6 IsNot picTabs AndAlso ActiveControl6 IsNot txtnrNota AndAlso ActiveControl6 IsNot txtRecibo AndAlso ActiveControl6 IsNot txtBilhete AndAlso ActiveControl6 IsNot mskAnoFolha AndAlso ActiveControl6 IsNot txtMatriculaDiaria AndAlso ActiveControl6 IsNot txtDocumento Then

            If SULibrary.modSULIB.supValidaCampo(mskQuantidadeDiaria) Then
                ' An empty field becomes "0" before the numeric check, so it is formatted as zero
                ' rather than left blank.
                If mskQuantidadeDiaria.Text = "" Then
                    mskQuantidadeDiaria.Text = "0"
                End If
                If SULibrary.modSULIB.supNumericoPreenchido(mskQuantidadeDiaria, False) = True Then
                    SULibrary.modSULIB.supFormataConteudo(mskQuantidadeDiaria)
                End If
            End If
        End If

    End Sub

    ''' <summary>
    ''' Opens the generic lookup grid listing this empenho's subempenhos that have a paid value, and
    ''' copies the chosen sequence into the field.
    ''' </summary>
    Private Sub mskSubEmpenho_ButtonClick() Handles mskSubEmpenho.ButtonClick

        ' Set to -1 before the lookup opens and again after it closes.
        LocControle = -1

        ' Non-BDE platforms reach the movement database through its ODBC connect string. BDE uses
        ' the database name instead, and the other setting is blanked.
        If SULibrary.modSUSQL.glbPlataforma <> SULibrary.ePlataformaSQL.plaBDE Then
            SULibrary.modSUSQL.glbConnect = modConstantesGerais.glbDatabaseMvtoODBC.Connect
            SULibrary.modSULIB.glbNomeDatabase = ""
        Else
            SULibrary.modSUSQL.glbConnect = ""
            SULibrary.modSULIB.glbNomeDatabase = modConstantesGerais.glbNomeDataBaseMvto
        End If

        SULibrary.modSULIB.glbTituloConsulta = "Subempenho"
        SULibrary.modSULIB.glbNomeTabela = "Subempenho"
        SULibrary.modSULIB.glbCampo = "@nrSequenciaSubempenho dtEmissaoSubempenho vlPago"
        ' glbRetorno names the column whose value comes back in glbItemSelect.
        SULibrary.modSULIB.glbRetorno = "nrSequenciaSubempenho"

        SULibrary.modSULIB.glbSQL = "SELECT Subempenho.nrSequenciaSubempenho, dtEmissaoSubempenho, vlPago"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " FROM Subempenho, ValoresEmpenho"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " WHERE Subempenho.nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Subempenho.dtAnoEmissao = " & lblAno.Caption
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND ValoresEmpenho.nrEmpenho = '" & Replace(mskEmpenho.Text, "'", "''") & "'"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND ValoresEmpenho.dtAnoEmissao = " & lblAno.Caption
        ' Pairs each subempenho with its values row by sequence, and below by management unit,
        ' with both sides limited to the same empenho and year.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND vlPago > 0 " ' Lista apenas subempenhos que tem valor
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND Subempenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora "
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " AND ValoresEmpenho.cdUnidadeGestora = " & Val(mskcdUG.Text)
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " ORDER BY Subempenho.nrSequenciaSubempenho"

        ' Headers and widths are space-separated and follow the order of the selected columns.
        SULibrary.modSULIB.glbNomeColunas = "[Subempenho] [Data Emissão] [Valor]"
        SULibrary.modSULIB.glbTamanhoColunas = "14 12 18"

        Call modFuncoesGerais.sugConsultaTabela(SULibrary.modSULIB.glbSQL)

        LocControle = -1

        ' An empty selection means nothing was chosen and the field is left unchanged.
        If CBool(SULibrary.modSULIB.glbItemSelect <> "") Then

            mskSubEmpenho.Text = SULibrary.modSULIB.glbItemSelect

            ' Clears the selection so a later lookup cannot pick up this value.
            SULibrary.modSULIB.glbItemSelect = VBLibrary.VB6VariantMethods.Null6

            ' Sends Tab so focus moves to the next control, as if the user had pressed the key.
            modRotinas.SendKeys("{TAB}", False)

        End If

    End Sub

End Class
