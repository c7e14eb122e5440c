' Computes the contribution discount for an external entity's payment from its INSS base and
' writes it, truncated to two decimals, into the discount field. CalculaDescContrib reads the
' payment date, sequence, gross INSS value and other-company base from the mask controls. It takes
' the rate and the INSS ceiling into fields that last between calls, and subtracts what the
' entity's other payments in the same month already used. SaidaNoLimite then writes the final
' value. The rate, ceiling and maximum discount are only reloaded while they are zero.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrEntidadeExternaPagtoDirf
    Inherits SUControlador


    Private snpCategoriaTrabalhador As VBLibrary.DAORecordset

    Private snpEntidadeFormaPgto As VBLibrary.DAORecordset

    Private glfInIncluir As Short

    Private glfRetorno As Short
    Private snpPagamento As DAORecordset
    ''' <summary>
    ''' Holds the INSS table lookup; it is closed as soon as the ceiling has been read.
    ''' </summary>
    Private snpINSS As DAORecordset
    ''' <summary>
    ''' INSS ceiling for the payment month; for non-individual payment forms it falls back to the
    ''' gross INSS value of the first calculation.
    ''' </summary>
    Private glfVlTetoINSS As Double
    ''' <summary>
    ''' Base actually subject to the discount after the ceiling and the other payments are taken
    ''' off.
    ''' </summary>
    Private glfVlCalculado As Decimal

    ''' <summary>
    ''' Only the contribution-discount rate is used here; it is a percentage and is fetched once per
    ''' payment form while it is zero.
    ''' </summary>
    Dim glfAliquotaDescContrib As Double, glfAliquotaDescRAT As Double,
        glfAliquotaISS As Double, glfAliquotaPIS As Double, glfAliquotaIRPJ As Double, glfAliquotaCofins As Double, glfAliquotaCSLL As Double, glfAliquotaOutrasEntidades As Double,
        glfAliquotaINSS As Double, glfAliquotaIRRF As Double
    Private glfDescRAT As Double
    Private glfVlDescontoContribAnt As Double
    Private glfvlBaseOutrasEmpresasAnt As Double
    Private glfvlBaseOutrasEmpresas As Double
    ''' <summary>
    ''' Largest discount allowed for the month, ceiling times rate divided by 100.
    ''' </summary>
    Private glfVlDescontoContribMax As Double
    ''' <summary>
    ''' Discount already covered by the base declared for other companies.
    ''' </summary>
    Private glfVlDescontoOutrasEmpresas As Double
    ''' <summary>
    ''' Discount already covered by the entity's other payments in the same month.
    ''' </summary>
    Private glfVlDescontoOutrosPagto As Double
    Private glfVlDesconto As Double
    ''' <summary>
    ''' Room left under the maximum after other payments; glfVl2 then also takes off the
    ''' other-company share.
    ''' </summary>
    Private glfVl1 As Double
    Private glfVl2 As Double
    Private glfVl3 As Double
    Private glfvlBaseOutEmprOutrosPagto As Double
    ''' <summary>
    ''' Used as a flag: set when the call comes from the net calculation, so that the discount is
    ''' recomputed from the base.
    ''' </summary>
    Private glfprivez As Short
    Private glfvlBrutoAnt As Double, glfnrDependentesAnt As Double, glfvlContribuicaoIndividualAnt As Double, glfvlPensaoAnt As Double
    Private glfTpRazaoSocial As Double
    Private glfMostraGuiaTransporte As Short
    Private glfLimpando As Boolean
    Private glfcdpessoa As Double
    Private glfTotalPagto As Double
    Private glfDescricaoValores() As typQualquer

    Private snpDescPagto As VBLibrary.DAORecordset
    Private glfX As Short
    Private glfxVlBruto As Double
    Private glfVlEmpresa As Double
    ''' <summary>
    ''' Set when the monthly maximum is already used up and the discount is forced to zero.
    ''' </summary>
    Private glfValorDescontoTetoLimite As Boolean
    Private glbcdFormaPagamentoAnterior As Short
    ''' <summary>
    ''' True for individual payment forms; only then do the ceiling caps and the limit exits apply.
    ''' </summary>
    Private glbcdFormaPagamentoPessoaFisica As Boolean

    Public WithEvents mskDtPagamento As SUControls.ISUMask
    Public WithEvents msksqPagamento As SUControls.ISUMask
    Public WithEvents txtVlDescontoContrib As SUControls.ISUMask
    Public WithEvents mskvlBrutoINSS As SUControls.ISUMask
    Public WithEvents mskcdFormaPagamento As SUControls.ISUMask
    Public WithEvents mskcdEntidade As SUControls.ISUMask
    Public WithEvents txtvlBaseOutrasEmp As SUControls.ISUMask


    ''' <summary>
    ''' The flow is: load the rate and ceiling, sum this month's other payments, and exit early with
    ''' zero if they exhaust the maximum. Otherwise it caps this payment's base and derives the
    ''' discount. Example with ceiling 1000 and rate 11: the maximum is 110. Other payments of 600
    ''' give 66, so glfVl1 = glfVl2 = 44. A gross of 700 is cut to 1000 - 600 = 400, and with
    ''' glfprivez set the discount is 44. Since 44 + 66 does not exceed 110, 44.00 is written.
    ''' </summary>
    Private Sub CalculaDescContrib(Optional ByVal parOrigemCalculaLiquido As Boolean = False)

        Dim rs As DAORecordset
        'Calcula o Desc Contrib. Baseado no INSS
        Dim vlBrutoINSS As Decimal

        'Ao alterar Data de Pagto, Seq ou Vl de Contribuição Recalcula o Valor da Contribuição.
        If Trim(Me.mskDtPagamento.Text) = "" Or Trim(Me.msksqPagamento.Text) = "" Then
            ' Both date and sequence are needed: the INSS month and the query that excludes this
            ' payment depend on them.
            Exit Sub
        End If


        'Calcula o desconto para verificar se o valor da contribuição já foi fechado
        Me.txtVlDescontoContrib.Text = "0"
        If Trim(Me.txtVlDescontoContrib.Text) = "" Then
            Me.txtVlDescontoContrib.Text = "0"
        End If

        If CStr(Me.mskvlBrutoINSS.Text) = "" Then
            vlBrutoINSS = 0
        Else
            vlBrutoINSS = mskvlBrutoINSS.Text
        End If

        If glfAliquotaDescContrib = 0 Then
            glfAliquotaDescContrib = Val(BuscaDescricao("EntidadeExternaFormaPagamento", CStr(Me.mskcdFormaPagamento.Text), "cdFormaPagamento",
                                                    "vlAliquotaDescontoContribuicao", ""))
        End If


        If glfVlTetoINSS = 0 And glbcdFormaPagamentoPessoaFisica = True Then

            ' The payment's month and year are turned into the first day of that month in
            ' mm/dd/yyyy, to match the INSS reference date. The highest interval's final value is
            ' taken as the ceiling.
            If Not supCreateRecordset(String.Format("SELECT TOP 1 *
                         FROM INSS 
                        WHERE DtReferencia =#{0}# 
                     ORDER BY sqIntervalo DESC", VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0),
                                                                       "mm/dd/yyyy", 0, 0)),
                      0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.csSOMENTELEITURA, glbPlataforma, snpINSS) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If
            ' With no INSS table for the month, the form is cleared and nothing is calculated.
            If snpINSS.EOF Then
                Call supSMsgBox("Tabela de INSS não cadastrada.", MsgBoxStyle.Exclamation)
                snpINSS.Close()
                LimpaForm()
                Exit Sub
            End If
            glfVlTetoINSS = snpINSS("VlFinalIntervalo").Value
            glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
            snpINSS.Close()
        Else
            ' Without a ceiling table, the current gross value acts as both the ceiling and the
            ' basis of the maximum discount.
            If glfVlTetoINSS = 0 Then
                glfVlTetoINSS = vlBrutoINSS
            End If
            If glfVlDescontoContribMax = 0 Then
                glfVlDescontoContribMax = vlBrutoINSS * glfAliquotaDescContrib / 100
            End If
        End If

        ' Picks the entity's payments in the same year and month. The sequence-or-date test leaves
        ' out only the record being edited.
        If Not supCreateRecordset(String.Format("SELECT * 
                     FROM ENTIDADEEXTERNAPAGAMENTOOUTROS
                    WHERE (cdEntidade         =   {0})
                      AND (YEAR(dtPagamento)  = ""{1}"")
                      AND (MONTH(dtPagamento) = ""{2}"")
                      AND ((sqPagamento       <>  {3}) OR (dtPagamento <> #{4}#))",
                    Val(Me.mskcdEntidade.Text),
                    supDuplicaAspas(Year(CDate(Me.mskDtPagamento.Text))),
                    supDuplicaAspas(Month(CDate(Me.mskDtPagamento.Text))),
                    Val(Me.msksqPagamento.Text),
                    VB6Methods.Format6(Me.mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC,
                   TipoRecordset.csSOMENTELEITURA, glbPlataforma, rs) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If
        If parOrigemCalculaLiquido Then
            glfprivez = True
        End If


        'Alterado em 24/02/2005, inclusão do valor do desconto de contribuição sobre o valor de INSS "Outros".
        glfvlBaseOutEmprOutrosPagto = 0
        Do While rs.EOF = False

            ' Both the other-company base and the gross INSS of each other payment count toward
            ' the monthly ceiling.
            glfvlBaseOutEmprOutrosPagto = glfvlBaseOutEmprOutrosPagto + rs("vlBaseOutrasEmpresas").Value

            glfvlBaseOutEmprOutrosPagto = glfvlBaseOutEmprOutrosPagto + rs("vlBrutoInss").Value
            rs.MoveNext()
        Loop
        rs.Close()
        ' For individuals, the summed bases cannot go past the ceiling, so their discount is at
        ' most the maximum.
        If glfvlBaseOutEmprOutrosPagto > glfVlTetoINSS And glbcdFormaPagamentoPessoaFisica = True Then
            glfvlBaseOutEmprOutrosPagto = glfVlTetoINSS
        End If
        glfVlDescontoOutrosPagto = glfvlBaseOutEmprOutrosPagto * glfAliquotaDescContrib / 100
        ' If other payments already reach the maximum, this payment gets a zero discount.
        If glfVlDescontoOutrosPagto >= glfVlDescontoContribMax And glbcdFormaPagamentoPessoaFisica = True Then
            glfVlDesconto = 0
            glfValorDescontoTetoLimite = True
            Call SaidaNoLimite()
            Exit Sub
        End If

        'Alterado em 24/02/2005, inclusão do valor do desconto de contribuição sobre o valor de INSS "Outros".
        glfVl1 = glfVlDescontoContribMax - glfVlDescontoOutrosPagto

        ' An empty other-company field is written back as "0", so later numeric comparisons
        ' against the text work.
        If Me.txtvlBaseOutrasEmp.Text <> "" Then
            glfvlBaseOutrasEmpresas = Me.txtvlBaseOutrasEmp.Text
        Else
            Me.txtvlBaseOutrasEmp.Text = "0"
            glfvlBaseOutrasEmpresas = 0
        End If
        If glbcdFormaPagamentoPessoaFisica = True Then
            If glfvlBaseOutrasEmpresas > glfVlTetoINSS Then
                glfvlBaseOutrasEmpresas = glfVlTetoINSS
            End If
        End If
        glfVlDescontoOutrasEmpresas = glfvlBaseOutrasEmpresas * glfAliquotaDescContrib / 100
        ' The other payments and the other-company base together may also use up the whole
        ' maximum.
        If (glfVlDescontoOutrosPagto + glfVlDescontoOutrasEmpresas) >= glfVlDescontoContribMax And glbcdFormaPagamentoPessoaFisica = True Then
            glfVlDesconto = 0
            glfValorDescontoTetoLimite = True
            Call SaidaNoLimite()
            Exit Sub

        End If
        'Alterado em 24/02/2005, inclusão do valor do desconto de contribuição sobre o valor de INSS "Outros".
        glfVl2 = glfVl1 - glfVlDescontoOutrasEmpresas

        glfVlCalculado = vlBrutoINSS

        If glbcdFormaPagamentoPessoaFisica = True Then

            ' The base is capped at the ceiling. If it fits, it is further cut so that, added to
            ' the other payments, it does not pass the ceiling.
            If CDbl(glfVlCalculado) > glfVlTetoINSS Then
                glfVlCalculado = glfVlTetoINSS
            ElseIf CDbl(glfVlCalculado) <= glfVlTetoINSS Then
                If (glfvlBaseOutEmprOutrosPagto + CDbl(glfVlCalculado) >= glfVlTetoINSS) Then
                    'soma da Base de Outras Empresas, Outros Pagamentos > Tabela INSS
                    glfVlCalculado = glfVlTetoINSS - glfvlBaseOutEmprOutrosPagto
                End If
            Else
                glfVlCalculado = glfVlTetoINSS
            End If

        End If

        ' The discount starts from the field's current text. It is recomputed from the capped base
        ' only when the other-company base changed or one of the conditions below holds.
        glfVlDesconto = Me.txtVlDescontoContrib.Text
        ' O - Próx. Desconto >= 0 Ou
        ' 1 - if value FALSE
        ' 1 - mudar BASE p/ Outras Empresa OU Calculado sofre a verificação

        If glfvlBaseOutrasEmpresasAnt <> Me.txtvlBaseOutrasEmp.Text Then
            glfVlDesconto = glfVlCalculado * glfAliquotaDescContrib / 100
        End If
        'Quando o valor de contribuição for informado então, zerar o primeiro valor de contribuição
        If (CDbl(Me.txtVlDescontoContrib.Text) > 0 And glfVlDescontoContribAnt = 0) Or glfprivez Then
            glfprivez = 0
            glfVlDescontoContribAnt = Me.txtVlDescontoContrib.Text
            glfVlDesconto = glfVlCalculado * glfAliquotaDescContrib / 100
        End If

        ' 2 - if value TRUE
        If glfVlDesconto < 0 Then
            glfVlDesconto = 0
            Call SaidaNoLimite()
            Exit Sub
        End If
        ' 1 - Se houve desc. Contrib Outro Pagto
        ' 2 - Se houve desc. Contrib INSS p/ Outras Empresas
        If (glfVlDescontoOutrosPagto > 0 Or glfVlDescontoOutrasEmpresas > 0) And glbcdFormaPagamentoPessoaFisica = True Then
            ' 1 - Valor truncado é inferior p/ 2 casas decimais
            glfVlDesconto = TruncaDecimal(glfVlDesconto, 2)
            ' 2 - Se Desc. próximo >= Desc. MAX. OU
            '     Se Desc. próximo > Desc. Outro Pagto.
            '     Pegar o Calculo anterior até 1 centavo 3 casas decimais que estiver abaixo de 1 casa - Desprezar FLOAT
            If (glfVlDesconto + glfVlDescontoOutrosPagto) > (glfVlTetoINSS * glfAliquotaDescContrib / 100) Or (glfVlDesconto > glfVl2 And glfVl2 > 0) Then
                'Saída pelo limite do teto.
                glfVlDesconto = glfVl2
            End If

        End If
        Call SaidaNoLimite()

    End Sub

    ''' <summary>
    ''' Writes the discount to the field as a non-negative value truncated, not rounded, to two
    ''' decimals.
    ''' </summary>
    Private Sub SaidaNoLimite()
        If glfVlDesconto < 0 Then
            glfVlDesconto = glfVlDesconto * (-1)
        End If
        Me.txtVlDescontoContrib.Text = TruncaDecimal(glfVlDesconto, 2)
    End Sub


End Class
