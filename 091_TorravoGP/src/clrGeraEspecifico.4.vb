' Event handlers for a payment-file generation form's controller react to fields losing focus,
' checkboxes and option buttons being clicked, and a few buttons. Most Leave handlers call
' supValidaCampo and then move focus with supVoltaCampo, so each valid field hands focus to the
' next one in a fixed order. The branch code field, its lookup dialog and the shared list
' glfListaFiliaisBanestes work together: the list holds the branches to emit for, and
' locMskcdfilial remembers the last code the list was built for. Query handlers fill shared
' globals such as glbSQL and glbCampo before calling library routines that read them.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Public Class clrGeraEspecifico
    Inherits SULibrary.SUControlador

    Public Sub cboTpFavorecido_Leave()

        Try

            supValidaCampo(cboTpFavorecido)

        Catch ex As Exception
            supTrataErro(Err, "cboTpFavorecido_Leave")
        End Try

    End Sub

    ''' <summary>
    ''' Validation runs only when focus goes to a control outside this list. Moving to any of the
    ''' listed controls skips supValidaCampo for chkAtualiza.
    ''' </summary>
    Public Sub chkAtualiza_Leave()
        Try
            If Me.Form.ActiveControl6 Is mskDtCredito Then Exit Sub
            If Me.Form.ActiveControl6 Is cboTpCalculo Then Exit Sub
            If Me.Form.ActiveControl6 Is cboSqCalculo Then Exit Sub
            If Me.Form.ActiveControl6 Is cboInBanco Then Exit Sub
            If Me.Form.ActiveControl6 Is txtNmArquivo_001 Then Exit Sub
            If Me.Form.ActiveControl6 Is mskcdBanco Then Exit Sub
            If Me.Form.ActiveControl6 Is mskcdAgencia Then Exit Sub
            If Me.Form.ActiveControl6 Is mskDataPagamentoDe Then Exit Sub
            If Me.Form.ActiveControl6 Is mskDataPagamentoAte Then Exit Sub
            If Me.Form.ActiveControl6 Is cboEmissao Then Exit Sub
            If Me.Form.ActiveControl6 Is chkIgnoraBloqueado Then Exit Sub
            If Me.Form.ActiveControl6 Is cboEmissaoBloq Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdConsultaEspecBloq Then Exit Sub
            If Me.Form.ActiveControl6 Is chkAtualizaBloq Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdDataLiquido Then Exit Sub
            If Me.Form.ActiveControl6 Is cmdDataLiquidoAte Then Exit Sub
            supValidaCampo(chkAtualiza)

        Catch ex As Exception
            supTrataErro(Err, "chkAtualiza_Leave")
        End Try
    End Sub

    Public Sub chkAtualizaBloq_Leave()

        Try
            ' Only lets pending events run; no validation happens for this checkbox.
            DoEvents6()

        Catch ex As Exception
            supTrataErro(Err, "chkAtualizaBloq_Leave")
        End Try
    End Sub

    Public Sub chkCartao_Leave()

        Try

            supValidaCampo(chkCartao)

        Catch ex As Exception
            supTrataErro(Err, "chkCartao_Leave")
        End Try

    End Sub

    Public Sub chkCheque_Leave()

        Try

            ' Focus moves on to optNormal only when the checkbox passes validation.
            If Not supValidaCampo(chkcheque) Then Exit Sub

            supVoltaCampo(optNormal)

        Catch ex As Exception
            supTrataErro(Err, "chkCheque_Leave")
        End Try

    End Sub

    Public Sub chkContaCorrente_Leave()

        Try

            supValidaCampo(chkContaCorrente)

        Catch ex As Exception
            supTrataErro(Err, "chkContaCorrente_Leave")
        End Try

    End Sub

    Public Sub chkContaPoupanca_Leave()

        Try

            supValidaCampo(chkContaPoupanca)

        Catch ex As Exception
            supTrataErro(Err, "chkContaPoupanca_Leave")
        End Try

    End Sub

    ''' <summary>
    ''' Switches between emitting for a single company and emitting by branch. Unchecked clears and
    ''' disables the branch field and enables the company fields. Checked does the reverse and sends
    ''' focus to the branch field.
    ''' </summary>
    Public Sub chkEmitirPorFilial_Click()
        Try
            If chkEmitirPorFilial.Value = CheckState.Unchecked Then
                Me.lblDsFilial.Caption = ""
                Me.MskCdFilial.Clear()
                Me.MskCdFilial.Enabled = False

                Me.ocxFrameDadosEmpresa.Enabled = True
                Me.mskcdEmpresa.Enabled = True
                Me.msknrContaCorrBanestes.Enabled = True
                Me.mskCNPJBanestes.Enabled = True

                supVoltaCampo(mskcdEmpresa)
            Else
                Me.ocxFrameDadosEmpresa.Enabled = False
                Me.mskcdEmpresa.Enabled = False
                Me.msknrContaCorrBanestes.Enabled = False
                Me.mskCNPJBanestes.Enabled = False

                Me.MskCdFilial.Enabled = True

                Call supVoltaCampo(Me.MskCdFilial)

            End If

        Catch ex As Exception
            supTrataErro(Err, "chkEmitirPorFilial_Click")
        End Try
    End Sub
    ''' <summary>
    ''' Checked resets cboEmissaoBloq to no selection (ListIndex -1) and unchecks and disables
    ''' chkAtualizaBloq, so blocked credits are not offered for update. Unchecked re-enables the
    ''' selection controls, but chkAtualizaBloq is enabled only when cboEmissaoBloq has item 1
    ''' selected.
    ''' </summary>
    Public Sub chkIgnoraBloqueado_Click()
        Try
            If Me.chkIgnoraBloqueado.Value = CheckState.Checked Then
                Me.cboEmissaoBloq.ListIndex = -1
                Me.cboEmissaoBloq.Enabled = False
                Me.lblSelecao.Enabled = False
                Me.chkAtualizaBloq.Value = CheckState.Unchecked
                Me.chkAtualizaBloq.Enabled = False
                Me.cmdConsultaEspecBloq.Enabled = False
                Me.chkIgnoraBloqueado.Enabled = False
            Else
                Me.cboEmissaoBloq.Enabled = True
                Me.lblSelecao.Enabled = True
                If Me.cboEmissaoBloq.ListIndex = 1 Then
                    Me.chkAtualizaBloq.Enabled = True
                    Me.cboEmissaoBloq.Enabled = True
                    Me.lblSelecao.Enabled = True
                End If

                Me.cmdConsultaEspecBloq.Enabled = True
                Me.chkIgnoraBloqueado.Enabled = True
            End If
        Catch ex As Exception
            supTrataErro(Err, "chkIgnoraBloqueado_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Repeats the checked/unchecked control state of chkIgnoraBloqueado_Click, but only after the
    ''' checkbox passes validation.
    ''' </summary>
    Public Sub chkIgnoraBloqueado_Leave()
        Try

            If Not supValidaCampo(chkIgnoraBloqueado) Then Exit Sub

            If chkIgnoraBloqueado.Value = CheckState.Checked Then
                cboEmissaoBloq.ListIndex = -1
                cboEmissaoBloq.Enabled = False
                lblSelecao.Enabled = False
                chkAtualizaBloq.Value = CheckState.Unchecked
                chkAtualizaBloq.Enabled = False
                cmdConsultaEspecBloq.Enabled = False
                chkIgnoraBloqueado.Enabled = False
            Else
                cboEmissaoBloq.Enabled = True
                lblSelecao.Enabled = True
                If cboEmissaoBloq.ListIndex = 1 Then
                    chkAtualizaBloq.Enabled = True
                    cboEmissaoBloq.Enabled = True
                    lblSelecao.Enabled = True
                End If

                cmdConsultaEspecBloq.Enabled = True
                chkIgnoraBloqueado.Enabled = True
            End If

        Catch ex As Exception
            supTrataErro(Err, "chkIgnoraBloqueado_Leave")
        End Try

    End Sub

    Public Sub chkOrdem_Leave()

        Try

            supValidaCampo(chkOrdem)

        Catch ex As Exception
            supTrataErro(Err, "chkOrdem_Leave")
        End Try

    End Sub

    Public Sub cmdConfigCCFenabran_Click()

        Try

            ' The target form's cdBanco must be set before Show. It is opened non-modally (style
            ' 0), so this handler returns without waiting for it.
            LiquidoForms.frmOperacaoTipoContaFebraban.cdBanco = 104
            LiquidoForms.frmOperacaoTipoContaFebraban.Show(0, Nothing)

        Catch ex As Exception
            supTrataErro(Err, "cmdConfigCCFenabran_Click")
        End Try

    End Sub

    ''' <summary>
    ''' Fills the shared glb* globals that supConsultaTabela reads, then runs it. glbCampo,
    ''' glbNomeColunas and glbTamanhoColunas each list eight entries in the same order, so a column
    ''' added to one must be added to all three.
    ''' </summary>
    Public Sub cmdConsultaEspecBloq_Click()
        Try

            ' The button stays disabled while the query runs and is re-enabled only after
            ' supConsultaTabela returns normally.
            Me.cmdConsultaEspecBloq.Enabled = False
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbNomeDatabase = ""
            glbConnect = glbDatabaseEmpresaODBC.Connect

            glbTituloConsulta = "Histórico Crédito Bloqueado a Enviar"

            glbNomeTabela = "HistoricoCreditoBloqueado"
            glbCampo = "nmFuncionario Funcionario.cdMatricula Funcionario.sqContrato dtCompetencia @dtEnvio dtInicioBloqueio dtFimBloqueio dsMotivo "
            glbNomeColunas = "[Nome] [Matr.] [Contr.][Dt. Referencia][Dt. Envio] [Dt. Inicio][Dt. Fim] [Motivo]"
            glbTamanhoColunas = "30 9 5 14 14 14 14 50"
            glbRetorno = ""
            glbSQL = "Select Distinct Funcionario.cdMatricula, Funcionario.sqContrato, Pessoa.nmFuncionario, dtCompetencia, dtEnvio, dtInicioBloqueio, dtFimBloqueio,dsmotivo from Pessoa, Funcionario, HistoricoCreditoBloqueado "
            glbSQL = glbSQL + " where Pessoa.cdPessoa = Funcionario.cdPessoa"
            glbSQL = glbSQL + "   and Funcionario.cdMatricula = HistoricoCreditoBloqueado.cdMatricula"
            glbSQL = glbSQL + "   and Funcionario.sqContrato = HistoricoCreditoBloqueado.sqContrato"
            ' mskdtMovimento holds month/year. Prefixing "01/" makes a full date, so "03/2024"
            ' becomes "01/03/2024", which yields year 2024 here and month 03 on the next line.
            glbSQL = glbSQL + "   and year(HistoricoCreditoBloqueado.dtCompetencia) = " & Format6("01/" + Me.mskdtMovimento.FormattedText, "yyyy", 0, 0)
            glbSQL = glbSQL + "   and month(HistoricoCreditoBloqueado.dtCompetencia) = " & Format6("01/" + Me.mskdtMovimento.FormattedText, "mm", 0, 0)
            ' Only blocks that have ended (dtfimbloqueio set) and have not yet been sent (dtEnvio
            ' null) are listed.
            glbSQL = glbSQL + "   and HistoricoCreditoBloqueado.dtfimbloqueio is not null "
            glbSQL = glbSQL + "   and HistoricoCreditoBloqueado.dtEnvio is  null "
            glbSQL = glbSQL + "   order by Dtcompetencia desc, dtEnvio asc, dtInicioBloqueio Desc,  Funcionario.cdMatricula "

            supConsultaTabela("", Nothing)

            Me.cmdConsultaEspecBloq.Enabled = True
            Call supVoltaCampo(Me.cboEmissaoBloq)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
        Catch ex As Exception
            supTrataErro(Err, "cmdConsultaEspecBloq")
        End Try

    End Sub

    Public Sub Form_Activate()

        Try

            ' Refreshes the company state code every time the form is activated, not only on load.
            glflocUF = RetornaSiglaUFEmpresa()

        Catch ex As Exception
            supTrataErro(Err, "Form_Activate")
        End Try
    End Sub

    Public Sub Form_QueryUnload(ByRef Cancel As Short, ByRef UnloadMode As Short)

        Try

            ' Setting Cancel to a non-zero value stops the unload, so the form stays open while
            ' LocMantemFormAberto is True.
            If LocMantemFormAberto Then
                Cancel = -1
            End If

        Catch ex As Exception
            supTrataErro(Err, "Form_QueryUnload")
        End Try
    End Sub

    Public Sub mskcdEmpresa_Leave()

        Try

            supValidaCampo(mskcdEmpresa)

        Catch ex As Exception
            supTrataErro(Err, "mskcdEmpresa_Leave")
        End Try

    End Sub
    ''' <summary>
    ''' Opens the branch lookup dialog modally and copies its selection into
    ''' glfListaFiliaisBanestes. It then calls MskCdFilial_Leave directly so the label and focus are
    ''' updated from the new value.
    ''' </summary>
    Public Sub MskCdFilial_ButtonClick()
        Try

            DoEvents6()
            If chkEmitirPorFilial.Value = 0 Then Exit Sub
            ' Set before the modal dialog takes focus, so the Leave event fired then exits early
            ' and clears this flag. It is cleared again here in case that event did not fire.
            locNaoAcionadoBotaoConsulta = True
            ' Mouse pointer 11 is set for the duration of the lookup and restored to 0 at the end.
            Screen6.MousePointer = 11
            supLePermissoesFuncao(sbbButtonBar.Menu)

            LiquidoForms.frmConsultaFilial.Show(1, Nothing)
            glfListaFiliaisBanestes = LiquidoForms.frmConsultaFilial.glfListaFilial
            locNaoAcionadoBotaoConsulta = False
            ' One selected branch puts its code in the field. More than one puts "99999" in the
            ' field and records it in locMskcdfilial, so the following Leave call keeps the
            ' multi-branch list instead of reloading it. With zero selected the field is left
            ' unchanged.
            If glfListaFiliaisBanestes.Count = 1 Then
                Me.MskCdFilial.Text = glfListaFiliaisBanestes.Fields("cdfilial").AsInteger
            ElseIf glfListaFiliaisBanestes.Count > 1 Then
                Me.lblDsFilial.Caption = "Lista por filiais"
                Me.MskCdFilial.Text = "99999"
                locMskcdfilial = Me.MskCdFilial.Text
            End If
            MskCdFilial_Leave()
            supVoltaCampo(MskCdFilial)
            Screen6.MousePointer = 0
        Catch ex As Exception
            supTrataErro(Err, "mskCdFilial_ButtonClick")
        End Try

    End Sub

    Public Sub MskCdFilial_Enter()
        Try

            If chkEmitirPorFilial.Value = 0 Then Exit Sub

        Catch ex As Exception
            supTrataErro(Err, "MskCdFilial_Enter")
        End Try
    End Sub
    ''' <summary>
    ''' Resolves the branch code into glfListaFiliaisBanestes and the branch name label. Code 0
    ''' means every active branch, 99999 means a multi-branch list from the dialog, and any other
    ''' code means that single branch.
    ''' </summary>
    Public Sub MskCdFilial_Leave()
        Dim n_reg As DAORecordset

        Dim locWork As String = ""

        Try

            If locNaoAcionadoBotaoConsulta Then
                locNaoAcionadoBotaoConsulta = False
                Exit Sub
            End If

            If Me.chkEmitirPorFilial.Value = 0 Then
                lblDsFilial.Caption = ""
                MskCdFilial.Clear()
                Exit Sub
            End If

            ' Val normalises the text, so "007" becomes "7" and non-numeric text becomes "0",
            ' before validation runs.
            Me.MskCdFilial.Text = Val(MskCdFilial.Text)
            If Not supValidaCampo(MskCdFilial) Then Exit Sub

            If Me.MskCdFilial.Text = "" Then Me.MskCdFilial.Text = "0"


            ' Code 0 loads every branch without a deactivation date, ordered by name, and shows
            ' "Todas" in the label.
            If Me.MskCdFilial.Text = "0" Then
                Me.lblDsFilial.Caption = "Todas"
                Me.MskCdFilial.Text = "0"
                locMskcdfilial = Me.MskCdFilial.Text
                glfListaFiliaisBanestes = Nothing
                If glfListaFiliaisBanestes Is Nothing Then
                    glfListaFiliaisBanestes = New SULibrary.clsContainer
                    locWork = "Select cdfilial from Filial "
                    locWork = locWork & " Where dt_desativacao Is Null "
                    locWork = locWork & " order by NmFilial "
                    glfListaFiliaisBanestes.LoadFromSQL(locWork, glbDatabaseEmpresaODBC, 0, False)
                End If
                PosicionaCampoAposmskCdFilial()
                Exit Sub
            End If

            ' The list is rebuilt only when the code differs from the one it was last built for.
            ' The "99999" code set by the lookup dialog matches locMskcdfilial, so the dialog's
            ' list is kept.
            If locMskcdfilial <> Me.MskCdFilial.Text Then
                locMskcdfilial = Me.MskCdFilial.Text

                'se a filial mudou de código, obtem novamente a lista de filiais
                glfListaFiliaisBanestes = Nothing
                If glfListaFiliaisBanestes Is Nothing Then
                    glfListaFiliaisBanestes = New SULibrary.clsContainer
                    locWork = "Select cdfilial from Filial "
                    ' Filters to the typed code among active branches. A deactivated or unknown
                    ' code leaves the list empty, but the name lookup below still runs.
                    locWork = locWork & " Where dt_desativacao Is Null and cdFilial = " & Val(Me.MskCdFilial.Text)
                    locWork = locWork & " order by NmFilial "
                    glfListaFiliaisBanestes.LoadFromSQL(locWork, glbDatabaseEmpresaODBC, 0, False)
                End If
            End If

            ' Only a list from the lookup dialog can reach this branch with more than one entry.
            ' It keeps "99999" and skips the single-branch name lookup.
            If glfListaFiliaisBanestes.Count > 1 Then
                Me.MskCdFilial.Text = "99999"
                locMskcdfilial = Me.MskCdFilial.Text
                PosicionaCampoAposmskCdFilial()
                Exit Sub
            End If

            glbSQL = "Select * from Filial "
            glbSQL = glbSQL & "where cdFilial = " & Val(Me.MskCdFilial.Text)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, n_reg) Then
                Exit Sub
            End If

            ' An unknown code shows a message and leaves the label unchanged and focus where it
            ' is.
            If n_reg.EOF Then
                supSMsgBox("Filial não cadastrada!", vbExclamation + vbOKOnly)
                Screen6.MousePointer = 0
                n_reg.Close()
                Exit Sub
            End If

            Me.lblDsFilial.Caption = n_reg("NmFilial").Value
            n_reg.Close()

            PosicionaCampoAposmskCdFilial()

        Catch ex As Exception
            supTrataErro(Err, "MskCdFilial_Leave")
        End Try
    End Sub
    ''' <summary>
    ''' Moves focus only in by-branch mode, which is when chkEmitirPorFilial has disabled the
    ''' company frame. Focus goes to whichever of OptCI or optCTPS is selected.
    ''' </summary>
    Private Sub PosicionaCampoAposmskCdFilial()

        If Not Me.ocxFrameDadosEmpresa.Enabled Then
            If OptCI.Value Then
                supVoltaCampo(OptCI)
            Else
                supVoltaCampo(optCTPS)
            End If
        End If
    End Sub
    Public Sub mskCNPJBanestes_Leave()
        Try

            If Not supValidaCampo(mskCNPJBanestes) Then
                Exit Sub
            End If

            ' The CNPJ check digits are verified only when the field is neither blank nor zero, so
            ' an empty CNPJ passes.
            If Trim(mskCNPJBanestes.Text) <> "" And Val(mskCNPJBanestes.Text) <> 0 Then
                If Not supValidaCGC(mskCNPJBanestes) Then
                    supSMsgBox("Número CNPJ não está correto.", vbExclamation + vbOKOnly)
                    supVoltaCampo(mskCNPJBanestes)
                    Exit Sub
                End If
            End If

            If OptCI.Value Then
                supVoltaCampo(OptCI)
            Else
                supVoltaCampo(optCTPS)
            End If

        Catch ex As Exception
            supTrataErro(Err, "mskCNPJBanestes_Leave")
        End Try

    End Sub

    ''' <summary>
    ''' Runs only while the date picker button is enabled. It suggests the "until" payment date from
    ''' the distinct payment dates stored for the movement month and calculation type.
    ''' </summary>
    Public Sub mskDataPagamentoAte_Enter()
        Try

            Dim snpWork As DAORecordset
            If Not Me.cmdDataLiquidoAte.Enabled Then Exit Sub
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            glbSQL = "Select DISTINCT dtPagamento from Liquido "
            ' The first day of the movement month is written in month/day/year order inside #
            ' delimiters, the date-literal form this query text uses.
            glbSQL = glbSQL & " where dtCompetencia = #" & Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " and tpCalculo = " & locTpCalculo

            ' campos adicionais
            If locTpCalculo = 8 Or locTpCalculo = 9 Or locTpCalculo = 10 Then
                ' Calculation types 8, 9 and 10 are also filtered by the sequence chosen in
                ' cboSqCalculo.
                glbSQL = glbSQL & " and sqHabilitacao = " & Val(Me.cboSqCalculo.Text)
            End If

            glbSQL = glbSQL & " order by dtPagamento DESC"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenSnapshot, glbPlataforma, snpWork) Then
                Exit Sub
            End If

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' Runs only when the "from" date is empty and at least one date exists. A single date
            ' is filled in directly. Several dates close the recordset and open the picker through
            ' cmdDataLiquidoAte_Click instead.
            If Me.mskDataPagamentoDe.Text = "" And Not snpWork.EOF Then
                If snpWork.RecordCount = 1 Then
                    Me.mskDataPagamentoAte.Text = Format6(snpWork("DtPagamento").Value, "dd/mm/yyyy", 0, 0)
                Else
                    snpWork.Close()
                    Call cmdDataLiquidoAte_Click()
                    DoEvents6()
                    Exit Sub
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, "mskDataPagamentoAte_Enter")
        End Try

    End Sub

    Public Sub msknrContaCorrBanestes_Leave()

        Try

            supValidaCampo(msknrContaCorrBanestes)

        Catch ex As Exception
            supTrataErro(Err, "msknrContaCorrBanestes_Leave")
        End Try

    End Sub

    Public Sub OptCI_Leave()

        Try

            supValidaCampo(OptCI)

        Catch ex As Exception
            supTrataErro(Err, "OptCI_Leave")
        End Try

    End Sub

    Public Sub optCTPS_Leave()

        Try

            If Not supValidaCampo(optCTPS) Then Exit Sub

            ' After a valid optCTPS, focus moves on to OpPagEmp.
            supVoltaCampo(OpPagEmp)

        Catch ex As Exception
            supTrataErro(Err, "optCTPS_Leave")
        End Try

    End Sub

    Public Sub optSIACC_Click()

        Try

            ' The configuration button is enabled only while optSIACC is selected.
            cmdConfigCCFenabran.Enabled = optSIACC.Value

        Catch ex As Exception
            supTrataErro(Err, "optSIACC_Click")
        End Try

    End Sub

    Public Sub optSIACC_Leave()

        Try

            ' The convenio label changes with optSIACC, so the expected input format follows the
            ' chosen option.
            If Not supValidaCampo(optSIACC) Then Exit Sub

            If optSIACC.Value Then
                txtnrConvenio.Caption = "Código Convênio/Tipo Compromisso/Nr. Compromisso:"
            Else
                txtnrConvenio.Caption = "Código Convênio:"
            End If

        Catch ex As Exception
            supTrataErro(Err, "optSIACC_Leave")
        End Try

    End Sub

    Public Sub optSICOV_Click()

        Try

            ' Reads optSIACC rather than optSICOV, so the button state always follows optSIACC.
            cmdConfigCCFenabran.Enabled = optSIACC.Value

        Catch ex As Exception
            supTrataErro(Err, "optSICOV_Click")
        End Try

    End Sub
End Class
