' Computes the RAT contribution discount for an external entity's payment and writes it into
' txtVlDescontoRAT, after which CalculaDescContrib runs the dependent calculation. The rate, the
' INSS ceiling and the maximum discount are cached in shared glf fields, so they are fetched only
' while still zero and carry over between calls. The discount already used by the entity's other
' payments in the same month is subtracted from the maximum first, and then the discount for
' manually entered other-employer bases. For individual payment forms, any base above the ceiling
' is clipped to it.
Imports System.Text
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagto
    Inherits SUControlador

    ''' <summary>
    ''' Holds the RAT discount shown to the user; it is read back as a manual value and overwritten
    ''' with the calculated result.
    ''' </summary>
    Public WithEvents txtVlDescontoRAT As ISUMask

    ''' <summary>
    ''' parOrigemCalculaLiquido is only passed on to CalculaDescContrib through
    ''' CalculaDescContribRAT_NoLimiteRAT.
    ''' </summary>
    Private Sub CalculaDescContribRAT(Optional ByVal parOrigemCalculaLiquido As Boolean = False)
        Dim rsReg As DAORecordset
        Dim rsVl As DAORecordset
        Dim strSql As New StringBuilder()
        Dim strdata As String

        ' Nothing is calculated until both the payment date and the payment sequence are filled
        ' in.
        If Trim(mskDtPagamento.Text) <> "" And Trim(msksqPagamento.Text) <> "" Then
            If glfAliquotaDescRAT = 0 Then
                glfAliquotaDescRAT = Val(BuscaDescricao("EntidadeExternaFormaPagamento", mskcdFormaPagamento.Text, "cdFormaPagamento", "vlAliquotaRat", ""))
            End If

            ' A ceiling is read from the INSS table only for individual payment forms, and only
            ' once, while glfVlTetoINSS is still zero.
            If glfVlTetoINSS = 0 And glfCdFormaPagamentoPessoaFisica Then
                strSql.Clear()
                ' Builds the first day of the payment's month in mm/dd/yyyy form for the # date
                ' literal.
                strdata = VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)
                strSql.Append("SELECT TOP 1 * FROM INSS WHERE DtReferencia = #" & strdata & "#")
                strSql.Append(" ORDER BY sqIntervalo DESC")

                If Not supCreateRecordset(strSql.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, SULibrary.modSUSQL.glbPlataforma, rsReg) Then
                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Exit Sub
                End If

                ' Without a table row for that month, the form is cleared and no discount is set.
                If rsReg.EOF Then
                    supSMsgBox("Tabela de INSS não cadastrada.", 48 + 0)
                    rsReg.Close()
                    Call LimpaForm()
                    Exit Sub
                End If

                ' With intervals sorted by sqIntervalo descending, the first row's final value is
                ' the ceiling. For example, a ceiling of 1000 at a rate of 2 gives a maximum
                ' discount of 20.
                glfVlTetoINSS = rsReg("VlFinalIntervalo").Value
                glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescRAT / 100

                rsReg.Close()
            Else
                ' Otherwise the gross INSS value itself becomes the ceiling, or zero when it is
                ' blank.
                If Trim(mskvlBrutoINSS.Text) = "" Then
                    glfVlTetoINSS = 0
                Else
                    If glfVlTetoINSS = 0 Then
                        glfVlTetoINSS = mskvlBrutoINSS.Text
                    End If
                End If
                If glfVlDescontoContribMax = 0 Then
                    glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescRAT / 100
                End If
            End If

            strSql.Clear()
            strSql.Append("SELECT * FROM EntidadeExternaPagamento WHERE cdEntidade = " & Val(mskcdEntidade.Text))
            strdata = VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0)

            ' Selects the entity's other payments from the first of the month up to the payment
            ' date, excluding the current sequence.
            strSql.Append(" AND (dtPagamento between #" & strdata & "#")
            strdata = VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)

            strSql.Append(" AND #" & strdata & "#)")

            strSql.Append(" AND sqPagamento <> " & Val(msksqPagamento.Text))

            If Not supCreateRecordset(strSql.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, SULibrary.modSUSQL.glbPlataforma, rsVl) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            glfVlBaseOutEmprOutrosPagto = 0

            While Not (rsVl.EOF)
                ' Both the other-employer base and the gross INSS base of each earlier payment
                ' count toward the used base.
                glfVlBaseOutEmprOutrosPagto += rsVl("vlBaseOutrasEmpresas").Value
                glfVlBaseOutEmprOutrosPagto += rsVl("vlBrutoInss").Value

                rsVl.MoveNext()
            End While
            rsVl.Close()

            If glfVlBaseOutEmprOutrosPagto > glfVlTetoINSS And glfCdFormaPagamentoPessoaFisica Then
                glfVlBaseOutEmprOutrosPagto = glfVlTetoINSS
            End If

            'Desconto de outros pagamentos feitos para a entidade externa
            glfVlDescontoOutrosPagto = glfVlBaseOutEmprOutrosPagto * glfAliquotaDescRAT / 100

            'Caso o total de RAT de outros pagamentos exceda o limite do desconto, 
            'obriga colocar o o valor total do desconto na entidade externa
            If Not glfVlDescontoOutrosPagto < glfVlDescontoContribMax And glfCdFormaPagamentoPessoaFisica Then
                ' When earlier payments already reach the maximum, no further discount is allowed
                ' and zero is written out.
                glfVlDesconto = 0
                CalculaDescContribRAT_NoLimiteRAT(parOrigemCalculaLiquido)
                Exit Sub
            End If

            ' Remaining room, e.g. 20 minus 600 × 2 / 100 = 20 − 12 = 8.
            glfVl1 = glfVlDescontoContribMax - glfVlDescontoOutrosPagto

            'Desconto de outras empresas em que não foi informado o valor no INSS
            glfVlBaseOutrasEmpresas = CType(txtvlBaseOutrasEmp.Text, Double)

            If glfCdFormaPagamentoPessoaFisica Then
                If glfVlBaseOutrasEmpresas > glfVlTetoINSS Then
                    glfVlBaseOutrasEmpresas = glfVlTetoINSS
                End If
            End If

            ' For example, an other-employer base of 300 gives 6; 12 + 6 = 18 is below 20, so the
            ' calculation continues.
            glfVlDescontoOutrasEmpresas = glfVlBaseOutrasEmpresas * glfAliquotaDescRAT / 100

            'Caso o total de RAT de outras empresas e pagamentos exceda o limite do desconto, 
            'obriga colocar o o valor total do desconto na entidade externa
            If Not (glfVlDescontoOutrosPagto + glfVlDescontoOutrasEmpresas) < glfVlDescontoContribMax And glfCdFormaPagamentoPessoaFisica Then
                glfVlDesconto = 0
                CalculaDescContribRAT_NoLimiteRAT(parOrigemCalculaLiquido)
                Exit Sub
            End If

            ' Room left after both deductions: 8 − 6 = 2.
            glfVl2 = glfVl1 - glfVlDescontoOutrasEmpresas

            glfVlCalculado = CDbl(TrataNulo(mskvlBrutoINSS.Text, "V"))
            If glfVlCalculado > glfVlTetoINSS And glfCdFormaPagamentoPessoaFisica Then
                glfVlCalculado = glfVlTetoINSS
            End If

            ' Starts from the value already in the field, so a manual entry is kept unless one of
            ' the conditions below recalculates it.
            glfVlDesconto = CType(txtVlDescontoRAT.Text, Double)

            ' A change in the other-employer base since the previous value forces recalculation
            ' from the capped gross base.
            If glfVlBaseOutrasEmpresasAnt <> CType(txtvlBaseOutrasEmp.Text, Double) Then
                glfVlDesconto = glfVlCalculado * glfAliquotaDescRAT / 100
            End If
            ' And binds tighter than Or, so once glfPrivez is set, every later call recalculates.
            If CType(txtVlDescontoRAT.Text, Double) > 0 And glfVlDescontoContribAnt = 0 Or glfPrivez Then
                glfPrivez = True
                glfVlDescontoContribAnt = txtVlDescontoRAT.Text
                glfVlDesconto = glfVlCalculado * glfAliquotaDescRAT / 100
            End If

            'Processo não pode primeiro usar o limite de outras empresas que foram
            'inseridas de forma manual pelo usuário, deve-se usar primeiro o limite
            'utilizado em outros pagamentos da entidade externa para depois rratear
            'com as outras empresas.

            If glfVlDesconto < 0 Then
                ' Negative results are written out as zero, and execution then continues to the
                ' cap and the final call below.
                glfVlDesconto = 0
                CalculaDescContribRAT_NoLimiteRAT(parOrigemCalculaLiquido)
            End If

            ' The cap applies only when other discounts exist; e.g. a calculated 10 becomes 2.
            If (glfVlDescontoOutrosPagto > 0 Or glfVlDescontoOutrasEmpresas > 0) Then
                If glfVlDesconto > glfVl2 Then
                    glfVlDesconto = glfVl2
                End If
            End If

            CalculaDescContribRAT_NoLimiteRAT(parOrigemCalculaLiquido)

        End If

    End Sub
    Private Sub CalculaDescContribRAT_NoLimiteRAT(ByVal parOrigemCalculaLiquido As Boolean)

        ' Rounds to two decimals before formatting, so CalculaDescContrib reads the value shown.
        txtVlDescontoRAT.Text = VB6Methods.Format6(funFormataValor(glfVlDesconto, 2), "0.00", 0, 0)

        CalculaDescContrib(parOrigemCalculaLiquido)

    End Sub

End Class
