' Loads one legal-act movement into the entry form. When glfInProcesso is "TB" it reads from
' MovimentoAtoLegalTabela, keyed by table; otherwise it reads from MovimentoAtoLegal, keyed by
' contract. The query is built from the key globals plus whichever form fields hold nonzero
' values. Exactly one match fills the controls and the shared glf state: dates, day and occurrence
' counts, INSS flag, document number and descriptions. Zero or several matches instead propose the
' next sequence number. Recordsets are closed in Finally blocks, and the save button is enabled
' only on paths that reach the end.
Option Strict Off
Option Explicit On

Imports System.Linq
Imports GARMETIX.eSocial.eSocialFila
Imports LayoutsESocial
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.DAO
Imports GP.Dominio

Partial Public Class clrCadastraAtoLegal
    Inherits SULibrary.SUControlador

#Region "Métodos Privados"

    ''' <summary>
    ''' Builds the lookup from the current key fields, then either shows the single matching
    ''' movement or, when no unique match exists, advances msknrSequencia so a new record can be
    ''' saved.
    ''' </summary>
    Private Sub LeituraMovtoAtosLegaisEspecifica()

        Dim sSql As String
        Dim objRs As New VBLibrary.DAORecordset

        ' In the INTFER module nothing is read or reset, so the form keeps whatever it already
        ' shows.
        If glbDocumentoLegal.InModulo = "INTFER" Then
            Exit Sub
        End If

        ' Cleared before querying so a miss does not leave the description and the existence flag
        ' from an earlier read.
        glfDsMovimentoAtoLegal = ""
        glfExiste = 0


        If glfInProcesso = "TB" Then

            sSql = "Select * from MovimentoAtoLegalTabela"
            ' cdChave is enclosed in double quotes inside the SQL, so the value goes through
            ' supDuplicaAspas first.
            sSql = sSql & " where cdChave =""" & supDuplicaAspas(glbChaveAtoL) & """"
            ' In table mode the same global that holds the matrícula is compared with cdTabela.
            sSql = sSql & " and cdTabela =" & GlbCdMatriculaAtoL
            ' The start date filters only when the mask holds a valid date; it is formatted
            ' month-first for the #...# date literal.
            If IsDate6(mskDtInicioValidade.Text) Then
                sSql = sSql & " and dtInicioValidade =#" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            If (Conversion.Val(mskcdTipoMovimentoAto.Text) > 0) Then sSql = sSql & " and cdTipoMovimentoAto =" & Conversion.Val(mskcdTipoMovimentoAto.Text)

            If Conversion.Val(mskcdTipoDoctoLegal.Text) > 0 Then sSql = sSql & " and CdTipoDocumentoLegal =" & Conversion.Val(mskcdTipoDoctoLegal.Text)
            If (Conversion.Val(mskDtAnoDoctoLegal.Text) > 0) Then sSql = sSql & " and dtAnoDocumentoLegal = " & Conversion.Val(mskDtAnoDoctoLegal.Text)
            ' A blank document number is replaced by "0", so the form shows 0 and the number
            ' filter below is skipped.
            If Trim(txtNrDocto.Text) = "" Then txtNrDocto.Text = "0"
            glfNrDocto = txtNrDocto.Text
            If Conversion.Val(glfNrDocto) > 0 Then sSql = sSql & " And NrDocumentoLegal like """ & supDuplicaAspas(Trim(glfNrDocto)) & """"

        Else
            '-- LeituraMovto
            sSql = "Select * from MovimentoAtoLegal"
            sSql = sSql & " where cdMatricula =" & GlbCdMatriculaAtoL
            sSql = sSql & " and sqContrato =" & GlbSqContratoAtoL
            If IsDate6(mskDtInicioValidade.Text) Then
                sSql = sSql & " and dtInicioValidade =#" & Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0) & "#"
            End If
            ' Unlike the other optional fields, the movement type is always filtered, so an empty
            ' field queries cdTipoMovimentoAto = 0.
            sSql = sSql & " and cdTipoMovimentoAto =" & Val(mskcdTipoMovimentoAto.Text)
            If Conversion.Val(mskcdTipoEfetividade.Text) > 0 Then sSql = sSql & " and cdTipoEfetividade =" & Conversion.Val(mskcdTipoEfetividade.Text)
            If Conversion.Val(mskcdTipoDoctoLegal.Text) > 0 Then sSql = sSql & " and CdTipoDocumentoLegal =" & Conversion.Val(mskcdTipoDoctoLegal.Text)
            If Conversion.Val(msknrSequencia.Text) > 0 Then sSql = sSql & " and sqMovimento =" & Conversion.Val(msknrSequencia.Text)
            If Conversion.Val(mskDtAnoDoctoLegal.Text) > 0 Then sSql = sSql & " and dtAnoDocumentoLegal = " & Conversion.Val(mskDtAnoDoctoLegal.Text)

            If Trim(txtNrDocto.Text) = "" Then txtNrDocto.Text = "0"
            glfNrDocto = txtNrDocto.Text
            If Conversion.Val(glfNrDocto) > 0 Then sSql = sSql & " And NrDocumentoLegal like """ & supDuplicaAspas(Trim(glfNrDocto)) & """"

        End If

        ' If the query cannot be opened, the form stays in its reset state and Grava is not
        ' enabled.
        If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapshot, glbPlataforma, objRs) Then Exit Sub


        Try

            ' Only a single match is loaded; two or more matches take the same path as none and
            ' lead to the sequence proposal below.
            If objRs.RecordCount = 1 Then
                ' The movement type is taken from the record only when the user left it empty or
                ' zero, so a typed value is kept.
                If Conversion.Val(mskcdTipoMovimentoAto.Text) = 0 Then
                    mskcdTipoMovimentoAto.Text = objRs("cdTipoMovimentoAto").Value
                End If
                txtdsTipoAtoLegal.Text = Trim(BuscaDescricao("AtoTipoMovimento", mskcdTipoMovimentoAto.Text, "CdTipoMovimentoAto", "dsTipoMovimentoAto", ""))
                mskcdTipoEfetividade.Text = objRs("cdtipoEfetividade").Value
                glfTpEfetividade = Conversion.Val(mskcdTipoEfetividade.Text)
                glfDtInicio = objRs("dtInicioValidade").Value
                mskDtInicioValidade.Text = objRs("dtInicioValidade").Value
                If glfInProcesso <> "TB" Then
                    mskcdCargo.Text = objRs("cdCargo").Value

                    mskcdCargo.Description = modComum.BuscaDescricao("Cargo", mskcdCargo.Text, "cdCargo", "DsCargo", "")
                End If
                If Conversion.Val(mskcdTipoEfetividade.Text) > 0 Then mskcdTipoEfetividade.Description = UCase(BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "sgTipoEfetividade", "")) & " / " & BuscaDescricao("TipoEfetividade", mskcdTipoEfetividade.Text, "CdTipoEfetividade", "dsTipoEfetividade", "")
                mskcdTipoDoctoLegal.Text = objRs("cdTipoDocumentoLegal").Value

                lblDsTipoDocumentoLegal.Caption = BuscaDescricao("TipoDocumentoLegal", mskcdTipoDoctoLegal.Text, "CdTipoDocumentoLegal", "DsTipoDocumentoLegal", "")

                msknrSequencia.Text = objRs("sqMovimento").Value

                glfCdReferencia = TrataNulo(objRs("cdReferencia").Value, "S")
                ' With no final date and a stored occurrence count of 0, the field shows 999
                ' instead.
                If IsDate6(objRs("DtFinalValidade").Value) Then
                    msknrOcor.Text = objRs("nrOcorrencia").Value
                Else
                    If objRs("nrOcorrencia").Value = 0 Then
                        msknrOcor.Text = "999"
                    Else
                        msknrOcor.Text = objRs("nrOcorrencia").Value
                    End If
                End If
                glfNrOcor = Conversion.Val(msknrOcor.Text)

                ' The day count comes from NrDias when inApuracaoINSS is 0, otherwise from
                ' nrOcorrenciaINSS; table mode always starts at 0.
                If glfInProcesso = "TB" Then
                    msknrDias.Text = "0"
                    glfNrDias = Conversion.Val(msknrDias.Text)
                Else
                    If objRs("inApuracaoINSS").Value = 0 Then
                        msknrDias.Text = objRs("NrDias").Value
                    Else
                        msknrDias.Text = objRs("nrOcorrenciaINSS").Value
                    End If
                    glfNrDias = Conversion.Val(msknrDias.Text)

                    ' A null INSS flag leaves the checkbox unchanged, and glfApuracaoAnt records
                    ' whichever state results.
                    If Not IsNull(objRs("inApuracaoINSS").Value) Then
                        chkPadraoINSS.Value = objRs("inApuracaoINSS").Value
                    End If
                    glfApuracaoAnt = chkPadraoINSS.Value

                    glfExiste = 1
                End If

                ' glfDtFimAnt keeps the loaded final date so later code can compare it with an
                ' edited one.
                If IsDate6(objRs("DtFinalValidade").Value) Then
                    mskDtFinalValidade.Text = objRs("DtFinalValidade").Value
                    glfDtFimAnt = mskDtFinalValidade.Text
                    ' The days are derived from the dates only when the record gave 0. Table mode
                    ' uses a plain day difference. Contract mode uses RetornaDiasCorridosAL with
                    ' mode 1 when INSS apuração is set.
                    If glfNrDias = 0 Then
                        If glfInProcesso = "TB" Then
                            msknrDias.Text = Val(DateDiff6("d", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                            glfNrDias = Conversion.Val(msknrDias.Text)
                        Else
                            If objRs("inApuracaoINSS").Value = 0 Then
                                glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                            Else
                                glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
                            End If

                            ' After RetornaDiasCorridosAL, the three supRetiraRetorno calls yield
                            ' total days, years and months in that order, and glbItemSelect holds
                            ' the remaining days. Reordering these calls swaps the values.
                            glfDiasCorridosAP = supRetiraRetorno()
                            glfAnosAp = supRetiraRetorno()
                            glfMesesAP = supRetiraRetorno()
                            glfDiasAP = glbItemSelect

                            msknrDias.Text = glfDiasCorridosAP
                            glfNrDias = Conversion.Val(msknrDias.Text)
                        End If
                    End If
                    If glfNrOcor = 0 Then
                        ' A zero occurrence count becomes the number of month boundaries crossed.
                        ' For example, 01/01 to 03/15 gives 2.
                        msknrOcor.Text = Int(DateDiff6("m", mskDtInicioValidade.Text, mskDtFinalValidade.Text, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1))
                        glfNrOcor = Conversion.Val(msknrOcor.Text)
                    End If
                End If

                ' In contract mode the breakdown is recomputed from the checkbox state, not the
                ' record field, and shown in lblApuracao.
                If glfInProcesso <> "TB" Then

                    If Not IsNull(objRs("inApuracaoINSS").Value) Then
                        chkPadraoINSS.Value = objRs("inApuracaoINSS").Value
                    End If
                    glfApuracaoAnt = chkPadraoINSS.Value

                    glfExiste = 1

                    If IsDate6(objRs("DtFinalValidade").Value) Then
                        If Not chkPadraoINSS.Checked Then
                            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 0)
                        Else
                            glbItemSelect = RetornaDiasCorridosAL(mskDtInicioValidade.Text, mskDtFinalValidade.Text, 1)
                        End If

                        glfDiasCorridosAP = supRetiraRetorno()
                        glfAnosAp = supRetiraRetorno()
                        glfMesesAP = supRetiraRetorno()
                        glfDiasAP = glbItemSelect

                        ' Built as "N Dias" plus an optional parenthesis. For example, 800 total
                        ' days with 2 years, 2 months and 9 days gives "800 Dias (2 Anos, 2 Meses
                        ' e 9 Dias)". Parts that are 0 are dropped, and ")" is added only if "("
                        ' was written.
                        lblApuracao.Caption = Format6(glfDiasCorridosAP, "##,##0", 0, 0) & IIf(glfDiasCorridosAP > 1, " Dias ", " Dia ")
                        If glfAnosAp > 0 Then lblApuracao.Caption = lblApuracao.Caption & "(" & Format6(glfAnosAp, "#0", 0, 0) & " Anos"
                        If glfMesesAP > 0 Then
                            If InStr(lblApuracao.Caption, "(") = 0 Then
                                lblApuracao.Caption = lblApuracao.Caption & "("
                            Else
                                lblApuracao.Caption = lblApuracao.Caption & ", "
                            End If
                            lblApuracao.Caption = lblApuracao.Caption & Format6(glfMesesAP, "#0", 0, 0)
                            If glfMesesAP > 1 Then lblApuracao.Caption = lblApuracao.Caption & " Meses" Else lblApuracao.Caption = lblApuracao.Caption & " Mês"
                        End If

                        If glfDiasAP > 0 Then
                            If InStr(lblApuracao.Caption, "(") = 0 Then
                                lblApuracao.Caption = lblApuracao.Caption & "("
                            Else
                                lblApuracao.Caption = lblApuracao.Caption & " e "
                            End If

                            lblApuracao.Caption = lblApuracao.Caption & Format6(glfDiasAP, "#0", 0, 0)
                            If glfDiasAP > 1 Then lblApuracao.Caption = lblApuracao.Caption & " Dias" Else lblApuracao.Caption = lblApuracao.Caption & " Dia"
                        End If

                        If InStr(lblApuracao.Caption, "(") Then lblApuracao.Caption = lblApuracao.Caption & ")"
                    Else
                        ' Without a valid final date there is no period to show.
                        lblApuracao.Caption = ""
                    End If
                End If


                ' glfTpDocto mirrors the document-type field after it was filled from the record.
                glfTpDocto = TrataNulo(mskcdTipoDoctoLegal.Text, "V")
                mskDtAnoDoctoLegal.Text = objRs("dtAnoDocumentoLegal").Value

                mskcdAtoPessoal.Text = objRs("cdAtoPessoal").Value

                If Conversion.Val(mskcdAtoPessoal.Text) > 0 Then mskcdAtoPessoal.Description = modComum.BuscaDescricao("AtoPessoal", objRs("cdAtoPessoal").Value, "CdAtoPessoal", "DsAtoPessoal", "")

                glfNrDocto = objRs("nrDocumentoLegal").Value

                ' Both branches strip the mask from the stored number. Only masked mode also reads
                ' the lotação part from glfRetorno, pads it to glfMascaraLotacao with zeros, and
                ' looks up its name.
                If Not glfUsaMascara Then
                    txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                Else
                    txtNrDocto.Text = TiraMascaraAto(glfNrDocto, glfRetorno)
                    txtcdLotacao.Text = glfRetorno
                    txtcdLotacao.Text = supCompletaMascara(txtcdLotacao.Text, glfMascaraLotacao, "0")
                    lblnmLotacao.Caption = LeituraLotacao(txtcdLotacao.Text, glbcdOrganogramaPrincipal)
                End If

                glfDsMovimentoAtoLegal = objRs("dsMovimentoAtoLegal").Value
                ' In contract mode the description is read again with the full key, including
                ' sqMovimento. If that row is missing, glfDsMovimentoAtoLegal becomes "".
                If glfInProcesso <> "TB" Then
                    sSql = $"SELECT dsMovimentoAtolegal
                        FROM MovimentoAtoLegal
                        WHERE cdMatricula = {GlbCdMatriculaAtoL}
                        	AND sqContrato = {GlbSqContratoAtoL}
                        	AND dtInicioValidade = '{Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0)}'
                        	AND cdTipoMovimentoAto = {Conversion.Val(mskcdTipoMovimentoAto.Text)}
                        	AND sqMovimento = {Conversion.Val(msknrSequencia.Text)}"

                    If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapshot, glbPlataforma, snpWork) Then Exit Sub

                    Try
                        If Not snpWork.EOF() Then
                            glfDsMovimentoAtoLegal = snpWork("dsMovimentoAtoLegal").Value
                        Else
                            glfDsMovimentoAtoLegal = ""
                        End If
                    Finally
                        snpWork.Close()
                    End Try
                End If
                ' When a fundamentação exists, the text box shows its description only if it
                ' equals the movement description; in every case glfDsDocumento gets the
                ' fundamentação description.
                If objRs("CdFundamentacaoLegal").Value > 0 Then
                    mskCdFundamentacao.Text = objRs("CdFundamentacaoLegal").Value
                    glfDsFundamentacaoLegal = BuscaDescricao("FundamentacaoLegal", objRs("CdFundamentacaoLegal").Value, "cdFundamentacaoLegal", "dsFundamentacaoLegal", "")
                    If glfDsFundamentacaoLegal = glfDsMovimentoAtoLegal Then
                        txtDsDocumento.Text = glfDsFundamentacaoLegal
                        glfDsDocumento = glfDsFundamentacaoLegal
                    Else
                        txtDsDocumento.Text = glfDsMovimentoAtoLegal
                        glfDsDocumento = glfDsFundamentacaoLegal
                    End If
                Else
                    ' Without a fundamentação, the code shows 0 and the text box takes the
                    ' movement description. glfDsDocumento is left as it was.
                    mskCdFundamentacao.Text = "0"
                    txtDsDocumento.Text = glfDsMovimentoAtoLegal
                End If

                ' The verba and subsidy percentage and value exist only on table-mode records.
                If glfInProcesso = "TB" Then
                    mskCdVerba.Text = objRs("cdVerbaVantagem").Value
                    If Conversion.Val(mskCdVerba.Text) > 0 Then
                        mskCdVerba.Description = modComum.BuscaDescricao("Verba", Conversion.Val(mskCdVerba.Text), "cdVerba", "dsVerba", "")
                    End If
                    txtPercent.Text = objRs("pcSubsidio").Value
                    txtValor.Text = objRs("vlSubsidio").Value
                End If

                ' In table mode deletion depends on supPermiteExclusao and the table frame is
                ' locked; in contract mode deletion is always allowed.
                If glfInProcesso = "TB" Then
                    sbbButtonBar.Buttons("Exclui").Enabled = supPermiteExclusao(Me.Form, False, False)
                    fraTabela.Enabled = False
                Else
                    sbbButtonBar.Buttons("Exclui").Enabled = True
                End If

                ' The key frame stays editable only for movements that
                ' funGeradoAPartirMovimentoAutomatico reports as generated automatically;
                ' subHabilitaCampos runs either way.
                If funGeradoAPartirMovimentoAutomatico() = True Then
                    FraChave.Enabled = True
                    subHabilitaCampos()
                Else
                    FraChave.Enabled = False
                    subHabilitaCampos()
                End If
            Else
                ' No unique match was found, so the latest movement with the same contract, start
                ' date and type is read, highest sqMovimento first.
                sSql = $"SELECT *
                    FROM MovimentoAtoLegal
                    WHERE cdMatricula = {GlbCdMatriculaAtoL}
                    	AND sqContrato = {GlbSqContratoAtoL}
                    	AND dtInicioValidade = '{Format6(mskDtInicioValidade.Text, "mm/dd/yyyy", 0, 0)}'
                    	AND cdTipoMovimentoAto = {Conversion.Val(mskcdTipoMovimentoAto.Text)}
                    ORDER BY sqMovimento DESC"

                If Not supCreateRecordset(sSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RsSnapshot, glbPlataforma, snpWork1) Then Exit Sub

                Try
                    If Not snpWork1.EOF() Then
                        ' If that latest row has a different document type, year or number, the
                        ' sequence becomes its sqMovimento + 1. For example, 3 becomes 4. A
                        ' matching document keeps the typed sequence.
                        If (snpWork1("cdTipoDocumentoLegal").Value <> Conversion.Val(mskcdTipoDoctoLegal.Text)) Or (snpWork1("dtAnoDocumentoLegal").Value <> Conversion.Val(mskDtAnoDoctoLegal.Text)) Or (snpWork1("nrDocumentoLegal").Value <> glfNrDocto) Then
                            msknrSequencia.Text = snpWork1("sqMovimento").Value + 1
                        End If
                    End If
                Finally
                    snpWork1.Close()
                End Try
            End If

        Finally
            ' The main recordset is closed even if filling the form throws, since the snapshot is
            ' opened before the Try.
            objRs.Close()
        End Try

        ' Reached after either a load or a sequence proposal, so saving is enabled in both cases.
        sbbButtonBar.Buttons("Grava").Enabled = True
    End Sub

#End Region
End Class
