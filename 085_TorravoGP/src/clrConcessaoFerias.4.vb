' Code-behind for a vacation-grant form, reacting to clicks, focus changes and grid events.
' Checkbox handlers keep payment options consistent by clearing and disabling options that
' conflict, and some then apply RegraHabilitaTransitaFerias. Two lookup buttons fill
' glbTituloConsulta, glbSQL and related globals, call supConsultaTabela, and read the chosen row
' back through glbItemSelect and supRetiraRetorno. The grid handlers share the glfObservacoes
' record, GlbProgramacaoFerias and the flags locVerificaDsObser, so a row's observations survive
' moving between rows and can be edited in frmObservacoesFerias.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrConcessaoFerias
    Inherits SULibrary.SUControlador

#Region " Declaraçäo de Variáveis "

    'Objeto de comunicação com VB6

    Public WithEvents mskDtFolha As SUControls.ISUMask
    Public WithEvents mskDtPagamentoLot As SUControls.ISUMask
    Public WithEvents chkinPgtoVerbasFerias As SUControls.ISUCheckBox
    Public WithEvents mskDiasFeriasLot As SUControls.ISUMask
    Public WithEvents mskDiasAbonoLot As SUControls.ISUMask
    Public WithEvents chkPgtoAdiantamento As SUControls.ISUCheckBox
    Public WithEvents txtCdMatricula As SUControls.ISUMask
    Public WithEvents optIndividual As SUControls.ISUOptionButton
    Public WithEvents optLotacao As SUControls.ISUOptionButton
    Public WithEvents mskDtInicioPeriodo As SUControls.ISUMask
    Public WithEvents sbbButtonBar As SUControls.ISUButtonBar
    Public WithEvents chkHistoricos As SUControls.ISUCheckBox

