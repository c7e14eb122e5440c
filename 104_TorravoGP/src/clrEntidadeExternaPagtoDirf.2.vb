' Computes the discount shown in txtVlDescontoRAT for an external entity's payment. The discount
' is the INSS gross value times a rate looked up by payment form. For individuals
' (glbcdFormaPagamentoPessoaFisica) it is limited by a monthly ceiling from the INSS table, and it
' is reduced by what other payments of the same month and bases from other companies already use
' up. Rate, ceiling and maximum are shared glf variables filled only while zero, so they keep
' their values across calls until other code resets them.
Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SULibrary.SUControlador


    ''' <summary>
    ''' Both input and output of the calculation: its current text seeds glfVlDesconto, and every
    ''' exit after the queries writes the result back formatted with two decimals.
    ''' </summary>
    Public WithEvents txtVlDescontoRAT As SUControls.ISUMask

    ''' <summary>
    ''' Does nothing unless both payment date and payment sequence are filled.
    ''' </summary>
    Private Sub CalculaDescContribRAT(Optional ByVal parOrigemCalculaLiquido As Boolean = False)

        ' Holds the same-month payments of the entity; closed after summing.
        Dim snp As VBLibrary.DAORecordset

        '----------------------------------------------------------------------------------
        'VERIFICA SE EXISTEM PAGAMENTOS DO MESMO TIPO E NO MESMO PERIODO DO REGISTRO ATUAL
        '----------------------------------------------------------------------------------
        If Trim(mskDtPagamento.Text) <> "" And Trim(msksqPagamento.Text) <> "" Then
            If glfAliquotaDescRAT = 0 Then
                ' Loaded only while the rate is zero, so a rate found once is reused; a lookup
                ' that yields no number gives 0 through Val, and then every computed discount is
                ' 0.
                glfAliquotaDescRAT = Val(modComum.BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaRat", ""))
            End If
            If glfVlTetoINSS = 0 And glbcdFormaPagamentoPessoaFisica = True Then
                ' Day forced to 01 with the payment's month and year, reformatted mm/dd/yyyy for
                ' the # date literal; the row with the highest sqIntervalo supplies the ceiling.
                If Not SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * " & vbCrLf & _
                         "                        FROM INSS " & vbCrLf & _
                         "                       WHERE DtReferencia =#" & VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# " & vbCrLf & _
                         "                    ORDER BY sqIntervalo DESC", 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTipoSoLeitura, SULibrary.modSUSQL.glbPlataforma, snpINSS) Then
                    ' A failed query restores the cursor and leaves the discount field unchanged.
                    VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                If snpINSS.EOF Then
                    ' With no INSS row for that month the whole form is cleared instead of
                    ' computing.
                    SULibrary.modSULIB.supSMsgBox("Tabela de INSS não cadastrada.", MsgBoxStyle.Exclamation)
                    snpINSS.Close()
                    LimpaForm()
                    Exit Sub
                End If

                glfVlTetoINSS = snpINSS("VlFinalIntervalo").Value
                ' Example: ceiling 5000 at rate 2 gives a maximum discount of 100.
                glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescRAT / 100

                snpINSS.Close()

            Else

                ' Taken when not an individual or when the ceiling is already cached: the gross
                ' value itself becomes the ceiling, or 0 when blank.
                If Trim(mskvlBrutoINSS.Text) = "" Then
                    glfVlTetoINSS = 0
                Else
                    If glfVlTetoINSS = 0 Then
                        glfVlTetoINSS = CDbl(mskvlBrutoINSS.Text)
                    End If
                End If

                If glfVlDescontoContribMax = 0 Then
                    glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescRAT / 100
                End If

            End If

            ' Other payments of the entity from the first of the month up to the payment date,
            ' excluding the current sequence so the record is not counted against itself.
            If Not SULibrary.modSUSQL.supCreateRecordset(String.Format("SELECT * " & vbCrLf & _
                   "                     FROM ENTIDADEEXTERNAPAGAMENTOOUTROS" & vbCrLf & _
                   "                    WHERE cdEntidade   = {0}" & vbCrLf & _
                   "                      AND (dtPagamento BETWEEN #{1}#" & vbCrLf & _
                   "                                           AND #{2}#)" & vbCrLf & _
                   "                      AND sqPagamento  <> {3}", Val(mskcdEntidade.Text), VBLibrary.VB6Methods.Format6("01/" & VBLibrary.VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0), VBLibrary.VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0), Val(msksqPagamento.Text)), 0, modComum.glbDataBaseEmpresa, modComum.glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpTipoSoLeitura, SULibrary.modSUSQL.glbPlataforma, snp) Then
                VBLibrary.VB6Methods.Screen6.MousePointer = VBLibrary.VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Reset before summing because the total is shared state.
            glfvlBaseOutEmprOutrosPagto = 0
            '-------------------------------------
            'VERIFICA O TOTAL JA PAGO NO PERIODO
            '-------------------------------------

            Do While snp.EOF = False
                ' Both the other-companies base and the INSS gross of each earlier payment count
                ' toward the month's used base.
                glfvlBaseOutEmprOutrosPagto += snp("vlBaseOutrasEmpresas").Value
                glfvlBaseOutEmprOutrosPagto += snp("vlBrutoInss").Value
                snp.MoveNext()
            Loop
            snp.Close()

            If glfvlBaseOutEmprOutrosPagto > glfVlTetoINSS And glbcdFormaPagamentoPessoaFisica = True Then
                ' For individuals the used base cannot exceed the ceiling.
                glfvlBaseOutEmprOutrosPagto = glfVlTetoINSS
            End If

            'Calcula desconto sobre os outros pagamentos
            glfVlDescontoOutrosPagto = glfvlBaseOutEmprOutrosPagto * glfAliquotaDescRAT / 100

            '----------------------------------------------------------------------------
            'SE NAO EXISTE DESCONTO A SER LANÇADO NA DIRF, SAI SEM CONSISTIR NADA.
            '----------------------------------------------------------------------------

            If glfVlDescontoOutrosPagto >= glfVlDescontoContribMax And glbcdFormaPagamentoPessoaFisica = True Then
                ' Earlier payments already reach the maximum, so this payment gets no discount.
                glfVlDesconto = 0
                txtVlDescontoRAT.Text = VBLibrary.VB6Methods.Format6(modGPLIB.funFormataValor(glfVlDesconto, 2), "0.00", 0, 0)
                Exit Sub

            End If

            ' Room left for this payment; example: maximum 100 minus 60 from earlier payments
            ' leaves 40.
            glfVl1 = glfVlDescontoContribMax - glfVlDescontoOutrosPagto
            '----------------------------------------------------------------------------
            'AGORA, VERIFICA SE JA FOI PAGO DESCONTO SOBRE OUTRAS EMPRESAS
            '----------------------------------------------------------------------------

            glfvlBaseOutrasEmpresas = txtvlBaseOutrasEmp.Text
            ' The other-companies base typed on the form is capped at the ceiling for individuals
            ' only.
            If glbcdFormaPagamentoPessoaFisica = True Then
                If glfvlBaseOutrasEmpresas > glfVlTetoINSS Then
                    glfvlBaseOutrasEmpresas = glfVlTetoINSS
                End If
            End If

            'Calcula desconto sobre outras empresas
            glfVlDescontoOutrasEmpresas = glfvlBaseOutrasEmpresas * glfAliquotaDescRAT / 100

            If glfVlDescontoOutrosPagto + glfVlDescontoOutrasEmpresas >= glfVlDescontoContribMax And glbcdFormaPagamentoPessoaFisica = True Then
                ' Earlier payments plus other companies reach the maximum, so the discount is
                ' zero.
                glfVlDesconto = 0
                txtVlDescontoRAT.Text = VBLibrary.VB6Methods.Format6(modGPLIB.funFormataValor(glfVlDesconto, 2), "0.00", 0, 0)
                Exit Sub
            End If
            ' Example: 40 left minus 25 from other companies leaves 15.
            glfVl2 = glfVl1 - glfVlDescontoOutrasEmpresas

            '----------------------------------------------------------------------------------
            'SE EXISTE DESCONTO A SER LANCADO NA DIRF, VAI PROCESSAR NORMALMENTE
            '----------------------------------------------------------------------------------

            glfVlCalculado = CDbl(modComum.TrataNulo(mskvlBrutoINSS.Text, "V"))

            ' The gross value used for the rate is limited to the ceiling for individuals.
            If glfVlCalculado > glfVlTetoINSS And glbcdFormaPagamentoPessoaFisica = True Then
                glfVlCalculado = glfVlTetoINSS
            End If

            ' Starts from the value already in the field; the conditions below replace it with
            ' gross times rate.
            glfVlDesconto = CDbl(txtVlDescontoRAT.Text)
            '-----------------------------------------------------------------------
            'SE TROCOU A BASE DE INSS, O VALOR DO RAT TAMBEM TEM QUE QUE SER TROCADO
            '-----------------------------------------------------------------------
            If glfvlBaseOutrasEmpresasAnt <> txtvlBaseOutrasEmp.Text Then
                ' Recomputed when the other-companies base differs from the value stored in
                ' glfvlBaseOutrasEmpresasAnt.
                glfVlDesconto = System.Convert.ToDouble(glfVlCalculado) * glfAliquotaDescRAT / 100
            End If

            If (CDbl(txtVlDescontoRAT.Text) > 0 And glfVlDescontoContribAnt = 0) Or glfprivez Then
                ' Once glfprivez is set it stays true here, so every later call recomputes from
                ' the gross value.
                glfprivez = True
                glfVlDescontoContribAnt = txtVlDescontoRAT.Text
                glfVlDesconto = System.Convert.ToDouble(glfVlCalculado) * glfAliquotaDescRAT / 100
            End If

            '-----------------------------------------------------------------------------
            'Se com o desconto do valor bruto existe prejuizo, zera o desconto de RAT
            '-----------------------------------------------------------------------------
            If glfVlDesconto < 0 Then
                ' A negative discount is cleared to zero and written out at once.
                glfVlDesconto = 0
                txtVlDescontoRAT.Text = VBLibrary.VB6Methods.Format6(modGPLIB.funFormataValor(glfVlDesconto, 2), "0.00", 0, 0)
                Exit Sub
            Else
                ' Limited to the remaining room only when earlier payments or other companies took
                ' part; example: gross 3000 at rate 2 gives 60, cut to 15.
                If glfVlDescontoOutrosPagto > 0 Or glfVlDescontoOutrasEmpresas > 0 Then
                    If glfVlDesconto > glfVl2 Then
                        glfVlDesconto = glfVl2
                    End If
                End If
            End If

            ' Final value written back with two decimals.
            txtVlDescontoRAT.Text = VBLibrary.VB6Methods.Format6(modGPLIB.funFormataValor(glfVlDesconto, 2), "0.00", 0, 0)

        End If

    End Sub

End Class
