' Prints a position report for one or all commitments (empenhos), in three modes chosen by the
' text of txtTipoOpcao: extra commitments, carried-over ("restos") commitments, and carried-over
' sub-commitments. Limpa fills every filter with an "all" sentinel and sets the report code,
' titles and default year for the current mode. Imprime checks the fields, writes a query log
' entry and loads the report configuration for that code. It then builds the SQL in the shared
' glbSQL, opens it into snpRelatorio and hands it to ImprimeEmpenho. The sentinels 999999
' (commitment), 9999 (year or sub-commitment) and 99999 (account) drop the matching filter.
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.VariaveisGlobais
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Public Class frmPosicaoEmpenhoExtra
    Inherits SUControls.SUForm

    '#### COMANDO IMPRIME ####

    Private Sub sbbButtonBar_Imprime() Handles sbbButtonBar.Imprime

        ' The commitment number is checked here by hand. The other required fields go through
        ' supCampoPreenchido, and a False result from it stops the print.
        If Trim(txtnrEmpenho.Text) = "" Then
            Call SULibrary.modSULIB.supSMsgBox("M2605 - Informação Obrigatória!", MsgBoxStyle.Exclamation)
            Call SULibrary.modSULIB.supVoltaCampo(txtnrEmpenho)
            Exit Sub
        End If

        If Not SULibrary.modSULIB.supCampoPreenchido(mskdtAno) Then
            Exit Sub
        End If

        If Not SULibrary.modSULIB.supCampoPreenchido(mskdtMes) Then
            Exit Sub
        End If

        ' The account is required only in the extra mode and the sub-commitment number only in the
        ' sub-commitment mode, because those are the only modes that filter on them.
        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
            If Not SULibrary.modSULIB.supCampoPreenchido(mskCdContaContabil) Then
                Exit Sub
            End If
        End If

        If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
            If Not SULibrary.modSULIB.supCampoPreenchido(msknrSubempenho) Then
                Exit Sub
            End If
        End If

        ' glbFuncao and glbServico are the shared globals passed to funIncluiLogConsulta. For
        ' commitment 123 the service text reads "Relatório: Documento 123 ano " followed by the
        ' year field. If the log insert fails, nothing is printed.
        glbFuncao = Me.Caption

        If txtTipoOpcao.Text = "Posição Empenho Extra" Or txtTipoOpcao.Text = "Posição Empenho Restos" Then
            glbServico = "Relatório: Documento " & txtnrEmpenho.Text & " ano " & mskdtAno.Text
        ElseIf txtTipoOpcao.Text = "Posição Subempenho Restos" Then
            glbServico = "Relatório: empenho " & txtnrEmpenho.Text & " ano " & mskdtAno.Text & " subempenho " & msknrSubempenho.Text
        End If

        If Not funIncluiLogConsulta(glbDtMovimento, glbFuncao, glbServico, "G") Then
            Exit Sub
        End If

        ' loccdRelatorio was set by Limpa for the current mode. A parameter-1 value of "S" in the
        ' loaded configuration turns on entry numbering; any other value leaves it off.
        Call ConfiguracaoRelatorio.PreecheConfiguracaoRelatorio(loccdRelatorio, glbDataBaseODBC)

        locidNumeraLancamento = If(ConfiguracaoRelatorio.CodigoItemInformadoParametro1 = "S", "S", "N")

        ' The print button stays disabled and the hourglass stays on while the query runs. Both
        ' empty-result and printed paths restore the pointer further down.
        sbbButtonBar.ButtonEnabled("Imprime") = False
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbHourglass

        ' In extra mode, EmpenhoExtra is joined to ValoresEmpenhoExtra on year, number and
        ' management unit, and to QueryContaContabil for the account description. nrSubempenho and
        ' cdCatEmpenho come back as constant 0.
        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
            glbSQL = "SELECT ValoresEmpenhoExtra.cdUnidadeGestora, EmpenhoExtra.dtAnoEmissao AS AnoEmissao, 0 AS nrSubempenho,"
            glbSQL = glbSQL & " EmpenhoExtra.nrEmpenho AS Empenho, EmpenhoExtra.dtEmissaoEmpenho AS dtEmissao, 0 as cdCatEmpenho,"
            glbSQL = glbSQL & " cdTipoLicitacao, nrLicitacao, nrSolicitacao, dtHomologacao, dtAnoProcessoCompra, nrProcessoCompra,"
            glbSQL = glbSQL & " dtAnoContrato, nrContrato, nrContratoSuperior, dtAnoConvenio, cdConvenio, EmpenhoExtra.cdFonteRecurso, "
            glbSQL = glbSQL & " EmpenhoExtra.cdFornecedor AS cdCredor, EmpenhoExtra.cdContaContabil AS cdConta,"
            glbSQL = glbSQL & " dsContaContabil, vlEmpenhado, vlAnulado, vlPago"
            glbSQL = glbSQL & " , nrConvenioSuperior"
            glbSQL = glbSQL & " FROM EmpenhoExtra, QueryContaContabil, ValoresEmpenhoExtra"

            ' When a number is given, WHERE opens with the year and the padded number and ends in
            ' AND, so the join conditions can follow. With 999999, WHERE is followed directly by
            ' the joins.
            If txtnrEmpenho.Text <> "999999" Then
                glbSQL = glbSQL & " WHERE EmpenhoExtra.dtAnoEmissao = " & Val(mskdtAno.Text)
                ' Left-pads the trimmed number with zeros to six characters, e.g. "45" becomes
                ' "000045", and doubles any quote.
                glbSQL = glbSQL & " AND EmpenhoExtra.nrEmpenho ='" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
                glbSQL = glbSQL & " AND"
            Else
                glbSQL = glbSQL & " WHERE"
            End If

            glbSQL = glbSQL & " EmpenhoExtra.dtAnoEmissao = ValoresEmpenhoExtra.dtAnoEmissao"
            glbSQL = glbSQL & " AND EmpenhoExtra.nrEmpenho = ValoresEmpenhoExtra.nrEmpenho"
            glbSQL = glbSQL & " AND EmpenhoExtra.cdContaContabil = QueryContaContabil.cdContaContabil"

            ' A year of 9999 adds no year condition here. When a specific number was given, the
            ' year was already constrained above.
            If mskdtAno.Text <> "9999" Then
                glbSQL = glbSQL & " AND EmpenhoExtra.dtAnoEmissao = " & Val(mskdtAno.Text)
            End If

            ' The comparison is numeric through Val, so "99999" leaves every account included.
            If Val(mskCdContaContabil.Text) <> 99999 Then
                glbSQL = glbSQL & " AND EmpenhoExtra.cdContaContabil = " & Val(mskCdContaContabil.Text)
            End If

            glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadeGestora = ValoresEmpenhoExtra.cdUnidadeGestora"

            ' When the group is not consolidated, units are limited to the group list loaded in
            ' Limpa from mskcdUG. inGrupoUnidadeGestora is appended directly after IN.
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND EmpenhoExtra.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If

            glbSQL = glbSQL & " ORDER BY EmpenhoExtra.dtAnoEmissao, EmpenhoExtra.nrEmpenho, ValoresEmpenhoExtra.cdUnidadeGestora"
        Else
            ' Both restos modes read Empenho and ValoresEmpenho. The emission date comes from
            ' Empenho for commitments and from Subempenho for sub-commitments.
            glbSQL = "SELECT ValoresEmpenho.cdUnidadeGestora, Empenho.dtAnoEmissao AS AnoEmissao,"
            glbSQL = glbSQL & " Empenho.nrEmpenho AS Empenho,"
            If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                glbSQL = glbSQL & " Empenho.dtEmissaoEmpenho AS dtEmissao, Empenho.idIncorporacaoPatrimonial, ValoresEmpenho.vlInicialProcessado, ValoresEmpenho.vlInicialNaoProcessado, "
            Else
                glbSQL = glbSQL & " Subempenho.dtEmissaoSubempenho AS dtEmissao,"
            End If
            glbSQL = glbSQL & " cdTipoLicitacao, nrLicitacao, nrSolicitacao, dtAnoProcessoCompra, nrProcessoCompra,"
            glbSQL = glbSQL & " cdFornecedor AS cdCredor, vlEmpenhado, vlLiquidado, vlAnulado, vlPago,"
            glbSQL = glbSQL & " vlReserva, dtAnoLicitacao, dtHomologacao,"
            glbSQL = glbSQL & " cdCatEmpenho, dtConvenio as dtAnoConvenio, nrContrato, dtPrestacaoContas,"
            glbSQL = glbSQL & " cdOrgaoRestos, cdUnidadeRestos, cdObjetoDespesa, cdFuncaoRestos,"
            glbSQL = glbSQL & " cdProgramaRestos, cdSubProgramaRestos, cdProjetoAtividadeRestos,"
            glbSQL = glbSQL & " cdCategoriaRestos, idPortaria42Restos, cdFonteRecurso, dtAnoContrato, "
            glbSQL = glbSQL & " cdDepartamentoRestos, nrContratoSuperior, cdAplicacao, cdConvenio "
            glbSQL = glbSQL & " , nrConvenioSuperior, idNaturezaDespesaRestos,"
            ' cdNaturezaDespesaRestos is computed by a function in a database whose name is
            ' glbPrefixoPPA followed by "ppa".
            glbSQL = glbSQL & glbPrefixoPPA & "ppa.dbo.funRetornacdNaturezaDespesa(idNaturezaDespesaRestos) as cdNaturezaDespesaRestos"

            ' Only the sub-commitment mode gets a real nrSubempenho, taken from Subempenho below.
            ' The other mode returns a constant 0.
            If txtTipoOpcao.Text <> "Posição Subempenho Restos" Then
                glbSQL = glbSQL & ", 0 AS nrSubempenho"
            End If

            If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                ' This correlated subquery sums the balance rows that share the commitment's unit,
                ' year and number. COALESCE turns "no rows" into 0.
                glbSQL = glbSQL & " , COALESCE((SELECT SUM(vlEmLiquidacaoMenosEstornoNaoLiquidado) "
                glbSQL = glbSQL & "               FROM DATAVIEW_SALDO_EMPENHO_RESTOS Saldo"
                glbSQL = glbSQL & "              WHERE Saldo.cdUnidadeGestora = Empenho.cdUnidadeGestora"
                glbSQL = glbSQL & "                AND Saldo.dtAnoEmissao = Empenho.dtAnoEmissao"
                glbSQL = glbSQL & "                AND Saldo.nrEmpenho = Empenho.nrEmpenho)"
                glbSQL = glbSQL & "            , 0) vlEmLiquidacaoMenosEstorno"
            End If

            ' The FROM clause depends on the mode. Subempenho is joined only in the sub-commitment
            ' mode.
            If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                glbSQL = glbSQL & ", cdTCE "
                glbSQL = glbSQL & " FROM Empenho, ValoresEmpenho"
            End If

            If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                glbSQL = glbSQL & ", Subempenho.nrSequenciaSubempenho AS nrSubempenho,"
                glbSQL = glbSQL & " dtEmissaoSubempenho AS EmissaoSubempenho "
                glbSQL = glbSQL & " FROM Empenho, Subempenho, ValoresEmpenho "
            End If

            ' The WHERE clause has three cases: all numbers and all years; all numbers in one
            ' year; or one specific number, which always filters on the typed year. With all
            ' years, rows are limited to years before the movement year, so movement year Y keeps
            ' years up to Y-1.
            If txtnrEmpenho.Text = "999999" And mskdtAno.Text = "9999" Then
                If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                    ' In restos mode only ValoresEmpenho rows with sequence 0 are kept.
                    glbSQL = glbSQL & " WHERE ValoresEmpenho.nrSequenciaSubempenho = 0"
                    glbSQL = glbSQL & " AND Empenho.dtAnoEmissao < " & Year(glbDtMovimento)
                Else
                    glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = Subempenho.dtAnoEmissao"
                    glbSQL = glbSQL & " AND Empenho.nrEmpenho = Subempenho.nrEmpenho"
                    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                    ' With 9999 the added condition repeats the join just above, so it filters
                    ' nothing while keeping the AND chain uniform.
                    If Val(msknrSubempenho.Text) <> 9999 Then
                        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    Else
                        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = Subempenho.nrSequenciaSubempenho"
                    End If
                    ' In sub-commitment mode the earlier-year limit is applied to the Subempenho
                    ' year.
                    glbSQL = glbSQL & " AND Subempenho.dtAnoEmissao < " & Year(glbDtMovimento)
                End If
            ElseIf txtnrEmpenho.Text = "999999" And mskdtAno.Text <> "9999" Then
                If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                    glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
                Else
                    glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " And Empenho.dtAnoEmissao = Subempenho.dtAnoEmissao"
                    glbSQL = glbSQL & " AND Empenho.nrEmpenho = Subempenho.nrEmpenho"
                    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                    If Val(msknrSubempenho.Text) <> 9999 Then
                        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    Else
                        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = Subempenho.nrSequenciaSubempenho"
                    End If
                End If
            Else
                If txtTipoOpcao.Text = "Posição Empenho Restos" Then
                    glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND Empenho.nrEmpenho ='" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
                    glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = 0"
                Else
                    glbSQL = glbSQL & " WHERE Empenho.dtAnoEmissao = " & Val(mskdtAno.Text)
                    glbSQL = glbSQL & " AND Empenho.nrEmpenho ='" & VB6Methods.String6(6 - VB6Methods.Len6(Trim(txtnrEmpenho.Text)), "0") & Replace(Trim(txtnrEmpenho.Text), "'", "''") & "'"
                    glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = Subempenho.dtAnoEmissao"
                    glbSQL = glbSQL & " AND Empenho.nrEmpenho = Subempenho.nrEmpenho"
                    glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = Subempenho.cdUnidadeGestora"
                    glbSQL = glbSQL & " AND Subempenho.nrSequenciaSubempenho = ValoresEmpenho.nrSequenciaSubempenho"
                    If Val(msknrSubempenho.Text) <> 9999 Then
                        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = " & Val(msknrSubempenho.Text)
                    Else
                        glbSQL = glbSQL & " AND ValoresEmpenho.nrSequenciaSubempenho = Subempenho.nrSequenciaSubempenho"
                    End If
                End If
            End If

            ' Every branch above has already opened WHERE, so these value joins can always start
            ' with AND.
            glbSQL = glbSQL & " AND Empenho.dtAnoEmissao = ValoresEmpenho.dtAnoEmissao"
            glbSQL = glbSQL & " AND Empenho.nrEmpenho = ValoresEmpenho.nrEmpenho"
            glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora = ValoresEmpenho.cdUnidadeGestora"

            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND Empenho.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
        End If

        ' The result is opened forward-only on the movement database into the form-level
        ' snpRelatorio, which ImprimeEmpenho and the later Close rely on.
        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpRelatorio) Then
            Exit Sub
        End If

        ' If a search on one year, one commitment and one specific sub-commitment finds nothing,
        ' glbSQL is reopened after subMontaSubempenhoRestosPago runs, and the previous-movements
        ' box is checked. Any other empty result goes straight to the "no records" message.
        If snpRelatorio.EOF Then
            If txtTipoOpcao.Text = "Posição Subempenho Restos" And txtnrEmpenho.Text <> "999999" And mskdtAno.Text <> "9999" And Not Val(msknrSubempenho.Text) = 9999 Then
                snpRelatorio.Close()
                subMontaSubempenhoRestosPago()
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.rdOpenForwardOnly, glbPlataforma, snpRelatorio) Then
                    Exit Sub
                End If
                chkMvtoAnteriores.Value = VBLibrary.VBRUN.CheckBoxConstants.vbChecked
            End If

            If snpRelatorio.EOF Then
                VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Call supSMsgBox("M1950 - Não possui registros a serem impressos.", MsgBoxStyle.Information)
            Else
                Call ImprimeEmpenho()
            End If
        Else
            Call ImprimeEmpenho()
        End If

        ' The pointer is reset on the printed and empty paths alike. The recordset is closed
        ' before the form is cleared.
        VisualBasic6_Support.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault

        snpRelatorio.Close()

        supLimpaForm(Me)

    End Sub

    '#### COMANDO LIMPA ####

    Private Sub sbbButtonBar_Limpa() Handles sbbButtonBar.Limpa

        txtnrEmpenho.Text = "999999"
        lblEmpenho.Caption = "999999-Todos"
        mskdtMes.Text = "99"
        lblMesExtenso.Caption = "99-Todos"

        ' The displayed unit is the creation unit only when glbPermissaoUG is 9999; otherwise it
        ' is the permitted unit. locCdUG always takes the creation unit.
        locCdUG = Val(glbCdUgCriacao)

        If glbPermissaoUG = 9999 Then
            mskcdUG.Text = VB6Methods.Format6(glbCdUgCriacao, "0000", 0, 0)
            mskcdUG.Description = glbdsUGCriacao
        Else
            mskcdUG.Text = VB6Methods.Format6(glbPermissaoUG, "0000", 0, 0)
            mskcdUG.Description = glbdsPermissaoUG
        End If

        ' Loads the unit group for the displayed code. This supplies the Consolidado flag and the
        ' unit list used by Imprime.
        clsGrupoUnidadeGestora.cdGrupoUnidadeGestora = CInt(mskcdUG.Text)
        clsGrupoUnidadeGestora.funLeRegistro_GrupoUnidadeGestora(False, enuTipoGrupoUnidadeGestora.Todas)

        ' The account filter exists only in extra mode, so its frame is hidden in the other modes.
        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
            mskCdContaContabil.Text = "99999"
            lbldsContaContabil.Caption = "Todas"
        Else
            fraContaContabil.Visible = False
        End If

        locdsTitulo2 = ""

        ' Each mode gets its own report code, which Imprime passes to the configuration loader.
        ' Extra defaults to the movement year; both restos modes default to the year before,
        ' matching the earlier-year limit in the query.
        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
            mskdtAno.Text = Year(glbDtMovimento)
            loccdRelatorio = 64
        ElseIf txtTipoOpcao.Text = "Posição Empenho Restos" Then
            locdsTitulo2 = "de Origem Orçamentária"
            loccdRelatorio = 65
            mskdtAno.Text = Year(glbDtMovimento) - 1
            chkMvtoAnteriores.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
        ElseIf txtTipoOpcao.Text = "Posição Subempenho Restos" Then
            lblnrSubempenho.Caption = "9999-Todos"
            msknrSubempenho.Text = "9999"
            locdsTitulo2 = "de Origem Orçamentária"
            loccdRelatorio = 198
            mskdtAno.Text = Year(glbDtMovimento) - 1
            chkMvtoAnteriores.Value = VBLibrary.VBRUN.CheckBoxConstants.vbUnchecked
        End If

        ' The first title is the mode text itself, and the second is filled only for the restos
        ' modes.
        locdsTitulo1 = txtTipoOpcao.Text

        ' Numbering stays "N" until Imprime reads the report configuration.
        locidNumeraLancamento = "N"

        sbbButtonBar.ButtonEnabled("Imprime") = True
        mskdtAno.Enabled = True
        mskdtMes.Enabled = True

        Call supVoltaCampo(mskcdUG)

    End Sub

    '#### COMANDO OUTROS EVENTOS ####

    Private Sub sbbButtonBar_OutrosEventos(ByVal parEvento As String) Handles sbbButtonBar.OutrosEventos

        ' Any error raised by the Configura command is caught and shown as a translated message
        ' instead of propagating.
        Try

            Select Case parEvento
                Case "Configura"
                    Call cmdConfigura_Click()
            End Select

        Catch excErro As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)
        End Try

    End Sub

    '#### SPIN BUTTON - DOWN CLICK ####

    Private Sub SpndtMes_DownClick() Handles SpndtMes.DownClick

        ' Down moves any value above 12, such as the 99 "all" sentinel, to 12 and steps 2–12 down
        ' by one. 1 stays at 1, so 99 gives 12 and 5 gives 4.
        If Val(mskdtMes.Text) > 12 Then
            mskdtMes.Text = "12"
        ElseIf Val(mskdtMes.Text) > 1 Then
            mskdtMes.Text = Val(mskdtMes.Text) - 1
        End If

        If mskdtMes.Text <> "99" Then
            lblMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))
        Else
            lblMesExtenso.Caption = "Todos"
        End If

    End Sub

    '#### SPIN BUTTON - UP CLICK ####

    Private Sub SpndtMes_UpClick() Handles SpndtMes.UpClick

        ' Up steps 1–11 up by one and turns 12 into the 99 "all" sentinel. 99 stays unchanged, so
        ' the cycle is 1…12 then all.
        If Val(mskdtMes.Text) = 12 Then
            mskdtMes.Text = "99"
        ElseIf Val(mskdtMes.Text) < 12 Then
            mskdtMes.Text = Val(mskdtMes.Text) + 1
        End If

        If mskdtMes.Text <> "99" Then
            lblMesExtenso.Caption = Trim(funMesExtenso(Val(mskdtMes.Text)))
        Else
            lblMesExtenso.Caption = "Todos"
        End If

    End Sub

    '#### NUMERO DO EMPENHO - BUTTON CLICK ####

    Private Sub txtnrEmpenho_ButtonClick() Handles txtnrEmpenho.ButtonClick

        ' The lookup position is taken from the field and form coordinates plus fixed offsets. The
        ' left value is pulled back by a fixed amount when it exceeds the compared screen size.
        glbTopCalendario = txtnrEmpenho.Top + Me.Top + 1260
        glbLeftCalendario = txtnrEmpenho.Left + txtnrEmpenho.Width + Me.Left + 270
        If glbLeftCalendario > VisualBasic6_Support.Screen6.Height Then
            glbLeftCalendario = glbLeftCalendario - 2655
        End If

        ' The lookup form's service label is set to the current mode.
        If txtTipoOpcao.Text = "Posição Empenho Extra" Then
            CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Empenho Extra"
        ElseIf txtTipoOpcao.Text = "Posição Empenho Restos" Then
            CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Restos"
        ElseIf txtTipoOpcao.Text = "Posição Subempenho Restos" Then
            CPGeral.frmParametroConsultaEmpenho.lblServico.Caption = "Subempenho Restos"
        End If

        Call supVoltaCampo(mskdtAno)

        ' In sub-commitment mode with a number already typed, the sub-commitment field is passed
        ' to supVoltaCampo after the year field.
        If txtTipoOpcao.Text = "Posição Subempenho Restos" AndAlso txtnrEmpenho.Text <> "" Then
            Call supVoltaCampo(msknrSubempenho)
        End If

        ' A non-empty glbItemSelect holds the lookup's selection. Each supRetiraRetorno call takes
        ' the next value in order: number, then the sub-commitment (in that mode only), then the
        ' year. That order must match how the lookup packs them.
        If glbItemSelect <> "" Then

            txtnrEmpenho.Text = supRetiraRetorno()

            If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                msknrSubempenho.Text = supRetiraRetorno()
            End If

            mskdtAno.Text = supRetiraRetorno()

            ' The selection is cleared so it is not read again. TAB is sent once, or twice in
            ' sub-commitment mode, to move past the filled fields.
            glbItemSelect = VB6VariantMethods.Null6
            Call modRotinas.SendKeys("{TAB}", False)
            If txtTipoOpcao.Text = "Posição Subempenho Restos" Then
                Call modRotinas.SendKeys("{TAB}", False)
            End If

        End If

    End Sub

    '#### NUMERO DO EMPENHO - ENTER ####

    Private Sub txtNrEmpenho_Enter() Handles txtnrEmpenho.Enter
        ' Entering the commitment field re-enables the sub-commitment field.
        msknrSubempenho.Enabled = True
    End Sub

End Class
