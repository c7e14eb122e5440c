' Loads one legal-act movement record into the form for editing. The key fields already on screen
' become query filters. The query runs against either the table-keyed movements or the
' registration and contract movements, chosen by glfInProcesso. When exactly one row matches, the
' row is copied into the controls and the form-level glf fields, descriptions are looked up with
' BuscaDescricao, an elapsed-period caption is built, the key frame is locked and
' subHabilitaCampos is called. When several rows match, the specific-type search opens once and
' glfLeituraMov is cleared. When the query runs, Grava is enabled afterwards.
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUAutomacao
Imports SUControls
Imports VBLibrary
imports SULibrary
Imports VBLibrary.VB6Methods
Imports SULibrary.modSUSQL
Partial Public Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Does nothing in the INTFER module or when glfLeituraMov is off; a multi-row match turns that
    ''' flag off, so later calls return at once until something sets it again.
    ''' </summary>
    Private Sub LeituraMovtoAtosLegais()
        If glbDocumentoLegal.InModulo = "INTFER" Then Exit Sub
        If Not glfLeituraMov Then Exit Sub
        VB6Methods.DoEvents6()
        ' Cleared before the query so that no value from an earlier record survives when nothing
        ' is found; glfExiste is set to 1 only after a single match outside "TB" mode.
        glfDsMovimentoAtoLegal = ""
        glfExiste = 0
        Dim strSQLAto As String
        Dim supRecAto As DAORecordset
        ' In "TB" mode the key is cdChave, quoted as text, plus cdTabela, which takes
        ' GlbCdMatriculaAtoL; each optional filter is added only when its field holds a valid date
        ' or a value above zero, so blank fields widen the search.
        If glfInProcesso = "TB" Then
            strSQLAto = "Select * from MovimentoAtoLegalTabela"
            strSQLAto = strSQLAto & " where cdChave =" & Chr(34) & GlbChaveAtoL & Chr(34)
            strSQLAto = strSQLAto & " and   cdTabela =" & GlbCdMatriculaAtoL
            ' The date is written between # delimiters in month/day/year order.
            If VB6Methods.IsDate6(mskDtInicioValidade.Text) Then strSQLAto = strSQLAto & " and dtInicioValidade =#" & VB6Methods.Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "#"
            If Val(mskcdTipoMovimentoAto.Text) > 0 Then
                strSQLAto = strSQLAto & " and   cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)
            End If
            If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                strSQLAto = strSQLAto & " and  CdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text)
            End If
            ' In this branch the sequence filter comes from the global GlbsqMovimentoAtoL; the
            ' other branch takes it from msknrSequencia.
            If GlbsqMovimentoAtoL > 0 Then
                strSQLAto = strSQLAto & " and sqMovimento =" & GlbsqMovimentoAtoL
            End If
        Else
            strSQLAto = "Select * from MovimentoAtoLegal"
            strSQLAto = strSQLAto & " where cdMatricula =" & GlbCdMatriculaAtoL
            strSQLAto = strSQLAto & " and sqContrato =" & GlbSqContratoAtoL
            If VB6Methods.IsDate6(mskDtInicioValidade.Text) Then strSQLAto = strSQLAto & " and dtInicioValidade =#" & VB6Methods.Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "#"
            ' Unlike the other filters, movement type is always added, so a blank field filters on
            ' cdTipoMovimentoAto = 0.
            strSQLAto = strSQLAto & " and cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)
            If Val(mskcdTipoEfetividade.Text) > 0 Then
                strSQLAto = strSQLAto & " and cdTipoEfetividade =" & Val(mskcdTipoEfetividade.Text)
            End If
            If Val(mskcdTipoDoctoLegal.Text) > 0 Then
                strSQLAto = strSQLAto & " and CdTipoDocumentoLegal =" & Val(mskcdTipoDoctoLegal.Text)
            End If
            If Val(msknrSequencia.Text) > 0 Then
                strSQLAto = strSQLAto & " and sqMovimento =" & Val(msknrSequencia.Text)
            End If
        End If
        If Not supCreateRecordset(strSQLAto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset._snapShot, glbPlataforma, supRecAto) Then Exit Sub
        Try
            ' Only an exact single match fills the form; zero or several rows go to the Else
            ' branch.
            If supRecAto.RecordCount = 1 Then
                ' Movement type is taken from the row only when the field was blank, which the
                ' "TB" query allows because it may omit that filter.
                If Val(mskcdTipoMovimentoAto.Text) = 0 Then
                    mskcdTipoMovimentoAto.Text = supRecAto("cdTipoMovimentoAto").Value
                    txtdsTipoAtoLegal.Text = Trim(BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", ""))
                End If
                mskcdTipoEfetividade.Text = supRecAto("cdtipoEfetividade").Value
                glfTpEfetividade = Val(mskcdTipoEfetividade.Text)
                glfDtInicio = supRecAto("dtInicioValidade").Value
                mskDtInicioValidade.Text = supRecAto("dtInicioValidade").Value
                ' In "TB" mode the cargo field shows cdChave, yet its description is still looked
                ' up in the Cargo table.
                If glfInProcesso = "TB" Then
                    mskcdCargo.Text = supRecAto("cdChave").Value
                Else
                    mskcdCargo.Text = supRecAto("cdCargo").Value
                End If
                mskcdCargo.Description = BuscaDescricao("Cargo", mskcdCargo.Text, "cdCargo", "DsCargo", "")
                If Val(mskcdTipoEfetividade.Text) > 0 Then
                    mskcdTipoEfetividade.Description = UCase(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "dsTipoEfetividade", "")
                End If

                mskcdTipoDoctoLegal.Text = supRecAto("cdTipoDocumentoLegal").Value
                lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")
                msknrSequencia.Text = supRecAto("sqMovimento").Value
                glfCdReferencia = TrataNulo(supRecAto("cdReferencia").Value, "S")
                ' An occurrence number of zero is shown as "999"; glfNrOcor then takes 999 too.
                If supRecAto("nrOcorrencia").Value = 0 Then msknrOcor.Text = "999" Else msknrOcor.Text = supRecAto("nrOcorrencia").Value
                glfNrOcor = Val(msknrOcor.Text)
                If glfInProcesso <> "TB" Then
                    ' Outside "TB" mode, days come from NrDias when inApuracaoINSS is 0 and from
                    ' nrOcorrenciaINSS otherwise; in "TB" mode msknrDias is left as it was and
                    ' glfNrDias copies it.
                    If supRecAto("inApuracaoINSS").Value = 0 Then
                        msknrDias.Text = supRecAto("NrDias").Value
                    Else
                        msknrDias.Text = supRecAto("nrOcorrenciaINSS").Value
                    End If
                End If
                glfNrDias = Val(msknrDias.Text)
                ' The end date and glfDtFimAnt are set only when the row holds a valid date,
                ' otherwise the field keeps its previous text.
                If IsDate6(supRecAto("DtFinalValidade").Value) Then mskDtFinalValidade.Text = supRecAto("DtFinalValidade").Value : glfDtFimAnt = mskDtFinalValidade.Text
                If glfInProcesso <> "TB" Then
                    If Not IsNull(supRecAto("inApuracaoINSS").Value) Then chkPadraoINSS.Value = supRecAto("inApuracaoINSS").Value
                    glfApuracaoAnt = chkPadraoINSS.Value
                    glfExiste = 1
                    ' Without an end date the period caption is blanked; with one, the checkbox
                    ' picks the third argument, 0 or 1, of RetornaDiasCorridosAL.
                    If IsDate6(supRecAto("DtFinalValidade").Value) Then
                        If Not chkPadraoINSS.Checked Then
                            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                        Else
                            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
                        End If
                        ' The extra results are read with supRetiraRetorno in the order total
                        ' days, years, months, and the direct return value is the leftover days;
                        ' reordering these reads would swap the values.
                        glfDiasCorridosAP = supRetiraRetorno()
                        glfAnosAp = supRetiraRetorno()
                        glfMesesAP = supRetiraRetorno()
                        glfDiasAP = glbItemSelect
                        ' Example: 400 total days, 1 year, 1 month and 5 days give "400 Dias (1
                        ' Anos, 1 Mês e 5 Dias)"; years always use the plural word.
                        lblApuracao.Caption = VB6Methods.Format6(glfDiasCorridosAP, "##,##0", 0, 0) & If(glfDiasCorridosAP > 1, " Dias ", " Dia ")
                        If glfAnosAp > 0 Then lblApuracao.Caption &= "(" & VB6Methods.Format6(glfAnosAp, "#0", 0, 0) & " Anos"

                        If glfMesesAP > 0 Then
                            ' Each part opens the parenthesis if none exists yet, otherwise it
                            ' adds its separator, and the closing parenthesis is added only when
                            ' one was opened.
                            If InStr(lblApuracao.Caption, "(", CompareMethod.Binary) = 0 Then
                                lblApuracao.Caption &= "("
                            Else
                                lblApuracao.Caption &= ", "
                            End If
                            lblApuracao.Caption &= VB6Methods.Format6(glfMesesAP, "#0", 0, 0)
                            If glfMesesAP > 1 Then
                                lblApuracao.Caption &= " Meses"
                            Else
                                lblApuracao.Caption &= " Mês"
                            End If
                        End If

                        If glfDiasAP > 0 Then
                            If InStr(lblApuracao.Caption, "(", CompareMethod.Binary) = 0 Then
                                lblApuracao.Caption &= "("
                            Else
                                lblApuracao.Caption &= " e "
                            End If
                            lblApuracao.Caption &= VB6Methods.Format6(glfDiasAP, "#0", 0, 0)
                            If glfDiasAP > 1 Then
                                lblApuracao.Caption &= " Dias"
                            Else
                                lblApuracao.Caption &= " Dia"
                            End If
                        End If

                        If InStr(lblApuracao.Caption, "(", CompareMethod.Binary) Then lblApuracao.Caption &= ")"
                    Else
                        lblApuracao.Caption = ""
                    End If
                End If
                glfTpDocto = TrataNulo(mskcdTipoDoctoLegal.Text, "V")
                mskDtAnoDoctoLegal.Text = supRecAto("dtAnoDocumentoLegal").Value
                mskcdAtoPessoal.Text = supRecAto("cdAtoPessoal").Value
                If Val(mskcdAtoPessoal.Text) > 0 Then
                    mskcdAtoPessoal.Description = BuscaDescricao("AtoPessoal", supRecAto("cdAtoPessoal").Value, "CdAtoPessoal", "DsAtoPessoal", "")
                End If
                glfNrDocto = supRecAto("nrDocumentoLegal").Value
                ' Both branches strip the mask from the document number; only with glfUsaMascara
                ' is the second output, glfRetorno, used as the lotação code, padded with "0" to
                ' glfMascaraLotacao and named through LeituraLotacao.
                If Not glfUsaMascara Then
                    txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                Else
                    txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                    txtcdLotacao.Text = glfRetorno
                    txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                    lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, glbcdOrganogramaPrincipal)
                End If
                glfDsMovimentoAtoLegal = supRecAto("dsMovimentoAtoLegal").Value
                ' The description is read again with the values just placed on screen, this time
                ' with a quoted date, through the shared snpWork recordset. If that query fails
                ' the method exits before the basis, verba and buttons are set, though the outer
                ' Finally still closes supRecAto.
                If glfInProcesso <> "TB" Then
                    strSQLAto = String.Format("SELECT dsMovimentoAtolegal
                        FROM MovimentoAtoLegal
                        WHERE cdMatricula = {0}
                        	AND sqContrato = {1}
                        	AND dtInicioValidade = '{2}'
                        	AND cdTipoMovimentoAto = {3}
                        	AND sqMovimento = {4}",
                        GlbCdMatriculaAtoL, GlbSqContratoAtoL, VB6Methods.Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0),
                        Val(mskcdTipoMovimentoAto.Text), Val(msknrSequencia.Text))
                    If Not supCreateRecordset(strSQLAto, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset._snapShot, glbPlataforma, snpWork) Then Exit Sub
                    Try
                        If Not snpWork.EOF Then
                            glfDsMovimentoAtoLegal = snpWork("dsMovimentoAtoLegal").Value
                        Else
                            glfDsMovimentoAtoLegal = ""
                        End If
                    Finally
                        snpWork.Close()
                    End Try
                End If

                ' With a legal basis code, txtDsDocumento shows the basis description only when it
                ' equals the movement description, else the movement text; glfDsDocumento gets the
                ' basis description either way, and without a code it is not touched.
                If supRecAto("CdFundamentacaoLegal").Value > 0 Then
                    mskCdFundamentacao.Text = supRecAto("CdFundamentacaoLegal").Value
                    glfDsFundamentacaoLegal = BuscaDescricao("FundamentacaoLegal", supRecAto("CdFundamentacaoLegal").Value, "cdFundamentacaoLegal", "dsFundamentacaoLegal", "")
                    If glfDsFundamentacaoLegal = glfDsMovimentoAtoLegal Then
                        txtDsDocumento.Text = glfDsFundamentacaoLegal
                        glfDsDocumento = glfDsFundamentacaoLegal
                    Else
                        txtDsDocumento.Text = glfDsMovimentoAtoLegal
                        glfDsDocumento = glfDsFundamentacaoLegal
                    End If
                Else
                    mskCdFundamentacao.Text = "0"
                    txtDsDocumento.Text = glfDsMovimentoAtoLegal
                End If

                ' Verba, percentage and value fields are filled only from the "TB" table row.
                If glfInProcesso = "TB" Then
                    mskCdVerba.Text = supRecAto("cdVerbaVantagem").Value
                    If Val(mskCdVerba.Text) > 0 Then
                        mskCdVerba.Description = BuscaDescricao("Verba", Val(mskCdVerba.Text), "cdVerba", "dsVerba", "")
                    End If
                    txtPercent.Text = supRecAto("pcSubsidio").Value
                    txtValor.Text = supRecAto("vlSubsidio").Value
                End If

                ' In "TB" mode delete permission comes from supPermiteExclusao and the table frame
                ' is locked; otherwise delete is always enabled. The key frame is locked in both
                ' cases so the loaded key cannot be edited.
                If glfInProcesso = "TB" Then
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(MyBase.Form, False, False)
                    fraTabela.Enabled = False
                Else
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                End If
                FraChave.Enabled = False
                subHabilitaCampos()
            Else
                ' With no match or with several matches, the sequence defaults to "1" unless the
                ' mode is "MC" or a global sequence was given.
                If glfInProcesso <> "MC" And GlbsqMovimentoAtoL = 0 Then
                    msknrSequencia.Text = "1"
                End If
                If supRecAto.RecordCount > 1 Then
                    ' Several matches open the specific-type search, and clearing glfLeituraMov
                    ' keeps the guard at the top from reopening it on later calls.
                    If glfLeituraMov Then cmdConsultaTipoMovEspec_Click()
                    glfLeituraMov = 0
                End If
            End If
        Finally
            ' Closed in Finally so the recordset is released even when an early Exit Sub or an
            ' error leaves the Try block.
            supRecAto.Close()
        End Try
        '----------------------------------------------------
        sbbButtonBar.Buttons("Grava").Enabled = True
        '----------------------------------------------------
    End Sub


End Class
