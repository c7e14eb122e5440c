' Builds debt-report figures for an external consumer and answers single-value queries on report
' lines. funMontaContainerIA runs GerarRelatorio into a scratch container and copies each numbered
' line into clsContainerIA with period columns chosen by the month span. It then appends six
' subtotal rows and hands the result back as an ADO recordset. The ObterValor properties share
' funRetornaValor, which sums the requested lines in one column of glfclsDividaConsolidada, or a
' passed container, and picks that column from the period index and glfImprimeSemestral. That flag
' and that container must be set before the properties are read.
Imports System.ComponentModel
Imports SULibrary
Imports VBLibrary
Imports CP.Geral

<System.Runtime.InteropServices.ProgId("CPRel.clsSICONFI_RGF_ANEXO02")>
<VBLibrary.VB6Annotation(GlobalClass:=True)>
<VBLibrary.VB6Object("CPRel.clsSICONFI_RGF_ANEXO02")>
Partial Public Class clsSICONFI_RGF_ANEXO02
    Private objIAGlobals As New clsIAGlobals
    ''' <summary>
    ''' Comma-style list of UG codes. funMontaContainerIA builds its own local list instead of
    ''' reading this field.
    ''' </summary>
    Private glfUGRPPS As String = ""
    Private glfCdUG As Short
    Private glfDtMesFinal As Short
    Private glfDtMesInicial As Short
    ''' <summary>
    ''' When True, funRetornaValor reads the semester columns for period indexes 2 and 3 instead of
    ''' the four-month ones.
    ''' </summary>
    Private glfImprimeSemestral As Boolean
    Private glfImprimeBimestral As Boolean
    Private glfGeracaoRelatorio As Boolean
    Private glfQuadroXLS As Short
    Private glfCdRelatorio As Short
    Private glfMilhares As Boolean
    Private glfDSUnidadeGestora As String = ""
    Private glfQuadrimestre As Short
    Private glfLocMilhares As Short
    Private glfVlCalculo As Decimal
    Private locParentesesAberto As String = ""
    Private locParentesesFechado As String = ""
    Private glfContadorLinha As Short
    Private glfDsComentario1 As String = ""
    Private glfDsComentario2 As String = ""
    Private glfDsComentario3 As String = ""
    Private glfNrSaltoLinhas As Short
    Private glfIdImprimeRodape As String = ""
    ''' <summary>
    ''' Default source for funRetornaValor when no container is passed. Every ObterValor property
    ''' depends on it, so it must hold the report lines before any of them is read.
    ''' </summary>
    Private glfclsDividaConsolidada As clsContainer
    Private glfClsDetalhamentoDividaContratual As clsContainer
    Private glfDivergenciasRCL As clsContainer
    ''' <summary>
    ''' Set to True by funMontaContainerIA just before it calls GerarRelatorio. Nothing here sets it
    ''' back to False.
    ''' </summary>
    Private glfEhSistemaIARO As Boolean = False
    ''' <summary>
    ''' Fixed-length string of 19 characters, padded or cut to that width on assignment.
    ''' </summary>
    Private locMascara As New VBLibrary.VB6FixedString(19)
    ''' <summary>
    ''' Working containers kept at class level so they live across calls within one report run.
    ''' </summary>
    Private clsRREOAnexo03_Receitas As New SULibrary.clsContainer
    Private clsRREOAnexo03_Deducoes As New SULibrary.clsContainer
    Private clsDivergenciasRCL As clsContainer
    Private glfVlReceitaAno As Decimal
    Private glfVlReceitaAnterior As Decimal
    Private glfvlTransfObrigEmendasIndividuaisExercicioAnterior As Decimal
    Private glfvlTransfObrigEmendasIndividuais1 As Decimal
    Private glfvlTransfObrigEmendasIndividuais2 As Decimal
    Private glfvlTransfObrigEmendasIndividuais3 As Decimal

    ''' <summary>
    ''' Level structure table. It is a dynamic array, so it must be dimensioned before it is
    ''' indexed.
    ''' </summary>
    Private tabEstrutura() As typEstruturaNiveis

