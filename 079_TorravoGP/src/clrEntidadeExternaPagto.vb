' Works out the social-contribution discount for an external entity's payment and adjusts the
' payment screen for companies in the state of SC. CalculaDescContrib reads the date, sequence,
' gross INSS value and other-companies base from the form's masks, then queries the INSS table and
' the entity's other payments in the same month. It caps the discount at the contribution ceiling
' and writes the result through CalculaDescContrib_NoLimite, which then recalculates the net
' value. The ceiling, rate and maximum discount are kept in class fields between calls and are
' fetched again only while they are still zero.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6

Imports SULibrary
Imports SUControls
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUData
Imports SULibrary.SUWindows7
Imports SULibrary.SUWindowAPI

Imports System.Text

Partial Public Class clrEntidadeExternaPagto
    Inherits SULibrary.SUControlador

    Private glfProdutorRural As Object

    Private glfInIncluir As Short
    Private glfRetorno As Short
    ''' <summary>
    ''' INSS contribution ceiling; zero means not yet loaded, and it is reused by later calls once
    ''' set.
    ''' </summary>
    Private glfVlTetoINSS As Double
    ''' <summary>
    ''' Portion of the gross value that the discount rate is applied to, after capping at the
    ''' ceiling.
    ''' </summary>
    Private glfVlCalculado As Decimal

    ''' <summary>
    ''' Discount rate in percent for the payment form; zero triggers a new lookup.
    ''' </summary>
    Private glfAliquotaDescContrib As Double
    Private glfAliquotaDescRAT As Double

    Private glfAliquotaISS As Double
    Private glfAliquotaPIS As Double
    Private glfAliquotaIRPJ As Double
    Private glfAliquotaCofins As Double
    Private glfAliquotaCSLL As Double

    Private glfAliquotaOutrasEntidades As Double
    Private glfAliquotaINSS As Double
    Private glfAliquotaIRRF As Double

    Private glfDescRAT As Double
    ''' <summary>
    ''' Previous discount value, checked when deciding whether the discount must be recalculated.
    ''' </summary>
    Private glfVlDescontoContribAnt As Double
    Private glfVlBaseOutrasEmpresasAnt As Double

    Private glfVlBaseOutrasEmpresas As Double
    ''' <summary>
    ''' Largest discount allowed for the month, equal to the ceiling times the rate divided by 100.
    ''' </summary>
    Private glfVlDescontoContribMax As Double
    Private glfVlDescontoOutrasEmpresas As Double
    Private glfVlDescontoOutrosPagto As Double
    Private glfVlDesconto As Double
    ''' <summary>
    ''' Room left under the maximum discount after this entity's other payments in the month.
    ''' </summary>
    Private glfVl1 As Double
    ''' <summary>
    ''' Room left after also taking away the other-companies discount; the final discount is capped
    ''' at this value.
    ''' </summary>
    Private glfVl2 As Double
    Private glfVlBaseOutEmprOutrosPagto As Double
    ''' <summary>
    ''' Set by a call that comes from the net calculation, so that the discount is recalculated once
    ''' and the flag is then cleared.
    ''' </summary>
    Private glfPrivez As Short
    Private glfVlBrutoAnt As Double
    Private glfNrDependentesAnt As Double
    Private glfVlContribuicaoIndividualAnt As Double
    Private glfVlPensaoAnt As Double
    Private glfTpRazaoSocial As Double
    Private glfMostraGuiaTransporte As Short
    Private glfTPRzSocial As String
    Private glfLimpando As Boolean
    Private glfCdPessoa As Double
    Private glfTotalPagto As Double
    Private glfDescricaoValores() As typQualquer
    Private glfXVlBruto As Double

    Private glfTpInscricao As tpInscricao

    Private glfVlEmpresa As Double
    ''' <summary>
    ''' Set when withholdings already made reach the maximum, leaving a zero discount.
    ''' </summary>
    Private glfValorDescontoTetoLimite As Boolean
    Private glfCdFormaPagamentoAnterior As Short
    ''' <summary>
    ''' When true, the ceiling and all of the capping rules apply; when false, the gross value
    ''' itself is used as the ceiling.
    ''' </summary>
    Private glfCdFormaPagamentoPessoaFisica As Boolean
    ''' <summary>
    ''' Implementation chosen by company state in FactoryTriggerTCE_Initialize.
    ''' </summary>
    Private glfFactoryTriggerTCE As ITriggerTCE

