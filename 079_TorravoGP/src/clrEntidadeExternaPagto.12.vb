' Handles focus and mouse events for the payment form's masked amount fields. On entry a field's
' mask is removed with supTiraMascara so the raw number can be edited. On exit supValidaCampo
' checks it, an empty value becomes "0,00", and some fields start a recalculation: IRRF, COFINS,
' IRPJ and ISS call calculaValorLiquido, and the pension field calls calculaLiquido. The
' material-expense field is checked against 70% of the gross amount before the INSS base is
' rederived. The globals glfVlEmpresa and glfVlPensaoAnt carry values between a field's Enter and
' Leave handlers.
Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador


#Region "Variaveis"

#End Region

    ''' <summary>
    ''' Masked field for the calculation net amount; its Enter and Leave handlers below only unmask
    ''' it and default it, with no recalculation.
    ''' </summary>
    Public WithEvents txtvlLiqCalculo As SUControls.ISUMask

    ''' <summary>
    ''' Returns False when the material expense exceeds 70% of the gross amount; for example, a
    ''' gross of 1000 gives a limit of 700, so an expense of 800 returns False and 700 returns True.
    ''' </summary>
    Private Function VerificaDespMat() As Boolean
        Dim vlfDespesaMaterial As Decimal
        Dim vlfValorMateriais As Decimal

        ' The caller sets an empty expense to "0" before calling, so this conversion does not see
        ' an empty string; any conversion error is handled by the caller's Catch.
        vlfDespesaMaterial = CDec(mskvlDespesasMateriais.Text)

        VerificaDespMat = True

        ' Writes "0" back into the gross field itself, so leaving the expense field can change
        ' what the gross field shows.
        If Trim(txtVlBruto.Text) = "" Then
            txtVlBruto.Text = "0"
        End If

        If txtVlBruto.Text <> "0" Then
            vlfValorMateriais = CDbl(txtVlBruto.Text) * 0.7
        Else
            vlfValorMateriais = 0
        End If

        If vlfDespesaMaterial > vlfValorMateriais Then
            VerificaDespMat = False
            Exit Function
        End If

    End Function
    ''' <summary>
    ''' Validates the material expense on exit, then rebuilds mskvlBrutoINSS and, when there is an
    ''' expense, recalculates the contribution discount.
    ''' </summary>
    Public Sub mskvlDespesasMateriais_Leave()

        Try

            If mskvlDespesasMateriais.Text = "" Then
                mskvlDespesasMateriais.Text = "0"
            End If

            ' Skips validation while the active control is still this same field.
            If Me.Form.ActiveControl6 Is mskvlDespesasMateriais Then Exit Sub

            If VerificaDespMat = False Then
                SULibrary.modSULIB.supSMsgBox("O valor informado ultrapassa 70% do valor total do pagamento.", vbOKOnly + vbExclamation)
                ' Focus is returned to the field only when it is visible, so a hidden field does
                ' not receive focus.
                If mskvlDespesasMateriais.Visible = True Then SULibrary.modSULIB.supVoltaCampo(mskvlDespesasMateriais)
            Else

                ' glfAliquotaINSS is a percentage; a gross of 1000 at a rate of 20 gives an INSS
                ' base of 200.00.
                If txtVlBruto.Text <> "0" And txtVlBruto.Text <> "" And glfAliquotaINSS <> 0 Then
                    mskvlBrutoINSS.Text = VBLibrary.VB6Methods.Format6(CDbl(txtVlBruto.Text) * glfAliquotaINSS / 100, "0.00", 0, 0)
                Else
                    mskvlBrutoINSS.Text = "0"
                End If

                If (mskvlBrutoINSS.Text <> "0" Or mskvlBrutoINSS.Text <> "") And (mskvlDespesasMateriais.Text <> "0" Or mskvlDespesasMateriais.Text <> "") Then
                    ' The expense is subtracted from that base; with a base of 200.00 and an
                    ' expense of 150, mskvlBrutoINSS becomes 50.00.
                    mskvlBrutoINSS.Text = VBLibrary.VB6Methods.Format6(CDbl(mskvlBrutoINSS.Text) - CDbl(mskvlDespesasMateriais.Text), "0.00", 0, 0)
                Else
                    mskvlBrutoINSS.Text = "0"
                End If


                ' CalculaDescContrib runs only for a positive expense; Val yields 0 for text it
                ' cannot parse, so such text is also skipped.
                If Val(mskvlDespesasMateriais.Text) > 0 Then
                    Call CalculaDescContrib(False)
                End If

                ' After a successful check, focus moves to the ISS field when it is visible.
                If txtVlrISS.Visible = True Then SULibrary.modSULIB.supVoltaCampo(txtVlrISS)

            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub txtvlINSSEmpresa_Enter()
        Try

            ' Removes the mask so the raw number can be edited; the same pattern is used by every
            ' Enter handler here.
            txtvlINSSEmpresa.Text = SULibrary.modSULIB.supTiraMascara(txtvlINSSEmpresa.Text, glfRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try

    End Sub

    ''' <summary>
    ''' Keeps glfVlEmpresa in step with the company INSS field; an empty field resets both the field
    ''' and the global to zero.
    ''' </summary>
    Public Sub txtvlINSSEmpresa_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtvlINSSEmpresa) = True Then Exit Sub

            If txtvlINSSEmpresa.Text = "" Then
                txtvlINSSEmpresa.Text = "0,00"
                glfVlEmpresa = 0
            End If

            ' The global is reloaded only when its two-decimal text differs from the field, so
            ' leaving the field without a change does not reparse it.
            If VBLibrary.VB6Methods.Format6(glfVlEmpresa, "0.00", 0, 0) <> txtvlINSSEmpresa.Text Then
                glfVlEmpresa = CDbl(txtvlINSSEmpresa.Text)
            End If


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try


    End Sub

    Public Sub txtvlIRRF_Enter()
        Try
            ' With no payment date entered, the field keeps its mask.
            If mskDtPagamento.Text = "" Then
                Exit Sub
            End If

            txtvlIRRF.Text = SULibrary.modSULIB.supTiraMascara(txtvlIRRF.Text, glfRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtvlIRRF_Leave()
        Try

            ' When supValidaCampo rejects the field, the handler exits before any default or
            ' recalculation.
            If Not SULibrary.modSULIB.supValidaCampo(txtvlIRRF) = True Then Exit Sub

            If txtvlIRRF.Text = "" Then
                txtvlIRRF.Text = "0,00"
            End If

            ' For a rural producer the net amount is first set to the gross amount; otherwise only
            ' an empty contribution discount is set to "0". In both cases calculaValorLiquido runs
            ' afterwards.
            If glfProdutorRural = True Then
                txtvlLiquido.Text = VBLibrary.VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            Else
                If txtVlDescontoContrib.Text = "" Then
                    txtVlDescontoContrib.Text = "0"
                End If
            End If

            Call calculaValorLiquido()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On desktop, sets the selection length to zero after a click; the other MouseUp handlers
    ''' below do the same for their fields.
    ''' </summary>
    Public Sub txtvlIRRF_MouseUp(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single)
        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                CObj(txtvlIRRF).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtvlIRRFOutrosPagtos_Enter()
        Try

            txtvlIRRFOutrosPagtos.Text = SULibrary.modSULIB.supTiraMascara(txtvlIRRFOutrosPagtos.Text, glfRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Only defaults an empty value to "0,00"; leaving this field starts no recalculation.
    ''' </summary>
    Public Sub txtvlIRRFOutrosPagtos_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtvlIRRFOutrosPagtos) = True Then Exit Sub

            If txtvlIRRFOutrosPagtos.Text = "" Then
                txtvlIRRFOutrosPagtos.Text = "0,00"
            End If


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtvlLiqCalculo_Enter()
        Try

            txtvlLiqCalculo.Text = SULibrary.modSULIB.supTiraMascara(txtvlLiqCalculo.Text, glfRetorno)


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtvlLiqCalculo_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtvlLiqCalculo) = True Then Exit Sub

            If txtvlLiqCalculo.Text = "" Then
                txtvlLiqCalculo.Text = "0,00"
            End If


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtvlLiquido_Enter()
        Try

            txtvlLiquido.Text = SULibrary.modSULIB.supTiraMascara(txtvlLiquido.Text, glfRetorno)


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtvlLiquido_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtvlLiquido) = True Then Exit Sub

            If txtvlLiquido.Text = "" Then
                txtvlLiquido.Text = "0,00"
            End If


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtvlLiquido_MouseUp(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single)
        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                CObj(txtvlLiquido).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtvlOutrasDeducoes_Enter()
        Try

            txtvlOutrasDeducoes.Text = SULibrary.modSULIB.supTiraMascara(txtvlOutrasDeducoes.Text, glfRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtvlOutrasDeducoes_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtvlOutrasDeducoes) = True Then Exit Sub

            If txtvlOutrasDeducoes.Text = "" Then
                txtvlOutrasDeducoes.Text = "0,00"
            End If


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtvlOutrasDeducoes_MouseUp(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single)
        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                CObj(txtvlOutrasDeducoes).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtvlPensao_Enter()
        Try

            If txtvlPensao.Text = "" Then
                txtvlPensao.Text = "0"
            End If

            ' Stores the value held before editing, read before the mask is removed, so the Leave
            ' handler can tell whether the pension changed.
            glfVlPensaoAnt = CDbl(txtvlPensao.Text)

            txtvlPensao.Text = SULibrary.modSULIB.supTiraMascara(txtvlPensao.Text, glfRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Recalculates the net amount when the pension changes, asking first if a nonzero pension was
    ''' being replaced.
    ''' </summary>
    Public Sub txtvlPensao_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtvlPensao) = True Then Exit Sub

            If txtvlPensao.Text = "" Then
                txtvlPensao.Text = "0,00"
            End If

            ' An unchanged pension exits at once, so simply tabbing through the field never
            ' recalculates.
            If CDbl(txtvlPensao.Text) = glfVlPensaoAnt Then
                Exit Sub
            End If

            ' Going from 0 to any value recalculates without asking; for example, changing 300 to
            ' 450 shows the prompt, and 7 is the standard VB return value for No, which leaves the
            ' values unrecalculated.
            If CDbl(txtvlPensao.Text) <> glfVlPensaoAnt And glfVlPensaoAnt <> 0 Then
                If SULibrary.modSULIB.supFMsgBox("Confirma o Recálculo dos Valores?", vbYesNo + vbQuestion, 0) = 7 Then
                    Exit Sub
                End If
            End If

            ' calculaLiquido here, unlike calculaValorLiquido in the tax-field handlers.
            Call calculaLiquido()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtvlPensao_MouseUp(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single)
        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                CObj(txtvlPensao).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrCofins_Enter()
        Try

            txtVlrCofins.Text = SULibrary.modSULIB.supTiraMascara(txtVlrCofins.Text, glfRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlrCofins_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtVlrCofins) = True Then Exit Sub

            If txtVlrCofins.Text = "" Then
                txtVlrCofins.Text = "0,00"
            End If

            ' For a rural producer the net amount starts from the gross amount before
            ' calculaValorLiquido runs; the IRPJ and ISS handlers follow the same order.
            If glfProdutorRural = True Then
                txtvlLiquido.Text = VBLibrary.VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If

            Call calculaValorLiquido()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlrCofins_MouseUp(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single)
        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                CObj(txtVlrCofins).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlrCSLL_Enter()
        Try
            txtVlrCSLL.Text = SULibrary.modSULIB.supTiraMascara(txtVlrCSLL.Text, glfRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' The CSLL exit only validates and defaults the field; it does not call calculaValorLiquido.
    ''' </summary>
    Public Sub txtVlrCSLL_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtVlrCSLL) = True Then Exit Sub

            If txtVlrCSLL.Text = "" Then
                txtVlrCSLL.Text = "0,00"
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrIRPJ_Enter()
        Try

            txtVlrIRPJ.Text = SULibrary.modSULIB.supTiraMascara(txtVlrIRPJ.Text, glfRetorno)

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrIRPJ_Leave()
        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtVlrIRPJ) = True Then Exit Sub

            If txtVlrIRPJ.Text = "" Then
                txtVlrIRPJ.Text = "0,00"
            End If

            If glfProdutorRural = True Then
                txtvlLiquido.Text = VBLibrary.VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If

            Call calculaValorLiquido()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtVlrIRPJ_MouseUp(ByRef Button As Int16, ByRef Shift As Int16, ByRef x As Single, ByRef Y As Single)
        Try

            If SULibrary.modSULIB.supAmbienteDesktop Then
                CObj(txtVlrIRPJ).TextBox.SelLength = 0
            End If

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub
    Public Sub txtVlrISS_Enter()

        Try

            txtVlrISS.Text = SULibrary.modSULIB.supTiraMascara(txtVlrISS.Text, glfRetorno)


        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' ISS exit: the same steps as IRPJ and COFINS, so a change here also updates the net amount.
    ''' </summary>
    Public Sub txtVlrISS_Leave()

        Try

            If Not SULibrary.modSULIB.supValidaCampo(txtVlrISS) = True Then Exit Sub

            If txtVlrISS.Text = "" Then
                txtVlrISS.Text = "0,00"
            End If

            If glfProdutorRural = True Then
                txtvlLiquido.Text = VBLibrary.VB6Methods.Format6(txtVlBruto.Text, "0.00", 0, 0)
            End If

            Call calculaValorLiquido()

        Catch ex As Exception
            modRotinas.supTrataErro(Err, Nothing)
        End Try
    End Sub

End Class
