' Builds the rows of a debt report, consolidated debt against net current revenue, as one
' clsContainer. funCarregaDados_2017 first sums the legal-limit percentages. It then runs one
' large SQL query that turns account balances into cumulative column values for each report line.
' After that it appends computed lines to the same container: cash availability, net consolidated
' debt, revenue, the percentages, the limits and, up to 2021, the shortfall and deposit lines.
' Later lines read values from lines inserted earlier, so the order of the insert blocks matters.
' Report parameters are also stored in class-level glf fields that outlive the call.
Imports SULibrary
Imports VBLibrary

Partial Public Class clsSICONFI_RGF_ANEXO02

    ''' <summary>
    ''' Returns Nothing if the limit-percentage recordset cannot be opened, because Exit Function
    ''' leaves the reference-type result unset. Callers must check for that. parMesInicial and
    ''' parMesFinal set the period, and parImprimeBimestral switches the first two value columns
    ''' from fixed four-month cutoffs to cutoffs taken from those months. parCdUG of 9999 disables
    ''' the unit filter.
    ''' </summary>
    Public Function funCarregaDados_2017(ByVal parCdUG As Short, _
                                         ByVal parUGRPPS As String, _
                                         ByVal parMesInicial As Short, _
                                         ByVal parMesFinal As Short, _
                                         ByVal parImprimeSemestral As Boolean, _
                                         Optional ByVal parImprimeBimestral As Boolean = False, _
                                         Optional ByVal parGeracaoRelatorio As Boolean = False) As clsContainer
        '---------------------------------------------------------------------------------------'
        ' 18/04/2013 - Inclusão de parâmetros na função para geração do relatório              '
        '          de forma automática                                                         '
        ' 20/01/2017 - Adaptar relatório para geração SICONFI conforme MCASP 7a Ed.             '
        '---------------------------------------------------------------------------------------'
        Dim vlReceitaGlobalSaldoAnteriorTable As Decimal = 0
        ' Revenue totals for the opening column and the three periods. They start at zero and are
        ' passed to the revenue routines further down, which are expected to fill them before the
        ' revenue line is written.
        Dim vlReceitaGlobalQuadrimestre1Table As Decimal = 0
        Dim vlReceitaGlobal1DetalhadoQuadrimestre2Table As Decimal = 0
        Dim vlReceitaGlobalQuadrimestre3Table As Decimal = 0
        Dim strSQL As New AutoStringBuilder
        Dim objContainer As New clsContainer

        ' Or makes the semester flag sticky: once a call sets it to True, a later call passing
        ' False leaves it True.
        glfImprimeSemestral = parImprimeSemestral Or glfImprimeSemestral
        glfGeracaoRelatorio = parGeracaoRelatorio

        glfCdUG = parCdUG
        glfUGRPPS = parUGRPPS

        ' The month fields are filled only while they are still zero, so a month set by an earlier
        ' call or by other code wins over the parameters. The SQL below uses the parameters
        ' directly, not these fields.
        If glfDtMesInicial = 0 Then
            glfDtMesInicial = parMesInicial
        End If

        If glfDtMesFinal = 0 Then
            glfDtMesFinal = parMesFinal
        End If

        Dim vlLimiteLegal As Decimal = 0

        ' Adds up every matching pcIndice row into vlLimiteLegal. For example, two rows of 60 and
        ' 60 give 120. That total is the percentage applied to the adjusted revenue in the limit
        ' and alert lines.
        strSQL = "SELECT pcIndice FROM RelLRFGestaoFiscalIndice "
        strSQL &= "WHERE cdConta BETWEEN 3 And 4 "
        ' The idPoder filter depends on the institution type: states and the federal district take
        ' every idPoder below 3, and all others take only idPoder 3.
        If glbTipoInstituicao = enuTipoInstituicao.EstadosDistritoFederal Then
            strSQL &= "And idPoder < 3 "
        Else
            strSQL &= "And idPoder = 3"
        End If
        If Not supCreateRecordset(strSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
            Exit Function
        End If
        Do While Not glbSnapShot.EOF
            vlLimiteLegal = vlLimiteLegal + glbSnapShot("pcIndice").Value
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

        ' The outer query joins the aggregated balances (REL) to the catalogue of report lines
        ' (LIN). When a line has no balances, the COALESCE calls fall back to the LIN line number
        ' and zero amounts.
        strSQL = "SELECT  " & glbExercicio & "  dtAno,"
        strSQL &= " COALESCE(REL.nrLinha, lin.nrLinha) As nrLinha"
        strSQL &= "       ,lin.ImprimeZero"
        strSQL &= "       ,lin.dslinha"
        strSQL &= "       ,coalesce(REL.vlSaldoAnterior  ,0) vlSaldoAnterior"
        strSQL &= "       ,coalesce(REL.vlQuadrimestre1  ,0) vlQuadrimestre1"
        strSQL &= "       ,coalesce(REL.vlQuadrimestre2  ,0) vlQuadrimestre2"
        strSQL &= "       ,coalesce(REL.vlQuadrimestre3  ,0) vlQuadrimestre3"
        strSQL &= "       ,coalesce(REL.vlSemestre1      ,0) vlSemestre1"
        strSQL &= "       ,coalesce(REL.vlSemestre2      ,0) vlSemestre2"
        strSQL &= " FROM ("
        strSQL &= " SELECT dtAno,"
        strSQL &= "        nrLinha,"
        strSQL &= "        Sum (vlSaldoAnterior) AS vlSaldoAnterior,"
        strSQL &= "        Sum (vlQuadrimestre1) AS vlQuadrimestre1,"
        strSQL &= "        Sum (vlQuadrimestre2) AS vlQuadrimestre2,"
        strSQL &= "        Sum (vlQuadrimestre3) AS vlQuadrimestre3,"
        strSQL &= "        Sum (vlSemestre1)     AS vlSemestre1,"
        strSQL &= "        Sum (vlSemestre2)     AS vlSemestre2"
        strSQL &= " FROM   (SELECT " & glbExercicio & " AS dtAno,"
        ' The returned text is spliced between dtAno and the first CASE, so it must end with a
        ' comma. It must also supply the nrLinha column that the outer GROUP BY and the join rely
        ' on, since the inner select defines it nowhere else.
        strSQL &= obterCases_DividaConsolidada_PorExercicio(glbExercicio)
        strSQL &= "             CASE"
        ' The sign rule repeats in every CASE: when the account level starts with 1, 3, 5 or 7 the
        ' value is debit minus credit, otherwise credit minus debit. For example, debit 500 and
        ' credit 200 give 300 on a level-1 account and -300 on a level-2 account. Only rows with
        ' dtmesmovimento 0 feed vlSaldoAnterior.
        strSQL &= "                  WHEN dtmesmovimento = 0 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END"
        strSQL &= "                  ELSE 0"
        strSQL &= "                END vlSaldoAnterior,"
        ' In bimestral mode the first column holds movement before parMesInicial and the second
        ' holds movement up to parMesFinal. With months 3 and 4, vlQuadrimestre1 sums January and
        ' February, and vlQuadrimestre2 sums January to April. Otherwise the cutoffs are fixed at
        ' months 4 and 8.
        If parImprimeBimestral = True Then
            strSQL &= "                CASE"
            strSQL &= "                  WHEN MONTH(dtMovimento) < " & parMesInicial & " THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END"
            strSQL &= "                  ELSE 0"
            strSQL &= "                END vlQuadrimestre1,"
            strSQL &= "                CASE"
            strSQL &= "                  WHEN MONTH(dtMovimento) <=" & parMesFinal & " THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END"
            strSQL &= "                  ELSE 0"
            strSQL &= "                END vlQuadrimestre2,"
        Else
            strSQL &= "                CASE"
            strSQL &= "                  WHEN MONTH(dtMovimento) <= 4 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END"
            strSQL &= "                  ELSE 0"
            strSQL &= "                END vlQuadrimestre1,"
            strSQL &= "                CASE"
            strSQL &= "                  WHEN MONTH(dtMovimento) <= 8 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END"
            strSQL &= "                  ELSE 0"
            strSQL &= "                END vlQuadrimestre2,"
        End If
        ' vlQuadrimestre3 and vlSemestre2 have no effective month limit here. The WHERE clause
        ' below still cuts every column at parMesFinal, so the columns are cumulative up to that
        ' month.
        strSQL &= "                CASE"
        strSQL &= "                  WHEN MONTH(dtMovimento) <= 12 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END"
        strSQL &= "                  ELSE 0"
        strSQL &= "                END vlQuadrimestre3,"
        strSQL &= "                CASE"
        strSQL &= "                  WHEN MONTH(dtMovimento) <= 6 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END"
        strSQL &= "                  ELSE 0"
        strSQL &= "                END vlSemestre1,"
        strSQL &= "                CASE"
        strSQL &= "                  WHEN MONTH(dtMovimento) <= 12 THEN CASE WHEN left(a.cdnivelcontabil,1) IN (1,3,5,7) THEN vlDebitoLiquido - vlCreditoLiquido ELSE vlcreditoliquido - vldebitoliquido END"
        strSQL &= "                  ELSE 0"
        strSQL &= "                END vlSemestre2"
        strSQL &= "         FROM   DATAVIEW_SALDO_CONTA_CONTABIL A INNER JOIN DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO "
        strSQL &= "                ON A.CDCONTACONTABIL = DATAVIEW_CONTA_CONTABIL_TODA_SITUACAO.CDCONTACONTABIL"
        ' The month filter is applied before grouping, so every value column sums only movement up
        ' to parMesFinal.
        strSQL &= " WHERE MONTH(dtMovimento) <= " & Val(parMesFinal)
        ' When the unit code is 9999 no unit filter is added, so balances of all units are summed.
        If Val(parCdUG) <> 9999 Then strSQL &= " AND A.cdUnidadeGestora = " & Val(parCdUG)
        ' From 2018 the units listed in parUGRPPS are left out of the main balance select. The
        ' string is placed inside IN (...) verbatim, so it has to be a comma-separated list of
        ' codes.
        If glbExercicio >= 2018 Then
            strSQL &= " AND NOT A.cdUnidadeGestora IN (" & parUGRPPS & ")"
        End If
        ' The text is appended inside the t subquery after the WHERE clause, so any rows it adds
        ' must carry the same columns in the same order as the select above.
        strSQL &= funRetornaSQLPassivoAturialRPPS(parUGRPPS, parMesInicial, parMesFinal, parImprimeBimestral)
        strSQL &= " ) t"
        strSQL &= " GROUP  BY dtano,"
        strSQL &= "           nrlinha) REL"
        If glbExercicio >= 2022 Then
            ' The line catalogue differs by year. The text appended here has to leave the LIN
            ' subquery open, because the next two lines add one more union row (999) and then
            ' close it with ") LIN ON".
            strSQL &= ObterLinhasSICONFI_2022()
        Else
            strSQL &= ObterLinhasSICONFI()
        End If
        strSQL &= " union all select 999 nrlinha,0 ImprimeZero , '--- LINHA NÃO UTILIZADA ---'                                            dslinha"
        strSQL &= "             )LIN"
        strSQL &= "              ON REL.nrlinha = LIN.nrlinha"
        strSQL &= " ORDER  BY nrlinha "

        ' After loading, each Insert appends a new row and the FieldByName calls that follow write
        ' into that row.
        objContainer.LoadFromSQL(strSQL, glbDatabaseMvtoODBC, 0, False)
        ' Cash availability is bruta minus restos a pagar. From 2022 the value on line "44" is
        ' also subtracted, for example 1,000 - 300 - 100 = 600. The result is passed through
        ' funAjustaValorPositivoNegativo with calcelaValorNegativo for negative results.
        objContainer.Insert()
        objContainer.FieldByName("dtAno").Value = glbExercicio
        objContainer.FieldByName("nrLinha").Value = LINHA_DISPONIBILIDADE_CAIXA
        objContainer.FieldByName("dsLinha").AsString = "Disponibilidade De Caixa"
        If glbExercicio >= 2022 Then
            objContainer.FieldByName("vlSaldoAnterior").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_RESTOS_A_PAGAR) - funRetornaValorCalculado(objContainer, "vlSaldoAnterior", "44"), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlQuadrimestre1").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_RESTOS_A_PAGAR) - funRetornaValorCalculado(objContainer, "vlQuadrimestre1", "44"), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlQuadrimestre2").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_RESTOS_A_PAGAR) - funRetornaValorCalculado(objContainer, "vlQuadrimestre2", "44"), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlQuadrimestre3").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_RESTOS_A_PAGAR) - funRetornaValorCalculado(objContainer, "vlQuadrimestre3", "44"), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlSemestre1").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_RESTOS_A_PAGAR) - funRetornaValorCalculado(objContainer, "vlSemestre1", "44"), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlSemestre2").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_RESTOS_A_PAGAR) - funRetornaValorCalculado(objContainer, "vlSemestre2", "44"), enuValorPositivoNegativo.calcelaValorNegativo)
        Else
            objContainer.FieldByName("vlSaldoAnterior").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_RESTOS_A_PAGAR), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlQuadrimestre1").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_RESTOS_A_PAGAR), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlQuadrimestre2").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_RESTOS_A_PAGAR), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlQuadrimestre3").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_RESTOS_A_PAGAR), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlSemestre1").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_RESTOS_A_PAGAR), enuValorPositivoNegativo.calcelaValorNegativo)
            objContainer.FieldByName("vlSemestre2").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_RESTOS_A_PAGAR), enuValorPositivoNegativo.calcelaValorNegativo)
        End If
        objContainer.FieldByName("ImprimeZero").AsBoolean = False

        ' Each value column asks funRetornaValor for the next enuQuadrimestre member: the opening
        ' column uses Primeiro, vlQuadrimestre1 uses Segundo, and so on up to Quarto. vlSemestre1
        ' and vlSemestre2 reuse Terceiro and Quarto. Up to 2017 the result is requested with
        ' InvertePositivoNegativo, and from 2018 with MantemNumeroAbsolutoDoValor.
        objContainer.Insert()
        objContainer.FieldByName("dtAno").Value = glbExercicio
        objContainer.FieldByName("nrLinha").Value = RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA)
        objContainer.FieldByName("dsLinha").AsString = "DÍVIDA CONSOLIDADA LÍQUIDA (DCL) (III) = (I-II)"
        objContainer.FieldByName("vlSaldoAnterior").AsCurrency = funRetornaValor(mesInicial:=enuQuadrimestre.Primeiro, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                                 inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                                 data:=objContainer)
        objContainer.FieldByName("vlQuadrimestre1").AsCurrency = funRetornaValor(mesInicial:=enuQuadrimestre.Segundo, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                                 inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                                 data:=objContainer)
        objContainer.FieldByName("vlQuadrimestre2").AsCurrency = funRetornaValor(mesInicial:=enuQuadrimestre.Terceiro, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                                 inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                                 data:=objContainer)
        objContainer.FieldByName("vlQuadrimestre3").AsCurrency = funRetornaValor(mesInicial:=enuQuadrimestre.Quarto, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                                 inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                                 data:=objContainer)
        objContainer.FieldByName("vlSemestre1").AsCurrency = funRetornaValor(mesInicial:=enuQuadrimestre.Terceiro, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                             inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                             data:=objContainer)
        objContainer.FieldByName("vlSemestre2").AsCurrency = funRetornaValor(mesInicial:=enuQuadrimestre.Quarto, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                             inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                             data:=objContainer)
        objContainer.FieldByName("ImprimeZero").AsBoolean = True
        ' The class-level DCL value follows the report's final month: 4 gives the Segundo value, 6
        ' and 8 give the Terceiro value, and 12 gives the Quarto value.
        Select Case Val(parMesFinal)
            Case 6
                glfValorDividaConsolidadaLiquida = funRetornaValor(mesInicial:=enuQuadrimestre.Terceiro, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                   inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                   data:=objContainer)
            ' The Case expression 12 And (initial month = 7) evaluates to 12 when the initial
            ' month is 7, since True converts to -1, and to 0 otherwise. So a July-to-December run
            ' matches here first and takes the Terceiro value.
            Case 12 And Val(parMesInicial) = 7
                glfValorDividaConsolidadaLiquida = funRetornaValor(mesInicial:=enuQuadrimestre.Terceiro, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                   inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                   data:=objContainer)
            Case 4
                glfValorDividaConsolidadaLiquida = funRetornaValor(mesInicial:=enuQuadrimestre.Segundo, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                   inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                   data:=objContainer)
            Case 8
                glfValorDividaConsolidadaLiquida = funRetornaValor(mesInicial:=enuQuadrimestre.Terceiro, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                   inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                   data:=objContainer)
            Case 12
                glfValorDividaConsolidadaLiquida = funRetornaValor(mesInicial:=enuQuadrimestre.Quarto, nrLinhaDividaConsolidada:=LINHA_DIVIDA_CONSOLIDADA, nrLinhaDeducao:=RetornaNrLinhaDeducao, _
                                                                   inverteValorPositivoNegativo:=If(glbExercicio <= 2017, enuValorPositivoNegativo.InvertePositivoNegativo, enuValorPositivoNegativo.MantemNumeroAbsolutoDoValor), _
                                                                   data:=objContainer)
        End Select

        'RECEITA CORRENTE LÍQUIDA - RCL (IV)
        If glbExercicio >= 2020 Then
            CalculReceitaCorrenteLiquida(vlReceitaGlobalSaldoAnteriorTable, vlReceitaGlobalQuadrimestre1Table, vlReceitaGlobal1DetalhadoQuadrimestre2Table, vlReceitaGlobalQuadrimestre3Table)
        Else
            subCalculaRCL_RGFAnexo02(parCdUG, parUGRPPS, parMesInicial, parMesFinal, parImprimeSemestral, vlReceitaGlobalSaldoAnteriorTable, vlReceitaGlobalQuadrimestre1Table, vlReceitaGlobal1DetalhadoQuadrimestre2Table, vlReceitaGlobalQuadrimestre3Table, glfGeracaoRelatorio)
            glfVlReceitaAnterior = vlReceitaGlobalSaldoAnteriorTable
        End If
        ' The semester columns of the revenue line copy the first two period values rather than
        ' separate semester totals.
        objContainer.Insert()
        objContainer.FieldByName("dtAno").Value = glbExercicio
        objContainer.FieldByName("nrLinha").Value = RetornaNumeroLinha(46)
        objContainer.FieldByName("dsLinha").AsString = "RECEITA CORRENTE LÍQUIDA - RCL (IV)"
        objContainer.FieldByName("vlSaldoAnterior").AsCurrency = glfVlReceitaAnterior
        objContainer.FieldByName("vlQuadrimestre1").AsCurrency = vlReceitaGlobalQuadrimestre1Table
        objContainer.FieldByName("vlQuadrimestre2").AsCurrency = vlReceitaGlobal1DetalhadoQuadrimestre2Table
        objContainer.FieldByName("vlQuadrimestre3").AsCurrency = vlReceitaGlobalQuadrimestre3Table
        objContainer.FieldByName("vlSemestre1").AsCurrency = vlReceitaGlobalQuadrimestre1Table
        objContainer.FieldByName("vlSemestre2").AsCurrency = vlReceitaGlobal1DetalhadoQuadrimestre2Table
        objContainer.FieldByName("ImprimeZero").AsBoolean = True

        vlReceitaGlobalSaldoAnteriorTable = glfVlReceitaAnterior
        ' These four working values start as the raw revenue. They are reduced only from 2020, so
        ' before 2020 the percentages and limits below use the unadjusted revenue.
        Dim vlReceitaCorrenteLiquidaAjustado As Decimal = glfVlReceitaAnterior
        Dim vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 As Decimal = vlReceitaGlobalQuadrimestre1Table
        Dim vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 As Decimal = vlReceitaGlobal1DetalhadoQuadrimestre2Table
        Dim vlReceitaCorrenteLiquidaAjustadoQuadrimestre3 As Decimal = vlReceitaGlobalQuadrimestre3Table

        If glbExercicio >= 2020 Then

            ' From 2020 two extra lines are inserted here. That is why the later line numbers
            ' shift by two: 47 becomes 49, 48 becomes 50, and so on.
            objContainer.Insert()
            objContainer.FieldByName("dtAno").Value = glbExercicio
            objContainer.FieldByName("nrLinha").Value = RetornaNumeroLinha(47)
            objContainer.FieldByName("dsLinha").AsString = "(-) Transferências obrigatórias da União relativas às emendas individuais (art. 166-A, § 1º, da CF) (V)"
            objContainer.FieldByName("vlSaldoAnterior").AsCurrency = glfvlTransfObrigEmendasIndividuaisExercicioAnterior
            objContainer.FieldByName("vlQuadrimestre1").AsCurrency = glfvlTransfObrigEmendasIndividuais1
            objContainer.FieldByName("vlQuadrimestre2").AsCurrency = glfvlTransfObrigEmendasIndividuais2
            objContainer.FieldByName("vlQuadrimestre3").AsCurrency = glfvlTransfObrigEmendasIndividuais3
            objContainer.FieldByName("vlSemestre1").AsCurrency = glfvlTransfObrigEmendasIndividuais1
            objContainer.FieldByName("vlSemestre2").AsCurrency = glfvlTransfObrigEmendasIndividuais2
            objContainer.FieldByName("ImprimeZero").AsBoolean = True

            ' The amendment transfers are subtracted per column. For example, 1,000,000 - 50,000
            ' gives 950,000 adjusted revenue for that column.
            vlReceitaCorrenteLiquidaAjustado -= glfvlTransfObrigEmendasIndividuaisExercicioAnterior
            vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 -= glfvlTransfObrigEmendasIndividuais1
            vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 -= glfvlTransfObrigEmendasIndividuais2
            vlReceitaCorrenteLiquidaAjustadoQuadrimestre3 -= glfvlTransfObrigEmendasIndividuais3

            'RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES
            objContainer.Insert()
            objContainer.FieldByName("dtAno").Value = glbExercicio
            objContainer.FieldByName("nrLinha").Value = RetornaNumeroLinha(48)
            objContainer.FieldByName("dsLinha").AsString = "RECEITA CORRENTE LÍQUIDA AJUSTADA PARA CÁLCULO DOS LIMITES DE ENDIVIDAMENTO (VI) = (IV - V)"
            objContainer.FieldByName("vlSaldoAnterior").AsCurrency = vlReceitaCorrenteLiquidaAjustado
            objContainer.FieldByName("vlQuadrimestre1").AsCurrency = vlReceitaCorrenteLiquidaAjustadoQuadrimestre1
            objContainer.FieldByName("vlQuadrimestre2").AsCurrency = vlReceitaCorrenteLiquidaAjustadoQuadrimestre2
            objContainer.FieldByName("vlQuadrimestre3").AsCurrency = vlReceitaCorrenteLiquidaAjustadoQuadrimestre3
            objContainer.FieldByName("vlSemestre1").AsCurrency = vlReceitaCorrenteLiquidaAjustadoQuadrimestre1
            objContainer.FieldByName("vlSemestre2").AsCurrency = vlReceitaCorrenteLiquidaAjustadoQuadrimestre2
            objContainer.FieldByName("ImprimeZero").AsBoolean = True

        End If

        ' The percentage is debt on the LINHA_DIVIDA_CONSOLIDADA line divided by adjusted revenue,
        ' times 100, rounded to two places. For example, 600,000 / 950,000 * 100 = 63.16.
        objContainer.Insert()
        objContainer.FieldByName("dtAno").Value = glbExercicio
        objContainer.FieldByName("nrLinha").Value = RetornaNumeroLinha(IIf(glbExercicio < 2020, 47, 49))
        objContainer.FieldByName("dsLinha").AsString = "Cálculo do % da DC sobre a RCL"
        ' A column is computed only when its revenue is positive, which avoids dividing by zero or
        ' by a negative base. Otherwise it keeps whatever value Insert gives a new row.
        If vlReceitaCorrenteLiquidaAjustado > 0 Then
            objContainer.FieldByName("vlSaldoAnterior").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_DIVIDA_CONSOLIDADA) / vlReceitaCorrenteLiquidaAjustado) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 > 0 Then
            objContainer.FieldByName("vlQuadrimestre1").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_DIVIDA_CONSOLIDADA) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre1) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 > 0 Then
            objContainer.FieldByName("vlQuadrimestre2").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_DIVIDA_CONSOLIDADA) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre2) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre3 > 0 Then
            objContainer.FieldByName("vlQuadrimestre3").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_DIVIDA_CONSOLIDADA) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre3) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 > 0 Then
            objContainer.FieldByName("vlSemestre1").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_DIVIDA_CONSOLIDADA) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre1) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 > 0 Then
            objContainer.FieldByName("vlSemestre2").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_DIVIDA_CONSOLIDADA) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre2) * 100, 2)
        End If

        ' Same calculation as above, using the net consolidated debt line inserted earlier. That
        ' line must therefore exist before this block runs.
        objContainer.Insert()
        objContainer.FieldByName("dtAno").Value = glbExercicio
        objContainer.FieldByName("nrLinha").Value = RetornaNumeroLinha(IIf(glbExercicio < 2020, 48, 50))
        objContainer.FieldByName("dsLinha").AsString = "Cálculo do % da DCL sobre a RCL"
        If vlReceitaCorrenteLiquidaAjustado > 0 Then
            objContainer.FieldByName("vlSaldoAnterior").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlSaldoAnterior", RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA)) / vlReceitaCorrenteLiquidaAjustado) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 > 0 Then
            objContainer.FieldByName("vlQuadrimestre1").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlQuadrimestre1", RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA)) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre1) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 > 0 Then
            objContainer.FieldByName("vlQuadrimestre2").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlQuadrimestre2", RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA)) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre2) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre3 > 0 Then
            objContainer.FieldByName("vlQuadrimestre3").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlQuadrimestre3", RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA)) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre3) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 > 0 Then
            objContainer.FieldByName("vlSemestre1").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlSemestre1", RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA)) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre1) * 100, 2)
        End If
        If vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 > 0 Then
            objContainer.FieldByName("vlSemestre2").AsCurrency = funArredondarPerc((funRetornaValorCalculado(objContainer, "vlSemestre2", RetornaNumeroLinha(LINHA_DIVIDA_CONSOLIDADA_LIQUIDA)) / vlReceitaCorrenteLiquidaAjustadoQuadrimestre2) * 100, 2)
        End If

        objContainer.Insert()
        objContainer.FieldByName("dtAno").Value = glbExercicio
        objContainer.FieldByName("nrLinha").Value = RetornaNumeroLinha(IIf(glbExercicio < 2020, 49, 51))
        objContainer.FieldByName("dsLinha").AsString = "LIMITE DEFINIDO POR RESOLUÇÃO DO SENADO FEDERAL"
        ' Limit = adjusted revenue × vlLimiteLegal / 100. For example, 950,000 × 120 / 100 =
        ' 1,140,000. The three period limits are kept in class-level fields as well as written to
        ' the row.
        objContainer.FieldByName("vlSaldoAnterior").AsCurrency = funArredondarPerc((vlReceitaCorrenteLiquidaAjustado * vlLimiteLegal) / 100, 2)
        glfDividaConsolidadaValorPeriodo1 = funArredondarPerc((vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 * vlLimiteLegal) / 100, 2)
        objContainer.FieldByName("vlQuadrimestre1").AsCurrency = ObterDividaConsolidadaValorPeriodo1
        glfDividaConsolidadaValorPeriodo2 = funArredondarPerc((vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 * vlLimiteLegal) / 100, 2)
        objContainer.FieldByName("vlQuadrimestre2").AsCurrency = glfDividaConsolidadaValorPeriodo2
        glfDividaConsolidadaValorPeriodo3 = funArredondarPerc((vlReceitaCorrenteLiquidaAjustadoQuadrimestre3 * vlLimiteLegal) / 100, 2)
        objContainer.FieldByName("vlQuadrimestre3").AsCurrency = glfDividaConsolidadaValorPeriodo3
        objContainer.FieldByName("vlSemestre1").AsCurrency = glfDividaConsolidadaValorPeriodo1
        objContainer.FieldByName("vlSemestre2").AsCurrency = glfDividaConsolidadaValorPeriodo2
        objContainer.FieldByName("ImprimeZero").AsBoolean = True

        objContainer.Insert()
        objContainer.FieldByName("dtAno").Value = glbExercicio
        objContainer.FieldByName("nrLinha").Value = RetornaNumeroLinha(IIf(glbExercicio < 2020, 50, 52))
        objContainer.FieldByName("dsLinha").AsString = "LIMITE DE ALERTA (inciso III do § 1º do art. 59 da LRF)"
        ' The alert value is 90% of the already rounded limit, rounded again. For example,
        ' 1,140,000 × 0.9 = 1,026,000.
        objContainer.FieldByName("vlSaldoAnterior").AsCurrency = funArredondarPerc(funArredondarPerc((vlReceitaCorrenteLiquidaAjustado * vlLimiteLegal) / 100, 2) * 0.9, 2)
        objContainer.FieldByName("vlQuadrimestre1").AsCurrency = funArredondarPerc(funArredondarPerc((vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 * vlLimiteLegal) / 100, 2) * 0.9, 2)
        objContainer.FieldByName("vlQuadrimestre2").AsCurrency = funArredondarPerc(funArredondarPerc((vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 * vlLimiteLegal) / 100, 2) * 0.9, 2)
        objContainer.FieldByName("vlQuadrimestre3").AsCurrency = funArredondarPerc(funArredondarPerc((vlReceitaCorrenteLiquidaAjustadoQuadrimestre3 * vlLimiteLegal) / 100, 2) * 0.9, 2)
        objContainer.FieldByName("vlSemestre1").AsCurrency = funArredondarPerc(funArredondarPerc((vlReceitaCorrenteLiquidaAjustadoQuadrimestre1 * vlLimiteLegal) / 100, 2) * 0.9, 2)
        objContainer.FieldByName("vlSemestre2").AsCurrency = funArredondarPerc(funArredondarPerc((vlReceitaCorrenteLiquidaAjustadoQuadrimestre2 * vlLimiteLegal) / 100, 2) * 0.9, 2)

        ' The shortfall and deposit blocks run only up to 2021. Shortfall is the negation of bruta
        ' minus restos when that difference is negative, and zero otherwise. For example, 200 -
        ' 500 = -300 gives 300.
        If glbExercicio <= 2021 Then
            objContainer.Insert()
            objContainer.FieldByName("dtAno").Value = glbExercicio
            objContainer.FieldByName("nrLinha").Value = IIf(glbExercicio < 2020, 55, 57)
            objContainer.FieldByName("dsLinha").AsString = "Insuficiência Financeira"
            objContainer.FieldByName("vlSaldoAnterior").AsCurrency = IIf((funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_RESTOS_A_PAGAR)) < 0, (funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSaldoAnterior", LINHA_RESTOS_A_PAGAR)) * -1, 0)
            objContainer.FieldByName("vlQuadrimestre1").AsCurrency = IIf((funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_RESTOS_A_PAGAR)) < 0, (funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre1", LINHA_RESTOS_A_PAGAR)) * -1, 0)
            objContainer.FieldByName("vlQuadrimestre2").AsCurrency = IIf((funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_RESTOS_A_PAGAR)) < 0, (funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre2", LINHA_RESTOS_A_PAGAR)) * -1, 0)
            objContainer.FieldByName("vlQuadrimestre3").AsCurrency = IIf((funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_RESTOS_A_PAGAR)) < 0, (funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlQuadrimestre3", LINHA_RESTOS_A_PAGAR)) * -1, 0)
            objContainer.FieldByName("vlSemestre1").AsCurrency = IIf((funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_RESTOS_A_PAGAR)) < 0, (funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSemestre1", LINHA_RESTOS_A_PAGAR)) * -1, 0)
            objContainer.FieldByName("vlSemestre2").AsCurrency = IIf((funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_RESTOS_A_PAGAR)) < 0, (funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_DISPONIBILIDADE_CAIXA_BRUTA) - funRetornaValorCalculado(objContainer, "vlSemestre2", LINHA_RESTOS_A_PAGAR)) * -1, 0)
            objContainer.FieldByName("ImprimeZero").AsBoolean = True

            '-DEPÓSITOS
            Dim vlLinhaDepositos As String = IIf(glbExercicio < 2020, LINHA_DEPOSITOS, LINHA_DEPOSITOS + 2)
            Dim vlLinhaDeducaoDepositos As String = IIf(glbExercicio < 2020, LINHA_DEPOSITOS_DEDUCAO, LINHA_DEPOSITOS_DEDUCAO + 2)

            ' When the deposit line exists, each column is overwritten with deposit minus
            ' deduction. The deduction line is then deleted so it does not appear as a separate
            ' row. If the deposit line is absent, both lines stay as loaded.
            If objContainer.Locate("nrLinha", vlLinhaDepositos) Then
                objContainer.FieldByName("nrLinha").Value = vlLinhaDepositos
                objContainer.FieldByName("vlSaldoAnterior").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSaldoAnterior", vlLinhaDepositos) - funRetornaValorCalculado(objContainer, "vlSaldoAnterior", vlLinhaDeducaoDepositos), enuValorPositivoNegativo.mantemValor)
                objContainer.FieldByName("vlQuadrimestre1").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre1", vlLinhaDepositos) - funRetornaValorCalculado(objContainer, "vlQuadrimestre1", vlLinhaDeducaoDepositos), enuValorPositivoNegativo.mantemValor)
                objContainer.FieldByName("vlQuadrimestre2").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre2", vlLinhaDepositos) - funRetornaValorCalculado(objContainer, "vlQuadrimestre2", vlLinhaDeducaoDepositos), enuValorPositivoNegativo.mantemValor)
                objContainer.FieldByName("vlQuadrimestre3").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlQuadrimestre3", vlLinhaDepositos) - funRetornaValorCalculado(objContainer, "vlQuadrimestre3", vlLinhaDeducaoDepositos), enuValorPositivoNegativo.mantemValor)
                objContainer.FieldByName("vlSemestre1").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSemestre1", vlLinhaDepositos) - funRetornaValorCalculado(objContainer, "vlSemestre1", vlLinhaDeducaoDepositos), enuValorPositivoNegativo.mantemValor)
                objContainer.FieldByName("vlSemestre2").AsCurrency = funAjustaValorPositivoNegativo(funRetornaValorCalculado(objContainer, "vlSemestre2", vlLinhaDepositos) - funRetornaValorCalculado(objContainer, "vlSemestre2", vlLinhaDeducaoDepositos), enuValorPositivoNegativo.mantemValor)
                objContainer.FieldByName("ImprimeZero").AsBoolean = True
                If objContainer.Locate("nrLinha", vlLinhaDeducaoDepositos) Then
                    objContainer.Delete()
                End If
            End If

        End If


        ' Outside bimestral mode, columns past the report's final month are zeroed on every row. A
        ' final month of 4 or 6 clears vlQuadrimestre2, vlQuadrimestre3 and vlSemestre2, and 8
        ' clears vlQuadrimestre3 and vlSemestre2. Other months leave the rows unchanged.
        objContainer.MoveFirst()
        If Not parImprimeBimestral Then
            Do While Not objContainer.EOF
                If parMesFinal = 4 Or parMesFinal = 6 Then
                    objContainer.FieldByName("vlQuadrimestre2").Value = 0
                    objContainer.FieldByName("vlQuadrimestre3").Value = 0
                    objContainer.FieldByName("vlSemestre2").Value = 0
                ElseIf parMesFinal = 8 Then
                    objContainer.FieldByName("vlQuadrimestre3").Value = 0
                    objContainer.FieldByName("vlSemestre2").Value = 0
                End If
                objContainer.MoveNext()
            Loop
        End If

        Return objContainer
    End Function

End Class