#Region "Declarações - Campos Calculados/Consultas/Lookups (Cadastro/Grid)"
    Public WithEvents tgrDescricaoValores As SUControls.ISUGrid
    Public WithEvents mskDtPagamento As SUControls.ISUMask
    Public WithEvents msksqPagamento As SUControls.ISUMask
    Public WithEvents txtVlDescontoContrib As SUControls.ISUMask
    Public WithEvents mskvlBrutoINSS As SUControls.ISUMask
    Public WithEvents mskcdFormaPagamento As SUControls.ISUMask
    Public WithEvents mskcdEntidade As SUControls.ISUMask
    Public WithEvents txtvlBaseOutrasEmp As SUControls.ISUMask
#End Region ' REGION: Declarações - Campos Calculados/Consultas/Lookups (Cadastro/Grid)

    ''' <summary>
    ''' Only SC companies show grid column 2, at width 15; column 1 is set to 80 and then reduced by
    ''' that width, ending at 65.
    ''' </summary>
    Private Sub AjustaGridDescricaoValoresParaFENRETEC()
        Try
            If RetornaSiglaUFEmpresa() <> "SC" Then
                Return
            End If

            tgrDescricaoValores.ColumnVisible(2) = True
            tgrDescricaoValores.Column(2).Width = 15
            tgrDescricaoValores.Column(1).Width = 80
            tgrDescricaoValores.Column(1).Width -= tgrDescricaoValores.Column(2).Width

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' SC companies get the FENRETEC payment trigger and all others the generic one; either is
    ''' bound to this form through Init.
    ''' </summary>
    Private Sub FactoryTriggerTCE_Initialize()
        Try
            If RetornaSiglaUFEmpresa() = "SC" Then
                glfFactoryTriggerTCE = New clsTriggerFENRETECPagamentos()
            Else
                glfFactoryTriggerTCE = New TriggerTCE()
            End If

            glfFactoryTriggerTCE.Init(Me.Form)

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    'Rotina responsável em calcular a base de valores e alíquota para cálculo do desconto da contribuição social.
    Private Sub CalculaDescContrib(Optional ByVal parOrigemCalculaLiquido As Boolean = False)

        Dim GPEE As DAORecordset
        Dim rdoAux As DAORecordset
        Dim strSQL As StringBuilder
        Dim monVlBrutoINSS As Decimal

        strSQL = New StringBuilder

        ' With no payment date or sequence the payment cannot be identified, so nothing is
        ' calculated.
        If (Trim(mskDtPagamento.Text) = "") OrElse (Trim(msksqPagamento.Text) = "") Then
            Exit Sub
        End If

        txtVlDescontoContrib.Text = "0"
        If (Trim(txtVlDescontoContrib.Text) = "") Then
            txtVlDescontoContrib.Text = "0"
        End If

        If mskvlBrutoINSS.Text = "" Then
            monVlBrutoINSS = 0
        Else
            ' An empty gross field counts as zero.
            monVlBrutoINSS = CDec(mskvlBrutoINSS.Text)
        End If

        If (glfAliquotaDescContrib = 0) Then
            ' Val returns zero when no rate is found, so the lookup is tried again on the next
            ' call.
            glfAliquotaDescContrib = Val(BuscaDescricao("EntidadeExternaFormaPagamento", _
                                                                                    mskcdFormaPagamento.Text, _
                                                                                    "cdFormaPagamento", _
                                                                                    "vlAliquotaDescontoContribuicao", ""))
        End If

        'Código responsável em verificar o limite de desconto da contribuição social sobre o valor bruto
        'se o valor bruto for menor que o teto, deve ser calculado sobre o valor bruto, caso contrário é limitado ao teto.
        If (glfVlTetoINSS = 0) And glfCdFormaPagamentoPessoaFisica Then
            ' Takes the INSS table for the first day of the payment month and, through sqIntervalo
            ' DESC, its top bracket, whose end value is the ceiling. For example, a ceiling of
            ' 7000 with an 11% rate gives a maximum discount of 770.
            strSQL.Clear()
            strSQL.Append( _
               String.Format("SELECT TOP 1 * FROM INSS WHERE DtReferencia =#{0}# ORDER BY sqIntervalo DESC", _
                                VB6Methods.Format6(String.Format("01/{0}", VB6Methods.Format6(mskDtPagamento.Text, "mm/yyyy", 0, 0)), "mm/dd/yyyy", 0, 0)))
            ' If the query fails the pointer is reset and the fields are left as they were.
            If Not supCreateRecordset(strSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, GPEE) Then
                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                Exit Sub
            End If

            ' Without an INSS table for the month the form is cleared, because no ceiling can be
            ' applied.
            If GPEE.EOF Then
                supSMsgBox("Tabela de INSS não cadastrada.", MsgBoxStyle.Exclamation)
                GPEE.Close()
                LimpaForm()
                Exit Sub
            End If

            glfVlTetoINSS = GPEE("VlFinalIntervalo").Value
            glfVlDescontoContribMax = glfVlTetoINSS * glfAliquotaDescContrib / 100
            GPEE.Close()
        Else
            ' Outside the individual-person case the ceiling and maximum fall back to the gross
            ' value, each only while it is still zero.
            If (glfVlTetoINSS = 0) Then
                glfVlTetoINSS = CDbl(monVlBrutoINSS)
            End If
            If (glfVlDescontoContribMax = 0) Then
                glfVlDescontoContribMax = CDbl(monVlBrutoINSS) * glfAliquotaDescContrib / 100
            End If
        End If

        'Calcula valor já descontado com outras empresas e outros pagamentos.
        strSQL.Clear()
        ' Collects this entity's other payments in the same year and month, excluding the current
        ' one, which is identified by its sequence and date together.
        strSQL.Append( _
              "SELECT * FROM EntidadeExternaPagamento")
        strSQL.Append( _
              String.Format(" WHERE (cdEntidade = {0})", _
              Val(mskcdEntidade.Text)))
        strSQL.Append( _
             String.Format("   AND (Year(dtPagamento) = ""{0}"")", _
             supDuplicaAspas(Year(mskDtPagamento.Text))))
        strSQL.Append( _
             String.Format("   AND (Month(dtPagamento) = ""{0}"")", _
             supDuplicaAspas(Month(mskDtPagamento.Text))))
        strSQL.Append( _
            String.Format("   AND ((sqPagamento <> {0}) OR (dtPagamento <> #{1}#))", _
            Val(msksqPagamento.Text), VB6Methods.Format6(mskDtPagamento.Text, "mm/dd/yyyy", 0, 0)))
        If Not supCreateRecordset(strSQL.ToString, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, rdoAux) Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Sub
        End If

        ' Forces the recalculation of the discount further down when the net calculation is the
        ' caller.
        If parOrigemCalculaLiquido Then
            glfPrivez = True
        End If

        glfVlBaseOutEmprOutrosPagto = 0

        Do While Not rdoAux.EOF

            ' Each other payment adds both its other-companies base and its gross INSS value to
            ' the base already contributed.
            glfVlBaseOutEmprOutrosPagto += rdoAux("vlBaseOutrasEmpresas").Value
            glfVlBaseOutEmprOutrosPagto += rdoAux("vlBrutoInss").Value

            rdoAux.MoveNext()
        Loop
        rdoAux.Close()

        ' The base already contributed cannot be larger than the ceiling.
        If (glfVlBaseOutEmprOutrosPagto > glfVlTetoINSS) And glfCdFormaPagamentoPessoaFisica Then
            glfVlBaseOutEmprOutrosPagto = glfVlTetoINSS
        End If

        'Calcula o total de valor de desconto com outras empresas e outros pagamentos.
        glfVlDescontoOutrosPagto = (glfVlBaseOutEmprOutrosPagto * glfAliquotaDescContrib) / 100

        ' When earlier withholdings have already used up the maximum, the discount is written as
        ' zero and the steps below are skipped.
        If (glfVlDescontoOutrosPagto >= glfVlDescontoContribMax) And glfCdFormaPagamentoPessoaFisica Then
            glfVlDesconto = 0
            glfValorDescontoTetoLimite = True
            CalculaDescContrib_NoLimite(parOrigemCalculaLiquido)
            Exit Sub
        End If

        'Calcula o valor do desconto no máximo permitido que ainda pode ser descontado da contribuição social com os outros pagamentos e outras empresas.
        glfVl1 = glfVlDescontoContribMax - glfVlDescontoOutrosPagto

        'Pega a base de cálculo das outras empresas
        If (txtvlBaseOutrasEmp.Text <> "") Then
            ' An empty field is written back as zero so later CDbl calls on it get a number.
            glfVlBaseOutrasEmpresas = CDbl(txtvlBaseOutrasEmp.Text)
        Else
            txtvlBaseOutrasEmp.Text = "0"
            glfVlBaseOutrasEmpresas = 0
        End If

        If glfCdFormaPagamentoPessoaFisica AndAlso glfVlBaseOutrasEmpresas > glfVlTetoINSS Then
            glfVlBaseOutrasEmpresas = glfVlTetoINSS
        End If

        'Calcula o desconto das outras empresas.
        glfVlDescontoOutrasEmpresas = (glfVlBaseOutrasEmpresas * glfAliquotaDescContrib) / 100

        ' The same check is made again with the other-companies discount added.
        If ((glfVlDescontoOutrosPagto + glfVlDescontoOutrasEmpresas) >= glfVlDescontoContribMax) And glfCdFormaPagamentoPessoaFisica Then
            glfVlDesconto = 0
            glfValorDescontoTetoLimite = True
            CalculaDescContrib_NoLimite(parOrigemCalculaLiquido)
            Exit Sub
        End If

        'Calcula o novo limite de desconto para ser ajustado no cálculo.
        glfVl2 = glfVl1 - glfVlDescontoOutrasEmpresas

        'Neste ponto verificar as regras para identificar o Máximo e os Valores para calculo.
        glfVlCalculado = monVlBrutoINSS

        ' Limits the base to the ceiling, or to the room left under it. For example, with a
        ' ceiling of 7000, 5000 already contributed and a gross of 3000, the base becomes 2000,
        ' which at 11% gives 220.
        If glfCdFormaPagamentoPessoaFisica Then
            If (glfVlCalculado > CDbl(glfVlTetoINSS)) Then
                glfVlCalculado = CDec(glfVlTetoINSS)
            ElseIf (glfVlCalculado <= CDbl(glfVlTetoINSS)) Then
                If (glfVlBaseOutEmprOutrosPagto + glfVlCalculado) >= CDbl(glfVlTetoINSS) Then
                    glfVlCalculado = CDec(glfVlTetoINSS - glfVlBaseOutEmprOutrosPagto)
                End If
            Else
                'Caso não enquadre enumerar o calculado com o valor do máximo.
                glfVlCalculado = CDec(glfVlTetoINSS)
            End If
        End If

        'se o valor do INSS já vem calculado, apenas exibe.
        glfVlDesconto = CDbl(txtVlDescontoContrib.Text)

        ' The discount is recalculated when the other-companies base differs from its previous
        ' value.
        If glfVlBaseOutrasEmpresasAnt <> CDbl(txtvlBaseOutrasEmp.Text) Then
            glfVlDesconto = (glfVlCalculado * glfAliquotaDescContrib) / 100
        End If

        ' Under Option Strict Off the text is compared as a number. glfPrivez is cleared here, so
        ' a forced recalculation happens only once per call from the net calculation.
        If ((txtVlDescontoContrib.Text > 0) And (glfVlDescontoContribAnt = 0)) Or glfPrivez Then
            glfPrivez = False
            glfVlDescontoContribAnt = CDbl(txtVlDescontoContrib.Text)
            glfVlDesconto = (glfVlCalculado * glfAliquotaDescContrib) / 100
        End If

        ' A negative discount is written as zero.
        If (glfVlDesconto < 0) Then
            glfVlDesconto = 0
            CalculaDescContrib_NoLimite(parOrigemCalculaLiquido)
            Exit Sub
        End If

        ' After truncating to two decimals, the discount is cut to glfVl2 when, together with
        ' other payments, it would go past the monthly maximum.
        If (glfVlDescontoOutrosPagto > 0 Or glfVlDescontoOutrasEmpresas > 0) And glfCdFormaPagamentoPessoaFisica Then
            glfVlDesconto = TruncaDecimal(glfVlDesconto, 2)
            If ((glfVlDesconto + glfVlDescontoOutrosPagto) > (glfVlTetoINSS * glfAliquotaDescContrib) / 100) Or (glfVlDesconto > glfVl2 And glfVl2 > 0) Then
                glfVlDesconto = glfVl2
            End If
        End If

        CalculaDescContrib_NoLimite(parOrigemCalculaLiquido)

    End Sub


    ''' <summary>
    ''' Writes the final discount as a non-negative value truncated to two decimals. calculaLiquido
    ''' is skipped when the caller is the net calculation, so the net value is not recalculated from
    ''' inside its own calculation.
    ''' </summary>
    Private Sub CalculaDescContrib_NoLimite(parOrigemCalculaLiquido As Boolean)

        If (glfVlDesconto < 0) Then
            glfVlDesconto = glfVlDesconto * -1
        End If

        txtVlDescontoContrib.Text = CStr(TruncaDecimal(glfVlDesconto, 2))

        If Not parOrigemCalculaLiquido Then
            calculaLiquido()
        End If

    End Sub


End Class