#End Region

    ''' <summary>
    ''' Leaving the pay-as-advance box runs the same validation and date-field toggling as leaving
    ''' chkInPagtoFolha.
    ''' </summary>
    Public Sub chkinPagarComoAdto_Leave()
        Try
            chkInPagtoFolha_Leave()
        Catch ex As Exception
            ' Each handler here reports failures the same way: the VB Err object, not ex, goes to
            ' supTrataErro, and the exception does not reach the caller.
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkInPagtoFolha_Leave()
        Try
            ' When supValidaCampo returns False the handler stops, and both date masks keep their
            ' current enabled state.
            If Not supValidaCampo(chkInPagtoFolha) Then Exit Sub

            ' Exactly one of the two date masks is left enabled: mskDtFolha when the box is
            ' checked, mskDtPagamentoLot otherwise.
            If chkInPagtoFolha.Value = 1 Then
                mskDtFolha.Enabled = True
                mskDtPagamentoLot.Enabled = False
            Else
                mskDtPagamentoLot.Enabled = True
                mskDtFolha.Enabled = False
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkinPgtoMediaAbono_Leave()
        Try
            If Not supValidaCampo(chkinPgtoMediaAbono) Then Exit Sub

            ' Checking chkinPgtoMediaAbono clears chkinMediaAbonoSeparado, so both are never
            ' checked after this runs. Unchecking it changes nothing.
            If chkinPgtoMediaAbono.Value = 1 Then
                If chkinMediaAbonoSeparado.Value = 1 Then
                    chkinMediaAbonoSeparado.Value = 0
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkinPgtoVerbasFerias_Click()
        Try
            ' Checking clears and disables every conflicting option. Unchecking only re-enables
            ' them and leaves their values at 0, so the user must check them again.
            If chkinPgtoVerbasFerias.Value = 1 Then
                chkinPagarComoAdto.Value = 0
                chkinPagarComoAdto.Enabled = False
                chkInPagtoFolha.Value = 0
                chkInPagtoFolha.Enabled = False
                chkInVerbasProcesso20.Value = 0
                chkInVerbasProcesso20.Enabled = False
                chkinFeriasProporcional.Enabled = False
                chkinFeriasProporcional.Value = 0
                chkinMediaProporcional.Enabled = False
                chkinMediaProporcional.Value = 0
            Else
                chkInPagtoFolha.Enabled = True
                chkInVerbasProcesso20.Enabled = True
                chkinPagarComoAdto.Enabled = True
                chkinFeriasProporcional.Enabled = True
                chkinMediaProporcional.Enabled = True
            End If
            ' Runs after the boxes above change, so the rule sees their new values.
            RegraHabilitaTransitaFerias(glfClrReciboConcessao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkinTransitarIntegMesInicio_Click()
        Try
            ' Mirrors chkinPgtoVerbasFerias_Click: checking clears and locks the proportional,
            ' verbas and analytic-advance options.
            If chkinTransitarIntegMesInicio.Value = 1 Then
                chkinFeriasProporcional.Enabled = False
                chkinFeriasProporcional.Value = 0
                chkinMediaProporcional.Enabled = False
                chkinMediaProporcional.Value = 0
                chkinPgtoVerbasFerias.Enabled = False
                chkinPgtoVerbasFerias.Value = 0
                chkinPagaAdtoAnalitico.Enabled = False
                chkinPagaAdtoAnalitico.Value = 0
            Else
                chkinFeriasProporcional.Enabled = True
                chkinMediaProporcional.Enabled = True
                chkinPgtoVerbasFerias.Enabled = True
                ' The analytic-advance option is re-enabled only while chkinPagarComoAdto is
                ' checked. Otherwise it stays disabled.
                If chkinPagarComoAdto.Value = 1 Then
                    chkinPagaAdtoAnalitico.Enabled = True
                End If
            End If
            RegraHabilitaTransitaFerias(glfClrReciboConcessao)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkinTransitarIntegMesInicio_Leave()
        Try
            If Not supValidaCampo(chkinTransitarIntegMesInicio) Then Exit Sub

            If chkinTransitarIntegMesInicio.Value = 1 Then
                ' Val of empty text is 0. For example, 20 vacation days plus 10 bonus days give 30
                ' and pass, while 20 plus 5 give 25 and send focus back to this box.
                If Val(mskDiasFeriasLot.Text) + Val(mskDiasAbonoLot.Text) < 30 Then
                    supSMsgBox("Dias de férias + abono não deve ser menor que 30, para a opção Transitar Verbas de Férias Integral no Mês de Início", vbExclamation)
                    supVoltaCampo(chkinTransitarIntegMesInicio)
                    Exit Sub
                End If
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkInVerbasProcesso20_Leave()
        Try
            ' Only validates the field. No other state depends on this box here.
            If Not supValidaCampo(chkInVerbasProcesso20) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub chkPgtoAdiantamento_Click()
        Try
            ' Checking the advance box forces optTransitaVerbasInicio and locks out
            ' optTransitaVerbasPgto and the three payment boxes. Unchecking re-selects
            ' optTransitaVerbasPgto.
            If chkPgtoAdiantamento.Value = 1 Then

                chkinPagarComoAdto.Value = 0
                chkinPagarComoAdto.Enabled = False
                chkInPagtoFolha.Value = 0
                chkInPagtoFolha.Enabled = False
                optTransitaVerbasPgto.Value = False
                optTransitaVerbasPgto.Enabled = False
                optTransitaVerbasInicio.Value = True
                chkinPgtoVerbasFerias.Value = 0
                chkinPgtoVerbasFerias.Enabled = False
            Else
                chkinPgtoVerbasFerias.Enabled = True
                chkinPagarComoAdto.Enabled = True
                chkInPagtoFolha.Enabled = True
                optTransitaVerbasPgto.Enabled = True
                optTransitaVerbasPgto.Value = True
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub Form_Activate()
        Try
            DoEvents6()
            ' The checks run in order and the first one that matches a global flag ends the
            ' handler. locMensagem is reset only when neither the legal-act form nor the
            ' individual-movement form takes focus.
            If glbFrmReciboConcessao Then
                ' With the receipt form open, this form is disabled, so input goes only to that
                ' form.
                Form.Enabled = False
            End If
            If glbFrmDocumentotoLegal Then
                Call frmAtoLegal.SetFocus()
                Exit Sub
            End If
            If glbFrmMovimentoLegalIndividual Then
                Call frmCadastraAtoLegal.SetFocus()
                Exit Sub
            End If
            If glbFrmReciboConcessao AndAlso supAmbienteDesktop() Then
                Call glfClrReciboConcessao.Form.SetFocus()
            End If
            locMensagem = False
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub CmdBotaoConsultaEspecifica_Click()
        Try
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            ' These globals are the input contract of supConsultaTabela: columns, widths, title,
            ' SQL and the fields to return.
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Período de Concessão"
            glbNomeTabela = "PeriodoConcessao"
            glbCampo = "@[DtInicioConcessao][CdMatricula][sqContrato][NmFuncionario][NrPeriodo][DtInicioPeriodo]"
            glbNomeColunas = "[Início Concessão] [Matrícula] [Cont.] [Nome] [Período] [Início Período]"
            glbTamanhoColunas = "14 8 5 30 7 12"
            ' Three return fields, read back below by three supRetiraRetorno calls in this same
            ' order.
            glbRetorno = "CdMatricula SqContrato cdPessoa"
            glbSQL = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, Pessoa.cdPessoa, Pessoa.NmFuncionario, PeriodoConcessao.NrPeriodo, DtInicioPeriodo, DtInicioConcessao"
            glbSQL &= " FROM Pessoa, Funcionario, PeriodoConcessao "
            glbSQL &= " WHERE Funcionario.CdMatricula = PeriodoConcessao.CdMatricula"
            glbSQL &= " AND   Funcionario.SqContrato = PeriodoConcessao.SqContrato"
            ' The lower bound is day 01 of glbDtRef's month, written as mm/dd/yyyy between #
            ' delimiters. Concessions earlier in that month are still listed.
            glbSQL &= " AND   DtInicioConcessao >=  #" & Format6("01/" & Format6(glbDtRef, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            ' Concessions of type 'R' are excluded from the lookup.
            glbSQL &= " AND   InTipoConcessao <> 'R'"
            glbSQL &= " AND   Funcionario.CdPessoa = Pessoa.CdPessoa"
            glbSQL &= " ORDER BY  DtInicioConcessao, Pessoa.NmFuncionario"

            Call supConsultaTabela("", Nothing)
            ' An empty glbItemSelect means nothing was chosen, and the form state is left
            ' untouched.
            If glbItemSelect <> "" Then
                glbCdMatricula = supRetiraRetorno()
                LoccdMatricula = glbCdMatricula
                glbSqContrato = supRetiraRetorno()
                ' cdPessoa comes back as text and is converted with CDbl before loading the
                ' employee.
                glbCdPessoa = CDbl(supRetiraRetorno())
                supVoltaCampo(txtCdMatricula)
                SelecaoFuncionario.CarregarFuncionario(glbCdPessoa, glbCdMatricula, glbSqContrato)
            End If
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub optIndividual_Leave()
        Try
            ' Only validates the option. Both option handlers have the same shape.
            If Not supValidaCampo(optIndividual) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub OptLotacao_Leave()
        Try
            If Not supValidaCampo(optLotacao) Then Exit Sub
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub trgDataFerias_Click()
        Try
            ' Columns 2 to 6 cannot be entered on a row that has no concession start date. Focus
            ' is pushed back to column 1 for such rows.
            If (trgDataFerias.ColumnIndex >= 2 And trgDataFerias.ColumnIndex <= 6) Then
                If GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao = "" Then
                    trgDataFerias.ColumnIndex = 1
                End If
            End If
            ' Set only by trgDataFerias_ClickOnPoint when column 7 is clicked, so a plain cell
            ' click skips the observation logic.
            If locVerificaDsObser Then
                GlbCdMatriculaAtoL = CDbl(LoccdMatricula)
                GlbSqContratoAtoL = CShort(mskSqContrato.Text)
                If GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao = "" Then
                    Exit Sub
                End If
                ' glfObservacoes caches the observations of one row, keyed by registration,
                ' contract, period start, concession date and period number. A matching key means
                ' the cached text belongs to this row and is copied into it.
                If glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL And
                    glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL And
                    glfObservacoes.FieldByName("dtPeriodo").AsDate = CDate(mskDtInicioPeriodo.Text) And
                    glfObservacoes.FieldByName("dtConcessao").AsDate = CDate(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao) And
                    glfObservacoes.FieldByName("nrPeriodo").AsInteger = CDbl(mskNrPeriodo.Text) Then
                    GlbProgramacaoFerias(trgDataFerias.RowIndex).dsObservacoes = glfObservacoes.FieldByName("dsObservacoes").AsString
                Else
                    ' On a key mismatch, the cached text is first saved back to the row it came
                    ' from, identified by rowField. A rowField of 0 is treated as having no
                    ' earlier row. The current row's text is then loaded into the record.
                    If glfObservacoes.FieldByName("rowField").AsInteger <> 0 Then
                        GlbProgramacaoFerias(glfObservacoes.FieldByName("rowField").AsInteger).dsObservacoes = glfObservacoes.FieldByName("dsObservacoes").AsString
                    End If
                    glfObservacoes.FieldByName("dsObservacoes").AsString = GlbProgramacaoFerias(trgDataFerias.RowIndex).dsObservacoes
                End If
                ' Rekeys the cached record to the clicked row, so the next click and the tooltip
                ' handler compare against it.
                glfObservacoes.FieldByName("rowField").AsInteger = trgDataFerias.RowIndex
                glfObservacoes.FieldByName("dtPeriodo").AsDate = CDate(mskDtInicioPeriodo.Text)
                If GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao = "" Then
                    Exit Sub
                End If
                glfObservacoes.FieldByName("dtConcessao").AsDate = CDate(GlbProgramacaoFerias(trgDataFerias.RowIndex).dtInicioConcessao)
                glfObservacoes.FieldByName("nrPeriodo").AsInteger = CInt(mskNrPeriodo.Text)
                glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL
                glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL
                ' The form receives the shared record and edits the same glfObservacoes that this
                ' class reads back on later clicks.
                FeriasForms.frmObservacoesFerias.ParametrosObservacoes = glfObservacoes
                glbDocumentoLegal.ChamaMovimento = 1
                supLePermissoesFuncao((sbbButtonBar.Menu))
                FeriasForms.frmObservacoesFerias.Show(0, Nothing)
                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                DoEvents6()
                ' Tabs out of the cell, and the row refresh redraws the grid with the current
                ' text. The flag is cleared so the next plain click does not reopen the form.
                SendKeys("{TAB}", False)
                trgDataFerias.Refresh(trgDataFerias.RowIndex)
                locVerificaDsObser = False
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub trgDataFerias_ClickOnPoint(ByVal Row As Integer, ByVal Col As Short, ByVal Botao As Short,
    ByRef Cancel As Boolean)
        Try
            ' The flags are reset on every click, so only a click on column 7 arms the observation
            ' logic in trgDataFerias_Click. The column index is moved to 6.
            locVerificaDsObser = False
            Select Case Col
                Case 7
                    trgDataFerias.ColumnIndex = 6
                    locVerificaDsObser = True
                    locVerificaDsObser2 = True
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub trgDataFerias_FetchToolTip(ByVal Row As Integer, ByVal Col As Short, ByVal ColumnText As String,
     ByRef Value As String) Handles trgDataFerias.FetchToolTip
        Try
            Select Case Col
                Case 7
                    ' Rows without a concession date get no tooltip. Otherwise, the cached
                    ' record's text is shown when its key matches this row, because it may hold
                    ' edits not yet written back to GlbProgramacaoFerias.
                    If GlbProgramacaoFerias(Row).dtInicioConcessao <> "" Then
                        If glfObservacoes.FieldByName("cdMatricula").AsInteger = GlbCdMatriculaAtoL And
                            glfObservacoes.FieldByName("sqContrato").AsInteger = GlbSqContratoAtoL And
                            glfObservacoes.FieldByName("dtPeriodo").AsDate = CDate(mskDtInicioPeriodo.Text) And
                            glfObservacoes.FieldByName("dtConcessao").AsDate = CDate(GlbProgramacaoFerias(Row).dtInicioConcessao) And
                            glfObservacoes.FieldByName("nrPeriodo").AsInteger = CDbl(mskNrPeriodo.Text) Then
                            Value = glfObservacoes.FieldByName("dsObservacoes").AsString
                        Else
                            Value = GlbProgramacaoFerias(Row).dsObservacoes
                        End If
                    End If
            End Select
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub mskNrPeriodo_ButtonClick()
        Try
            ' The period lookup needs an employee. An empty registration stops here and returns
            ' focus to txtCdMatricula.
            If txtCdMatricula.Text = "" Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", vbExclamation)
                supVoltaCampo(txtCdMatricula)
                supSelecionaCampo(txtCdMatricula)
                Exit Sub
            End If
            glbTituloConsulta = "Períodos de Férias"
            glbNomeTabela = "PeriodoAquisicao"
            glbCampo = "PeriodoAquisicao.NrPeriodo PeriodoAquisicao.DtInicioPeriodo DtFimPeriodo NrDiasAdquiridos NrDiasSaldoFeriasPeriodo dtInicioConcessao NrDiasFeriasConcedidas NrDiasAbonoConcedidas dtInicioSuspensao dtFimSuspensao dtPrescricao"
            glbNomeColunas = "[Período][Início][Termino][Dias Adq][Dias Saldo][Início Concessão][Dias Férias][Dias Abono][Início Suspensão][Fim Suspensão][Prescrição]"
            glbRetorno = "NrPeriodo"
            glbTamanhoColunas = "7, 12, 12, 8, 9, 15, 10, 11, 15, 15, 15"
            glbSQL = "SELECT periodoaquisicao.nrperiodo,"
            glbSQL &= " periodoaquisicao.dtinicioperiodo,"
            glbSQL &= " dtfimperiodo,"
            glbSQL &= " nrdiasadquiridos,"
            ' The balance is recomputed only when there is no concession, an absence loss, and no
            ' leave loss: acquired days minus absence days, floored at 0. For example, 30 and 12
            ' give 18, while 30 and 35 give 0.
            glbSQL &= " CASE"
            glbSQL &= "   WHEN dtinicioconcessao IS NULL and nrdiasperdeausencia > 0  AND NrDiasPerdeAfastamento = 0 THEN case when (nrdiasadquiridos - NrDiasPerdeAusencia) < 0 then 0 else nrdiasadquiridos - NrDiasPerdeAusencia END "
            glbSQL &= "   ELSE nrdiassaldoferiasperiodo"
            glbSQL &= " END"
            glbSQL &= " AS nrdiassaldoferiasperiodo,"
            glbSQL &= " dtinicioconcessao,"
            glbSQL &= " nrdiasferiasconcedidas,"
            glbSQL &= " nrdiasabonoconcedidas,"
            glbSQL &= " dtiniciosuspensao,"
            glbSQL &= " dtfimsuspensao,"
            glbSQL &= " dtprescricao"
            glbSQL &= " FROM periodoaquisicao"
            ' The OR matches a concession either by period start date or by period number, within
            ' the same contract and registration.
            glbSQL &= "      LEFT JOIN periodoconcessao"
            glbSQL &= "       ON ( ( periodoaquisicao.dtinicioperiodo = periodoconcessao.dtinicioperiodo )"
            glbSQL &= "              OR ( periodoaquisicao.nrperiodo = periodoconcessao.nrperiodo ) )"
            glbSQL &= "          AND ( periodoaquisicao.sqcontrato = periodoconcessao.sqcontrato )"
            glbSQL &= "          AND ( periodoaquisicao.cdmatricula = periodoconcessao.cdmatricula )"
            glbSQL &= " WHERE  ( periodoaquisicao.cdmatricula = " & Val(LoccdMatricula)
            glbSQL &= "          AND periodoaquisicao.sqcontrato = " & Val(mskSqContrato.Text)

            ' With chkHistoricos checked, the WHERE closes right after the contract filter and all
            ' periods are listed. Otherwise only periods with a balance, or with a concession on
            ' or after glbDtRef, are listed, and both parentheses are closed.
            If chkHistoricos.Value = 1 Then
                glbSQL &= ")"
            Else
                glbSQL &= "   and  (NrDiasSaldoFeriasPeriodo > 0 "
                glbSQL &= "    or   dtInicioConcessao >= #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#))"
            End If
            glbSQL &= " order by PeriodoAquisicao.dtInicioPeriodo"
            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect
            Call supConsultaTabela("", Nothing)
            If glbItemSelect <> "" Then
                ' The chosen period number is written into the field and TAB moves focus past it.
                ' On cancel, focus simply returns to the field.
                mskNrPeriodo.Text = glbItemSelect
                supVoltaCampo(mskNrPeriodo)
                SendKeys("{TAB}", False)
            Else
                supVoltaCampo(mskNrPeriodo)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub


    Public Sub Form_Paint()
        Try
            ' locPrimeiraVez limits supLimpaForm to the first paint. Later repaints keep whatever
            ' the user has entered.
            If locPrimeiraVez Then
                locPrimeiraVez = False
                supLimpaForm(Me.Form)
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
