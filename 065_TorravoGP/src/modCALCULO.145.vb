' Both routines that change data work on a shared in-memory table of items: arrayVerbaApontador
' maps an item code (verba) to a slot in arrayVerbaFicha, and the routines write into those slots
' rather than returning results. The first loads items 1453 to 1461 already stored in
' FichaFinanceira for the current contract, period and month, and adds their quantities and values
' into the slots, splitting amounts by each row's inRetificacao flag. The second fills items 1315
' to 1325 from the current snpWorkFerias row, taking values from ValorFicha at a chosen reference
' month. The function only checks the database for any contract with a calculation-type 10 row.
' All three build their query in the shared glbSQL, and the routines need sncFuncionario,
' snpWorkFerias and the installation records positioned on their current rows before the call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP.Extensoes
Imports System.Data.OleDb
Imports VBLibrary
Imports SULibrary

Imports VB6 = VBLibrary.VB6Methods
Imports System.Reflection
Imports GP.Dominio

Partial Public Module modCALCULO


    ''' <summary>
    ''' The caller must have sncFuncionario, snpWorkFerias and snpInstalacaoGeral on their current
    ''' rows and arrayVerbaApontador loaded for codes 1453 to 1461. Results land only in
    ''' arrayVerbaFicha slots and in the module totals locVlrVantagem_C and locVlrVantagem_D. Those
    ''' totals are added to and never reset here, so repeated calls keep accumulating.
    ''' </summary>
    Sub TransitaVerbaLiquidoAnaliticoFerias(ByVal PDataInicio As String, ByVal PDataPgto As String, ByVal pNrPeriodo As Short)
        '************************************************************************************
        'PROPOSITO: Transita verbas para forcar soma no Liquido Analitico obriagtoriamente
        '************************************************************************************

        'Converter para primeiro dia
        PDataInicio = VB6.Format6("01/" & CStr(Month(CDate(PDataInicio))) & "/" & CStr(Year(CDate(PDataInicio))), "dd/mm/yyyy", 0, 0)
        ' Moving both dates to day 1 lets the month-end bound below be derived from them, so any
        ' day inside a month selects that whole month.
        PDataPgto = VB6.Format6("01/" & CStr(Month(CDate(PDataPgto))) & "/" & CStr(Year(CDate(PDataPgto))), "dd/mm/yyyy", 0, 0)

        ' The query goes into the shared glbSQL, overwriting whatever an earlier step left there.
        ' The contract key is concatenated without quotes, so cdMatricula and sqContrato are used
        ' as numbers.
        glbSQL = "SELECT * FROM FichaFinanceira"
        glbSQL += " Where (cdMatricula = " & sncFuncionario.Fields("cdMatricula").Value
        glbSQL += "    and sqContrato = " & sncFuncionario.Fields("Sqcontrato").Value & ")"
        'Compet/Pagto
        glbSQL += " and (((dtCompetencia "
        ' Dates are wrapped in # and written month/day/year, the Jet/Access literal form. The
        ' upper bound is day 1 plus one month minus one day, so a 30-day month yields day 30 and
        ' February yields 28 or 29.
        glbSQL += "        Between #" & VB6.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"

        'DATAPOSTERIOR
        glbSQL += "            and #" & VB6.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataInicio)), "mm/dd/yyyy", 0, 0) & "#)"
        ' With tpRegimeIR "C", a row qualifies if either its competence or its payment date falls
        ' in the given month; any other value requires both. The parentheses group this OR/AND
        ' pair before tpCalculo and sqHabilitacao are applied.
        If snpInstalacaoGeral.Fields("tpRegimeIR").Value = "C" Then
            glbSQL += "   OR (dtPagamento "
        Else
            glbSQL += "   AND (dtPagamento "
        End If
        glbSQL += "        Between #" & VB6.Format6(PDataPgto, "mm/dd/yyyy", 0, 0) & "#"
        'DATAPOSTERIOR
        glbSQL += "           and #" & VB6.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataPgto)), "mm/dd/yyyy", 0, 0) & "#))"
        ' Only calculation-type 3 rows with the requested period number pNrPeriodo are read.
        glbSQL += "   and tpCalculo = 3 and sqHabilitacao = " & pNrPeriodo & ")"

        glbSQL += "   and cdVerba in(1453,1454,1455,1456,1457,1458,1459,1460,1461)"
        ' If the query fails, the method returns without touching any slot or total.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWork2) Then
            Exit Sub
        End If

        Do While Not snpWork2.EOF
            locVerbaTransita = snpWork2.Fields("cdVerba").Value
            ' Each item code is turned into its arrayVerbaFicha slot through arrayVerbaApontador.
            ' Quantities add up across matching rows: two rows with qtIntegral 10 and 20 add 30 to
            ' whatever the slot already held.
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).qtIntegral += snpWork2.Fields("qtIntegral").Value

            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).QtMensal += snpWork2.Fields("QtMensal").Value
            ' When the slot has no monthly value yet, its integral value is cleared first, so the
            ' amounts added below start from zero rather than from an earlier integral figure.
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal = 0 Then
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral = 0
            End If

            ' inRetificacao decides where the value lands. "B" adds to the plain integral and
            ' monthly values or to the C column, "D" adds to vlIntegralD, and any other flag,
            ' including an empty one, adds to vlIntegralC.
            If snpWork2.Fields("inRetificacao").Value = "B" Then
                ' The second test reads the slot for locVerbaDestino, a module value not assigned
                ' in this method, so the branch taken also depends on what was last stored in it.
                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Or arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "V" Then
                    ' For category "V" the snpWorkFerias InPagtoFolha flag picks the column. "S"
                    ' adds both the integral and monthly values; anything else adds only the
                    ' monthly value, into vlIntegralC and locVlrVantagem_C.
                    If snpWorkFerias.Fields("InPagtoFolha").Value = "S" Then
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral += TruncaDecimal(snpWork2.Fields("vlIntegral").Value, 2)
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal += TruncaDecimal(snpWork2.Fields("vlMensal").Value, 2)
                    Else
                        arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralC += TruncaDecimal(snpWork2.Fields("vlMensal").Value, 2)
                        ' The running total takes the raw field value while the slot takes
                        ' TruncaDecimal(..., 2) of it, so the two sums are not built from the same
                        ' figure.
                        locVlrVantagem_C += snpWork2.Fields("vlMensal").Value
                    End If
                Else
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral += TruncaDecimal(snpWork2.Fields("vlIntegral").Value, 2)
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal += TruncaDecimal(snpWork2.Fields("vlMensal").Value, 2)
                End If
            ElseIf snpWork2.Fields("inRetificacao").Value = "D" Then
                ' "D" rows add only the monthly field value, both to the slot and, for category
                ' "V", to locVlrVantagem_D.
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralD += TruncaDecimal(snpWork2.Fields("vlMensal").Value, 2)
                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Then
                    locVlrVantagem_D += snpWork2.Fields("vlMensal").Value
                End If
            Else
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralC += TruncaDecimal(snpWork2.Fields("vlMensal").Value, 2)
                If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Then
                    locVlrVantagem_C += snpWork2.Fields("vlMensal").Value
                End If
            End If

            ' vlAuxiliar and vlBaseCalculo accumulate across rows, but vlComplemento is
            ' overwritten, so when one code has several rows the last row read supplies the text.
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlAuxiliar += snpWork2.Fields("vlAuxiliar").Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlComplemento.Value = snpWork2.Fields("vlComplemento").Value
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlBaseCalculo += snpWork2.Fields("vlBaseCalculo").Value
            ' Every slot touched here is flagged to be written to the ficha and marked "N" for
            ' inHabilitadoProcesso.
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).inHabilitadoProcesso.Value = "N"

            If locVerbaTransita = 1005 Or locVerbaTransita = 1007 Then
                If GlcTipoCalculo = 1 Then
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "I"
                Else
                    arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "F"
                End If
            Else
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "I"
            End If
            snpWork2.MoveNext()
        Loop

        ' The shared snpWork2 recordset is closed before return, so callers cannot keep reading
        ' from it.
        snpWork2.Close()
    End Sub

    ''' <summary>
    ''' Fills items 1315 to 1320, 1323 and 1325 from the current snpWorkFerias row, but only when
    ''' the installation setting inPgtoDiferencaFerias is "S"; otherwise nothing changes. Every
    ''' ValorFicha call here uses calculation type 9, sequence 1 and mode "C".
    ''' </summary>
    Public Sub FeriasDiferenca1Mes2P()
        Dim sDataReferenciaP2 As String
        Dim pTpCalculoP2 As Integer
        Dim pSqHabilitacaoP2 As Integer

        'Neste caso o pagamento sempre está no MM/AAAA posterior às férias gozadas.
        'Tipo Cálculo 9 Primeiro Período. Tipo Cálculo 1 Calculo. Tipo Calculo C. Para o período apurado.
        'Somente Calculando... OK
        pTpCalculoP2 = 9
        pSqHabilitacaoP2 = 1

        ' The reference month is chosen as follows: DtPgtoFolha as stored (not moved to day 1)
        ' when InPagtoFolha is "S", otherwise day 1 of the DtPagamento month. An InTransicaoVerbas
        ' of "I" overrides both with day 1 of the dtInicioConcessao month.
        If snpWorkFerias.Fields("InPagtoFolha").Value = "S" Then
            sDataReferenciaP2 = snpWorkFerias.Fields("DtPgtoFolha").Value
        Else
            sDataReferenciaP2 = "01/" & VB6.Format6(snpWorkFerias.Fields("DtPagamento").Value, "mm/yyyy", 0, 0)
        End If
        If snpWorkFerias.Fields("InTransicaoVerbas").Value = "I" Then
            sDataReferenciaP2 = "01/" & VB6.Format6(snpWorkFerias.Fields("dtInicioConcessao").Value, "mm/yyyy", 0, 0)
        End If

        If sncInstalacaoFerias.Fields("inPgtoDiferencaFerias").Value = "S" Then
            'FERIAS
            'VLIQUIDO
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).qtIntegral = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).QtMensal = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlComplemento.Value = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value & " Dias"
            ' ValorFicha with "VM" is called for a single code, with from and to both 1315.
            ' Whatever it leaves in vlMensal is then moved to vlIntegral and vlMensal is zeroed,
            ' so the item carries only an integral value.
            ValorFicha("VM", pTpCalculoP2, pSqHabilitacaoP2, "C", sDataReferenciaP2, 1315, 1315, 0)
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1315).Apontador).InHabilitadoMovto.Value = "S" 'virtual
            'LIQUIDO PREVP
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).qtIntegral = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).QtMensal = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlComplemento.Value = " "
            ' The same move is made as for 1315. Only 1315 and 1319 carry the day count in
            ' vlComplemento, for example "20 Dias"; the others get a single space.
            ValorFicha("VM", pTpCalculoP2, pSqHabilitacaoP2, "C", sDataReferenciaP2, 1316, 1316, 0)
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1316).Apontador).InHabilitadoMovto.Value = "S" 'virtual

            'ABONO
            'VLIQUIDO
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).qtIntegral = snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            ' Items 1317 and 1318 use the abono days instead of the granted days for both
            ' quantities.
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).QtMensal = snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlComplemento.Value = " "
            ValorFicha("VM", pTpCalculoP2, pSqHabilitacaoP2, "C", sDataReferenciaP2, 1317, 1317, 0)
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1317).Apontador).InHabilitadoMovto.Value = "S" 'virtual
            'LIQUIDO PREVP
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).qtIntegral = snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).QtMensal = snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlComplemento.Value = " "
            ValorFicha("VM", pTpCalculoP2, pSqHabilitacaoP2, "C", sDataReferenciaP2, 1318, 1318, 0)
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1318).Apontador).InHabilitadoMovto.Value = "S" 'virtual


            'FERIAS TOTAL
            'VLIQUIDO
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).qtIntegral = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value + snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            ' qtIntegral holds granted plus abono days while QtMensal holds granted days only;
            ' with 20 and 10 days that gives 30 and 20.
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).QtMensal = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlComplemento.Value = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value & " Dias"
            ' With "VI", vlIntegral is kept as ValorFicha leaves it and only vlMensal is cleared,
            ' unlike the "VM" items above.
            ValorFicha("VI", pTpCalculoP2, pSqHabilitacaoP2, "C", sDataReferenciaP2, 1319, 1319, 0)
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1319).Apontador).InHabilitadoMovto.Value = "S" 'virtual
            'LIQUIDO PREVP
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).qtIntegral = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value + snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).QtMensal = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlComplemento.Value = " "
            ValorFicha("VI", pTpCalculoP2, pSqHabilitacaoP2, "C", sDataReferenciaP2, 1320, 1320, 0)
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1320).Apontador).InHabilitadoMovto.Value = "S" 'virtual

            'SALARIO 1/3 ABONO
            'zerado somente para nao aparecer como atrasado no demonstrativo de pagto. SOMENTE VIRTUAL
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).qtIntegral = snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).QtMensal = snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlComplemento.Value = " "
            ' There is no ValorFicha call here. The item is written with zero values and abono-day
            ' quantities.
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).InHabilitadoMovto.Value = "S" 'virtual

            'LIQUIDO TOTAL
            'VLIQUIDO
            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).qtIntegral = snpWorkFerias.Fields("NrDiasFeriasConcedidas").Value + snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            ' For 1323, QtMensal takes the abono days, not the granted days as in 1319 and 1320.
            ' With 20 granted and 10 abono days it gets qtIntegral 30 and QtMensal 10.
            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).QtMensal = snpWorkFerias.Fields("NrDiasAbonoConcedidas").Value
            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlComplemento.Value = " "
            ValorFicha("VI", pTpCalculoP2, pSqHabilitacaoP2, "C", sDataReferenciaP2, 1323, 1323, 0)
            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(1323).Apontador).InHabilitadoMovto.Value = "S" 'virtual
        End If

    End Sub

    ''' <summary>
    ''' Returns True when at least one contract has a FichaFinanceira row of calculation type 10 for
    ''' exactly the given competence date and sequence. Returns False when none exists or the query
    ''' cannot be run.
    ''' </summary>
    Public Function funTemMatriculaCalculadaFolhaComplementarTransitaouPagaFolhaMensal(ByVal pardtCompetencia As String, ByVal parsqHabilitacao As Integer) As Boolean
        'pardtCompetencia 	= DEZ/2013
        'parsqHabilitacao 	= 1
        Dim snpWorkFolhaComplementar As VBLibrary.DAORecordset

        funTemMatriculaCalculadaFolhaComplementarTransitaouPagaFolhaMensal = False

        ' TOP 1 with EXISTS only tests whether any such contract exists; the selected columns are
        ' never read.
        glbSQL = "SELECT top 1 cdPessoa,cdMatricula,sqContrato FROM Funcionario"

        glbSQL += " WHERE Exists "
        glbSQL += " (SELECT cdMatricula FROM FichaFinanceira"
        glbSQL += " WHERE FichaFinanceira.cdMatricula = Funcionario.cdMatricula "
        glbSQL += " AND   FichaFinanceira.sqContrato = Funcionario.sqContrato "
        ' The competence is compared for equality, so pardtCompetencia must parse as a date and
        ' match the stored value to the day once it is written month/day/year inside #.
        glbSQL += " AND   FichaFinanceira.dtCompetencia = #" & VB6.Format6(pardtCompetencia, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL += " AND   FichaFinanceira.sqHabilitacao = " & parsqHabilitacao
        glbSQL += " AND   FichaFinanceira.tpCalculo = 10"
        glbSQL += ")"

        ' A failed query leaves the initial False in place.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWorkFolhaComplementar) = True Then
            If snpWorkFolhaComplementar.EOF = False Then
                funTemMatriculaCalculadaFolhaComplementarTransitaouPagaFolhaMensal = True
            End If
        End If

    End Function

End Module
