Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SUControlador
 

    'Variável utilizada para armazenar a aliquota do INSS

    Public WithEvents txtvlDeducoesFrete As ISUMask
    Public WithEvents txtvlLiqCalculo As ISUMask

    ''' <summary>
    ''' Enter handlers strip the display mask so the user edits the bare number. The matching leave
    ''' handler puts "0,00" back when the field is left empty.
    ''' </summary>
    Public Sub txtvlBaseIRRFAtual_Enter()

        Try

            Me.txtvlBaseIRRFAtual.Text = supTiraMascara(Me.txtvlBaseIRRFAtual.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlBaseIRRFAtual_Leave()

        Try

            ' When validation fails the handler stops, so no "0,00" default is written.
            If supValidaCampo(CType(Me.txtvlBaseIRRFAtual, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlBaseIRRFAtual.Text = "" Then
                Me.txtvlBaseIRRFAtual.Text = "0,00"
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlBaseIRRFOutros_Enter()

        Try

            Me.txtvlBaseIRRFOutros.Text = supTiraMascara(Me.txtvlBaseIRRFOutros.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlBaseIRRFOutros_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlBaseIRRFOutros, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlBaseIRRFOutros.Text = "" Then
                Me.txtvlBaseIRRFOutros.Text = "0,00"
            End If

            ' Moves to tab 3 only when the material expenses field can be edited.
            If Me.mskvlDespesasMateriais.Enabled Then

                Call TrocaTab(Me.picTabs, 3)

            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlBaseOutrasEmp_Enter()

        Try

            ' A blank field becomes "0" before the next line reads it into a Double, because an
            ' empty string cannot be converted.
            If Me.txtvlBaseOutrasEmp.Text = "" Then
                Me.txtvlBaseOutrasEmp.Text = "0"
            End If

            ' Taken before the mask is removed, so the stored value matches what was displayed.
            Me.glfvlBaseOutrasEmpresasAnt = Me.txtvlBaseOutrasEmp.Text

            Me.txtvlBaseOutrasEmp.Text = supTiraMascara(Me.txtvlBaseOutrasEmp.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlBaseOutrasEmp_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlBaseOutrasEmp, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlBaseOutrasEmp.Text = "" Then
                Me.txtvlBaseOutrasEmp.Text = "0,00"
            End If

            ' If the value is unchanged, nothing is recalculated and the contribution discount
            ' keeps its value.
            If Me.glfvlBaseOutrasEmpresasAnt = Me.txtvlBaseOutrasEmp.Text Then

                Exit Sub

            End If

            ' Asks only when a nonzero value is being changed; a first entry over 0 recalculates
            ' without a prompt.
            If Me.glfvlBaseOutrasEmpresasAnt <> Me.txtvlBaseOutrasEmp.Text And Me.glfvlBaseOutrasEmpresasAnt <> 0 Then

                ' 36 and 7 are the MsgBox codes for a Yes/No question and for the No answer; No
                ' exits before the discount is reset.
                Select Case supFMsgBox("Confirma o Recálculo dos Valores?", 36, 0)

                    Case 7

                        Exit Sub

                End Select

            End If

            ' The discount is set to "0" before CalculaDescContrib runs.
            Me.txtVlDescontoContrib.Text = "0"
            Call CalculaDescContrib(False)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlBruto_Enter()

        Try

            ' Same empty-to-"0" guard as the other-companies base, so the gross value converts to
            ' a Double.
            If Me.txtVlBruto.Text = "" Then
                Me.txtVlBruto.Text = "0"
            End If

            Me.glfvlBrutoAnt = Me.txtVlBruto.Text

            Me.txtVlBruto.Text = supTiraMascara(Me.txtVlBruto.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlBruto_Leave()

        Try

            If supValidaCampo(CType(Me.txtVlBruto, Object)) = False Then

                Exit Sub

            End If

            If Me.txtVlBruto.Text = "" Then
                Me.txtVlBruto.Text = "0,00"
            End If

            If Me.glfvlBrutoAnt = Me.txtVlBruto.Text Then

                Exit Sub

            End If

            If Me.glfvlBrutoAnt <> Me.txtVlBruto.Text And Me.glfvlBrutoAnt <> 0 Then

                Select Case supFMsgBox("Confirma o Recálculo dos Valores?", 36, 0)

                    Case 7

                End Select

            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub
   

    Public Sub txtvlContribuicaoIndividual_Enter()

        Try

            If Me.txtvlContribuicaoIndividual.Text = "" Then
                Me.txtvlContribuicaoIndividual.Text = "0"
            End If

            Me.glfvlContribuicaoIndividualAnt = Me.txtvlContribuicaoIndividual.Text

            Me.txtvlContribuicaoIndividual.Text = supTiraMascara(Me.txtvlContribuicaoIndividual.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlContribuicaoIndividual_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlContribuicaoIndividual, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlContribuicaoIndividual.Text = "" Then
                Me.txtvlContribuicaoIndividual.Text = "0,00"
            End If

            If Me.txtvlContribuicaoIndividual.Text = Me.glfvlContribuicaoIndividualAnt Then

                Exit Sub

            End If

            If Me.txtvlContribuicaoIndividual.Text <> Me.glfvlContribuicaoIndividualAnt And Me.glfvlContribuicaoIndividualAnt <> 0 Then

                Select Case supFMsgBox("Confirma o Recálculo dos Valores?", 36, 0)

                    Case 7

                End Select

            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlDeducoesFrete_Enter()

        Try

            Me.txtvlDeducoesFrete.Text = supTiraMascara(Me.txtvlDeducoesFrete.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlDeducoesFrete_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlDeducoesFrete, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlDeducoesFrete.Text = "" Then
                Me.txtvlDeducoesFrete.Text = "0,00"
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlDeducoesMateriais_Enter()

        Try

            Me.txtvlDeducoesMateriais.Text = supTiraMascara(Me.txtvlDeducoesMateriais.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlDeducoesMateriais_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlDeducoesMateriais, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlDeducoesMateriais.Text = "" Then
                Me.txtvlDeducoesMateriais.Text = "0,00"
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtVlDescontoContrib_Leave()

        Try

            If supValidaCampo(CType(Me.txtVlDescontoContrib, Object)) = False Then

                Exit Sub

            End If

            ' Leaving the contribution discount recalculates the net value; this field gets no
            ' "0,00" default here.
            Call Me.calculaValorLiquido()

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtVlDescontoRAT_Leave()

        Try

            If supValidaCampo(CType(Me.txtVlDescontoRAT, Object)) = False Then

                Exit Sub

            End If

            If Me.txtVlDescontoRAT.Text = "" Then
                Me.txtVlDescontoRAT.Text = "0,00"
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    ''' <summary>
    ''' Returns False when material expenses exceed 70% of the gross payment. For example, a gross
    ''' of 1000,00 allows at most 700,00, so 700,01 fails. A blank gross field is written back as
    ''' "0" as a side effect.
    ''' </summary>
    Private Function VerificaDespMat() As Boolean
        Dim mvarValTotal As Decimal
        Dim mvarValMax As Decimal

        ' The material expenses text must already be numeric; the leave handler sets "0" on an
        ' empty field before calling here.
        mvarValTotal = Me.mskvlDespesasMateriais.Text

        Dim mvarVerifica As Boolean
        mvarVerifica = True

        If Trim(Me.txtVlBruto.Text) = "" Then
            Me.txtVlBruto.Text = "0"
        End If

        ' Only the literal "0" takes the else branch. Text such as "0,00" is multiplied instead,
        ' which still gives 0.
        If Me.txtVlBruto.Text <> "0" Then
            mvarValMax = Me.txtVlBruto.Text * 0.7

        Else
            ' With no gross amount, any material expense above zero is rejected.
            mvarValMax = 0

        End If

        If mvarValTotal > mvarValMax Then

            mvarVerifica = False

        End If

        VerificaDespMat = mvarVerifica
    End Function

    Public Sub mskvlDespesasMateriais_Leave()

        Try

            ' Defaults to "0" before VerificaDespMat reads the field as a Decimal.
            If Me.mskvlDespesasMateriais.Text = "" Then

                Me.mskvlDespesasMateriais.Text = "0"

            End If

            ' No check or recalculation runs while this field is still the form's ActiveControl6.
            If Me.Form.ActiveControl6 Is Me.mskvlDespesasMateriais Then

                Exit Sub

            End If

            ' On a failed 70% check the INSS value is left as it was, because the handler exits
            ' before recomputing it.
            If VerificaDespMat() = False Then

                Call supSMsgBox("O valor informado ultrapassa 70% do valor total do pagamento.", 48)

                If Me.mskvlDespesasMateriais.Visible Then

                    Call supVoltaCampo(Me.mskvlDespesasMateriais)

                End If

                Exit Sub

            End If

            If Me.txtVlBruto.Text <> "0" And Me.txtVlBruto.Text <> "" And Me.glfAliquotaINSS <> 0 Then

                ' The rate is a percentage. For example, a gross of 1000,00 at 11 gives 110,00.
                Me.mskvlBrutoINSS.Text = VB6Methods.Format6(Me.txtVlBruto.Text * Me.glfAliquotaINSS / 100, "0.00", 0, 0)  ' Acha o valor do INSS

            Else

                Me.mskvlBrutoINSS.Text = "0"

            End If

            If (Me.mskvlBrutoINSS.Text <> "0" Or Me.mskvlBrutoINSS.Text <> "") And (Me.mskvlDespesasMateriais.Text <> "0" Or Me.mskvlDespesasMateriais.Text <> "") Then

                ' Material expenses are deducted from the INSS just computed. For example, 110,00
                ' less 40,00 gives 70,00.
                Me.mskvlBrutoINSS.Text = VB6Methods.Format6(Me.mskvlBrutoINSS.Text - Me.mskvlDespesasMateriais.Text, "0.00", 0, 0)

            Else

                Me.mskvlBrutoINSS.Text = "0"

            End If

            ' After the recalculation, focus goes to the ISS field when it is shown.
            If Me.txtVlrISS.Visible Then

                Call supVoltaCampo(Me.txtVlrISS)

            End If


        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlINSSEmpresa_Enter()

        Try

            Me.txtvlINSSEmpresa.Text = supTiraMascara(Me.txtvlINSSEmpresa.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlINSSEmpresa_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlINSSEmpresa, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlINSSEmpresa.Text = "" Then

                Me.txtvlINSSEmpresa.Text = "0,00"
                Me.glfVlEmpresa = 0

            End If

            ' The stored company value is compared in the same "0.00" format the field displays,
            ' and updated only when the two differ.
            If VB6Methods.Format6(glfVlEmpresa, "0.00", 0, 0) <> Me.txtvlINSSEmpresa.Text Then

                glfVlEmpresa = Me.txtvlINSSEmpresa.Text

            End If

            ' Leaving this field always switches to tab 1.
            Call TrocaTab(Me.picTabs, 1)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlIRRF_Enter()

        Try

            If Me.mskDtPagamento.Text = "" Then

                Exit Sub

            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlIRRF_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlIRRF, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlIRRF.Text = "" Then

                Me.txtvlIRRF.Text = "0,00"


            End If

            ' For a rural producer the net value is the gross value, formatted. Otherwise a blank
            ' contribution discount becomes "0". calculaValorLiquido runs in both cases.
            If Me.glfProdutorRural = True Then

                Me.txtvlLiquido.Text = VB6Methods.Format6(Me.txtVlBruto.Text, "0.00", 0, 0)

            Else

                If Me.txtVlDescontoContrib.Text = "" Then

                    Me.txtVlDescontoContrib.Text = "0"

                End If

            End If

            Call calculaValorLiquido()

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlIRRFOutrosPagtos_Enter()

        Try

            Me.txtvlIRRFOutrosPagtos.Text = supTiraMascara(Me.txtvlIRRFOutrosPagtos.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlIRRFOutrosPagtos_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlIRRFOutrosPagtos, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlIRRFOutrosPagtos.Text = "" Then
                Me.txtvlIRRFOutrosPagtos.Text = "0,00"
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlLiqCalculo_Enter()

        Try

            Me.txtvlLiqCalculo.Text = supTiraMascara(Me.txtvlLiqCalculo.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlLiqCalculo_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlLiqCalculo, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlLiqCalculo.Text = "" Then
                Me.txtvlLiqCalculo.Text = "0,00"
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlLiquido_Enter()

        Try

            Me.txtvlLiquido.Text = supTiraMascara(Me.txtvlLiquido.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlLiquido_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlLiquido, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlLiquido.Text = "" Then
                Me.txtvlLiquido.Text = "0,00"
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub


    Public Sub txtvlOutrasDeducoes_Enter()

        Try

            Me.txtvlOutrasDeducoes.Text = supTiraMascara(Me.txtvlOutrasDeducoes.Text, Me.glfRetorno)

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

    Public Sub txtvlOutrasDeducoes_Leave()

        Try

            If supValidaCampo(CType(Me.txtvlOutrasDeducoes, Object)) = False Then

                Exit Sub

            End If

            If Me.txtvlOutrasDeducoes.Text = "" Then
                Me.txtvlOutrasDeducoes.Text = "0,00"
            End If

        Catch objException As Exception

            supTrataErro(Err, vbNullString)

        End Try

    End Sub

End Class
