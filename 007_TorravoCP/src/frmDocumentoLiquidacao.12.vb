' Fills the liquidation document form once a sub-empenho is chosen, either from the lookup button
' or on leaving the sub-empenho field. The button handler sends the "RO" and "PA" settings to a
' lookup that reads a movement through MovimentoServico. It sends the other settings to a lookup
' that opens a selection list and reads the chosen row back through supRetiraRetorno. Both lookups
' pass the found numbers, date and value to FunAtribuirNumEstornoLiquidacao, then derive the
' liquidated, proven and still-to-prove amounts for the labels, taking the proven total from
' DocumentoLiquidacaoServico. The cboEstorno index and the operation type decide whether a
' liquidation or a reversal movement is read.
Imports GARMETIX.Financeira.Aplicacao
Imports GARMETIX.Financeira.Dominio
Imports Dominio = GARMETIX.Financeira.Dominio
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDocumentoLiquidacao
    Inherits SUControls.SUForm
    Implements IPesquisaOpenForm

#Region "Parte do formulário"

    ''' <summary>
    ''' Acts only when glbUFPrefeitura is "RO" or "PA"; any other value leaves the form unchanged.
    ''' Results go to the loc* form fields, whereas the other lookup writes the glf* fields.
    ''' </summary>
    Private Sub subConsultaSubEmpenhoRO_PA()

        Dim daoDocumentoLiquidacao As New DocumentoLiquidacaoServico(False)
        Dim daoMovimento As GARMETIX.Financeira.Aplicacao.MovimentoServico = New GARMETIX.Financeira.Aplicacao.MovimentoServico(False)
        Dim locMovimento As GARMETIX.Financeira.Aplicacao.MovimentoViewModel

        If glbUFPrefeitura = "RO" Then

            ' For "RO" the global database name is cleared and the restos flag and liquidation
            ' selection are reset before the lookup, so a lookup that finds nothing leaves them at
            ' False and 0.
            SULibrary.modSULIB.glbNomeDatabase = ""
            locinMovimentoRestos = False
            locSelecionouLiquidacao = 0

            ' The lookup is keyed only by UG, emission year and empenho; the three zeros leave
            ' sub-empenho, liquidation and reversal open, and the cboEstorno index is passed
            ' through. When Nothing comes back, no field changes.
            locMovimento = daoMovimento.ConsultarMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), txtNrEmpenho.Text, 0, 0, 0, glbUFPrefeitura, glbDatabaseMvtoODBC, cboEstorno.ListIndex, "")

            locSelecionouSubEmpenho = False

            If Not locMovimento Is Nothing Then

                With locMovimento

                    locSelecionouSubEmpenho = True

                    mskNrSubempenho.Text = .NrSequenciaSubEmpenho.ToString

                    Dim nrOr As Integer = 0
                    ' Indexes 0 and 2 pass 0 as the reversal number; index 1, index 3 and any
                    ' other index pass the movement's own sequence.
                    If cboEstorno.ListIndex = 0 OrElse cboEstorno.ListIndex = 2 Then
                        nrOr = 0
                    Else
                        nrOr = locMovimento.NrSequencia
                    End If

                    ' The return value is ignored here, unlike in the PA branch. The call fills
                    ' txtValor, which the next lines read back as the liquidated amount.
                    Call FunAtribuirNumEstornoLiquidacao(nrOr, .NrSequenciaSistema, .DtMovimento, .VlMovimento)

                    glfVlLiquidado = txtValor.Text
                    lblVlLiquidado.Caption = VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)

                    ' With index 0 or 1 nothing counts as proven yet, so the to-prove label shows
                    ' the whole value and the proven total is zero.
                    If cboEstorno.ListIndex = 0 OrElse cboEstorno.ListIndex = 1 Then
                        lblVlaComprovar.Caption = VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
                        locTotalComprovado = 0
                        lblVlComprovado.Caption = VB6Methods.Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)

                    Else

                        If cboEstorno.ListIndex = 2 Then

                            ' Index 2 reads the liquidation movement by its liquidation number,
                            ' with reversal 0. A failed query leaves the sub early, so the labels
                            ' below keep their previous text.
                            If Not supConsultaSQL(daoMovimento.ObterSQLMovimentos(
                                                          Val(mskcdUG.Text),
                                                          Val(mskdtAnoEmissao.Text),
                                                          Trim(txtNrEmpenho.Text),
                                                          Val(mskNrSubempenho.Text),
                                                          Val(txtnrLiquidacao.Text),
                                                          0, glbUFPrefeitura, "", 0), 0, glbDatabaseMvtoODBC, snpMovimentoLiquidacao) Then Exit Sub

                            ' When no row comes back, the year falls back to the global movement
                            ' date and the value falls back to the text box.
                            If Not snpMovimentoLiquidacao.EOF Then
                                locdtAnoLiquidacao = Year(snpMovimentoLiquidacao("dtMovimento").Value)
                                locvlLiquidacao = snpMovimentoLiquidacao("vlMovimento").Value
                            Else
                                locdtAnoLiquidacao = Year(VariaveisGlobais.glbDtMovimento)
                                locvlLiquidacao = txtValor.Text
                            End If

                            snpMovimentoLiquidacao.Close()

                        ElseIf cboEstorno.ListIndex = 3 Then

                            lblLiquidado.Caption = "Estornado:"

                            ' Index 3 reads the reversal movement instead: liquidation number 0
                            ' and the reversal number taken from txtnrEstorno.
                            If Not supConsultaSQL(daoMovimento.ObterSQLMovimentos(
                                                          Val(mskcdUG.Text),
                                                          Val(mskdtAnoEmissao.Text),
                                                          Trim(txtNrEmpenho.Text),
                                                          Val(mskNrSubempenho.Text),
                                                          0,
                                                          Val(txtnrEstorno.Text), glbUFPrefeitura, "", 0), 0, glbDatabaseMvtoODBC, snpMovimentoLiquidacao) Then Exit Sub

                            If Not snpMovimentoLiquidacao.EOF Then
                                locdtAnoLiquidacao = Year(snpMovimentoLiquidacao("dtMovimento").Value)
                                locvlLiquidacao = snpMovimentoLiquidacao("vlMovimento").Value
                                ' A reversal of a restos movement points the liquidation number at
                                ' the empenho number and takes the year from the emission year
                                ' instead of from the movement date.
                                If snpMovimentoLiquidacao("inMovimentoRestos").Value Then
                                    txtnrLiquidacao.Text = txtNrEmpenho.Text
                                    locdtAnoLiquidacao = Val(mskdtAnoEmissao.Text)
                                End If
                            Else
                                locdtAnoLiquidacao = Year(VariaveisGlobais.glbDtMovimento)
                                locvlLiquidacao = txtValor.Text
                            End If

                            ' The EOF test comes first and AndAlso short-circuits, so the field is
                            ' never read on an empty result. The recordset is closed only after
                            ' this last read.
                            If Not snpMovimentoLiquidacao.EOF AndAlso snpMovimentoLiquidacao("inMovimentoRestos").Value Then
                                locinMovimentoRestos = True
                            Else
                                locinMovimentoRestos = False
                            End If

                            snpMovimentoLiquidacao.Close()

                        End If

                        Dim nrOperacao As Integer
                        locTotalComprovado = 0

                        ' With index 1 and the restos flag set, sub-empenho 0 is passed; in every
                        ' other case the sub-empenho number from the mask is used.
                        If cboEstorno.ListIndex = 1 AndAlso locinMovimentoRestos = True Then
                            nrOperacao = 0
                        Else
                            nrOperacao = Val(mskNrSubempenho.Text)
                        End If

                        ' Maps index 0 to 1 and index 1 to 2; every other index passes 0 to the
                        ' service.
                        Dim locOperacao As Integer = 0
                        If cboEstorno.ListIndex = 0 Then
                            locOperacao = 1
                        ElseIf cboEstorno.ListIndex = 1 Then
                            locOperacao = 2
                        End If

                        ' The proven total is looked up by UG, year, empenho, sub-empenho,
                        ' liquidation number and reversal number against the movement ODBC
                        ' database.
                        locTotalComprovado = daoDocumentoLiquidacao.ObterValorComprovado(
                                                  Val(mskcdUG.Text),
                                                  mskdtAnoEmissao.Text,
                                                  txtNrEmpenho.Text,
                                                  nrOperacao,
                                                  Val(txtnrLiquidacao.Text),
                                                  Val(txtnrEstorno.Text),
                                                  glbDatabaseMvtoODBC, 0, 0, 0, "", locOperacao, False)

                        ' To-prove is the liquidated amount minus the proven total: a liquidated
                        ' 1500.00 with 400.00 proven shows 1100.00 under the two-decimal mask.
                        lblVlaComprovar.Caption = VB6Methods.Format6(glfVlLiquidado - locTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                        lblVlComprovado.Caption = VB6Methods.Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)

                    End If

                    ' Runs only when a movement was found.
                    Call supProximoCampo(Me)
                End With
            End If

        ElseIf glbUFPrefeitura = "PA" Then

            ' PA uses the same keyed lookup but does not clear the database name or reset the
            ' selection flags first.
            locMovimento = daoMovimento.ConsultarMovimentos(Val(mskcdUG.Text), Val(mskdtAnoEmissao.Text), txtNrEmpenho.Text, 0, 0, 0, glbUFPrefeitura, glbDatabaseMvtoODBC, cboEstorno.ListIndex, "")

            If Not locMovimento Is Nothing Then

                With locMovimento

                    ' CInt rounds the sequence to an integer before it is written to the mask.
                    mskNrSubempenho.Text = CStr(CInt(.NrSequenciaSubEmpenho))

                    ' Index 0 passes the movement's own value. Other indexes take the value from
                    ' supRetiraRetorno, converted with CDec, and then clear glbItemSelect. A True
                    ' result ends the sub before any label changes.
                    If cboEstorno.ListIndex = 0 Then
                        If FunAtribuirNumEstornoLiquidacao(0, .NrSequencia, .DtMovimento, .VlMovimento) Then Exit Sub
                    Else
                        If FunAtribuirNumEstornoLiquidacao(0, .NrSequencia, .DtMovimento, CDec(supRetiraRetorno())) Then
                            Exit Sub
                        Else
                            glbItemSelect = VB6VariantMethods.Null6
                        End If
                    End If

                    ' PA always shows the full value as still to prove and zero as proven,
                    ' whatever the cboEstorno index.
                    glfVlLiquidado = txtValor.Text
                    lblVlLiquidado.Caption = VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)

                    lblVlaComprovar.Caption = VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
                    locTotalComprovado = 0
                    lblVlComprovado.Caption = VB6Methods.Format6(locTotalComprovado, "#,###,###,###,##0.00", 0, 0)

                End With


                Call supProximoCampo(Me)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Lookup for settings other than "RO" and "PA". It opens a sub-empenho selection and reads the
    ''' chosen row from glbItemSelect, and its results go to the glf* form fields.
    ''' </summary>
    Private Sub subConsultaSubempenhoPR()

        Dim daoDocumentoLiquidacao As New DocumentoLiquidacaoServico(False)
        Dim daoMovimento As GARMETIX.Financeira.Aplicacao.MovimentoServico = New GARMETIX.Financeira.Aplicacao.MovimentoServico(False)
        Dim nrOperacao As Integer

        ' An empty or non-numeric empenho gives Val 0. The user is told, sent back to the empenho
        ' field, and nothing else runs, including the final form updates.
        If Val(txtNrEmpenho.Text) = 0 Then
            Call supSMsgBox("É necessário informar o empenho.", vbInformation)
            supVoltaCampo(txtNrEmpenho)
            Exit Sub
        End If

        glfDoctoLiquidacao.subConsultaSubEmpenhos(glbDatabaseMvtoODBC,
                                                  glfDoctoLiquidacao.funComplementoTitulo(glfTipoLiquidacao, ""),
                                                  glfDoctoLiquidacao.funGetIdEmpenho(glfTipoLiquidacao),
                                                  Val(mskcdUG.Text),
                                                  Val(mskdtAnoEmissao.Text),
                                                  txtNrEmpenho.Text, glfTipoLiquidacao)

        ' The selection flags for the current liquidation type are reset before the selection is
        ' checked, so a cancelled or empty selection leaves them False.
        If glfTipoLiquidacao = [Dominio].TipoLiquidacaoEnum.NracaoNaoProc Then
            glfSelecionouSubEmpenho = False
        ElseIf glfTipoLiquidacao = [Dominio].TipoLiquidacaoEnum.ResEmpenhar Then
            glfinMovimentoRestos = False
            glfSelecionouLiquidacao = False
        End If

        ' glbItemSelect holds the selected row, and successive supRetiraRetorno calls take its
        ' values in order. The calls below must therefore keep their sequence.
        If glbItemSelect <> "" Then

            If glfTipoLiquidacao = [Dominio].TipoLiquidacaoEnum.NracaoNaoProc Then
                glfSelecionouSubEmpenho = True
            End If

            glfSelecionouLiquidacao = True

            ' The first value picks the operation: "Sim" passes True to subSetOperacaoLiquidacao
            ' before glfOperacaoLiquidacao is tested.
            Call subSetOperacaoLiquidacao(supRetiraRetorno() = "Sim")

            If glfOperacaoLiquidacao = [Dominio].TipoOperacaoLiquidacao.Liquidacao Then

                ' For a liquidation the next three values are the sub-empenho, liquidation and
                ' reversal numbers. Two more values then go to FunAtribuirNumEstornoLiquidacao
                ' after reversal 0 and the liquidation number.
                mskNrSubempenho.Text = supRetiraRetorno()
                txtnrLiquidacao.Text = supRetiraRetorno()
                txtnrEstorno.Text = supRetiraRetorno()

                FunAtribuirNumEstornoLiquidacao(0, txtnrLiquidacao.Text, supRetiraRetorno(), supRetiraRetorno())

            ElseIf glfOperacaoLiquidacao = [Dominio].TipoOperacaoLiquidacao.Estornolquidacao Then

                ' For a reversal the sub-empenho comes first, and the following four values are
                ' passed unchanged as the four arguments.
                mskNrSubempenho.Text = supRetiraRetorno()
                FunAtribuirNumEstornoLiquidacao(supRetiraRetorno(), supRetiraRetorno(), supRetiraRetorno(), supRetiraRetorno())
            End If

            ' Clearing the selection keeps a later lookup from reading stale values.
            glbItemSelect = VB6VariantMethods.Null6

            glfVlLiquidado = txtValor.Text
            lblVlLiquidado.Caption = VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)

            ' NracaoNaoProc needs no movement read: the whole value is shown as still to prove and
            ' the proven total as zero.
            If glfTipoLiquidacao = [Dominio].TipoLiquidacaoEnum.NracaoNaoProc Then

                lblVlaComprovar.Caption = VB6Methods.Format6(CDec(txtValor.Text), "#,###,###,###,##0.00", 0, 0)
                glfTotalComprovado = 0
                lblVlComprovado.Caption = VB6Methods.Format6(glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)

            Else

                If glfOperacaoLiquidacao = [Dominio].TipoOperacaoLiquidacao.Liquidacao Then

                    ' Same liquidation read as in the RO path, but the empenho id from
                    ' funGetIdEmpenho narrows it to the current liquidation type.
                    If Not supConsultaSQL(daoMovimento.ObterSQLMovimentos(Val(mskcdUG.Text),
                                                          Val(mskdtAnoEmissao.Text),
                                                          txtNrEmpenho.Text,
                                                          Val(mskNrSubempenho.Text),
                                                          Val(txtnrLiquidacao.Text),
                                                          0, glbUFPrefeitura, "", glfDoctoLiquidacao.funGetIdEmpenho(glfTipoLiquidacao)), 0, glbDatabaseMvtoODBC, snpMovimentoLiquidacao) Then Exit Sub

                    If Not snpMovimentoLiquidacao.EOF Then
                        glfDtAnoLiquidacao = Year(snpMovimentoLiquidacao("dtMovimento").Value)
                        glfVlLiquidacao = snpMovimentoLiquidacao("vlMovimento").Value
                    Else
                        glfDtAnoLiquidacao = Year(VariaveisGlobais.glbDtMovimento)
                        glfVlLiquidacao = txtValor.Text
                    End If

                    snpMovimentoLiquidacao.Close()

                ElseIf glfOperacaoLiquidacao = [Dominio].TipoOperacaoLiquidacao.Estornolquidacao Then

                    lblLiquidado.Caption = "Estornado:"

                    If Not supConsultaSQL(daoMovimento.ObterSQLMovimentos(Val(mskcdUG.Text),
                                                          Val(mskdtAnoEmissao.Text),
                                                          txtNrEmpenho.Text,
                                                          Val(mskNrSubempenho.Text),
                                                          0,
                                                          Val(txtnrEstorno.Text), glbUFPrefeitura, "", glfDoctoLiquidacao.funGetIdEmpenho(glfTipoLiquidacao)), 0, glbDatabaseMvtoODBC, snpMovimentoLiquidacao) Then Exit Sub

                    ' A reversal of a restos movement takes the empenho number as its liquidation
                    ' number and the emission year as its year. The EOF test before the second
                    ' read keeps a field from being read on an empty result.
                    If Not snpMovimentoLiquidacao.EOF Then
                        glfDtAnoLiquidacao = Year(snpMovimentoLiquidacao("dtMovimento").Value)
                        glfVlLiquidacao = snpMovimentoLiquidacao("vlMovimento").Value
                        If snpMovimentoLiquidacao("inMovimentoRestos").Value Then
                            txtnrLiquidacao.Text = txtNrEmpenho.Text
                            glfDtAnoLiquidacao = Val(mskdtAnoEmissao.Text)
                        End If
                    Else
                        glfDtAnoLiquidacao = Year(VariaveisGlobais.glbDtMovimento)
                        glfVlLiquidacao = txtValor.Text
                    End If

                    If Not snpMovimentoLiquidacao.EOF AndAlso snpMovimentoLiquidacao("inMovimentoRestos").Value Then
                        glfinMovimentoRestos = True
                    Else
                        glfinMovimentoRestos = False
                    End If


                    snpMovimentoLiquidacao.Close()

                End If


                glfTotalComprovado = 0

                ' Only a reversal on a restos movement passes sub-empenho 0 to the proven-total
                ' lookup.
                If glfOperacaoLiquidacao = [Dominio].TipoOperacaoLiquidacao.Estornolquidacao AndAlso glfinMovimentoRestos = True Then
                    nrOperacao = 0
                Else
                    nrOperacao = Val(mskNrSubempenho.Text)
                End If

                ' The service operation follows the cboEstorno index, not glfOperacaoLiquidacao:
                ' index 0 gives 1, index 1 gives 2, and any other index gives 0.
                Dim locOperacao As Integer = 0
                If cboEstorno.ListIndex = 0 Then
                    locOperacao = 1
                ElseIf cboEstorno.ListIndex = 1 Then
                    locOperacao = 2
                End If

                glfTotalComprovado = daoDocumentoLiquidacao.ObterValorComprovado(
                    Val(mskcdUG.Text),
                    mskdtAnoEmissao.Text,
                    txtNrEmpenho.Text,
                    nrOperacao,
                    Val(txtnrLiquidacao.Text),
                    Val(txtnrEstorno.Text),
                    glbDatabaseMvtoODBC, 0, 0, 0, "", locOperacao, False)

                lblVlaComprovar.Caption = VB6Methods.Format6(glfVlLiquidado - glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)
                lblVlComprovado.Caption = VB6Methods.Format6(glfTotalComprovado, "#,###,###,###,##0.00", 0, 0)

            End If

        End If

        ' These two calls run whether or not an item was selected, but the early exits above skip
        ' them.
        Call subSetFormByOperacaoEmpenho()

        subDesabilitaCamposAposSelecao(mskNrSubempenho)

    End Sub

    Private Sub msknrSubempenho_ButtonClick() Handles mskNrSubempenho.ButtonClick

        ' Every setting for which EhUf_PA_RO is False takes the selection-list lookup; the rest go
        ' to the movement lookup.
        If Not glfDoctoLiquidacao.EhUf_PA_RO() Then
            subConsultaSubempenhoPR()
            Return
        End If

        subConsultaSubEmpenhoRO_PA()
    End Sub

    Private Sub msknrSubempenho_Leave() Handles mskNrSubempenho.Leave

        ' Leaving the field dispatches on the glbUFPrefeitura string itself, and every value other
        ' than "RO" and "PA" goes to the PR handler.
        If glbUFPrefeitura = "RO" Then
            subconsultasubEmpenhoRO_leave()
        ElseIf glbUFPrefeitura = "PA" Then
            subConsultaSubEmpenhoPA_Leave()
        Else
            subConsultaSubempenhoPR_Leave()
        End If

    End Sub
#End Region

End Class
