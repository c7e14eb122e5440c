' Builds the 041 and 043 lines of a fixed-width export for one employee contract (snpProcesso) and
' writes them to the open file locNroArquivo. GeraRegistro41_43 assembles one UNION ALL query in
' glbSQL. Its 41 half pulls monthly-base payroll items from FichaFinanceira linked to
' TORSATECVerbas, filtered by cargo and lotação through FichaFinanceiraHeader. Its 43 half pulls
' integral-base items of verba types 2 and 3. Rows are read in payment-date order: 41 rows are
' summed per group, with earlier groups handed to Imprime_Registro_41_gosub and the last written
' here as 041, then the following 43 rows are written one per line as 043. GoTo labels move
' control between the two phases, and the class fields locDtControle, locTpCalculo, locRegistro
' and LocTotalReg carry state across them and across calls.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports GP.Comum
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SUControls
Imports System.Data.OleDb

Partial Public Class clrTORSATECGera
    Inherits SUControlador

    ''' <summary>
    ''' The result is set False first, and any failed supCreateRecordset jumps to ERRO_GERARQ,
    ''' leaving it so. TipoPagamento is ByRef: a 041 written here overwrites it with 1, 2 or 3 from
    ''' the last group's calculation code, and otherwise the caller's value stays. parCdCargo and
    ''' parCdLotacao restrict only the 41 half of the query. parTipoCalculo matters only when it is
    ''' exactly the text "9, 10".
    ''' </summary>
    Private Function GeraRegistro41_43(ByVal parTipoCalculo As String, ByRef TipoPagamento As Short, ByVal parCdCargo As Int16, parCdLotacao As String) As Boolean
        Dim locRs As DAORecordset
        Dim RSFichaFin As DAORecordset

        Dim locTipoVerba As VB6FixedString = New VB6FixedString(1)
        Dim locOperacao As VB6FixedString = New VB6FixedString(1)
        ' Running totals for the current 41 group, one per tpVerba code 1 to 6. All are zeroed
        ' whenever a new group opens and after every 043 line.
        Dim locVlBaseEremu As Double = 0
        Dim locVlBaseExing As Double = 0
        Dim locVlBaseExine As Double = 0
        Dim locVlBasePS As Double = 0
        Dim locVlBaseEximprev As Double = 0
        Dim locVlBaseIR As Double = 0
        ' Hold the largest VALOR_11_IRRF and the largest DEPENDENTES_IR_12 seen in the group, not
        ' sums; they fill the IRPF fields of the 041.
        Dim locVlBaseIRIntegral As Double = 0
        Dim locTipoDependIRPF As Int16 = 0
        ' First positive cdTipo seen in the group for tpVerba 2 and for tpVerba 3; reset together
        ' with the totals.
        Dim locTipoDependent As Int32 = 0
        Dim locTipoDependSal As Int32 = 0
        ' Set when a 041 has been written or Imprime_Registro_41_gosub reports success; the 043
        ' loop checks it to decide whether to go back to 41 accumulation.
        Dim locAchouReg41 As Boolean = False
        GeraRegistro41_43 = False
        ' locTpCalculo is a class field. Setting it to 0 lets the first row open a group without
        ' flushing, because the flush test needs locTpCalculo > 0 or a changed payment date.
        ' locDtControle is not reset here, so its value on entry takes part in that first test.
        locTpCalculo = 0
        '*********** DADOS FINANCEIROS FICHAS xx NA TABELA FICHAFINANCEIRA *****************

        glbSQL = " select distinct 41 as registro, teste.cdverba, " _
            & "iif(teste.tpCalculo in (1, 2, 9, 10), 9, " _
            & "iif(teste.tpcalculo = 6 or teste.tpcalculo = 7, 6, " _
            & "iif(teste.tpcalculo = 5, 5,1))) as tpcalculo, " _
            & "teste.sqHabilitacao, teste.inRetificacao,InValor, tpVerba, cdTipo,"
        ' The outer select of the 41 half maps raw tpCalculo to a group code: 1, 2, 9 and 10
        ' become 9; 6 and 7 become 6; 5 stays 5; anything else becomes 1. The two IRRF parts are
        ' coalesced, so a missing sub-query result adds as 0.
        glbSQL = glbSQL & " inOperacao , FF.VlMensal, FF.VlIntegral, FF.dtCompetencia, ff.dtPagamento, " _
        & " COALESCE(VALOR_11_IRRF, 0) + COALESCE (VALOR_CPL_IRRF, 0) AS VALOR_11_IRRF, COALESCE(DEPENDENTES_IR_12,0) AS DEPENDENTES_IR_12"
        ' The derived table teste lists each payroll item of the contract with its TORSATECVerbas
        ' attributes (value kind, verba type, type code, sign) plus per-competence IRRF and
        ' dependent figures.
        glbSQL = glbSQL & " from ("
        ' Pede eventos de base MENSAL
        glbSQL = glbSQL & " SELECT FichaFinanceira.tpCalculo, FichaFinanceira.sqHabilitacao, FichaFinanceira.cdverba, FichaFinanceira.inRetificacao,"
        glbSQL = glbSQL & " TORSATECVerbas.InValor, torsaTecVerbas.tpVerba,"
        glbSQL = glbSQL & " torsaTecVerbas.cdTipo,"
        glbSQL = glbSQL & " torsaTecVerbas.inOperacao"
        ' VALOR_11_IRRF sums vlMensal of one verba with the same contract, competence and
        ' calculation type: 1114 for tpCalculo 9, 1115 for any other. VALOR_CPL_IRRF applies only
        ' to tpCalculo 9 rows and adds verba 1114 from tpCalculo 10 paid in the competence's year
        ' and month. For other rows its sum is null and is later coalesced to 0.
        glbSQL = glbSQL & ", (Select  sum(vlMensal) as vlMensal FROM FichaFinanceira F " _
           & "Where  cdMatricula = FichaFinanceira.cdmatricula " _
           & "and sqContrato = FICHAFINANCEIRA.sqContrato"
        glbSQL = glbSQL & " and   F.dtCompetencia = FICHAFINANCEIRA.DTCOMPETENCIA "
        glbSQL = glbSQL & " and ( F.tpCalculo = FICHAFINANCEIRA.TPCALCULO ) and " _
                & "cdVerba = CASE WHEN FICHAFINANCEIRA.TPCALCULO = 9 THEN 1114 ELSE 1115 END " _
                & ") AS VALOR_11_IRRF" _
             & ", (SELECT sum(vlMensal) as vlMensal" _
             & "     FROM   FichaFinanceira F Where F.cdMatricula = FICHAFINANCEIRA.cdMatricula " _
             & "AND F.sqContrato = FICHAFINANCEIRA.sqContrato" _
             & "      AND F.cdVerba = 1114 " _
             & "AND F.tpCalculo = 10" _
             & "      AND Year(F.dtPagamento) = Year(FICHAFINANCEIRA.DTCOMPETENCIA) AND Month(F.dtPagamento) = Month(FICHAFINANCEIRA.DTCOMPETENCIA)" _
             & "      AND FICHAFINANCEIRA.tpCalculo = 9 ) AS VALOR_CPL_IRRF"
        ' DEPENDENTES_IR_12 takes the largest vlComplemento of verba 1158 for tpCalculo 9, or of
        ' 1299 otherwise, in the same competence and calculation type.
        glbSQL = glbSQL & ", (Select max(vlComplemento)  as vlComplemento FROM FichaFinanceira F Where ( F.cdMatricula = FichaFinanceira.cdmatricula " _
           & "and F.sqContrato = FICHAFINANCEIRA.sqContrato ) "
        glbSQL = glbSQL & " and   F.dtCompetencia = FICHAFINANCEIRA.DTCOMPETENCIA "
        glbSQL = glbSQL & " and ( F.tpCalculo = FICHAFINANCEIRA.TPCALCULO ) and " _
                & "cdVerba = CASE WHEN FICHAFINANCEIRA.TPCALCULO = 9 " _
                & "  THEN 1158 ELSE 1299 END ) AS DEPENDENTES_IR_12 "
        glbSQL = glbSQL & " , FichaFinanceira.DtCompetencia "
        ' Rows start from TORSATECVerbas, so only verbas listed there can appear in either half.
        glbSQL = glbSQL & " From torsaTecVerbas"
        glbSQL = glbSQL & " left join  FichaFinanceira " _
            & " on (FichaFinanceira.cdVerba = TORSATECVerbas.cdVerba)"

        ' Matrícula and contract go straight from snpProcesso into the SQL text. The calculation
        ' types begun below form an IN list that stays open through the rescisão block and is
        ' closed by the " )" appended after it.
        glbSQL = glbSQL & " where FichaFinanceira.cdmatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " and   FichaFinanceira.sqcontrato = " & snpProcesso("sqContrato").Value
        glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo in ( 9, 10 , 5, 6, 7, 2 "
        ' Apuracao mensal (tpCalculo = 1); apuracao mensal imposto de renda (tpCalculo = 2);
        ' Rescisao (tpCalculo = 5); Ferias (tpCalculo = 6 ); Adiantamento 13 salario (tpCalculo = 7);
        ' Acerto de base de ferias (tpCalculo = 3); Complemento de Ferias (tpCalculo = 9); 13o pagto (tpcalculo = 10)
        ' Se foi informada e rescisao entao vai fazer um campo 41 com a data de pagamento 16/dt.Rescisao para transicao de empresa.
        Dim locServidorPagoIntegralmenteAnoAcabou As String = ""
        ' When a rescisão calculation date exists, this block decides whether types 1 and 2 join
        ' the IN list. The flag starts as "N", and only "N" lets them in.
        If IsDate6(snpProcesso("dtCalcRescisao").Value) Then '**** DT RESCISAO
            locServidorPagoIntegralmenteAnoAcabou = "N"
            ' Uses inPagtoJuntoFolha from the HistoricoRescisao row for the exact rescisão date.
            ' The date is formatted mm/dd/yyyy inside # delimiters, as the date literals in this
            ' query require.
            If (Not supCreateRecordset("SELECT inPagtoJuntoFolha FROM HistoricoRescisao " _
                                    & " WHERE cdmatricula = " & snpProcesso("cdMatricula").Value _
                                    & " AND sqContrato = " & snpProcesso("sqContrato").Value _
                                    & " AND dtRescisao = #" _
                                    & Format6(snpProcesso("dtRescisao").Value, "mm/dd/yyyy") & "#",
                                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RSFichaFin)) Then GoTo ERRO_GERARQ

            If (Not RSFichaFin.EOF) Then
                locServidorPagoIntegralmenteAnoAcabou = RSFichaFin("inPagtoJuntoFolha").Value
            Else
                RSFichaFin.Close()
                ' With no history row, looks for verba 1013 with tpCalculo 9 on the first day of
                ' dtCalcRescisao's month. If none exists, the flag becomes True, which is not "N",
                ' so types 1 and 2 stay out.
                If (Not supCreateRecordset(
                    "Select cdMatricula from FichaFinanceira" _
                    & " where FichaFinanceira.cdmatricula = " & snpProcesso("cdMatricula").Value _
                    & " and   FichaFinanceira.sqcontrato = " & snpProcesso("sqContrato").Value _
                    & " AND   DtCompetencia = #" & Format6("01/" & Format6(snpProcesso("dtCalcRescisao").Value, "mm/yyyy"), "mm/dd/yyyy") & "#" _
                    & " AND   tpCalculo = 9" _
                    & " AND   cdVerba = 1013",
                    0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, RSFichaFin)) Then GoTo ERRO_GERARQ
                If (RSFichaFin.EOF) Then
                    locServidorPagoIntegralmenteAnoAcabou = True
                End If
            End If
            ' RSFichaFin is closed on both paths; on the fallback path it is closed once before
            ' its second query and once here.
            RSFichaFin.Close()
            ' SE A DATA CALCULO INFORMADA FOR IGUAL OU MENOR A DATA.RESCISAO FORMATADA BRANCA COMO AAAA/MM ENTAO...
            If (Format6(snpProcesso("dtRescisao").Value, "yyyy/mm") >= Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm")) Then
                If (Format6(snpProcesso("dtMin").Value, "yyyy/mm") <= Format6(snpProcesso("dtRescisao").Value, "yyyy/mm")) And
                    (Format6(snpProcesso("dtMax").Value, "yyyy/mm") >= Format6(snpProcesso("dtRescisao").Value, "yyyy/mm")) Then
                    If (locServidorPagoIntegralmenteAnoAcabou = "N" And glfRescisaoNaoTransita And parTipoCalculo = "9, 10") Then
                        glbSQL = glbSQL & " , 1 , 2"
                    End If
                Else
                    If (locServidorPagoIntegralmenteAnoAcabou = "N" And glfRescisaoNaoTransita And parTipoCalculo = "9, 10") Then
                        glbSQL = glbSQL & " , 1 , 2"
                    End If
                End If
            ElseIf Format6(snpProcesso("dtMin").Value, "yyyy/mm") <= Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm") And
                (Format6(snpProcesso("dtMax").Value, "yyyy/mm") >= Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm")) Then
                If (locServidorPagoIntegralmenteAnoAcabou = "N" And glfRescisaoNaoTransita And parTipoCalculo = "9, 10") Then
                    glbSQL = glbSQL & " , 1 , 2"
                End If
            Else
                If (locServidorPagoIntegralmenteAnoAcabou = "N" And glfRescisaoNaoTransita And parTipoCalculo = "9, 10") Then
                    glbSQL = glbSQL & " , 1 , 2 "
                End If
            End If
        End If
        ' Closes the IN list and drops items whose sqHabilitacao is zero or less.
        glbSQL = glbSQL & " )"
        glbSQL = glbSQL & " and sqHabilitacao > 0  "
        glbSQL = glbSQL & " ) as teste"
        ' Joins teste back to FichaFinanceira on verba, retificação, calculation type, competence
        ' and habilitação to fetch each item's values and dates.
        glbSQL = glbSQL & " left join  FichaFinanceira ff on " _
            & "(ff.cdVerba = teste.cdVerba and ff.inretificacao = teste.inretificacao " _
            & "AND ff.tpCalculo = teste.tpCalculo and ff.dtCompetencia = teste.dtCompetencia "
        glbSQL = glbSQL & "   AND ff.sqHabilitacao  = teste.sqHabilitacao"
        glbSQL = glbSQL & " )"
        'DEVE SER PEGO SOMENTE psdCorrente , FILTRANDO POR CARGO, LOTACAO
        glbSQL = glbSQL & " inner JOIN FichaFinanceiraheader  ffh"
        ' Uses only the FichaFinanceiraHeader row with the highest tpregistro for the same
        ' matrícula, contract and competence, and that row must carry the requested cargo.
        glbSQL = glbSQL & "               ON ( ff.cdmatricula = ffh.cdMatricula"
        glbSQL = glbSQL & "                     AND ff.sqContrato = ffh.sqContrato"
        glbSQL = glbSQL & "                    AND ff.dtCompetencia  = ffh.dtCompetencia"
        glbSQL = glbSQL & "                    and ffh.tpregistro = (select max(tpregistro ) from FichaFinanceiraHeader"
        glbSQL = glbSQL & "                                             Where FichaFinanceiraHeader.cdMatricula = ffh.cdMatricula"
        glbSQL = glbSQL & "                                            AND FichaFinanceiraHeader.sqContrato = ffh.sqContrato"
        glbSQL = glbSQL & "                                            AND FichaFinanceiraHeader.dtCompetencia  = ffh.dtCompetencia  )"
        glbSQL = glbSQL & "                   and ffh.cdcargo = " & parCdCargo
        ' Looks up the lotacao row at the organograma's deepest level (largest nrnivel) for the
        ' header's work location. Its first two characters, and then its full code, must equal
        ' parCdLotacao, with single quotes doubled to stay inside the literal. When no lotacao row
        ' matches, the comparison is against null, so the item drops out.
        glbSQL = glbSQL & "                   and ( (select coalesce(left(cdlotacao,2), '0') from lotacao where cdorganograma = " & dadosSelecaoFuncionario.cdOrganograma & "  and nrnivel = (select max(nrnivel) from lotacao where  cdorganograma = " & dadosSelecaoFuncionario.cdOrganograma & " ) and cdlocal = ffh.cdlocaltrabalho)  )  = '" & Replace(Left(parCdLotacao, 2), "'", "''") & "'"
        glbSQL = glbSQL & "                   and ( (select coalesce(cdlotacao, '0') from lotacao where cdorganograma = " & dadosSelecaoFuncionario.cdOrganograma & "  and nrnivel = (select max(nrnivel) from lotacao where cdorganograma = " & dadosSelecaoFuncionario.cdOrganograma & " )  and cdlocal = ffh.cdlocaltrabalho)  )  = '" & Replace(parCdLotacao, "'", "''") & "'"
        glbSQL = glbSQL & " ) "
        ' The outer filter repeats the contract and keeps items by a date window running from the
        ' start of dtMin's month to the end of dtMax's month.
        glbSQL = glbSQL & " where FF.cdmatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " and FF.sqcontrato = " & snpProcesso("sqContrato").Value
        If IsDate6(snpProcesso("dtCalcRescisao").Value) Then
            ' The window end takes the first of dtMax's month, adds one month and subtracts one
            ' day, so a dtMax in April gives the 30th of April. Because AND binds tighter than OR,
            ' each alternative keeps its own type list. With a rescisão date, items paid in the
            ' window with types 2, 9, 10, 6 or 7 are kept, or type 1 items whose competence falls
            ' in it.
            glbSQL = glbSQL & " and   ((FF.dtPagamento BETWEEN  #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and   FF.tpCalculo in (2, 9, 10, 6, 7) "
            ' Both arms of these tests append the same competence alternative for tpCalculo 1.
            If (Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm") >= Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm")) Then
                If (Format6(snpProcesso("dtMin").Value, "yyyymmdd") <= Format6(snpProcesso("dtCalcRescisao").Value, "yyyymmdd")) And
                    (Format6(snpProcesso("dtMax").Value, "yyyy/mm") >= Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm")) Then
                    glbSQL = glbSQL & " or "
                    glbSQL = glbSQL & "   (FF.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and FF.tpCalculo =1)"
                Else
                    glbSQL = glbSQL & " or "
                    glbSQL = glbSQL & "   (FF.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and FF.tpCalculo =1)"
                End If
            Else
                If Format6(locDtControle, "yyyy/mm") = Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm") Then
                    glbSQL = glbSQL & " or "
                    glbSQL = glbSQL & "   (FF.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and FF.tpCalculo =1)"
                Else
                    glbSQL = glbSQL & " or "
                    glbSQL = glbSQL & "   (FF.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
                    glbSQL = glbSQL & " and FF.tpCalculo =1)"
                End If
            End If
            ' Closes the alternative group and the outer parenthesis opened with the payment-date
            ' test.
            glbSQL = glbSQL & "))"
        Else
            ' Without a rescisão date, payment-window items are limited to types 2, 9, 10 and 7,
            ' and competence-window items to types 5 and 6.
            glbSQL = glbSQL & " and   ((FF.dtPagamento BETWEEN  #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and   FF.tpCalculo in (2, 9, 10, 7) "
            glbSQL = glbSQL & " or "
            glbSQL = glbSQL & "   (FF.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
            glbSQL = glbSQL & " and FF.tpCalculo in(5,6))"
            glbSQL = glbSQL & "))"
        End If
        ' UNION ALL keeps 41 and 43 rows even when they look alike; DISTINCT works only inside
        ' each half.
        glbSQL = glbSQL & " UNION ALL "
        ' Pede eventos de base INTEGRAL
        glbSQL = glbSQL & " select distinct 43 as registro, teste.cdverba,  " _
                & " iif(teste.tpCalculo in (1, 2, 9, 10), 9, " _
                & "iif(teste.tpcalculo = 6 or teste.tpcalculo = 7, 6, " _
                & "iif(teste.tpcalculo = 5, 5,1))) as tpcalculo,"
        ' The 43 half returns zeros in the IRRF and dependents columns so both halves have
        ' matching columns. It has no header, cargo or lotação filter.
        glbSQL = glbSQL & " teste.sqHabilitacao , teste.inRetificacao, InValor, tpVerba, cdTipo, "
        glbSQL = glbSQL & " inOperacao , FF.VlMensal, FF.VlIntegral, FF.dtCompetencia, FF.dtPagamento, 0 AS VALOR_11_IRRF," _
        & " 0 AS DEPENDENTES_IR_12"
        glbSQL = glbSQL & " from ("
        glbSQL = glbSQL & " SELECT FichaFinanceira.tpCalculo, FichaFinanceira.sqHabilitacao, FichaFinanceira.cdverba, FichaFinanceira.inRetificacao,"
        glbSQL = glbSQL & " TORSATECVerbas.InValor, torsaTecVerbas.tpVerba,"
        glbSQL = glbSQL & " torsaTecVerbas.cdTipo,"
        glbSQL = glbSQL & " torsaTecVerbas.inOperacao"
        glbSQL = glbSQL & " From torsaTecVerbas"
        glbSQL = glbSQL & " left join  FichaFinanceira " _
       & " on (FichaFinanceira.cdVerba = TORSATECVerbas.cdVerba )"
        glbSQL = glbSQL & " where FichaFinanceira.cdmatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " and   FichaFinanceira.sqcontrato = " & snpProcesso("sqContrato").Value
        ' Keeps items paid in the window with types 2, 7, 9 or 10. When dtCalcRescisao is on or
        ' after dtMin (by day) and no later than dtMax's month, it also keeps type 1, 5 and 6
        ' items whose competence is in the window.
        glbSQL = glbSQL & " and   ((FichaFinanceira.dtPagamento  BETWEEN  #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
        ' Incluído em 06/04/2006 ferias pagas em Fevereiro
        glbSQL = glbSQL & " and   FichaFinanceira.tpCalculo in (2, 7, 9, 10) "
        ' Se teve rescisao tem que pegar complemento de ferias em janeiro se foi pago na rescisao
        If IsDate6(snpProcesso("dtCalcRescisao").Value) Then
            If Format6(snpProcesso("dtMin").Value, "yyyymmdd") <= Format6(snpProcesso("dtCalcRescisao").Value, "yyyymmdd") And
               Format6(snpProcesso("dtMax").Value, "yyyy/mm") >= Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm") Then
                glbSQL = glbSQL & " or "
                glbSQL = glbSQL & "   (FichaFinanceira.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " and FichaFinanceira.tpCalculo in(1,5,6))"
            End If
        End If
        glbSQL = glbSQL & " ))"
        glbSQL = glbSQL & " and sqHabilitacao > 0 "
        ' Only verba types 2 and 3 reach the 043 lines, matching the two value pairs each 043 line
        ' carries.
        glbSQL = glbSQL & " and   TORSATECVerbas.tpVerba in (2,3)"
        glbSQL = glbSQL & " ) as teste"
        ' This join matches on verba, retificação, calculation type and habilitação but not on
        ' competence, so the date conditions below decide which FichaFinanceira rows remain.
        glbSQL = glbSQL & " left join  FichaFinanceira ff on " _
        & "(ff.cdVerba = teste.cdVerba and ff.inretificacao = teste.inretificacao AND ff.tpCalculo = teste.tpCalculo"
        glbSQL = glbSQL & "   AND ff.sqHabilitacao  = teste.sqHabilitacao"
        glbSQL = glbSQL & "   )"
        glbSQL = glbSQL & " where FF.cdmatricula = " & snpProcesso("cdMatricula").Value
        glbSQL = glbSQL & " and FF.sqcontrato = " & snpProcesso("sqContrato").Value
        ' Payment-window items of types 2, 7, 9 and 10 and competence-window items of types 5 and
        ' 6 are always kept. Type 1 is added only under the same rescisão condition as the inner
        ' filter.
        glbSQL = glbSQL & " and   ((FF.dtPagamento BETWEEN  #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and   ff.tpCalculo in (2, 7, 9, 10) "
        glbSQL = glbSQL & " or "
        glbSQL = glbSQL & "   (FF.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
        glbSQL = glbSQL & " and FF.tpCalculo in(5,6))"
        If IsDate6(snpProcesso("dtCalcRescisao").Value) Then
            If Format6(snpProcesso("dtMin").Value, "yyyymmdd") <= Format6(snpProcesso("dtCalcRescisao").Value, "yyyymmdd") And
               Format6(snpProcesso("dtMax").Value, "yyyy/mm") >= Format6(snpProcesso("dtCalcRescisao").Value, "yyyy/mm") Then
                glbSQL = glbSQL & " or "
                glbSQL = glbSQL & "   (FF.dtCompetencia between #" & Format6("01/" & Format6(snpProcesso("dtMin").Value, "mm/yyyy"), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " and  #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpProcesso("dtMax").Value, "mm/yyyy"))), "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " and FF.tpCalculo in(1))"
            End If
        End If
        glbSQL = glbSQL & " ))"
        glbSQL = glbSQL & " and ff.sqHabilitacao > 0  "
        ' The loops rely on this order. Payment date comes first, so each date's 41 rows come
        ' before its 43 rows. Calculation group descending then gives 9, 6, 5, 1.
        glbSQL = glbSQL & " ORDER BY DtPagamento, registro, tpcalculo DESC , teste.cdVerba, " _
            & "     tpVerba "

        ' A failed query jumps to the end, returning False with nothing written.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locRs)) Then GoTo ERRO_GERARQ

' Re-entered by GoTo from the 043 loop when a 41 row follows a run of 43 rows; the recordset is
' then already past the rows used before.
VOLTA_REGISTRO_41:
        If (Not locRs.EOF) Then
            Do While Not (locRs.EOF)
                ' The first 43 row ends accumulation, and the open group is then written as 041
                ' below.
                If (locRs("registro").Value = 43) Then

                    Exit Do
                End If
                ' A new group opens when the calculation group changes, when no control date is
                ' held, or when the payment date changes. The previous totals go to
                ' Imprime_Registro_41_gosub only if the date changed, or if the group changed
                ' while a group was open. In that second test, And binds tighter than Or.
                If (locTpCalculo <> locRs("tpCalculo").Value OrElse Not IsDate6(locDtControle) OrElse
                    (IsDate6(locDtControle) And CDate6(locDtControle) <> locRs("DtPagamento").Value)) Then 'tratado para pagamento em mes diferente

                    If (IsDate6(locDtControle) And CDate6(locDtControle) <> locRs("DtPagamento").Value) Or
                            locTpCalculo <> locRs("tpCalculo").Value And locTpCalculo > 0 Then
                        If (Imprime_Registro_41_gosub(locVlBaseEremu, locVlBaseExing, locVlBaseExine, locVlBasePS, locVlBaseEximprev, locVlBaseIR, TipoPagamento,
                        locVlBaseIRIntegral, locTipoDependIRPF)) Then
                            locAchouReg41 = True
                        End If
                    End If
                    ' The group's keys come from the row that opened it; the 041 later prints
                    ' locDtControle as its date.
                    locTpCalculo = locRs("tpCalculo").Value
                    locDtControle = locRs("DtPagamento").Value

                    locVlBaseEremu = 0
                    locVlBaseExing = 0
                    locVlBaseExine = 0
                    locVlBasePS = 0
                    locVlBaseEximprev = 0
                    locVlBaseIR = 0
                    locTipoDependent = 0
                    locTipoDependSal = 0
                    locVlBaseIRIntegral = 0
                    locTipoDependIRPF = 0
                End If

                ' The sign defaults to plus. Only an inOperacao of exactly "-" makes it minus, and
                ' null counts as plus.
                locOperacao.Value = "+"
                If (Not (IsNull(locRs("inOperacao").Value))) Then
                    If (locRs("inOperacao").Value = "-") Then
                        locOperacao.Value = "-"
                    End If
                End If

                'INVERTE VERBAS DE INVERSAO
                If (locTipoVerba.Value = "P") Or (locTipoVerba.Value = "V") Then
                    ' Correction rows invert the sign: for verba type P or V when inRetificacao is
                    ' D, and for type D when it is C. For example, a "+" item of type P with
                    ' inRetificacao D is subtracted.
                    If (locRs("inRetificacao").Value = "D") Then
                        If (locOperacao.Value = "-") Then
                            locOperacao.Value = "+"
                        Else
                            locOperacao.Value = "-"
                        End If
                    End If
                Else
                    If (locTipoVerba.Value = "D") Then
                        If (locRs("inRetificacao").Value = "C") Then
                            If (locOperacao.Value = "+") Then
                                locOperacao.Value = "-"
                            Else
                                locOperacao.Value = "+"
                            End If
                        End If
                    End If
                End If


                ' InValor "M" takes vlMensal, and any other value takes vlIntegral. tpVerba 1 to 6
                ' picks the total, and other codes add nothing. For example, tpVerba 2 with a
                ' minus sign, InValor "M" and vlMensal 100 lowers locVlBaseExing by 100.
                If (locOperacao.Value = "-") Then
                    If (locRs("InValor").Value = "M") Then
                        Select Case locRs("tpVerba").Value
                            Case 1
                                locVlBaseEremu = locVlBaseEremu - locRs("vlMensal").Value
                            Case 2
                                locVlBaseExing = locVlBaseExing - locRs("vlMensal").Value
                            Case 3
                                locVlBaseExine = locVlBaseExine - locRs("vlMensal").Value
                            Case 4
                                locVlBasePS = locVlBasePS - locRs("vlMensal").Value
                            Case 5
                                locVlBaseEximprev = locVlBaseEximprev - locRs("vlMensal").Value
                            Case 6
                                locVlBaseIR = locVlBaseIR - locRs("vlMensal").Value
                        End Select
                    Else
                        Select Case locRs("tpVerba").Value
                            Case 1
                                locVlBaseEremu = locVlBaseEremu - locRs("vlIntegral").Value
                            Case 2
                                locVlBaseExing = locVlBaseExing - locRs("vlIntegral").Value
                            Case 3
                                locVlBaseExine = locVlBaseExine - locRs("vlIntegral").Value
                            Case 4
                                locVlBasePS = locVlBasePS - locRs("vlIntegral").Value
                            Case 5
                                locVlBaseEximprev = locVlBaseEximprev - locRs("vlIntegral").Value
                            Case 6
                                locVlBaseIR = locVlBaseIR - locRs("vlIntegral").Value
                        End Select
                    End If
                Else
                    If (locRs("InValor").Value = "M") Then
                        Select Case locRs("tpVerba").Value
                            Case 1
                                locVlBaseEremu = locVlBaseEremu + locRs("vlMensal").Value
                            Case 2
                                locVlBaseExing = locVlBaseExing + locRs("vlMensal").Value
                            Case 3
                                locVlBaseExine = locVlBaseExine + locRs("vlMensal").Value
                            Case 4
                                locVlBasePS = locVlBasePS + locRs("vlMensal").Value
                            Case 5
                                locVlBaseEximprev = locVlBaseEximprev + locRs("vlMensal").Value
                            Case 6
                                locVlBaseIR = locVlBaseIR + locRs("vlMensal").Value
                        End Select
                    Else
                        Select Case locRs("tpVerba").Value
                            Case 1
                                locVlBaseEremu = locVlBaseEremu + locRs("vlIntegral").Value
                            Case 2
                                locVlBaseExing = locVlBaseExing + locRs("vlIntegral").Value
                            Case 3
                                locVlBaseExine = locVlBaseExine + locRs("vlIntegral").Value
                            Case 4
                                locVlBasePS = locVlBasePS + locRs("vlIntegral").Value
                            Case 5
                                locVlBaseEximprev = locVlBaseEximprev + locRs("vlIntegral").Value
                            Case 6
                                locVlBaseIR = locVlBaseIR + locRs("vlIntegral").Value
                        End Select
                    End If
                End If
                ' Only the first positive cdTipo in a group is kept for types 2 and 3; later rows
                ' do not overwrite it.
                If (locRs("tpVerba").Value = 2) Then
                    If (locTipoDependent = 0) Then
                        If (locRs("cdTipo").Value > 0) Then
                            locTipoDependent = locRs("cdTipo").Value
                        End If
                    End If
                Else
                    If (locRs("tpVerba").Value = 3) Then
                        If (locTipoDependSal = 0) Then
                            If (locRs("cdTipo").Value > 0) Then
                                locTipoDependSal = locRs("cdTipo").Value
                            End If
                        End If
                    End If
                End If
                ' IRRF and dependents are per-competence figures repeated on every row, so the
                ' largest value is kept instead of a sum.
                If (locRs("VALOR_11_IRRF").Value > locVlBaseIRIntegral) Then
                    locVlBaseIRIntegral = locRs("VALOR_11_IRRF").Value
                End If
                If (locRs("DEPENDENTES_IR_12").Value > locTipoDependIRPF) Then locTipoDependIRPF =
                    locRs("DEPENDENTES_IR_12").Value
                ' Reaching EOF ends the loop with the last group still open; it is written below.
                locRs.MoveNext()
            Loop
        End If

        ' If all six totals are zero, no 041 is written. locVlBaseIR counts toward this check,
        ' while the 041 prints the IRRF column instead.
        If (locVlBasePS = 0 And locVlBaseEremu = 0 And locVlBaseExing = 0 And locVlBaseExine = 0 And locVlBaseEximprev = 0 And locVlBaseIR = 0) Then GoTo PULA_GERACAO_41
        ' After EOF the cursor moves back to the last row, so the 043 loop sees it and can tell
        ' that it is the final record.
        If (locRs.EOF) Then locRs.MoveLast()
        ' The 041 layout is "041", a 10-digit running count shared with 043 through LocTotalReg,
        ' one blank, the payment type, the payment date as ddmmyyyy, then amounts in cents padded
        ' to 12 digits.
        locRegistro = "041"
        LocTotalReg += 1
        locRegistro = locRegistro & Format6(LocTotalReg, "0000000000")
        locRegistro = locRegistro & Space(1) '- X(01) - BRANCOS
        ' The payment type comes from the last group's code: 9 gives 1, 5 gives 2, and 6 gives 3.
        ' Group 1 leaves the caller's TipoPagamento unchanged, and that value is written.
        If (locTpCalculo = 9 Or locTpCalculo = 10) Then
            TipoPagamento = 1
        Else
            If (locTpCalculo = 5) Then
                TipoPagamento = 2
            Else
                If (locTpCalculo = 6 Or locTpCalculo = 7) Then
                    TipoPagamento = 3
                End If
            End If
        End If

        locRegistro = locRegistro & TipoPagamento '- X(1) - Tipo PAGAMENTO = 1; 2; 3
        locRegistro = locRegistro & Format6(locDtControle, "ddmmyyyy")
        ' Amounts are written in cents: 1234.56 becomes 123456, padded to "000000123456".
        locRegistro = locRegistro & Format6(locVlBaseEremu * 100, "000000000000")
        locRegistro = locRegistro & Format6(locVlBaseExing * 100, "000000000000")
        locRegistro = locRegistro & Format6(locVlBaseExine * 100, "000000000000")
        locRegistro = locRegistro & Format6(locVlBasePS * 100, "000000000000")
        locRegistro = locRegistro & Format6(locVlBaseEximprev * 100, "000000000000")
        ' IRPF
        If (locVlBaseIRIntegral > 0) Then
            locRegistro = locRegistro & Format6(locVlBaseIRIntegral * 100, "000000000000")
        Else
            locRegistro = locRegistro & "000000000000"
        End If
        ' Next come two digits of dependents, then "2" when InFundef is 1 and "1" otherwise, one
        ' blank, and the two-digit situação funcional, or "00" when it is blank.
        locRegistro = locRegistro & Format6(Val(locTipoDependIRPF), "00")
        If Val(snpProcesso("InFundef").Value) = 1 Then
            locRegistro = locRegistro & "2"
        Else
            locRegistro = locRegistro & "1"
        End If
        locRegistro = locRegistro & Space(1)
        If Trim(snpProcesso("cdSituacaoFuncional").Value) <> "" Then
            locRegistro = locRegistro & Format6(snpProcesso("cdSituacaoFuncional").Value, "00")
        Else
            locRegistro = locRegistro & "00"
        End If

        ' The cargo is taken from snpProcesso, not from parCdCargo, and written as five digits.
        locRegistro = locRegistro & Format6(snpProcesso("cdCargo").Value, "00000")

        glbItemSelect = ""
        ' When TPCARGO is positive, nrProcesso is written through Val as 12 digits; otherwise
        ' twelve zeros fill the field.
        If (snpProcesso("TPCARGO").Value > 0) Then
            glbItemSelect = CStr(snpProcesso("cdTpCargoTC").Value)
            glbItemSelect = CStr(snpProcesso("nrProcesso").Value)
            locRegistro = locRegistro & Format6(Val(glbItemSelect), "000000000000")
        Else
            locRegistro = locRegistro & "000000000000"
        End If
        ' Each record ends with an asterisk and is written upper-cased to the open file
        ' locNroArquivo.
        locRegistro = locRegistro & "*"
        TiraEnter()

        FilePrintLine6(locNroArquivo, UCase(locRegistro))
        ' Marks that a 041 precedes the 043 lines that follow.
        locAchouReg41 = True

PULA_GERACAO_41:
        ' A Dim with an initializer runs each time control passes it. After every return through
        ' VOLTA_REGISTRO_41, the 043 sequence therefore restarts at 00001.
        Dim locSeqEvento As Double = 0
        Do While Not (locRs.EOF)
            ' A 41 row, or any row when no 041 was produced, clears the flag. If that row is the
            ' final one, the loop stops without writing it. Otherwise a 41 row returns to
            ' accumulation and a 43 row is written.
            If (locRs("registro").Value = 41 Or (locAchouReg41 = False)) Then
                locAchouReg41 = False
                If (locRs.AbsolutePosition + 1 = locRs.RecordCount) Then Exit Do
                If (locRs("registro").Value = 41) Then GoTo VOLTA_REGISTRO_41
            End If
            ' Imprime registro 43, depois de quebrar grupo de registros de 41 (tpcalculo)

            locRegistro = "043"
            ' The 043 layout is "043", the shared 10-digit count, a blank, the 5-digit sequence,
            ' then a type-code-and-cents pair for tpVerba 2 and another for tpVerba 3, with zeros
            ' in the pair that does not apply.
            LocTotalReg += 1
            locRegistro = locRegistro & Format6(LocTotalReg, "0000000000")
            locRegistro = locRegistro & Space(1) '- X(01) - BRANCOS
            locSeqEvento += 1
            locRegistro = locRegistro & Format6(locSeqEvento, "00000")
            ' For example, tpVerba 3, cdTipo 4 and vlMensal 150.00 give "00" and twelve zeros,
            ' then "04" and "000000015000". A zero vlMensal writes zeros even in the matching
            ' pair.
            If (locRs("tpVerba").Value = 2) Then
                If (locRs("vlMensal").Value <> 0) Then
                    locRegistro = locRegistro & Format6(locRs("cdTipo").Value, "00")
                    locRegistro = locRegistro & Format6(locRs("vlMensal").Value * 100, "000000000000")
                Else
                    locRegistro = locRegistro & "00"
                    locRegistro = locRegistro & "000000000000"
                End If
            Else
                locRegistro = locRegistro & "00"
                locRegistro = locRegistro & "000000000000"
            End If
            If (locRs("tpVerba").Value = 3) Then
                If (locRs("vlMensal").Value <> 0) Then
                    locRegistro = locRegistro & Format6(locRs("cdTipo").Value, "00")
                    locRegistro = locRegistro & Format6(locRs("vlMensal").Value * 100, "000000000000")
                Else
                    locRegistro = locRegistro & "00"
                    locRegistro = locRegistro & "000000000000"
                End If
            Else
                locRegistro = locRegistro & "00"
                locRegistro = locRegistro & "000000000000"
            End If
            locRegistro = locRegistro & "*"
            TiraEnter()

            FilePrintLine6(locNroArquivo, UCase(locRegistro))
            ' Totals are cleared so that a 41 group resumed through VOLTA_REGISTRO_41 starts from
            ' zero.
            locVlBaseEremu = 0
            locVlBaseExing = 0
            locVlBaseExine = 0
            locVlBasePS = 0
            locVlBaseEximprev = 0
            locVlBaseIR = 0
            locTipoDependent = 0
            locTipoDependSal = 0
            locVlBaseIRIntegral = 0
            locTipoDependIRPF = 0
            locRs.MoveNext()
        Loop
' Reached on a query failure or when the 043 loop ends; the function returns its current result.
ERRO_GERARQ:
    End Function

End Class
