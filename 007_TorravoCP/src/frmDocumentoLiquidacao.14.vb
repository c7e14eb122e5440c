' Runs when the user leaves the subempenho field of the liquidation document form. It validates
' the subempenho, then looks up the matching movement for the kind selected in cboEstorno and
' fills the liquidation number, estorno number, date and value fields. It finishes by showing the
' liquidated, proven and remaining amounts. Each of the four cboEstorno positions has its own
' query path through MovimentoServico. When exactly one row matches, that path reads it straight
' from snpMovimento; when several rows match, it uses the view model returned by a Consultar call.
' Form-level flags locTemSubempenho, locSelecionouSubEmpenho, glfExisteDoctoAjuste and
' locinMovimentoRestos steer the branches, and DocumentoLiquidacaoServico supplies the proven
' total at the end.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Every exit before the summary block leaves the amount labels untouched. Only a fully
    ''' resolved subempenho reaches the totals code, which clears txtValor and resets
    ''' locinMovimentoRestos.
    ''' </summary>
    Private Sub subconsultasubEmpenhoRO_leave()
        ' Subempenho number passed to ObterValorComprovado. It is zero for an annulment of a
        ' restos subempenho and the typed subempenho number otherwise.
        Dim lacdDivida As Integer
        Dim laSql As New GARMETIX.Financeira.Aplicacao.MovimentoServico(False)
        Dim laViewModel As GARMETIX.Financeira.Aplicacao.MovimentoViewModel = New GARMETIX.Financeira.Aplicacao.MovimentoViewModel
        ' Computes the already proven amount for the resolved movement once the fields below are
        ' filled in.
        Dim AppAdoLiquidado As GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoServico = New GARMETIX.Financeira.Aplicacao.DocumentoLiquidacaoServico(False)
        Dim lasqlLiquidado As VBLibrary.AutoStringBuilder = ""
        ' Document type passed to ObterValorComprovado. It is 1 for cboEstorno positions 0 and 2
        ' and 2 for positions 1 and 3.
        Dim lacdTipoDocumento As Integer


        ' Nothing happens unless supValidaCampo accepts the field. An invalid entry leaves every
        ' other field as it was.
        If supValidaCampo(mskNrSubempenho) = True Then
            ' When the document has no subempenho, the header fields are disabled and no lookup is
            ' made. When it has one, an empty field ends the routine silently.
            If locTemSubempenho Then
                If supCampoPreenchido(mskNrSubempenho) = False Then Exit Sub
            Else
                glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, False)
                Exit Sub
            End If

            ' The existence check uses unit, emission year, empenho and subempenho. Its message
            ' only distinguishes position 0 from the other positions, which all report a restos
            ' subempenho.
            If Not glfDoctoLiquidacao.funExisteSubempenhos(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, Val(mskNrSubempenho.Text), glbDatabaseMvtoODBC) Then
                If cboEstorno.ListIndex = 0 Then
                    supSMsgBox("Subempenho não Cadastrado!", MsgBoxStyle.Information)
                Else
                    supSMsgBox("Subempenho de Restos não Cadastrado!", MsgBoxStyle.Information)
                End If

                supVoltaCampo(mskNrSubempenho)
                Exit Sub
            End If

            glfExisteDoctoAjuste = True

            ' When a subempenho was already selected elsewhere, all lookups are skipped. The
            ' totals are then computed from the fields as they already stand.
            If Not locSelecionouSubEmpenho Then
                If cboEstorno.ListIndex = 0 OrElse cboEstorno.ListIndex = 1 Then
                    If cboEstorno.ListIndex = 0 Then
                        ' A plain subempenho has no estorno sequence, so the estorno number is
                        ' forced to 0 before querying type-440 movements.
                        txtnrEstorno.Text = "0"
                        If Not supConsultaSQL(laSql.ObterSQLMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), 0, 0, glbUFPrefeitura, " AND cdTipoMovimento = 440", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                        If Not snpMovimento.EOF Then
                            ' Several matching rows are resolved through ConsultarMovimentos,
                            ' called with subempenho 0 so that it spans the whole empenho. The
                            ' subempenho number it returns overwrites the typed one.
                            If snpMovimento.RecordCount > 1 Then
                                laViewModel = laSql.ConsultarMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), txtNrEmpenho.Text, 0, 0, 0, glbUFPrefeitura, glbDatabaseMvtoODBC, 0, " AND cdTipoMovimento = 440")
                                ' A Nothing result here leaves the fields unchanged and carries on
                                ' to the totals, unlike the other positions, which stop with a
                                ' message.
                                If laViewModel IsNot Nothing Then
                                    mskNrSubempenho.Text = laViewModel.NrSequenciaSubEmpenho
                                    txtnrEstorno.Text = "0"
                                    txtnrLiquidacao.Text = laViewModel.NrSequencia
                                    mskdtLiquidacao.Text = CStr(laViewModel.DtMovimento)
                                    txtValor.Text = CStr(laViewModel.VlMovimento)
                                End If
                            Else
                                ' With a single row, its sequence becomes the liquidation number,
                                ' and the date and value are copied as they are.
                                txtnrLiquidacao.Text = CStr(snpMovimento![nrSequencia].Value)
                                mskdtLiquidacao.Text = CStr(snpMovimento![dtMovimento].Value)
                                txtValor.Text = CStr(CDec(snpMovimento![vlMovimento].Value))
                            End If
                        Else
                            supSMsgBox("Subempenho não encontrado!", MsgBoxStyle.Information)
                            snpMovimento.Close()
                            supVoltaCampo(mskNrSubempenho)
                            Exit Sub
                        End If
                        snpMovimento.Close()
                    Else
                        ' Position 1 reads the annulment (type 441) of the subempenho. Its own
                        ' sequence fills the estorno field and the system sequence fills the
                        ' liquidation field.
                        If Not supConsultaSQL(laSql.ObterSQLMovimentoAnulacaoSubEmpenho(glbPrefixoSql, glbExercicio, Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), 441), 0, glbDatabaseMvtoODBC, snpMovimento) Then
                            Exit Sub
                        Else
                            If snpMovimento.EOF Then
                                supSMsgBox("Não existe Anulação para este Subempenho!", MsgBoxStyle.Information)
                                snpMovimento.Close()
                                supVoltaCampo(mskNrSubempenho)
                                Exit Sub
                            Else
                                If snpMovimento.RecordCount > 1 Then
                                    laViewModel = laSql.ConsultarMovimentoAnulacaoSubEmpenho(glbPrefixoSql, glbExercicio, Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), txtNrEmpenho.Text, 0, 441, glbDatabaseMvtoODBC)
                                    If laViewModel IsNot Nothing Then
                                        mskNrSubempenho.Text = laViewModel.NrSequenciaSubEmpenho
                                        txtnrEstorno.Text = laViewModel.NrSequencia
                                        txtnrLiquidacao.Text = laViewModel.NrSequenciaSistema
                                        mskdtLiquidacao.Text = laViewModel.DtMovimento
                                        txtValor.Text = laViewModel.VlMovimento
                                        ' The view model also carries the adjustment-document
                                        ' flag, which later decides whether the proven total
                                        ' counts.
                                        glfExisteDoctoAjuste = laViewModel.inExisteDoctoAjuste
                                    Else
                                        ' A Nothing result is treated as the user choosing no
                                        ' estorno sequence, so the routine stops before any totals
                                        ' are computed.
                                        supSMsgBox("Não foi escolhida nenhuma Seqüência de Estorno.", MsgBoxStyle.Information)
                                        supVoltaCampo(mskNrSubempenho)
                                        Exit Sub
                                    End If
                                Else
                                    txtnrEstorno.Text = CStr(snpMovimento![nrSequencia].Value)
                                    txtnrLiquidacao.Text = CStr(snpMovimento![nrSequenciaSistema].Value)
                                    mskdtLiquidacao.Text = CStr(snpMovimento![dtMovimento].Value)
                                    txtValor.Text = CStr(CDec(snpMovimento![vlMovimento].Value))
                                    glfExisteDoctoAjuste = CBool(snpMovimento![inExisteDoctoAjuste].Value)
                                End If
                            End If
                        End If
                        snpMovimento.Close()
                    End If
                Else
                    If cboEstorno.ListIndex = 2 OrElse cboEstorno.ListIndex = 3 Then
                        If cboEstorno.ListIndex = 2 Then
                            txtnrEstorno.Text = "0"
                            ' Position 2 narrows the type-440 query to restos history 540. This is
                            ' the only position that later computes locdtAnoLiquidacao and
                            ' locvlLiquidacao from a second lookup.
                            If Not supConsultaSQL(laSql.ObterSQLMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), 0, 0, glbUFPrefeitura, " AND cdTipoMovimento = 440 AND cdHistoricoSistema = 540", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then Exit Sub
                            If snpMovimento.EOF Then
                                supSMsgBox("Subempenho de Restos não encontrado!", MsgBoxStyle.Information)
                                snpMovimento.Close()
                                supVoltaCampo(mskNrSubempenho)
                                Exit Sub
                            Else
                                If snpMovimento.RecordCount > 1 Then
                                    ' These two global connection values are set just before the
                                    ' lookup. The lookup receives glbDatabaseMvtoODBC directly as
                                    ' well.
                                    glbNomeDatabase = ""
                                    glbConnect = glbDatabaseMvtoODBC.Connect
                                    laViewModel = laSql.ConsultarMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), txtNrEmpenho.Text, 0, 0, 0, glbUFPrefeitura, glbDatabaseMvtoODBC, 0, " AND cdTipoMovimento = 440 AND cdHistoricoSistema = 540")
                                    If laViewModel IsNot Nothing Then
                                        txtnrEstorno.Text = "0"
                                        mskNrSubempenho.Text = laViewModel.NrSequenciaSubEmpenho
                                        txtnrLiquidacao.Text = laViewModel.NrSequencia
                                        mskdtLiquidacao.Text = laViewModel.DtMovimento
                                        txtValor.Text = laViewModel.VlMovimento
                                    Else
                                        supSMsgBox("Não foi escolhida nenhuma Seqüência de Liquidação para o Subempenho de Restos.", MsgBoxStyle.Information)
                                        ' Unlike the plain subempenho paths, an empty choice here
                                        ' hands back to the empenho field rather than the
                                        ' subempenho field.
                                        supVoltaCampo(txtNrEmpenho)
                                        Exit Sub
                                    End If
                                Else
                                    txtnrLiquidacao.Text = CStr(snpMovimento![nrSequencia].Value)
                                    mskdtLiquidacao.Text = CStr(snpMovimento![dtMovimento].Value)
                                    txtValor.Text = CStr(CDec(snpMovimento![vlMovimento].Value))
                                End If
                            End If
                            If Not supConsultaSQL(laSql.ObterSQLMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), 0, snpMovimento![nrSequenciaSistema].Value, 0, glbUFPrefeitura, " AND cdTipoMovimento = 440 AND cdHistoricoSistema = 540", 0), 0, glbDatabaseMvtoODBC, snpMovimentoLiquidacao) Then Exit Sub
                            ' When the linked liquidation is found, its year and value are used.
                            ' Otherwise the year falls back to the global movement date and the
                            ' value to the subempenho row's value.
                            If Not snpMovimentoLiquidacao.EOF Then
                                locdtAnoLiquidacao = Year(snpMovimentoLiquidacao![dtMovimento].Value)
                                locvlLiquidacao = CDec(snpMovimentoLiquidacao![vlMovimento].Value)
                            Else
                                locdtAnoLiquidacao = Year(VariaveisGlobais.glbDtMovimento)
                                locvlLiquidacao = CDec(snpMovimento![vlMovimento].Value)
                            End If
                            snpMovimentoLiquidacao.Close()

                            snpMovimento.Close()
                        Else

                            If cboEstorno.ListIndex = 3 Then
                                ' Position 3 looks for the annulment (type 441, history 541) of a
                                ' restos subempenho. An empty result stops with its own message.
                                If Not supConsultaSQL(laSql.ObterSQLMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), 0, 0, glbUFPrefeitura, " AND cdTipoMovimento = 441 AND cdHistoricoSistema = 541", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then
                                    Exit Sub
                                Else
                                    If snpMovimento.EOF Then
                                        supSMsgBox("Não existe Anulação para este Subempenho de Restos.", MsgBoxStyle.Information)
                                        snpMovimento.Close()
                                        supVoltaCampo(mskNrSubempenho)
                                        Exit Sub
                                    End If
                                End If
                                If snpMovimento.RecordCount > 1 Then
                                    ' Unlike position 0, this lookup keeps the typed subempenho
                                    ' number, so the choice is limited to that subempenho's
                                    ' annulments.
                                    laViewModel = laSql.ConsultarMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), txtNrEmpenho.Text, Val(mskNrSubempenho.Text), 0, 0, glbUFPrefeitura, glbDatabaseMvtoODBC, 0, " AND cdTipoMovimento = 441 AND cdHistoricoSistema = 541")
                                    If laViewModel IsNot Nothing Then
                                        mskNrSubempenho.Text = laViewModel.NrSequenciaSubEmpenho
                                        txtnrEstorno.Text = laViewModel.NrSequencia
                                        txtnrLiquidacao.Text = laViewModel.NrSequenciaSistema
                                        mskdtLiquidacao.Text = laViewModel.DtMovimento
                                        txtValor.Text = laViewModel.VlMovimento
                                    Else
                                        snpMovimento.Close()
                                        supSMsgBox("Não foi escolhida nenhuma Seqüência de Anulação de Subempenho de Restos.", MsgBoxStyle.Information)
                                        supVoltaCampo(txtNrEmpenho)
                                        Exit Sub
                                    End If
                                End If
                                snpMovimento.Close()
                                ' These defaults come from the global movement date and the value
                                ' now in txtValor. They stand unless the next query finds the
                                ' annulled movement.
                                locdtAnoLiquidacao = Year(VariaveisGlobais.glbDtMovimento)
                                ' CDec needs txtValor to hold a number here, which both branches
                                ' above provide.
                                locvlLiquidacao = CDec(txtValor.Text)

                                ' Queries by estorno sequence with no extra filter to find the
                                ' movement being annulled. The restos flag is then read from its
                                ' row.
                                If Not supConsultaSQL(laSql.ObterSQLMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), Trim(txtNrEmpenho.Text), Val(mskNrSubempenho.Text), 0, Val(txtnrEstorno.Text), glbUFPrefeitura, "", 0), 0, glbDatabaseMvtoODBC, snpMovimento) Then
                                    Exit Sub
                                Else
                                    If Not snpMovimento.EOF Then
                                        locdtAnoLiquidacao = Year(snpMovimento![dtMovimento].Value)
                                        ' For a restos movement the liquidation number becomes the
                                        ' empenho number and the year becomes the emission year.
                                        ' For example, empenho 125 of 2022 yields liquidation 125
                                        ' and year 2022.
                                        If snpMovimento![inMovimentoRestos].Value Then
                                            txtnrLiquidacao.Text = txtNrEmpenho.Text
                                            locdtAnoLiquidacao = Val(mskdtAnoEmissao.Text)
                                        End If
                                    Else
                                        txtnrEstorno.Text = CStr(snpMovimento![nrSequencia].Value)
                                        If CBool(snpMovimento![inMovimentoRestos].Value) Then
                                            txtnrLiquidacao.Text = txtNrEmpenho.Text
                                            locdtAnoLiquidacao = Val(mskdtAnoEmissao.Text)
                                        Else
                                            txtnrLiquidacao.Text = CStr(snpMovimento![nrSequenciaSistema].Value)
                                            locdtAnoLiquidacao = Year(snpMovimento![dtMovimento].Value)
                                        End If
                                        mskdtLiquidacao.Text = CStr(snpMovimento![dtMovimento].Value)
                                        txtValor.Text = CStr(CDec(snpMovimento![vlMovimento].Value))
                                        locvlLiquidacao = CDec(txtValor.Text)
                                    End If
                                End If
                                ' The label switches to "Anulado:", so the liquidated figure is
                                ' shown as the annulled amount for this position.
                                lblLiquidado.Caption = "Anulado:"
                                If snpMovimento![inMovimentoRestos].Value Then
                                    locinMovimentoRestos = True
                                    mskNrSubempenho.Text = "0"
                                Else
                                    locinMovimentoRestos = False
                                End If
                                snpMovimento.Close()
                            End If
                        End If
                        If locinMovimentoRestos = True Then
                            mskNrSubempenho.Text = "0"
                        End If
                    End If
                End If
            End If
            ' Clears any previous liquidation choice and records the date that will be shown for
            ' the document.
            locSelecionouLiquidacao = 0
            locDtLiquidacao = mskdtLiquidacao.Text
            ' For an annulment of a restos subempenho, the proven amount is looked up with
            ' subempenho 0. Otherwise the field value is used, so "7" gives 7.
            If cboEstorno.ListIndex = 3 AndAlso locinMovimentoRestos = True Then 'Caso seja uma Anulação de um Subempenho de Restos
                lacdDivida = 0
            Else
                lacdDivida = Val(mskNrSubempenho.Text)
            End If
            If cboEstorno.ListIndex = 0 OrElse cboEstorno.ListIndex = 2 Then
                lacdTipoDocumento = 1
            ElseIf cboEstorno.ListIndex = 1 OrElse cboEstorno.ListIndex = 3 Then
                lacdTipoDocumento = 2
            End If
            ' The proven total is keyed by unit, year, empenho, subempenho, liquidation and
            ' estorno numbers. All of these must be filled in before this call, which is why it
            ' comes after every lookup branch.
            locTotalComprovado = AppAdoLiquidado.ObterValorComprovado(Val(mskcdUG.Text), mskdtAnoEmissao.Text, txtNrEmpenho.Text, lacdDivida, Val(txtnrLiquidacao.Text), Val(txtnrEstorno.Text), glbDatabaseMvtoODBC, 0, 0, 0, "", lacdTipoDocumento, False)
            glfVlLiquidado = CDec(txtValor.Text)
            lblVlLiquidado.Caption = Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
            ' When no adjustment document exists, the proven total is treated as zero, so the
            ' remaining amount equals the full liquidated amount.
            If Not glfExisteDoctoAjuste Then locTotalComprovado = 0
            lblVlComprovado.Caption = Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)

            ' The remaining amount is liquidated minus proven. For example, 1,500.00 liquidated
            ' and 400.00 proven shows 1,100.00, or 1,500.00 if glfExisteDoctoAjuste is False.
            lblVlaComprovar.Caption = Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
            txtValor.Text = "0"
            cboTipoDocumento.ListIndex = 0
            ' Leaves the header fields disabled once the subempenho is resolved, the same call
            ' made when the document has no subempenho.
            glfDoctoLiquidacao.subHabilitaCamposCabecalho(False, False)
            locinMovimentoRestos = False
        End If
    End Sub
End Class