#Region "CONSTANTES"
    ''' <summary>
    ''' PODER_TODOS, NIVEL_TODOS and TIPO_TODOS all hold the same value, 99.
    ''' </summary>
    Private Const PODER_TODOS As Short = 99
    Private Const NIVEL_TODOS As Short = 99
    Private Const TIPO_TODOS As Short = 99
    Private Const NATUREZA_D As Short = 1
    Private Const NATUREZA_C As Short = 2
    Private Const ANALITICA As Boolean = True
    Private Const SINTETICA As Boolean = False
    Private Const USAR_UG_RPPS As Boolean = True

#End Region

    ''' <summary>
    ''' Level numbers per report block, kept as class state between the steps of a run.
    ''' </summary>
    Private glfNivel_DividaConsolidada As Short
    Private glfNivel_LimiteSenado As Short
    Private glfNivel_LimiteAlerta As Short
    Private glfNivel_DividaContratual As Short
    Private glfNivel_OutrosValores As Short
    Private glfNivel_RegimePrevidenciario As Short

    Private locLinhaXLS As Integer
    Private locMascaraXLS As Short
    Private locFonteXLS As Short

    ''' <summary>
    ''' Output container for funMontaContainerIA. It is created at the start of each call and
    ''' cleared to Nothing once the recordset is built, so it holds data only while that method
    ''' runs.
    ''' </summary>
    Private clsContainerIA As SULibrary.clsContainer

    ''' <summary>
    ''' Returns an ADO recordset with one row per numbered report line, plus the subtotal rows 21,
    ''' 23, 24, 28, 31 and 40. Both month arguments are month numbers, and their span decides the
    ''' column layout.
    ''' </summary>
    Public Function funMontaContainerIA(pardtMesInicial As Short,
                                     pardtMesFinal As Short) As Object

        Dim locclsContainerIA As New SULibrary.clsContainer

        Dim glfGeracao As String = ""
        Dim locGeraBimestral As Boolean = False
        ' This local shadows the class field of the same name, so the field keeps its value when
        ' the period is worked out here.
        Dim glfQuadrimestre As Short


        ' A five-month span ending in June or December selects semester columns. For months 1 to
        ' 6: 6 − 1 = 5 and the final month is 6, so the flag is True. For 1 to 4 the span is 3 and
        ' the flag stays False.
        If pardtMesFinal - pardtMesInicial = 5 And (pardtMesFinal = 6 Or pardtMesFinal = 12) Then locGeraBimestral = True

        ' Four-month spans map to period 1, 2 or 3 by final month: 4 gives 1, 8 gives 2, anything
        ' else 3. Any other span gives 4 if it ends in June and 5 otherwise, so 1 to 6 gives 4 and
        ' 1 to 12 gives 5.
        If pardtMesFinal - pardtMesInicial = 3 Then
            Select Case pardtMesFinal
                Case 4
                    glfQuadrimestre = 1
                Case 8
                    glfQuadrimestre = 2
                Case Else
                    glfQuadrimestre = 3
            End Select
        Else
            If pardtMesFinal = 6 Then
                glfQuadrimestre = 4
            Else
                glfQuadrimestre = 5
            End If
        End If


        glfGeracao = funRetornaUGsRPPS()

        ' An empty UG list is replaced with "0", so GerarRelatorio always receives a non-empty
        ' list.
        If VB6Methods.Len6(glfGeracao) <= 0 Then
            glfGeracao = "0"
        End If

        clsContainerIA = New SULibrary.clsContainer

        ' Linha is the only text field. The other six are currency columns, filled from the report
        ' container or from the subtotal arrays.
        clsContainerIA.AddField("Linha", SULibrary.enuContainerDataType.adFCString)
        clsContainerIA.AddField("dclSaldoExercAnterior", SULibrary.enuContainerDataType.adFCCurrency)
        clsContainerIA.AddField("dclSaldoExerc1", SULibrary.enuContainerDataType.adFCCurrency)
        clsContainerIA.AddField("dclSaldoExerc2", SULibrary.enuContainerDataType.adFCCurrency)
        clsContainerIA.AddField("dclSaldoExerc3", SULibrary.enuContainerDataType.adFCCurrency)
        clsContainerIA.AddField("dclValorUnico", SULibrary.enuContainerDataType.adFCCurrency)
        clsContainerIA.AddField("dclValorUnicoPerc", SULibrary.enuContainerDataType.adFCCurrency)

        glfEhSistemaIARO = True
        ' GerarRelatorio fills locclsContainerIA. The loop below then reads its nrLinha,
        ' VLSALDOANTERIOR, VLSEMESTRE and VLQUADRIMESTRE fields.
        Call Me.GerarRelatorio(9999, pardtMesInicial, pardtMesFinal, locGeraBimestral, glfGeracao,
                               glfQuadrimestre, "Consolidado", False, 587, True,
                               locclsContainerIA, Nothing, 0, "", "", "", "", Nothing)

        ' Each array is declared with upper bound 6. Slots 1 to 6 line up with the six currency
        ' columns, and slot 0 is never used. Decimal slots start at zero.
        Dim vlSaldoTotal(6), vlSaldoPassivoAtuarial(6), vlSaldoGeral(6), vlSaldoDivConsolidada(6), vlTipoAntecipacaoReceitaOrcamentaria(6), vlSaldoDeducoes(6) As Decimal

        locclsContainerIA.MoveFirst()
        Do While Not locclsContainerIA.EOF

            ' Rows with an empty nrLinha are skipped. Every other row must hold a numeric line
            ' number, because the CShort calls below throw on text.
            If locclsContainerIA.FieldByName("nrLinha").AsString <> "" Then

                clsContainerIA.Insert()
                clsContainerIA.FieldByName("Linha").AsString = locclsContainerIA.FieldByName("nrLinha").AsString
                clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency = locclsContainerIA.FieldByName("VLSALDOANTERIOR").AsCurrency

                ' In semester mode only two period columns exist, so the third is written as zero.
                ' Otherwise all three four-month columns are copied.
                If locGeraBimestral = True Then
                    clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency = locclsContainerIA.FieldByName("VLSEMESTRE1").AsCurrency
                    clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency = locclsContainerIA.FieldByName("VLSEMESTRE2").AsCurrency
                    clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency = 0
                Else
                    clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency = locclsContainerIA.FieldByName("VLQUADRIMESTRE1").AsCurrency
                    clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency = locclsContainerIA.FieldByName("VLQUADRIMESTRE2").AsCurrency
                    clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency = locclsContainerIA.FieldByName("VLQUADRIMESTRE3").AsCurrency
                End If

                clsContainerIA.FieldByName("dclValorUnico").AsCurrency = 0
                clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency = If(locclsContainerIA.FieldByName("nrLinha").AsString = "49", 120, If(locclsContainerIA.FieldByName("nrLinha").AsString = "50", 108, 0))

                'padronizar linhas saldo geral
                If InInt(CShort(locclsContainerIA.FieldByName("nrLinha").AsString), "25,26") Then
                    ' The sums read from clsContainerIA, the row just written, so semester mode
                    ' adds 0 to slot 4.
                    vlSaldoGeral(1) += clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency
                    vlSaldoGeral(2) += clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency
                    vlSaldoGeral(3) += clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency
                    vlSaldoGeral(4) += clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency
                    vlSaldoGeral(5) += clsContainerIA.FieldByName("dclValorUnico").AsCurrency
                    vlSaldoGeral(6) += clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency
                End If

                'padronizar linhas Interna
                If InInt(CShort(locclsContainerIA.FieldByName("nrLinha").AsString), "29,30") Then
                    vlSaldoDivConsolidada(1) += clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency
                    vlSaldoDivConsolidada(2) += clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency
                    vlSaldoDivConsolidada(3) += clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency
                    vlSaldoDivConsolidada(4) += clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency
                    vlSaldoDivConsolidada(5) += clsContainerIA.FieldByName("dclValorUnico").AsCurrency
                    vlSaldoDivConsolidada(6) += clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency
                End If

                'padronizar linhas restos a pagar
                If InInt(CShort(locclsContainerIA.FieldByName("nrLinha").AsString), "32,33,34,35,36") Then
                    vlTipoAntecipacaoReceitaOrcamentaria(1) += clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency
                    vlTipoAntecipacaoReceitaOrcamentaria(2) += clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency
                    vlTipoAntecipacaoReceitaOrcamentaria(3) += clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency
                    vlTipoAntecipacaoReceitaOrcamentaria(4) += clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency
                    vlTipoAntecipacaoReceitaOrcamentaria(5) += clsContainerIA.FieldByName("dclValorUnico").AsCurrency
                    vlTipoAntecipacaoReceitaOrcamentaria(6) += clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency
                End If

                'padronizar Demais Deducoes
                If InInt(CShort(locclsContainerIA.FieldByName("nrLinha").AsString), LINHA_DEDUCAO) Then
                    vlSaldoDeducoes(1) += clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency
                    vlSaldoDeducoes(2) += clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency
                    vlSaldoDeducoes(3) += clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency
                    vlSaldoDeducoes(4) += clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency
                    vlSaldoDeducoes(5) += clsContainerIA.FieldByName("dclValorUnico").AsCurrency
                    vlSaldoDeducoes(6) += clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency
                End If

                ' These 14 lines match LINHA_DIVIDA_CONSOLIDADA exactly. Row 21 therefore carries
                ' the same total that ObterValorDividaConsolidada computes from its container.
                If InInt(CShort(locclsContainerIA.FieldByName("nrLinha").AsString), "22,38,39,25,26,27,29,30,32,33,34,35,36,37") Then
                    vlSaldoTotal(1) += clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency
                    vlSaldoTotal(2) += clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency
                    vlSaldoTotal(3) += clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency
                    vlSaldoTotal(4) += clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency
                    vlSaldoTotal(5) += clsContainerIA.FieldByName("dclValorUnico").AsCurrency
                    vlSaldoTotal(6) += clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency
                End If

                'padronizar passivo atuarial
                If InInt(CShort(locclsContainerIA.FieldByName("nrLinha").AsString), "25,26,27,29,30,32,33,34,35,36,37") Then
                    vlSaldoPassivoAtuarial(1) += clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency
                    vlSaldoPassivoAtuarial(2) += clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency
                    vlSaldoPassivoAtuarial(3) += clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency
                    vlSaldoPassivoAtuarial(4) += clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency
                    vlSaldoPassivoAtuarial(5) += clsContainerIA.FieldByName("dclValorUnico").AsCurrency
                    vlSaldoPassivoAtuarial(6) += clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency
                End If
            End If
            ' MoveNext runs for skipped rows too. Without it, a row with an empty nrLinha would
            ' stall the loop.
            locclsContainerIA.MoveNext()
        Loop

        ' Subtotal rows are appended after every copied row, in the order 21, 23, 24, 28, 31, 40,
        ' not in numeric position among the detail lines.
        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "21"
        clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency = vlSaldoTotal(1)
        clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency = vlSaldoTotal(2)
        clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency = vlSaldoTotal(3)
        clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency = vlSaldoTotal(4)
        clsContainerIA.FieldByName("dclValorUnico").AsCurrency = vlSaldoTotal(5)
        clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency = vlSaldoTotal(6)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "23"
        clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency = vlSaldoPassivoAtuarial(1)
        clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency = vlSaldoPassivoAtuarial(2)
        clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency = vlSaldoPassivoAtuarial(3)
        clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency = vlSaldoPassivoAtuarial(4)
        clsContainerIA.FieldByName("dclValorUnico").AsCurrency = vlSaldoPassivoAtuarial(5)
        clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency = vlSaldoPassivoAtuarial(6)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "24"
        clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency = vlSaldoGeral(1)
        clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency = vlSaldoGeral(2)
        clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency = vlSaldoGeral(3)
        clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency = vlSaldoGeral(4)
        clsContainerIA.FieldByName("dclValorUnico").AsCurrency = vlSaldoGeral(5)
        clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency = vlSaldoGeral(6)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "28"
        clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency = vlSaldoDivConsolidada(1)
        clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency = vlSaldoDivConsolidada(2)
        clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency = vlSaldoDivConsolidada(3)
        clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency = vlSaldoDivConsolidada(4)
        clsContainerIA.FieldByName("dclValorUnico").AsCurrency = vlSaldoDivConsolidada(5)
        clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency = vlSaldoDivConsolidada(6)

        clsContainerIA.Insert()
        clsContainerIA.FieldByName("Linha").AsString = "31"
        clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency = vlTipoAntecipacaoReceitaOrcamentaria(1)
        clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency = vlTipoAntecipacaoReceitaOrcamentaria(2)
        clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency = vlTipoAntecipacaoReceitaOrcamentaria(3)
        clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency = vlTipoAntecipacaoReceitaOrcamentaria(4)
        clsContainerIA.FieldByName("dclValorUnico").AsCurrency = vlTipoAntecipacaoReceitaOrcamentaria(5)
        clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency = vlTipoAntecipacaoReceitaOrcamentaria(6)

        clsContainerIA.Insert()
        ' Row 40 carries the deduction subtotal gathered from LINHA_DEDUCAO.
        clsContainerIA.FieldByName("Linha").AsString = "40"

        clsContainerIA.FieldByName("dclSaldoExercAnterior").AsCurrency = vlSaldoDeducoes(1)
        clsContainerIA.FieldByName("dclSaldoExerc1").AsCurrency = vlSaldoDeducoes(2)
        clsContainerIA.FieldByName("dclSaldoExerc2").AsCurrency = vlSaldoDeducoes(3)
        clsContainerIA.FieldByName("dclSaldoExerc3").AsCurrency = vlSaldoDeducoes(4)
        clsContainerIA.FieldByName("dclValorUnico").AsCurrency = vlSaldoDeducoes(5)
        clsContainerIA.FieldByName("dclValorUnicoPerc").AsCurrency = vlSaldoDeducoes(6)

        Dim locContainerToADORecordSet As New Torravo.CP.clsContainerToADORecordSet
        ' The container is converted before the references are cleared. The caller receives only
        ' the recordset, typed as Object.
        funMontaContainerIA = locContainerToADORecordSet.Convert(clsContainerIA, False)

        clsContainerIA = Nothing
        locclsContainerIA = Nothing


    End Function


    ''' <summary>
    ''' Sums the lines in nrLinhaDividaConsolidada, subtracts the lines in nrLinhaDeducao, and
    ''' applies the sign rule, all on one column chosen by mesInicial. Lines are passed as
    ''' comma-separated number lists.
    ''' </summary>
    Private Function funRetornaValor(mesInicial As Short,
                                     nrLinhaDividaConsolidada As String,
                                     nrLinhaDeducao As String,
                                     inverteValorPositivoNegativo As enuValorPositivoNegativo,
                                     Optional data As clsContainer = Nothing) As Decimal

        Dim locCampoValor As String = ""
        ' With no container passed, the class-level debt container is used. If that is also
        ' Nothing, the SaveIndex call below fails.
        Dim locConta As clsContainer = If(data IsNot Nothing, data, glfclsDividaConsolidada)

        ' SaveIndex and LoadIndex bracket the lookups so the container's saved index is put back
        ' before returning. An exception in between skips the LoadIndex.
        Call locConta.SaveIndex()

        locCampoValor = ""
        ' mesInicial 1 is the previous balance, 2 and 3 are the first and second period, and 4 is
        ' always the third four-month column. Any other value leaves the field name empty.
        Select Case mesInicial

            Case 1
                locCampoValor = "vlSaldoAnterior"

            Case 2
                ' For example, mesInicial 2 reads "vlSemestre1" in semester mode and
                ' "vlQuadrimestre1" otherwise. Case 4 has no semester variant.
                locCampoValor = If(glfImprimeSemestral = True, "vlSemestre1", "vlQuadrimestre1")

            Case 3
                locCampoValor = If(glfImprimeSemestral = True, "vlSemestre2", "vlQuadrimestre2")

            Case 4
                locCampoValor = "vlQuadrimestre3"
        End Select

        ' The lines in nrLinhaDeducao are taken away from the lines in nrLinhaDividaConsolidada before the
        ' sign adjustment is applied.
        funRetornaValor = funRetornaValorCalculado(locConta, locCampoValor, nrLinhaDividaConsolidada) -
                      funRetornaValorCalculado(locConta, locCampoValor, nrLinhaDeducao)

        ' The sign rule is applied to the net difference, not to each sum separately.
        funRetornaValor = funAjustaValorPositivoNegativo(funRetornaValor, inverteValorPositivoNegativo)

        Call locConta.LoadIndex()

    End Function

    ''' <summary>
    ''' Default indexed property, so obj(2) reads the first-period total of the 14 consolidated-debt
    ''' lines. parTipo is passed straight through as the column selector, and no deduction lines are
    ''' used.
    ''' </summary>
    Default Public ReadOnly Property ObterValorDividaConsolidada(ByVal parTipo As Short) As Decimal
        Get
            Return funRetornaValor(parTipo, LINHA_DIVIDA_CONSOLIDADA, "", enuValorPositivoNegativo.Positivo)
        End Get
    End Property


    ''' <summary>
    ''' Single-line numbers used as line lists by the properties below.
    ''' </summary>
    Const LINHA_DISPONIBILIDADE_CAIXA = "41"
    Const LINHA_DISPONIBILIDADE_CAIXA_BRUTA = "42"
    Const LINHA_RESTOS_A_PAGAR = "43"

    ''' <summary>
    ''' Both this constant and LINHA_DEMAIS_HAVERES_FINANCEIROS hold "44". Only the second one
    ''' passes through RetornaNumeroLinha before the lookup.
    ''' </summary>
    Const LINHA_DEPOSITOS_RESTITUIVEIS_VALORES_VINCULADOS = "44"

    Const LINHA_DEMAIS_HAVERES_FINANCEIROS = "44"

    Const LINHA_DIVIDA_CONSOLIDADA_LIQUIDA = "45"


    ''' <summary>
    ''' The deduction line list comes from RetornaNrLinhaDeducao at each read, so the result follows
    ''' whatever lines it returns then.
    ''' </summary>
    Public ReadOnly Property ObterValorDeducoes(ByVal parTipo As Short) As Decimal
        Get
            Return funRetornaValor(parTipo, RetornaNrLinhaDeducao(), "", enuValorPositivoNegativo.Positivo)
        End Get
    End Property
    Public ReadOnly Property ObterValorDisponibilidadeCaixa(ByVal parTipo As Short) As Decimal
        Get
            Return funRetornaValor(parTipo, LINHA_DISPONIBILIDADE_CAIXA, "", enuValorPositivoNegativo.Positivo)
        End Get
    End Property
    Public ReadOnly Property ObterValorDisponibilidadeCaixaBruta(ByVal parTipo As Short) As Decimal
        Get
            Return funRetornaValor(parTipo, LINHA_DISPONIBILIDADE_CAIXA_BRUTA, "", enuValorPositivoNegativo.Positivo)
        End Get
    End Property
    Public ReadOnly Property ObterValorRestosAPagar(ByVal parTipo As Short) As Decimal
        Get
            Return funRetornaValor(parTipo, LINHA_RESTOS_A_PAGAR, "", enuValorPositivoNegativo.Positivo)
        End Get
    End Property
    Public ReadOnly Property ObterValorDepositosRestituiveisValorVinculados(ByVal parTipo As Short) As Decimal
        Get
            Return funRetornaValor(parTipo, LINHA_DEPOSITOS_RESTITUIVEIS_VALORES_VINCULADOS, "", enuValorPositivoNegativo.Positivo)
        End Get
    End Property
    ''' <summary>
    ''' The line number passes through RetornaNumeroLinha before the lookup, unlike the
    ''' direct-constant properties above.
    ''' </summary>
    Public ReadOnly Property ObterValorDemaisHaveresFinanceiros(ByVal parTipo As Short) As Decimal
        Get
            Return funRetornaValor(parTipo, RetornaNumeroLinha(LINHA_DEMAIS_HAVERES_FINANCEIROS), "", enuValorPositivoNegativo.Positivo)
        End Get
    End Property

    ''' <summary>
    ''' Net consolidated debt is read as one report line, mapped through RetornaNumeroLinha, not
    ''' computed here from debt minus deductions.
    ''' </summary>
    Public ReadOnly Property ObterValorDividaConsolidadaLiquida(ByVal parTipo As Short) As Decimal
        Get
            Return funRetornaValor(parTipo, RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA), "", enuValorPositivoNegativo.Positivo)
        End Get
    End Property

    ''' <summary>
    ''' Declared after its first use, which VB allows for class-level constants. The list is the one
    ''' tested for row 21 in funMontaContainerIA.
    ''' </summary>
    Const LINHA_DIVIDA_CONSOLIDADA As String = "22,25,26,27,29,30,32,33,34,35,36,37,38,39"

#Region "OUTRAS PROPRIEDADES DA CLASSE"

    Private locLin As Integer = 0
    ''' <summary>
    ''' Stored period totals. The getters below return them without recalculating, so they hold
    ''' whatever was last assigned, or zero.
    ''' </summary>
    Private glfDividaConsolidadaValorPeriodo1, glfDividaConsolidadaValorPeriodo2, glfDividaConsolidadaValorPeriodo3 As Decimal
    Private glfValorDividaConsolidadaLiquida As Decimal

    Public ReadOnly Property ObterDividaConsolidadaValorPeriodo1() As Decimal
        Get
            Return glfDividaConsolidadaValorPeriodo1
        End Get
    End Property

    Public ReadOnly Property ObterDividaConsolidadaValorPeriodo2() As Decimal
        Get
            Return glfDividaConsolidadaValorPeriodo2
        End Get
    End Property

    Public ReadOnly Property ObterDividaConsolidadaValorPeriodo3() As Decimal
        Get
            Return glfDividaConsolidadaValorPeriodo3
        End Get
    End Property

    ''' <summary>
    ''' Returns the stored net consolidated debt value. Unlike ObterValorDividaConsolidadaLiquida,
    ''' it does not look anything up in a container.
    ''' </summary>
    Public ReadOnly Property ObterValorDividaConsolidadaLiquidaRGF6() As Decimal
        Get
            Return glfValorDividaConsolidadaLiquida
        End Get
    End Property


#End Region

End Class
