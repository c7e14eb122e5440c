' Drives the entry fields of a form that ties a document value to a type-836 accounting movement
' of a commitment (empenho). VerificaFrameEmpenho turns the combo choice into locidEmpenho (1 to
' 4) and lays out the frame. The empenho field is checked on leave. A movement sequence is then
' picked through the lookup button or typed in, which loads its value into locvlMovtoPrestacao and
' the sum already recorded against it into locTotalComprovado. txtValor_Leave uses those two
' fields, plus locVlAnterior, to cap the value, so the fields are meant to be filled in that
' order. State passes through form-level loc* fields and shared glb* globals.
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDoctoRecursoAntecipado
    Inherits SUControls.SUForm

    ''' <summary>
    ''' Runs only when the field validates and is filled; other methods of the form supply locErro
    ''' and locvlPago, which the zero-value check below reads.
    ''' </summary>
    Private Sub txtNrEmpenho_Leave() Handles txtNrEmpenho.Leave
        If supValidaCampo(txtNrEmpenho) AndAlso supCampoPreenchido(txtNrEmpenho) Then
            ' Left-pads with zeros to six characters, e.g. "123" becomes "000123"; every query in
            ' this form repeats the same padding so the typed key matches the stored one.
            txtNrEmpenho.Text = String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Trim(txtNrEmpenho.Text)
            If locidEmpenho = 1 Then
                PegaDadosEmpenho()
                PegaValoresEmpenho()
            ElseIf locidEmpenho = 3 Then
                ' verificar se existe o Empenho ordinario
                glbSQL = "SELECT * from Empenho where cdUnidadeGestora = " & locCdUG & " And dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
                glbSQL = glbSQL & " AND nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
                ' For kind 3 only existence and type are checked; the record is closed on each of
                ' the three exits.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snapShot, glbPlataforma, snpEmpenho) Then Exit Sub
                If snpEmpenho.EOF Then
                    supSMsgBox("Empenho não Cadastrado!", vbInformation)
                    supVoltaCampo(txtNrEmpenho)
                    snpEmpenho.Close()
                    Exit Sub
                ElseIf cmbIdEmpenho.ListIndex = 2 AndAlso snpEmpenho("cdTipoEmpenho").Value = 1 Then
                    ' ListIndex 2 is the third combo entry, which VerificaFrameEmpenho maps to
                    ' kind 3; an empenho whose cdTipoEmpenho is 1 is refused here.
                    supSMsgBox("Empenho ordinário não tem subempenho!", vbInformation)
                    supVoltaCampo(txtNrEmpenho)
                    snpEmpenho.Close()
                    Exit Sub
                End If
                snpEmpenho.Close()
                ' This Exit Sub means kind 3 never reaches the zero-value check below.
                Exit Sub
            End If
            ' Kinds 2 and 4 are excluded and kind 3 has already left, so the check runs for kind 1
            ' and any value from 5 up.
            If locErro = False And (locidEmpenho <> 2 And locidEmpenho <> 4) Then
                If locvlPago = 0 Then
                    ' Wording depends on the global mode first, then on kind: below 5 reports
                    ' liquidated value, 5 and up reports committed value.
                    If glbidUtilizaDoctoPagto = enuidUtilizaDoctoPagto.enuDoctoPagtoPagamento Then
                        supSMsgBox("Não há valor pago para este Empenho!", vbInformation)
                    ElseIf locidEmpenho < 5 Then
                        supSMsgBox("Não há valor liquidado para este Empenho!", vbInformation)
                    Else
                        supSMsgBox("Não há valor empenhado para este Empenho!", vbInformation)
                    End If
                    ' Clears the whole form and sends focus back, so the user must start again
                    ' from the empenho.
                    supLimpaForm(Me)
                    supVoltaCampo(txtNrEmpenho)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Configures the shared lookup globals and shows a pick list of eligible movements for the
    ''' current empenho.
    ''' </summary>
    Private Sub txtnrMovtoPrestacao_ButtonClick() Handles txtnrMovtoPrestacao.ButtonClick
        'Consulta para exibir as informações.
        If glbPlataforma <> SULibrary.TipoPlataforma.mdb Then
            glbConnect = glbDatabaseMvtoODBC.Connect
            glbNomeDatabase = ""
        Else
            glbConnect = ""
            glbNomeDatabase = glbNomeDataBaseMvto
        End If
        glbTituloConsulta = "Prestação de Contas"
        glbNomeTabela = "DATAVIEW_MOVIMENTO"
        ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel: four fields, four headers,
        ' four widths, so changing one means changing all three.
        glbCampo = "@nrSequencia " & "dtMovimento " & "vlMovimento " & "dsComplHistorico"
        glbNomeColunas = "[Sequência] [Data] [Valor] [Complemento]"
        glbTamanhoColunas = "10 12 14 35"
        ' Two return fields in this order; the two supRetiraRetorno calls below read them back in
        ' the same order.
        glbRetorno = "nrSequencia vlMovimento"
        glbSQL = "SELECT nrSequencia, dtMovimento, vlMovimento, dsComplHistorico "
        ' Kinds 2 and 4 read DATAVIEW_MOVIMENTO_RESTOS, the rest read DATAVIEW_MOVIMENTO; the two
        ' branches are otherwise identical and must stay in step with the query in
        ' txtnrMovtoPrestacao_Leave.
        If locidEmpenho = 2 Or locidEmpenho = 4 Then
            glbSQL = glbSQL & "FROM DATAVIEW_MOVIMENTO_RESTOS "
            glbSQL = glbSQL & "LEFT JOIN ComplementoHistorico ON"
            glbSQL = glbSQL & "     DATAVIEW_MOVIMENTO_RESTOS.nrComplHistorico = ComplementoHistorico.nrComplHistorico "
            glbSQL = glbSQL & "WHERE DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = " & locCdUG
            glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
            glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
            ' Lists only type-836 movements with no MovimentoEstorno row for the same sequence,
            ' unit and year.
            glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.cdTipoMovimento = 836"
            glbSQL = glbSQL & "  AND NOT EXISTS (SELECT nrSequencia FROM MovimentoEstorno"
            glbSQL = glbSQL & "                  WHERE DATAVIEW_MOVIMENTO_RESTOS.nrSequencia = MovimentoEstorno.nrSequencia"
            glbSQL = glbSQL & "                    AND DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
            glbSQL = glbSQL & "                    AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = MovimentoEstorno.dtAno)"
            ' Val of a blank or zero field gives 0, so the sub-empenho filter is added only when
            ' one was entered.
            If Val(mskNrSubempenho.Text) <> 0 Then
                glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubEmpenho = " & Val(mskNrSubempenho.Text)
            End If
        Else
            glbSQL = glbSQL & "FROM DATAVIEW_MOVIMENTO "
            glbSQL = glbSQL & "LEFT JOIN ComplementoHistorico ON"
            glbSQL = glbSQL & "     DATAVIEW_MOVIMENTO.nrComplHistorico = ComplementoHistorico.nrComplHistorico "
            glbSQL = glbSQL & "WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = " & locCdUG
            glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
            glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
            glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.cdTipoMovimento = 836"
            glbSQL = glbSQL & "  AND NOT EXISTS (SELECT nrSequencia FROM MovimentoEstorno"
            glbSQL = glbSQL & "                  WHERE DATAVIEW_MOVIMENTO.nrSequencia = MovimentoEstorno.nrSequencia"
            glbSQL = glbSQL & "                    AND DATAVIEW_MOVIMENTO.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
            glbSQL = glbSQL & "                    AND DATAVIEW_MOVIMENTO.dtAnoEmissao = MovimentoEstorno.dtAno)"
            If Val(mskNrSubempenho.Text) <> 0 Then
                glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.nrSequenciaSubEmpenho = " & Val(mskNrSubempenho.Text)
            End If
        End If
        glbSQL = glbSQL & " ORDER BY dtMovimento"

        sugConsultaTabela(glbSQL)

        ' A non-empty selection means the user chose a row rather than closing the list.
        If glbItemSelect <> "" Then
            ' First call yields nrSequencia, second vlMovimento, formatted with two decimals.
            txtnrMovtoPrestacao.Text = supRetiraRetorno()
            txtValor.Text = Format6(Val(supRetiraRetorno()), "###,###,###,###,##0.00", 0, 0)
            ' Clears the selection so a later lookup does not reuse it, then a TAB keystroke moves
            ' focus on.
            glbItemSelect = VB6VariantMethods.Null6
            'Chama TAB
            modRotinas.SendKeys("{TAB}", False)
        End If
    End Sub

    ''' <summary>
    ''' Confirms the typed sequence and loads the movement value and the total already recorded
    ''' against it.
    ''' </summary>
    Private Sub txtnrMovtoPrestacao_Leave() Handles txtnrMovtoPrestacao.Leave
        ' Only returns focus to the empenho; the rest of the handler still runs.
        If Not supCampoPreenchido(txtNrEmpenho) Then
            supVoltaCampo(txtNrEmpenho)
        End If
        If supValidaCampo(txtnrMovtoPrestacao) Then
            If supNumericoPreenchido(txtnrMovtoPrestacao, False) Then
                glbSQL = "SELECT nrSequencia, vlmovimento "
                ' Same filters as the lookup list plus the exact nrSequencia, so at most the
                ' chosen movement comes back.
                If locidEmpenho = 2 Or locidEmpenho = 4 Then
                    glbSQL = glbSQL & "FROM DATAVIEW_MOVIMENTO_RESTOS "
                    glbSQL = glbSQL & "WHERE DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = " & locCdUG
                    glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
                    glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
                    glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.cdTipoMovimento = 836"
                    glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.nrSequencia = " & Val(txtnrMovtoPrestacao.Text)
                    glbSQL = glbSQL & "  AND NOT EXISTS (SELECT nrSequencia FROM MovimentoEstorno"
                    glbSQL = glbSQL & "                  WHERE DATAVIEW_MOVIMENTO_RESTOS.nrSequencia = MovimentoEstorno.nrSequencia"
                    glbSQL = glbSQL & "                    AND DATAVIEW_MOVIMENTO_RESTOS.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
                    glbSQL = glbSQL & "                    AND DATAVIEW_MOVIMENTO_RESTOS.dtAnoEmissao = MovimentoEstorno.dtAno)"
                    If Val(mskNrSubempenho.Text) <> 0 Then
                        glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO_RESTOS.nrSequenciaSubEmpenho = " & Val(mskNrSubempenho.Text)
                    End If
                Else
                    glbSQL = glbSQL & "FROM DATAVIEW_MOVIMENTO "
                    glbSQL = glbSQL & "WHERE DATAVIEW_MOVIMENTO.cdUnidadeGestora = " & locCdUG
                    glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.nrEmpenho = '" & String6(6 - Len6(Trim(txtNrEmpenho.Text)), "0") & Replace(Trim(txtNrEmpenho.Text), "'", "''") & "'"
                    glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.dtAnoEmissao = " & Val(mskdtAnoRestos.Text)
                    glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.cdTipoMovimento = 836"
                    glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.nrSequencia = " & Val(txtnrMovtoPrestacao.Text)
                    glbSQL = glbSQL & "  AND NOT EXISTS (SELECT nrSequencia FROM MovimentoEstorno"
                    glbSQL = glbSQL & "                  WHERE DATAVIEW_MOVIMENTO.nrSequencia = MovimentoEstorno.nrSequencia"
                    glbSQL = glbSQL & "                    AND DATAVIEW_MOVIMENTO.cdUnidadeGestora = MovimentoEstorno.cdUnidadeGestora"
                    glbSQL = glbSQL & "                    AND DATAVIEW_MOVIMENTO.dtAnoEmissao = MovimentoEstorno.dtAno)"
                    If Val(mskNrSubempenho.Text) <> 0 Then
                        glbSQL = glbSQL & "  AND DATAVIEW_MOVIMENTO.nrSequenciaSubEmpenho = " & Val(mskNrSubempenho.Text)
                    End If
                End If
                glbSQL = glbSQL & " ORDER BY dtMovimento"

                ' The double negation makes this true only when the recordset was created; this
                ' call leaves its rows in glbSnapShot.
                If (Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snapShot, glbPlataforma)) = False Then

                    If glbSnapShot.EOF Then
                        supSMsgBox("Não há Movimento de Prestação de Contas Informado.", vbInformation)
                        supVoltaCampo(txtnrMovtoPrestacao)
                    Else
                        ' A null movement value becomes 0, which makes any positive document value
                        ' fail the cap in txtValor_Leave.
                        locvlMovtoPrestacao = If(IsNull(glbSnapShot("vlMovimento").Value), 0, glbSnapShot("vlMovimento").Value)

                        ' Sums the document values already stored against this movement sequence
                        ' and unit.
                        glbSQL = "SELECT SUM(vlDocumento) as VlComprovado "
                        glbSQL = glbSQL & "FROM DoctoRecursosAntecipados "
                        glbSQL = glbSQL & "WHERE cdUnidadeGestoraPrestacao = " & locCdUG
                        glbSQL = glbSQL & "  AND nrSequenciaPrestacao = " & Val(txtnrMovtoPrestacao.Text)

                        If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.snapShot, glbPlataforma, snpValoresEmpenho) Then Exit Sub
                        ' With no row, locTotalComprovado keeps whatever value it held before.
                        If Not snpValoresEmpenho.EOF Then
                            locTotalComprovado = If(IsNull(snpValoresEmpenho("vlComprovado").Value), 0, snpValoresEmpenho("vlComprovado").Value)
                        End If
                        snpValoresEmpenho.Close()
                    End If
                    glbSnapShot.Close()

                End If

            End If
        End If

    End Sub

    ''' <summary>
    ''' Offers the full movement value as the default when the field is empty.
    ''' </summary>
    Private Sub txtValor_Enter() Handles txtValor.Enter
        If txtValor.Text = "" Then
            txtValor.Text = Format6(locvlMovtoPrestacao, "###,###,###,##0.00", 0, 0)
        End If
    End Sub

    Private Sub txtValor_KeyPress(ByRef KeyAscii As Short) Handles txtValor.KeyPress
        ' Passes each keystroke to supInputNumerico, which receives KeyAscii by reference.
        Call supInputNumerico(txtValor, KeyAscii)
    End Sub

    Private Sub txtValor_Leave() Handles txtValor.Leave
        ' Skips validation when focus moved to the button bar, so toolbar commands still work with
        ' an invalid value.
        If ActiveControl6 Is sbbButtonBar Then Exit Sub
        If supValidaCampo(txtValor) Then
            If supNumericoPreenchido(txtValor, False) Then
                txtValor.Text = Format6(txtValor.Text, "###,###,###,##0.00", 0, 0)
                ' Remaining balance check: with a movement of 1,000.00, 600.00 already recorded
                ' and locVlAnterior 0, the limit is 400.00, so 400.01 is refused and focus
                ' returns.
                If CDec(txtValor.Text) > locvlMovtoPrestacao - locTotalComprovado + locVlAnterior Then
                    supSMsgBox("Valor maior que o Total da Prestação de Contas!", vbCritical)
                    supVoltaCampo(txtValor)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Maps the combo choice to locidEmpenho and rearranges the frame so each kind shows only its
    ''' extra fields.
    ''' </summary>
    Private Sub VerificaFrameEmpenho()
        ' ListIndex 0 to 3 gives kinds 1 to 4; kinds 2 and 4 show the year spinner, 3 and 4 the
        ' sub-empenho field.
        locidEmpenho = cmbIdEmpenho.ListIndex + 1
        ' Resets width, positions and visibility first, so each case only sets what differs from
        ' the default.
        fraEmpenho.Width = 4815
        mskdtAnoRestos.Left = 7520
        SpndtAnoRestos.Left = 8060
        mskNrSubempenho.Left = 5900
        mskNrSubempenho.Left = 8000
        mskNrSubempenho.Left = 4860
        mskdtAnoRestos.Visible = False
        SpndtAnoRestos.Visible = False
        mskNrSubempenho.Visible = False
        Select Case locidEmpenho
            Case 1
                fraEmpenho.Width = 4800
            Case 2
                fraEmpenho.Width = 6700
                mskdtAnoRestos.Visible = True
                SpndtAnoRestos.Visible = True
                mskdtAnoRestos.Left = 4915
                SpndtAnoRestos.Left = 5940
            Case 3
                fraEmpenho.Width = 7000
                mskNrSubempenho.Visible = True
                mskNrSubempenho.Left = 4900
            Case 4
                fraEmpenho.Width = 8355
                mskdtAnoRestos.Visible = True
                SpndtAnoRestos.Visible = True
                mskNrSubempenho.Visible = True
                mskdtAnoRestos.Left = 4915
                SpndtAnoRestos.Left = 5940
                mskNrSubempenho.Left = 6300
        End Select

        ' Puts the movement field 200 units right of the last visible control: spinner, then
        ' sub-empenho, then empenho number.
        If SpndtAnoRestos.Visible Then
            txtnrMovtoPrestacao.Left = SpndtAnoRestos.Left + SpndtAnoRestos.Width + 200
        Else
            If mskNrSubempenho.Visible Then
                txtnrMovtoPrestacao.Left = mskNrSubempenho.Left + mskNrSubempenho.Width + 200
            Else
                txtnrMovtoPrestacao.Left = txtNrEmpenho.Left + txtNrEmpenho.Width + 200
            End If
        End If
        txtnrMovtoPrestacao.Visible = True
        ' Widens the frame by the movement field width plus 100, e.g. kind 2 ends at 6700 plus
        ' that width plus 100.
        fraEmpenho.Width = fraEmpenho.Width + txtnrMovtoPrestacao.Width + 100
    End Sub

End Class
