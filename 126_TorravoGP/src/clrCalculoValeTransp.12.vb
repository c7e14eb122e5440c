' Controller logic for a transport-voucher calculation screen. Form_Load reads installation tables
' into form fields and opens snpInstalacaoGeral, which stays open until Form_Unload closes it. The
' first Form_Paint sets the option buttons and checkboxes from ParametroValeTransporte.
' DescontaDiasReferencia reads those checkbox states together with the day counts held in
' modESCALA, and takes the counts off the working-day totals. Both Form_Load and the first
' Form_Paint copy DtRefPeriodo into every MovimentoTransporte row whose DtRefDesconto is null, one
' distinct period at a time.
Imports GP.Comum
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrCalculoValeTransp
    Inherits SUControlador



    ''' <summary>
    ''' Each enabled category takes its modESCALA count off glfNrDiasUteis and adds the same amount
    ''' to its own accumulator: glfFeriadoDesc, glfFeriasDesc, glfAfastDesc or glfFaltaDesc. When
    ''' chkqtMensal is checked, the same amount also goes to the "2" twins. Nothing here resets the
    ''' totals, so calling it twice subtracts twice.
    ''' </summary>
    Private Sub DescontaDiasReferencia()


        ' Holidays are taken off only when chkInFeriadoApura is unchecked. Example: glfNrDiasUteis
        ' 22 and glcDiasFeriadoValeTrans 2 give 20, and glfFeriadoDesc grows by 2.
        If chkInFeriado.Value = 1 And modESCALA.glcDiasFeriadoValeTrans > 0 Then
            If chkInFeriadoApura.Value <> 1 Then
                glfNrDiasUteis = glfNrDiasUteis - modESCALA.glcDiasFeriadoValeTrans
                glfFeriadoDesc = glfFeriadoDesc + modESCALA.glcDiasFeriadoValeTrans
                If chkqtMensal.Value = 1 Then
                    glfNrDiasUteis2 = glfNrDiasUteis2 - modESCALA.glcDiasFeriadoValeTrans
                    glfFeriadoDesc2 = glfFeriadoDesc2 + modESCALA.glcDiasFeriadoValeTrans
                End If
            End If
        End If
        ' The block runs when either of the two counts is positive. A checked chkInFeriasApura
        ' skips it completely.
        If chkInFerias.Value = 1 And (modESCALA.glcDiasUteisFeriasVTrans > 0 Or modESCALA.glcDiasFeriadoFeriasVTrans > 0) Then
            If chkInFeriasApura.Value <> 1 Then
                ' The holiday days that fall inside the glcDiasFeriadoFeriasVTrans count are taken
                ' off only when holidays are discounted here, that is, chkInFeriado checked and
                ' chkInFeriadoApura unchecked. Example: working days 5 and holiday days 1 give
                ' 22-5-1=16 and glfFeriasDesc +6. With chkInFeriadoApura checked the result is 17
                ' and the accumulator grows by +5.
                If chkInFeriado.Value = 1 Then
                    If chkInFeriadoApura.Value <> 1 Then
                        glfNrDiasUteis = (glfNrDiasUteis - modESCALA.glcDiasUteisFeriasVTrans) - modESCALA.glcDiasFeriadoFeriasVTrans
                        glfFeriasDesc = glfFeriasDesc + (modESCALA.glcDiasUteisFeriasVTrans + modESCALA.glcDiasFeriadoFeriasVTrans)
                        If chkqtMensal.Value = 1 Then
                            glfNrDiasUteis2 = (glfNrDiasUteis2 - modESCALA.glcDiasUteisFeriasVTrans) - modESCALA.glcDiasFeriadoFeriasVTrans
                            glfFeriasDesc2 = glfFeriasDesc2 + (modESCALA.glcDiasUteisFeriasVTrans + modESCALA.glcDiasFeriadoFeriasVTrans)
                        End If
                    Else
                        glfNrDiasUteis = glfNrDiasUteis - modESCALA.glcDiasUteisFeriasVTrans
                        glfFeriasDesc = glfFeriasDesc + modESCALA.glcDiasUteisFeriasVTrans
                        If chkqtMensal.Value = 1 Then
                            glfNrDiasUteis2 = glfNrDiasUteis2 - modESCALA.glcDiasUteisFeriasVTrans
                            glfFeriasDesc2 = glfFeriasDesc2 + modESCALA.glcDiasUteisFeriasVTrans
                        End If
                    End If
                Else
                    ' Holidays are not discounted at all here, so only the
                    ' glcDiasUteisFeriasVTrans count is removed.
                    glfNrDiasUteis = glfNrDiasUteis - modESCALA.glcDiasUteisFeriasVTrans
                    glfFeriasDesc = glfFeriasDesc + modESCALA.glcDiasUteisFeriasVTrans
                    If chkqtMensal.Value = 1 Then
                        glfNrDiasUteis2 = glfNrDiasUteis2 - modESCALA.glcDiasUteisFeriasVTrans
                        glfFeriasDesc2 = glfFeriasDesc2 + modESCALA.glcDiasUteisFeriasVTrans
                    End If

                End If
            End If
        End If

        ' Same split as the block above, but no Apura checkbox gates it, so it runs whenever
        ' chkInAfastamento is checked and a count is positive.
        If chkInAfastamento.Value = 1 And (modESCALA.glcDiasUteisAfastVTrans > 0 Or modESCALA.glcDiasFeriadoAfastVTrans > 0) Then

            If chkInFeriado.Value = 1 Then
                If chkInFeriadoApura.Value <> 1 Then
                    glfNrDiasUteis = (glfNrDiasUteis - modESCALA.glcDiasUteisAfastVTrans) - modESCALA.glcDiasFeriadoAfastVTrans
                    glfAfastDesc = glfAfastDesc + (modESCALA.glcDiasUteisAfastVTrans + modESCALA.glcDiasFeriadoAfastVTrans)
                    If chkqtMensal.Value = 1 Then
                        glfNrDiasUteis2 = (glfNrDiasUteis2 - modESCALA.glcDiasUteisAfastVTrans) - modESCALA.glcDiasFeriadoAfastVTrans
                        glfAfastDesc2 = glfAfastDesc2 + (modESCALA.glcDiasUteisAfastVTrans + modESCALA.glcDiasFeriadoAfastVTrans)
                    End If
                Else
                    glfNrDiasUteis = glfNrDiasUteis - modESCALA.glcDiasUteisAfastVTrans
                    glfAfastDesc = glfAfastDesc + modESCALA.glcDiasUteisAfastVTrans
                    If chkqtMensal.Value = 1 Then
                        glfNrDiasUteis2 = glfNrDiasUteis2 - modESCALA.glcDiasUteisAfastVTrans
                        glfAfastDesc2 = glfAfastDesc2 + modESCALA.glcDiasUteisAfastVTrans
                    End If
                End If
            Else
                glfNrDiasUteis = glfNrDiasUteis - modESCALA.glcDiasUteisAfastVTrans
                glfAfastDesc = glfAfastDesc + modESCALA.glcDiasUteisAfastVTrans
                If chkqtMensal.Value = 1 Then
                    glfNrDiasUteis2 = glfNrDiasUteis2 - modESCALA.glcDiasUteisAfastVTrans
                    glfAfastDesc2 = glfAfastDesc2 + modESCALA.glcDiasUteisAfastVTrans
                End If
            End If
        End If
        ' There is no positive-count test here. A zero glcDiasUteisFaltaVTrans leaves every total
        ' unchanged.
        If chkInFalta.Value = 1 Then
            glfNrDiasUteis = glfNrDiasUteis - modESCALA.glcDiasUteisFaltaVTrans
            glfFaltaDesc = glfFaltaDesc + modESCALA.glcDiasUteisFaltaVTrans
            If chkqtMensal.Value = 1 Then
                glfNrDiasUteis2 = glfNrDiasUteis2 - modESCALA.glcDiasUteisFaltaVTrans
                glfFaltaDesc2 = glfFaltaDesc2 + modESCALA.glcDiasUteisFaltaVTrans
            End If
        End If

    End Sub

    ''' <summary>
    ''' Drops the table named in glfNomeTabela. On Error Resume Next and the empty If body mean that
    ''' an error or a False return is ignored, for example when the table does not exist.
    ''' </summary>
    Private Sub DestroiTabelaTemp()

        On Error Resume Next

        ' The statement goes through supCreateRecordset with the same 128 argument and
        ' SomenteLeitura type that this file uses for its UPDATE statements.
        Dim ssqTmpprosql35 As String

        ssqTmpprosql35 = String.Format("DROP TABLE {0}", glfNomeTabela)

        If Not supCreateRecordset(ssqTmpprosql35, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.SomenteLeitura, glbPlataforma) Then

        End If
    End Sub

    Sub Form_Load()

        Try
            glfProcessoEspVT01 = 0
            ' Val gives 0 when glbItemSelect holds no leading number.
            glfProcessoEspVT01 = Val(glbItemSelect)
            ajustaPropriedadesPadrao(Me.Form)

            If supAmbienteDesktop() Then
                ' Centres the form inside the MDI client area, leaving out the toolbar and
                ' status-bar heights when those are visible. Example: ScaleHeight 9000, toolbar
                ' 500, status 300 and form 6000 give Top (9000-500-300-6000)/2 = 1100.
                Me.Form.Top = (mdiPrincipal.ScaleHeight - If(mdiPrincipal.sbbButtonBar.Visible, mdiPrincipal.sbbButtonBar.Height, 0) - If(mdiPrincipal.stbMDI.Visible, mdiPrincipal.stbMDI.Height, 0) - Me.Form.ScaleHeight) / 2
                Me.Form.Left = (mdiPrincipal.ScaleWidth - Me.Form.ScaleWidth) / 2
            End If
            If Not IsDate6(glbDtRef) Then
                ' Only queues a Ctrl+F4 keystroke to close the form. There is no Exit Sub, so
                ' loading continues.
                SendKeys("^{F4}", False)
            End If

            ' A zero glfprivez makes the next Form_Paint run its one-time initialization.
            glfprivez = 0

            ' The defaults are filled only when the mask is empty, so a period the user already
            ' typed is kept. glfDtApura and glfDtRefDesconto become the first day of the mask's
            ' month and year.
            If mskDtApura.Text = "" Then
                mskDtApura.Text = Format6(CDate6(glbDtRef), "mmyyyy", 0, 0)
                dadosSelecaoFuncionario.dtAte = glbDtRef
                glfDtApura = "01/" & mskDtApura.FormattedText
                mskDtRefDesconto.Text = Format6(CDate6(glbDtRef), "mmyyyy", 0, 0)
                glfDtRefDesconto = "01/" & mskDtRefDesconto.FormattedText
            End If

            '---------------------------------------------------
            '--Abertura do recordset da Instalação Geral



            If Not supCreateRecordset("InstalacaoGeral", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.Dinamico, glbPlataforma, snpInstalacaoGeral) Then
                ' On success snpInstalacaoGeral stays open for the form's lifetime, and
                ' Form_Unload closes it.
                Exit Sub
            End If

            If snpInstalacaoGeral.EOF Then
                SendKeys("^{F4}", False)
                Exit Sub
            End If

            ' A null or blank indicator closes the form. Appending "" makes Trim work on a
            ' non-string field value.
            If IsNull(snpInstalacaoGeral("InQuebraValeTransporte").Value) Then
                SendKeys("^{F4}", False)
                Exit Sub
            Else
                If Trim(snpInstalacaoGeral("InQuebraValeTransporte").Value & "") = "" Then
                    SendKeys("^{F4}", False)
                    Exit Sub
                Else
                    glfInQuebraVale = snpInstalacaoGeral("InQuebraValeTransporte").Value
                End If
            End If
            '--------
            If glfInQuebraVale = 0 Then
                glfTeste = Space(1)
            Else
                ' A non-zero indicator loads the main organogram code and then its mask. The mask
                ' lookup needs that code, so the order matters.
                glfCdOrganograma = ProcuraOrganogramaPrincipal()

                glfMascara = ProcuraMascaraLotacao(glfCdOrganograma)
            End If

            glbRelatorioCancelado = False


            ' Finds every period that still has no discount reference date.
            If Not supCreateRecordset("SELECT DISTINCT dtrefperiodo, dtrefdesconto  " & vbCrLf & _
                        "                        FROM MovimentoTransporte  " & vbCrLf & _
                        "                       WHERE dtrefdesconto IS NULL " & vbCrLf & _
                        "                    ORDER BY dtrefperiodo, dtrefdesconto DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.Dinamico, glbPlataforma, SnpEscala) Then
                Exit Sub
            End If
            ' MoveFirst is called only when rows exist, because on an empty recordset it would
            ' fail.
            If SnpEscala.EOF Then
            Else
                SnpEscala.MoveFirst()
            End If
            Do While Not SnpEscala.EOF
                ' Sets DtRefDesconto equal to DtRefPeriodo for that period. The date is formatted
                ' mm/dd/yyyy inside # delimiters, and both placeholders receive the same value.
                If Not supCreateRecordset(String.Format("UPDATE MovimentoTransporte " & vbCrLf & _
                                   "                              SET DtRefDesconto = #{0}# " & vbCrLf & _
                                   "                            WHERE dtrefdesconto IS NULL " & vbCrLf & _
                                   "                              AND dtrefperiodo  = #{1}#", Format6(SnpEscala("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0), Format6(SnpEscala("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0)), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.SomenteLeitura, glbPlataforma) Then
                End If
                SnpEscala.MoveNext()

            Loop
            SnpEscala.Close()

            Dim snaRsoPRGP00401 As DAORecordset

            ' The ORDER BY makes the arrays below fill in cdTabela order, with day ranges
            ' ascending inside each code.
            If Not supCreateRecordset("SELECT * " & vbCrLf & _
                                  "                        FROM InstalacaoValeTranspEspecifico " & vbCrLf & _
                                  "                    ORDER BY inTabela,cdTabela, nrDiasDe, NrDiaAte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.Dinamico, glbPlataforma, snaRsoPRGP00401) Then
                Exit Sub
            End If


            ' Index 0 stays a placeholder. Rows are appended from index 1 up through ReDim
            ' Preserve to UBound+1, so two inTabela=1 rows leave glfMovimento with an upper bound
            ' of 2.
            ReDim glfMovimento(0)
            ReDim glfFalta(0)

            glfConsideraQtCedida = 0

            If Not snaRsoPRGP00401.EOF Then

                ' Moving to the last row and back leaves the cursor on the first row before the
                ' loop starts.
                snaRsoPRGP00401.MoveLast(0)

                snaRsoPRGP00401.MoveFirst()

                Do While Not snaRsoPRGP00401.EOF

                    ' inTabela 1 rows go to glfMovimento and inTabela 2 rows go to glfFalta, each
                    ' row storing its code, day range and nrValesCedido. Any other inTabela puts
                    ' its cdTabela into glfConsideraQtCedida, and the last such row wins.
                    If snaRsoPRGP00401("inTabela").Value = 1 Then
                        ReDim Preserve glfMovimento(UBound6(glfMovimento, 1) + 1)
                        glfMovimento(UBound6(glfMovimento, 1)).campo1 = snaRsoPRGP00401("cdTabela").Value
                        glfMovimento(UBound6(glfMovimento, 1)).campo3 = snaRsoPRGP00401("NrDiasDe").Value
                        glfMovimento(UBound6(glfMovimento, 1)).campo4 = snaRsoPRGP00401("NrDiaAte").Value
                        glfMovimento(UBound6(glfMovimento, 1)).campo5 = snaRsoPRGP00401("nrValesCedido").Value

                    ElseIf snaRsoPRGP00401("inTabela").Value = 2 Then
                        ReDim Preserve glfFalta(UBound6(glfFalta, 1) + 1)
                        glfFalta(UBound6(glfFalta, 1)).campo1 = snaRsoPRGP00401("cdTabela").Value
                        glfFalta(UBound6(glfFalta, 1)).campo3 = snaRsoPRGP00401("NrDiasDe").Value
                        glfFalta(UBound6(glfFalta, 1)).campo4 = snaRsoPRGP00401("NrDiaAte").Value
                        glfFalta(UBound6(glfFalta, 1)).campo5 = snaRsoPRGP00401("nrValesCedido").Value
                    Else
                        glfConsideraQtCedida = snaRsoPRGP00401("cdTabela").Value
                    End If

                    snaRsoPRGP00401.MoveNext()
                Loop

            End If

            snaRsoPRGP00401.Close()
            ' optDistinto stays disabled unless the first InstalacaoValeTranspDistinto row has
            ' inDistinto = -1. An empty table also leaves it disabled.
            optDistinto.Enabled = False

            If Not supCreateRecordset("SELECT * " & vbCrLf & _
                           "                        FROM InstalacaoValeTranspDistinto", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.Dinamico, glbPlataforma, snaRsoPRGP00401) Then
                Exit Sub
            End If


            If Not snaRsoPRGP00401.EOF Then
                If snaRsoPRGP00401("inDistinto").Value = -1 Then
                    optDistinto.Enabled = True
                End If

            End If

            snaRsoPRGP00401.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            ' Every failure above ends up here. Recordsets that were already opened are not closed
            ' on this path.
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Runs on every paint. The parameter loading and the date backfill run only on the first
    ''' paint, but the enable/disable logic below runs on every paint.
    ''' </summary>
    Sub Form_Paint()

        Try

            ' Form_Load leaves glfprivez at 0, so Not gives True once. Setting it to True makes
            ' later paints skip this block.
            If Not glfprivez Then
                glfprivez = True
                supLimpaForm(Me.Form)

                Dim SnpParametro As DAORecordset

                If Not supCreateRecordset("ParametroValeTransporte", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.Dinamico, glbPlataforma, SnpParametro) Then
                    Exit Sub
                End If

                '-------------------------------------
                'OPÇÃO SELECIONADA

                optApuracao.Value = True
                optEscala.Value = False
                ' InOpcaoDistinto takes priority over inApuraDias. When neither is -1, optApuracao
                ' stays selected. Each flag stored as -1 becomes a checked box (1).
                If Not SnpParametro.EOF Then

                    If SnpParametro("InOpcaoDistinto").Value = -1 Then
                        optDistinto.Value = True
                        optApuracao.Value = False
                        optEscala.Value = False
                    Else

                        If SnpParametro("inApuraDias").Value = -1 Then
                            optApuracao.Value = False
                            optEscala.Value = True
                            optDistinto.Value = False
                        End If

                    End If


                    chkInFerias.Value = If(SnpParametro("inDescontaFerias").Value = -1, 1, 0)

                    chkInFeriasApura.Value = If(SnpParametro("inFeriasDtComp").Value = -1, 1, 0)

                    chkInFeriado.Value = If(SnpParametro("inDescontaFeriado").Value = -1, 1, 0)

                    chkInFeriadoApura.Value = If(SnpParametro("inFeriadoDtComp").Value = -1, 1, 0)

                    chkInAfastamento.Value = If(SnpParametro("inDescontaAfastamento").Value = -1, 1, 0)

                    chkInFalta.Value = If(SnpParametro("inDescontaFalta").Value = -1, 1, 0)

                    chkqtMensal.Value = If(SnpParametro("inqtMensal").Value = -1, 1, 0)
                Else
                    ' Without a parameter row, every discount option and every Apura box defaults
                    ' to checked.
                    chkInFerias.Value = 1
                    chkInFeriasApura.Value = 1
                    chkInFeriado.Value = 1
                    chkInFeriadoApura.Value = 1
                    chkInAfastamento.Value = 1
                    chkInFalta.Value = 1
                    chkqtMensal.Value = 1
                End If

                SnpParametro.Close()

                ' The same backfill as in Form_Load. It finds rows again only if new null dates
                ' have appeared since then.
                If Not supCreateRecordset("SELECT DISTINCT dtrefperiodo, dtrefdesconto  " & vbCrLf & _
                    "                            FROM MovimentoTransporte  " & vbCrLf & _
                    "                           WHERE dtrefdesconto IS NULL " & vbCrLf & _
                    "                        ORDER BY dtrefperiodo, dtrefdesconto DESC", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.Dinamico, glbPlataforma, SnpEscala) Then
                    Exit Sub
                End If
                If SnpEscala.EOF Then
                Else
                    SnpEscala.MoveFirst()
                End If
                Do While Not SnpEscala.EOF

                    If Not supCreateRecordset(String.Format("UPDATE MovimentoTransporte " & vbCrLf & _
                                            "                                  SET DtRefDesconto =#{0}#" & vbCrLf & _
                                            "                                WHERE dtrefdesconto IS NULL " & vbCrLf & _
                                            "                                  AND dtrefperiodo  =#{1}#", Format6(SnpEscala("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0), Format6(SnpEscala("DtRefPeriodo").Value, "mm/dd/yyyy", 0, 0)), 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, tpRecordset.SomenteLeitura, glbPlataforma) Then
                    End If
                    SnpEscala.MoveNext()
                Loop
                SnpEscala.Close()
            End If

            ' The Apura boxes are editable only under optEscala and only when their parent box is
            ' checked. Otherwise they are forced to 1 for checked parents, which makes
            ' DescontaDiasReferencia skip those holiday and vacation subtractions.
            If optEscala.Value = True Then
                FraPelaDtApuracao.Enabled = True
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Enabled = True
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Enabled = True
                End If
            Else
                FraPelaDtApuracao.Enabled = False
                chkInFeriasApura.Enabled = False
                chkInFeriadoApura.Enabled = False
                If chkInFerias.Value = 1 Then
                    chkInFeriasApura.Value = 1
                End If
                If chkInFeriado.Value = 1 Then
                    chkInFeriadoApura.Value = 1
                End If
            End If

            FraPeriodos.Visible = False

            ' Under optDistinto both Apura boxes are cleared and locked. DescontaDiasReferencia
            ' then does subtract holidays, and vacations too when chkInFerias is checked and a
            ' vacation count is positive. This overrides the 1 that may have been set just above.
            If optDistinto.Value = True Then

                chkInFeriasApura.Enabled = False
                chkInFeriasApura.Value = 0
                chkInFeriadoApura.Enabled = False
                chkInFeriadoApura.Value = 0

                Mostra(True)
            End If

        Catch ex As Exception

            supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' On Error Resume Next keeps a failing Close call from stopping the routine. Cancel is never
    ''' set, so nothing here keeps the form from unloading.
    ''' </summary>
    Sub Form_Unload(ByRef Cancel As Short)

        On Error Resume Next

        ' An invalid glbDtRef shows a warning (style 48) and returns before any recordset is
        ' closed.
        If Not IsDate6(glbDtRef) Then
            supSMsgBox("Falta a data de referência.", 48)
            SendKeys("^{F4}", False)
            Exit Sub
        End If

        '--------------------------------------------------------------------
        ' tratamento do indicador de quebra de tabela de vale transporte
        '--------------------------------------------------------------------

        If snpInstalacaoGeral.EOF Then
            ' Each failed check closes snpInstalacaoGeral, shows a warning, queues Ctrl+F4 and
            ' returns, so the later closes are skipped.
            supSMsgBox("A Instalação Geral não está cadastrada.", 48)
            snpInstalacaoGeral.Close()
            SendKeys("^{F4}", False)
            Exit Sub
        End If

        If IsNull(snpInstalacaoGeral("InQuebraValeTransporte").Value) Then
            supSMsgBox("Indicador de quebra do Vale Transporte na instalação não está cadastrado.", 48)
            snpInstalacaoGeral.Close()
            SendKeys("^{F4}", False)
            Exit Sub
        Else
            If Trim(snpInstalacaoGeral("InQuebraValeTransporte").Value & "") = "" Then
                supSMsgBox("Indicador de quebra do Vale Transporte na instalação não está cadastrado.", 48)
                snpInstalacaoGeral.Close()
                SendKeys("^{F4}", False)
                Exit Sub
            End If
        End If

        ' On the normal path the installation recordset, sncFuncionario and frmCancelaRelatorio
        ' are released in turn, and the mouse pointer is reset.
        snpInstalacaoGeral.Close()

        '--------------------------------------------------------------------
        'fecha o recordset de funcionario
        '--------------------------------------------------------------------

        sncFuncionario.Close()

        '--------------------------------------------------------------------
        ' fecha o form de cancelar a impressao
        '--------------------------------------------------------------------

        supFechaForm(frmCancelaRelatorio)

        '-------------------------------------------------------------------
        ' volta o desenho do mouse para o padrao (seta)
        '-------------------------------------------------------------------
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub


End Class
