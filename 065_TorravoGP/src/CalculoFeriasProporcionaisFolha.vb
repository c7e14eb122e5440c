' Prepares an employee's vacation verbas for a payroll run when vacation pay passes through the
' monthly folha, writing quantities, display text, flags and values into the shared
' arrayVerbaFicha slots found through arrayVerbaApontador. FeriasNaFolhaProp_FeriasNaFolha is the
' driver: it copies its parameters into the module fields, prints unparameterised verbas through
' FeriasNaFolhaProp_Critica, then compares the concession, payment and transfer months with the
' calculation month to call FeriasNaFolhaProp_FeriasNormais1Mes or
' FeriasNaFolhaProp_FeriasNormais2Mes plus transfer routines, and finally nets the liquid-paid
' verba. The worker subs read those fields, so the driver must run first for the same employee and
' period.
Imports System.Data.SqlTypes
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports VB = Microsoft.VisualBasic
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

''' <summary>
''' Per-call state lives in private fields that FeriasNaFolhaProp_FeriasNaFolha overwrites on every
''' call; the other public subs only read them, so calling one of those directly reuses whatever the
''' last driver call left behind.
''' </summary>
Public Module CalculoFeriasProporcionaisFolha

   ''' <summary>
   ''' Payment date of the vacation as passed in. It is handed ByRef to FeriasNaFolhaProp_Critica,
   ''' which rewrites it as the first day of the same month, so every later month test in the driver
   ''' sees that normalised text.
   ''' </summary>
   Private GlfDtPagtoFerias As String = ""

   ''' <summary>
   ''' Period marker compared with GlfPrimeiroPeriodo ("F") or GlfSegundoPeriodo ("A"); where a test
   ''' is written as equality with GlfPrimeiroPeriodo, any other value, blank included, takes the
   ''' second-period branch.
   ''' </summary>
   Private GlfTipoPeriodo As String = ""

   ''' <summary>
   ''' Scratch holder for a destination verba code, read from a slot's cdverbaDestino just before
   ''' each ValorFicha call in the driver; its value means nothing between those calls.
   ''' </summary>
   Private GlfVerbaDestino As Short

   ''' <summary>
   ''' Month number in which the vacation is carried into the folha. It is compared with Month(),
   ''' which yields 1 to 12, so these tests never look at the year; it gates many branches of the
   ''' driver.
   ''' </summary>
   Private GlfMesTransitaFeriasFolha As Short

   ''' <summary>
   ''' Non-zero when the vacation comes with a termination; in the 'I' transition it stops the
   ''' one-month preset when the transfer month equals the start month, and it makes the driver call
   ''' TransitaFeriasnaFolhaRescisao.
   ''' </summary>
   Private GlfFeriasComRescisao As Short

   ''' <summary>
   ''' Compared with "P". When it equals "P", FeriasNaFolhaProp_FeriasNormais2Mes takes day
   ''' quantities from the calendar count and, together with a salary change, leaves the difference
   ''' values unloaded.
   ''' </summary>
   Private GlfinPgtoDifFerias As String = ""

   ''' <summary>
   ''' Set to -1 (True) by the driver when InPagtoFolha is "S"; nothing in this module reads it back
   ''' after that.
   ''' </summary>
   Private GlfFeriasNaFolha As Short

   ''' <summary>
   ''' Set to -1 by FeriasNaFolhaProp_FeriasNormais2Mes when a second-period concession spans into
   ''' the calculation month; otherwise it keeps the value passed in the parameters.
   ''' </summary>
   Private GlfFerias2Mes2p As Short

   ''' <summary>
   ''' First-period counterpart of the marker above, set to -1 for a spanning first-period
   ''' concession; the verba 3190 block of FeriasNaFolhaProp_FeriasNormais2Mes requires it to be
   ''' exactly -1.
   ''' </summary>
   Private GlfFerias2Mes1p As Short

   ''' <summary>
   ''' Sequence of period letters passed in; only the value "FA" is tested, in the verba 3190 block
   ''' of FeriasNaFolhaProp_FeriasNormais2Mes.
   ''' </summary>
   Private GlfSeqPeriodosFerias As String = ""

   ''' <summary>
   ''' Non-zero when interruption with automatic return applies. It makes some monthly quantities
   ''' come from the summed days of 1070+1068 or 1083+1085 instead of the calendar count, and some
   ''' percentage texts come from verba 1078.
   ''' </summary>
   Private GlfinInterrupcaoFeriascomRetornoAutomatico As Short

   ''' <summary>
   ''' Code of the first period, compared both with the work record's inTipoPeriodo and with
   ''' GlfTipoPeriodo.
   ''' </summary>
   Private Const GlfPrimeiroPeriodo As String = "F"

   ''' <summary>
   ''' Code of the second period; FeriasNaFolhaProp_FeriasNormais1Mes and
   ''' FeriasNaFolhaProp_FeriasNormais2Mes pick calendar entry 4 for it and entry 5 for anything
   ''' else.
   ''' </summary>
   Private Const GlfSegundoPeriodo As String = "A"


   ''' <summary>
   ''' Lists on output file 1 the verbas that belong to this vacation but are missing from the
   ''' period's incidence (3245 for the first period, 3246 for the second). Both dates are
   ''' normalised ByRef to the first of their month, so the caller's variables change. pNrPeriodo is
   ''' matched against FichaFinanceira.sqHabilitacao. File 1 must already be open; nothing is
   ''' printed when the query fails or returns no rows.
   ''' </summary>
   Public Sub FeriasNaFolhaProp_Critica(ByRef PDataInicio As Object, ByRef PDataPgto As Object, pNrPeriodo As Object)

      Dim RtnDispatch As DAORecordset

      ' Rebuilds the date as day 01 of the same month and year, e.g. the 17th of a month becomes
      ' its 1st, which is what the month-range literals below are built from.
      PDataInicio = Format6("01/" & Month(PDataInicio) & "/" & Year(PDataInicio), "dd/mm/yyyy")

      PDataPgto = Format6("01/" & Month(PDataPgto) & "/" & Year(PDataPgto), "dd/mm/yyyy")

      ' The statement is a UNION of five SELECTs returning (cdVerba, dsAbreviada); UNION drops
      ' duplicate rows, so a verba matched by several branches is listed only once.
      glbSQL = "SELECT Verba.cdVerba, dsAbreviada FROM Verba "

      ' First branch: a fixed list of vacation verba codes per period, kept only when
      ' VerbaIncidencia does not already tie them to that period's incidence code.
      If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
         ' First-period list; the second-period list in the Else is a different set of codes, and
         ' each list is paired with its own incidence exclusion.
         glbSQL = glbSQL & " where cdVerba in(1026,1094,1095,1096,1098,1330,1331,1419,1420,3246)"
         glbSQL = glbSQL & " and cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3245)"
      Else
         ' Second-period list, excluded against incidence 3246 instead of 3245.
         glbSQL = glbSQL & " where cdVerba in(1317,1318,1422,1424,1323,1325,1326,1421,1423)"
         glbSQL = glbSQL & " and cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3246)"
      End If
      '
      glbSQL = glbSQL & " Union SELECT Verba.cdVerba, dsAbreviada FROM FichaFinanceira "
      ' Second branch: verbas actually recorded in FichaFinanceira for this vacation, limited
      ' further down to 1115, 1160 or any cdVerbaDescFerias of TipoFundoPrevidencia.
      glbSQL = glbSQL & " inner join Verba on Verba.cdVerba = FichaFinanceira.cdVerba"
      '
      glbSQL = glbSQL & " Where (cdMatricula = " & (sncFuncionario!cdMatricula.Value)
      ' Matricula and contract come from the current sncFuncionario record and are concatenated as
      ' bare numbers; the same employee filter repeats in every ficha branch.
      glbSQL = glbSQL & "    and sqContrato = " & (sncFuncionario!sqContrato.Value) & ")"
      '
      glbSQL = glbSQL & " and (((dtCompetencia "
      ' Access-style #mm/dd/yyyy# literals; the upper bound is one month after the first day minus
      ' one day, which is the last day of that month whatever its length.
      glbSQL = glbSQL & "        Between #" & Format6((PDataInicio), "mm/dd/yyyy") & "#"
      ' E.g. from the 1st of April, adding a month gives the 1st of May and subtracting a day
      ' gives the 30th of April.
      glbSQL = glbSQL & "            and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataInicio)), "mm/dd/yyyy") & "#)"
      ' With tpRegimeIR "C" a row qualifies when its competence falls in the start month OR its
      ' payment date falls in the payment month; any other regime requires both.
      If snpInstalacaoGeral!tpRegimeIR.Value = "C" Then
         glbSQL = glbSQL & "   OR (dtPagamento "
      Else
         glbSQL = glbSQL & "   AND (dtPagamento "
      End If
      glbSQL = glbSQL & "        Between #" & Format6((PDataPgto), "mm/dd/yyyy") & "#"
      glbSQL = glbSQL & "           and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataPgto)), "mm/dd/yyyy") & "#))"
      ' Only calculation type 3 rows of the given habilitation sequence count; this bracket also
      ' closes the whole date group.
      glbSQL = glbSQL & "   and tpCalculo = 3 and sqHabilitacao = " & (pNrPeriodo) & ")"
      ' Category 'F' rows are excluded in every ficha branch.
      glbSQL = glbSQL & " and tpCategoria <> 'F'"
      'Métodos para recuperação das verbas
      glbSQL = glbSQL & " and (FichaFinanceira.cdVerba in (1115,1160)"
      ' Any verba configured as a vacation discount in TipoFundoPrevidencia joins 1115 and 1160 in
      ' this branch.
      glbSQL = glbSQL & " or FichaFinanceira.cdVerba in(Select cdVerbaDescFerias from TipoFundoPrevidencia))"
      ' Every branch drops verbas already tied to the period's incidence, so only unlinked verbas
      ' reach the printout.
      If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
         glbSQL = glbSQL & " and FichaFinanceira.cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3245)"
      Else
         glbSQL = glbSQL & " and FichaFinanceira.cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3246)"
      End If
      '
      glbSQL = glbSQL & " Union SELECT Verba.cdVerba, dsAbreviada FROM FichaFinanceira "
      ' Third branch: same filters, but the verba must be the cdVerbaFerias of a Beneficiario row
      ' of the same employee and contract, through a correlated subquery.
      glbSQL = glbSQL & " inner join Verba on Verba.cdVerba = FichaFinanceira.cdVerba"
      '
      glbSQL = glbSQL & " Where (cdMatricula = " & (sncFuncionario!cdMatricula.Value)
      glbSQL = glbSQL & "    and sqContrato = " & (sncFuncionario!sqContrato.Value) & ")"
      '
      glbSQL = glbSQL & " and (((dtCompetencia "
      glbSQL = glbSQL & "        Between #" & Format6((PDataInicio), "mm/dd/yyyy") & "#"
      glbSQL = glbSQL & "            and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataInicio)), "mm/dd/yyyy") & "#)"
      If snpInstalacaoGeral!tpRegimeIR.Value = "C" Then
         glbSQL = glbSQL & "   OR (dtPagamento "
      Else
         glbSQL = glbSQL & "   AND (dtPagamento "
      End If
      glbSQL = glbSQL & "        Between #" & Format6((PDataPgto), "mm/dd/yyyy") & "#"
      glbSQL = glbSQL & "           and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataPgto)), "mm/dd/yyyy") & "#))"
      glbSQL = glbSQL & " and tpCalculo = 3 and sqHabilitacao = " & (pNrPeriodo) & ")"
      glbSQL = glbSQL & " and tpCategoria <> 'F'"
      'Métodos para recuperação das verbas
      glbSQL = glbSQL & " and FichaFinanceira.cdVerba in (Select cdVerbaFerias from Beneficiario"
      ' The subquery is correlated on matricula and contract of the outer ficha row, so each
      ' employee's own beneficiary setup is used.
      glbSQL = glbSQL & " where Beneficiario.cdMatricula = FichaFinanceira.cdMatricula"
      glbSQL = glbSQL & "   and Beneficiario.Sqcontrato = FichaFinanceira.Sqcontrato)"
      If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
         glbSQL = glbSQL & " and FichaFinanceira.cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3245)"
      Else
         glbSQL = glbSQL & " and FichaFinanceira.cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3246)"
      End If
      '
      glbSQL = glbSQL & " Union SELECT Verba.cdVerba, dsAbreviada FROM FichaFinanceira "
      ' Fourth branch: the ficha row must have a MovimentoVariavel row matching it on employee,
      ' contract, competence, calculation type and verba.
      glbSQL = glbSQL & " inner join Verba on Verba.cdVerba = FichaFinanceira.cdVerba"
      '
      glbSQL = glbSQL & " Where (cdMatricula = " & (sncFuncionario!cdMatricula.Value)
      glbSQL = glbSQL & "    and sqContrato = " & (sncFuncionario!sqContrato.Value) & ")"
      '
      glbSQL = glbSQL & " and (((dtCompetencia "
      glbSQL = glbSQL & "        Between #" & Format6((PDataInicio), "mm/dd/yyyy") & "#"
      glbSQL = glbSQL & "            and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataInicio)), "mm/dd/yyyy") & "#)"
      If snpInstalacaoGeral!tpRegimeIR.Value = "C" Then
         glbSQL = glbSQL & "   OR (dtPagamento "
      Else
         glbSQL = glbSQL & "   AND (dtPagamento "
      End If
      glbSQL = glbSQL & "        Between #" & Format6((PDataPgto), "mm/dd/yyyy") & "#"
      glbSQL = glbSQL & "           and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataPgto)), "mm/dd/yyyy") & "#))"
      glbSQL = glbSQL & " and tpCalculo = 3 and sqHabilitacao = " & (pNrPeriodo) & ")"
      glbSQL = glbSQL & " and tpCategoria <> 'F'"
      'Métodos para recuperação das verbas
      glbSQL = glbSQL & " and FichaFinanceira.cdVerba in (Select cdVerba from MovimentoVariavel"
      ' All five columns must match the ficha row being tested, so a variable movement of another
      ' month or type does not qualify.
      glbSQL = glbSQL & " where MovimentoVariavel.cdMatricula = FichaFinanceira.cdMatricula"
      glbSQL = glbSQL & "   and MovimentoVariavel.Sqcontrato = FichaFinanceira.Sqcontrato"
      glbSQL = glbSQL & "   and MovimentoVariavel.dtCompetencia = FichaFinanceira.dtCompetencia"
      glbSQL = glbSQL & "   and MovimentoVariavel.tpCalculo = FichaFinanceira.tpCalculo"
      glbSQL = glbSQL & "   and MovimentoVariavel.cdVerba = FichaFinanceira.cdVerba)"
      If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
         glbSQL = glbSQL & " and FichaFinanceira.cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3245)"
      Else
         glbSQL = glbSQL & " and FichaFinanceira.cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3246)"
      End If
      '
      glbSQL = glbSQL & " Union SELECT Verba.cdVerba, dsAbreviada FROM FichaFinanceira "
      ' Fifth branch: verbas linked in VerbaTipoProcesso to process type 32.
      glbSQL = glbSQL & " inner join Verba on Verba.cdVerba = FichaFinanceira.cdVerba"
      '
      glbSQL = glbSQL & " Where (cdMatricula = " & (sncFuncionario!cdMatricula.Value)
      glbSQL = glbSQL & "    and sqContrato = " & (sncFuncionario!sqContrato.Value) & ")"
      '
      glbSQL = glbSQL & " and (((dtCompetencia "
      glbSQL = glbSQL & "        Between #" & Format6((PDataInicio), "mm/dd/yyyy") & "#"
      glbSQL = glbSQL & "            and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataInicio)), "mm/dd/yyyy") & "#)"
      If snpInstalacaoGeral!tpRegimeIR.Value = "C" Then
         glbSQL = glbSQL & "   OR (dtPagamento "
      Else
         glbSQL = glbSQL & "   AND (dtPagamento "
      End If
      glbSQL = glbSQL & "        Between #" & Format6((PDataPgto), "mm/dd/yyyy") & "#"
      glbSQL = glbSQL & "           and #" & Format6(DateAdd6("d", -1, DateAdd6("m", 1, PDataPgto)), "mm/dd/yyyy") & "#))"
      glbSQL = glbSQL & " and tpCalculo = 3 and sqHabilitacao = " & (pNrPeriodo) & ")"
      glbSQL = glbSQL & " and tpCategoria <> 'F'"
      glbSQL = glbSQL & " and FichaFinanceira.cdVerba in (Select cdVerba from VerbaTipoProcesso"
      ' Same date, calculation-type and category filters as the other ficha branches; only this
      ' membership test differs.
      glbSQL = glbSQL & " where cdTipoProcesso = 32)"
      If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
         glbSQL = glbSQL & " and FichaFinanceira.cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3245)"
      Else
         glbSQL = glbSQL & " and FichaFinanceira.cdVerba not in(Select cdVerba from VerbaIncidencia where cdIncidencia = 3246)"
      End If
      '
      If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.dbOpenDynaset, glbPlataforma, RtnDispatch) = 0 Then
         ' The header, naming which incidence is missing, is printed only when at least one row
         ' came back.
         If RtnDispatch.RecordCount > 0 Then
            If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
               FilePrintLine6(1, "")
               FilePrintLine6(1, " Verbas não Parametrizadas na Incidência de Cálculo ")
               FilePrintLine6(1, " 3245 - Líquido Pago (Fér) na Folha 1P+2P.")
            Else
               FilePrintLine6(1, "")
               FilePrintLine6(1, " Verbas não Parametrizadas na Incidência de Cálculo ")
               FilePrintLine6(1, " 3246 - Líquido Pago (Fér) na Folha 2P.")
            End If
            ' Matricula printed with the mask 000000-# followed by a slash and the contract
            ' sequence.
            FilePrintLine6(1, "Matrícula/Contrato: " &
               Format6(sncFuncionario!cdMatricula.Value, "000000-#") & "/" & sncFuncionario!sqContrato.Value)
            FilePrintLine6(1, "Código da Verba  Descrição ")
         End If
         ' Every returned row is printed; an empty recordset leaves the loop at once.
         Do While Not RtnDispatch.EOF
            ' Each verba is indented eleven spaces and its code zero-padded to four digits, e.g.
            ' code 26 prints as 0026, followed by its short description.
            FilePrintLine6(1, Space(11) & Format6(RtnDispatch!cdVerba.Value, "0000") & " " & RtnDispatch!DsAbreviada.Value)
            RtnDispatch.MoveNext()
         Loop
         ' A blank separator line closes a non-empty list.
         If RtnDispatch.RecordCount > 0 Then FilePrintLine6(1, "")
         ' The recordset is closed only on the success path where it was opened.
         RtnDispatch.Close()
      End If
   End Sub
   '
   Public Sub FeriasNaFolhaProp_FeriasNormais1Mes()

      ' Presets the vacation verbas of a concession inside one month: chooses the day count,
      ' enables the liquid-paid control verbas for calculation type 9, loads 3121 and 1115, then
      ' by period and by the proportional and FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA flags fills
      ' quantities and display text of principal, one-third, abono and average verbas, zeroes
      ' their values and flags them; values are not computed here. It ends by disabling some
      ' advance destinations and calling subFeriasDobro.
      Dim liNrDias As Short, sbInTipoPeriodo As String

      ' Defaults to the first period so a null or blank inTipoPeriodo behaves as the first period.
      sbInTipoPeriodo = GlfPrimeiroPeriodo
      If Not IsNull(snpWorkFerias!inTipoPeriodo.Value) Then
         If snpWorkFerias!inTipoPeriodo.Value = GlfSegundoPeriodo Then
            ' Second period takes its day count from calendar entry 4; any other period from entry
            ' 5.
            liNrDias = MatrizInstalacaoCalendario(4).nrDias_1
         Else
            liNrDias = MatrizInstalacaoCalendario(5).nrDias_1
            ' When sqhabilitacaoficha has three or more characters the granted days replace the
            ' calendar count, e.g. 100 (three characters) uses NrDiasFeriasConcedidas while 12
            ' keeps the calendar value.
            If Len6(CStr(snpWorkFerias!sqhabilitacaoficha.Value)) >= 3 Then
               liNrDias = snpWorkFerias!NrDiasFeriasConcedidas.Value
            End If
         End If
         sbInTipoPeriodo = snpWorkFerias!inTipoPeriodo.Value
         ' A blank value falls back to the first period; a null one never reaches here and keeps
         ' the default set above.
         If Trim(sbInTipoPeriodo) = "" Then
            sbInTipoPeriodo = GlfPrimeiroPeriodo
         End If
      Else
         ' Null period: calendar entry 5 and the first-period default.
         liNrDias = MatrizInstalacaoCalendario(5).nrDias_1
      End If

      'Tratamento para habilitar a VM de desconto de férias
      If sbInTipoPeriodo = GlfPrimeiroPeriodo And GlcTipoCalculo = 9 Then
         'Inicia 1º período
         arrayVerbaFicha(arrayVerbaApontador("3245").Apontador).InHabilitadoMovto.Value = "S"
         ' For calculation type 9 in the first period, control verba 3245 and verba 1486 are
         ' enabled, and 1486 receives the sum of other discounts found by
         ' BuscaOutrosDescontosnasFerias for the concession month and habilitation.
         arrayVerbaFicha(arrayVerbaApontador("1486").Apontador).InHabilitadoMovto.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1486").Apontador).vlIntegral =
               BuscaOutrosDescontosnasFerias(sncFuncionario!cdMatricula.Value,
                                             sncFuncionario!sqContrato.Value,
                                             snpWorkFerias!sqhabilitacaoficha.Value,
                                             "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"))
         'Fim 1º período
      End If
      '
      If sbInTipoPeriodo = GlfSegundoPeriodo And GlcTipoCalculo = 9 Then
         'Inicia 2º período
         arrayVerbaFicha(arrayVerbaApontador("3246").Apontador).InHabilitadoMovto.Value = "S"
         ' Same as the first-period block but enabling 3246; at most one of the two blocks runs
         ' because the period letter differs.
         arrayVerbaFicha(arrayVerbaApontador("1486").Apontador).InHabilitadoMovto.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1486").Apontador).vlIntegral =
               BuscaOutrosDescontosnasFerias(sncFuncionario!cdMatricula.Value,
                                             sncFuncionario!sqContrato.Value,
                                             snpWorkFerias!sqhabilitacaoficha.Value,
                                             "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"))
         'Fim 2º período
      End If
      '
      'Assume Verbas Principais
      ValorFicha("G", 3, snpWorkFerias!sqhabilitacaoficha.Value,
                                     "C",
                                     "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"),
                                     3121, 3121, 0)
      ' ValorFicha has just been called for verba 3121 with calculation type 3, this habilitation
      ' and the first of the concession month, 3121 also being the slot that receives it; outside
      ' type 10 the slot's flag becomes I.
      If GlcTipoCalculo <> 10 Then
         ' In type 10 the flag ValorFicha left on 3121 is kept.
         arrayVerbaFicha(arrayVerbaApontador("3121").Apontador).InHabilitadoMovto.Value = "I"
      End If
      'Tratamento inicial para qua a Verba 3121 possa ser considerada qdo. do cálculo do
      'adicional férias, ou seja, qdo. está gerando verbas integrais (sem tratamento de
      'afastamento.
      arrayVerbaFicha(arrayVerbaApontador("3121").Apontador).vlAuxiliar = 0.99999
      '
      ValorFicha("G", 3, snpWorkFerias!sqhabilitacaoficha.Value,
                                     "C",
                                     "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"),
                                     1115, 1115, 0)
      If GlcTipoCalculo <> 10 Then
         arrayVerbaFicha(arrayVerbaApontador("1115").Apontador).InHabilitadoMovto.Value = "I"
      End If
      ' Verba 1115 gets the same load, flag rule and vlAuxiliar marker as 3121.
      arrayVerbaFicha(arrayVerbaApontador("1115").Apontador).vlAuxiliar = 0.99999
      'FERIAS PROPRORCIONAIS - Inicio
      'Principal
      If snpWorkFerias!inFeriasProporcional.Value Then
         ' With proportional vacation the principal is preset only outside calculation type 3; in
         ' type 3 this block leaves the verbas untouched.
         If GlcTipoCalculo <> 3 Then
            If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
               ' Pattern repeated for every verba below: qtIntegral from a reference verba's
               ' monthly quantity, QtMensal from a day count or a second reference, display text,
               ' both values zeroed, then inGravaFicha and InHabilitadoMovto set to S.
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).qtIntegral =
                  arrayVerbaFicha(arrayVerbaApontador("1066").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).QtMensal = liNrDias
               ' Display text is the monthly quantity plus " dias", e.g. 30 days gives "30 dias".
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).QtMensal & " dias"
               '
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).vlIntegral = 0
               ' Values start at zero; this sub only presets quantities, text and flags for these
               ' verbas.
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).InHabilitadoMovto.Value = "S"
            Else
               arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).qtIntegral =
                  arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).QtMensal = liNrDias
               ' Second-period text adds the period number padded to two digits, e.g. 20 days in
               ' period 2 gives "20d.-02".
               arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).vlComplemento.Value =
                  arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).QtMensal & "d.-" &
                  Format6(snpWorkFerias!NrPeriodo.Value, "00")
               '
               arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).InHabilitadoMovto.Value = "S"
            End If
         End If
      ElseIf snpWorkFerias!FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA.Value Then
         ' With the FL flag and no proportional vacation, types 3 and 1 use verba 1093, type 9
         ' uses 1330 or 1421 by period, and any other type sets nothing here.
         If GlcTipoCalculo = 3 Or GlcTipoCalculo = 1 Then
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).qtIntegral =
                  arrayVerbaFicha(arrayVerbaApontador("1066").Apontador).QtMensal
            ' QtMensal copies qtIntegral, so both come from 1066 instead of the calendar day
            ' count.
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).QtMensal =
                  arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).QtMensal & " dias"
            '
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).vlMensal = 0
            ' Same zero-and-flag tail as the other presets.
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).InHabilitadoMovto.Value = "S"
         ElseIf GlcTipoCalculo = 9 Then
            If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).qtIntegral =
                  arrayVerbaFicha(arrayVerbaApontador("1066").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).QtMensal = liNrDias
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).QtMensal & " dias"
               '
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).InHabilitadoMovto.Value = "S"
            Else
               arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).QtMensal = liNrDias
               arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).vlComplemento.Value =
                  arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).QtMensal & "d.-" &
                  Format6(snpWorkFerias!NrPeriodo.Value, "00")
               arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).InHabilitadoMovto.Value = "S"
            End If
            'Tratamento de Médio para Processamento Normal
            If snpWorkFerias!inPgtoSalarioMesFerias.Value = "S" And snpWorkFerias!InPagtoFolha.Value = "N" Then
               arrayVerbaFicha(arrayVerbaApontador("1045").Apontador).qtIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1045").Apontador).QtMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1045").Apontador).vlComplemento.Value = " "
               '
               arrayVerbaFicha(arrayVerbaApontador("1045").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1045").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1045").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1045").Apontador).InHabilitadoMovto.Value = "S"
            End If
         End If
      Else
         ' Default case with neither flag: 1093 (first period) or 1315 (second) takes both
         ' quantities from 1066 or 1083.
         If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1066").Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).QtMensal =
                  arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).qtIntegral
            ' Both quantities are equal here, so the text shows the referenced days.
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).QtMensal & " dias"
            '
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).InHabilitadoMovto.Value = "S"
         Else
            arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).QtMensal =
               arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).vlComplemento.Value =
                  arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).QtMensal & "d.-" &
                  Format6(snpWorkFerias!NrPeriodo.Value, "00")
            '
            arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1315").Apontador).InHabilitadoMovto.Value = "S"
         End If
      End If
      ' First period: 1419 is used only with the FL flag in type 9; in every other case 1094 is
      ' filled. The second period fills 1423 instead.
      If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
         'Tratamento Férias Integral Normal
         If (snpWorkFerias!FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA.Value And _
                  GlcTipoCalculo = 9) Then
            ' When 1330's integral quantity is 0, 1060's monthly quantity is used instead, e.g.
            ' 1330 at 0 and 1060 at 30 gives 30.
            arrayVerbaFicha(arrayVerbaApontador("1419").Apontador).qtIntegral = _
                  If(arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).qtIntegral = 0,
                      arrayVerbaFicha(arrayVerbaApontador("1060").Apontador).QtMensal,
                      arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).qtIntegral)
            ' Monthly quantity is the day count chosen at the top of the sub.
            arrayVerbaFicha(arrayVerbaApontador("1419").Apontador).QtMensal = liNrDias
            arrayVerbaFicha(arrayVerbaApontador("1419").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1419").Apontador).QtMensal & " dias"
            '
            arrayVerbaFicha(arrayVerbaApontador("1419").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1419").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1419").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1419").Apontador).InHabilitadoMovto.Value = "S"
         Else
            arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1067").Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).QtMensal =
                  arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).qtIntegral
            ' Text shows 1067's quantity as a percentage with two decimals, e.g. 33.33 gives
            ' "33.33 %".
            arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador("1067").Apontador).QtMensal, "00.00") & " %"
            arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).InHabilitadoMovto.Value = "S"
         End If
      Else
         ' 1423's integral quantity is the sum of 1083 and 1085, e.g. 20 and 10 give 30.
         arrayVerbaFicha(arrayVerbaApontador("1423").Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal +
                     arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal
         arrayVerbaFicha(arrayVerbaApontador("1423").Apontador).QtMensal = liNrDias
         ' Under interruption the percentage text comes from 1078 with mask 0.0, otherwise from
         ' 1421's monthly quantity with mask 00.0; e.g. 5 prints as "5.0%-02" or "05.0%-02" for
         ' period 2.
         If GlfinInterrupcaoFeriascomRetornoAutomatico Then
            arrayVerbaFicha(arrayVerbaApontador("1423").Apontador).vlComplemento.Value =
                  Format6(arrayVerbaFicha(arrayVerbaApontador("1078").Apontador).QtMensal, "0.0") & "%-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
         Else
            arrayVerbaFicha(arrayVerbaApontador("1423").Apontador).vlComplemento.Value =
                  Format6(arrayVerbaFicha(arrayVerbaApontador("1421").Apontador).QtMensal, "00.0") & "%-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
         End If
         ' The value tail is the same as for the first-period verbas.
         arrayVerbaFicha(arrayVerbaApontador("1423").Apontador).vlIntegral = 0
         arrayVerbaFicha(arrayVerbaApontador("1423").Apontador).vlMensal = 0
         arrayVerbaFicha(arrayVerbaApontador("1423").Apontador).inGravaFicha.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1423").Apontador).InHabilitadoMovto.Value = "S"
      End If
      '
      If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
         ' 1095 (first period) or 1317 (second) takes both quantities from 1068 or 1085.
         arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).qtIntegral =
             arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
         arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).QtMensal =
               arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).qtIntegral
         arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).QtMensal & " dias"
         '
         arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).vlIntegral = 0
         arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).vlMensal = 0
         arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).inGravaFicha.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).InHabilitadoMovto.Value = "S"
      Else
         arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal
         arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).QtMensal =
            arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).qtIntegral
         arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
         arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).vlIntegral = 0
         arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).vlMensal = 0
         arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).inGravaFicha.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1317").Apontador).InHabilitadoMovto.Value = "S"
      End If
      '
      If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
         ' 1096/1318 use the same sources as 1095/1317, so the two pairs carry identical
         ' quantities.
         arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).qtIntegral =
             arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
         arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).QtMensal =
               arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).qtIntegral
         arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).QtMensal & " dias"
         '
         arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).vlIntegral = 0
         arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).vlMensal = 0
         arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).inGravaFicha.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).InHabilitadoMovto.Value = "S"
      Else
         arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal
         arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).QtMensal =
            arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).qtIntegral
         arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
         arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).vlIntegral = 0
         arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).vlMensal = 0
         arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).inGravaFicha.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1318").Apontador).InHabilitadoMovto.Value = "S"
      End If
      '
      'MEDIAS PROPORCIONAIS - Inicio
      If snpWorkFerias!inMediaProporcional.Value Then
         ' Proportional averages are preset only outside type 3: 1331's integral is 1070 plus 1068
         ' and its monthly quantity is the day count.
         If GlcTipoCalculo <> 3 Then
            arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal +
               arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).QtMensal = liNrDias
            ' E.g. 30 days gives "30 dias", whatever the summed integral is.
            arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).QtMensal & " dias"
            '
            arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).InHabilitadoMovto.Value = "S"
            'Médias Férias separadas
            If Not IsNull(snpWorkFerias!inMediaAbonoSeparado.Value) Then
               ' A null separate-abono flag is treated as off; when on, 1026 (first period, from
               ' 1064 and 1062) or 1323 (second, from 1081 and 1079) is filled.
               If snpWorkFerias!inMediaAbonoSeparado.Value Then
                  'Abono Férias
                  If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).qtIntegral =
                           arrayVerbaFicha(arrayVerbaApontador("1064").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1062").Apontador).QtMensal
                     ' The text uses the monthly quantity taken from 1062.
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).QtMensal & " dias"
                     '
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlIntegral = 0
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlMensal = 0
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).inGravaFicha.Value = "S"
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).InHabilitadoMovto.Value = "S"
                  Else
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).qtIntegral =
                           arrayVerbaFicha(arrayVerbaApontador("1081").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1079").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
                     '
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlIntegral = 0
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlMensal = 0
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).inGravaFicha.Value = "S"
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).InHabilitadoMovto.Value = "S"
                  End If
               End If
            End If
         End If
      Else
         ' Without proportional averages, the FL flag again splits types 3 and 1 (verba 1097) from
         ' type 9 (1331 or 1422 by period).
         If snpWorkFerias!FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA.Value Then
            If GlcTipoCalculo = 3 Or GlcTipoCalculo = 1 Then
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).qtIntegral =
                           arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).qtIntegral
               ' As with 1093, both quantities of 1097 come from the same reference, 1070.
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).QtMensal & " dias"
               '
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).InHabilitadoMovto.Value = "S"
            ElseIf GlcTipoCalculo = 9 Then
               If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
                  arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).qtIntegral =
                        arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal +
                        arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
                  'Tratamento Interrupção
                  If GlfinInterrupcaoFeriascomRetornoAutomatico Then
                     ' Under interruption the monthly quantity equals the integral sum instead of
                     ' the calendar days, e.g. 1070 at 20 and 1068 at 10 give 30 for both.
                     arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal +
                           arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
                  Else
                     ' Without interruption the monthly quantity is the day count chosen at the
                     ' top.
                     arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).QtMensal = liNrDias
                  End If
                  'Fim tratamento interrupção
                  arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).QtMensal & " dias"
                  '
                  arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).vlIntegral = 0
                  arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).vlMensal = 0
                  arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).inGravaFicha.Value = "S"
                  arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).InHabilitadoMovto.Value = "S"
               Else
                  ' Second-period counterpart, summing 1083 and 1085.
                  arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).qtIntegral =
                              arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal +
                              arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal
                  'Tratamento Interrupção
                  If GlfinInterrupcaoFeriascomRetornoAutomatico Then
                     arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal +
                           arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal
                  Else
                     ' Same fallback to the day count as in the first period.
                     arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).QtMensal =
                                    liNrDias
                  End If
                  'Fim tratamento interrupção
                  arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
                  '
                  arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).vlIntegral = 0
                  arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).vlMensal = 0
                  arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).inGravaFicha.Value = "S"
                  arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).InHabilitadoMovto.Value = "S"
               End If
            End If
            'Médias férias separados
            If Not IsNull(snpWorkFerias!inMediaAbonoSeparado.Value) Then
               If snpWorkFerias!inMediaAbonoSeparado.Value Then
                  If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).qtIntegral =
                                 arrayVerbaFicha(arrayVerbaApontador("1064").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).QtMensal =
                                 arrayVerbaFicha(arrayVerbaApontador("1062").Apontador).QtMensal
                     ' Same 1026 fill as in the proportional-average path, so separate abono gives
                     ' the same result there and here.
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).QtMensal & " dias"
                     '
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlIntegral = 0
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlMensal = 0
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).inGravaFicha.Value = "S"
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).InHabilitadoMovto.Value = "S"
                  Else
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).qtIntegral =
                                  arrayVerbaFicha(arrayVerbaApontador("1081").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).QtMensal =
                                  arrayVerbaFicha(arrayVerbaApontador("1079").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
                     '
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlIntegral = 0
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlMensal = 0
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).inGravaFicha.Value = "S"
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).InHabilitadoMovto.Value = "S"
                     ' 1326 takes the same quantities as 1323, and its text reads 1323's monthly
                     ' quantity, which matches because both come from 1079.
                     arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).qtIntegral =
                                  arrayVerbaFicha(arrayVerbaApontador("1081").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).QtMensal =
                                  arrayVerbaFicha(arrayVerbaApontador("1079").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
                     '
                     arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).vlIntegral = 0
                     arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).vlMensal = 0
                     arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).inGravaFicha.Value = "S"
                     arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).InHabilitadoMovto.Value = "S"
                  End If
               End If
            End If
         Else
            ' Neither proportional averages nor the FL flag: 1097 or 1319 takes both quantities
            ' from 1070 or 1087.
            If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).qtIntegral =
                              arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).QtMensal =
                              arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).qtIntegral
               ' Text matches the 1070-based quantity until the separate-abono block below may
               ' overwrite the quantities.
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).QtMensal & " dias"
               '
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).InHabilitadoMovto.Value = "S"
            Else
               arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1087").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).QtMensal =
                              arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).qtIntegral
               arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
               '
               arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).InHabilitadoMovto.Value = "S"
            End If
            ' 1324 (first period) or 1326 (second) take their integral from 1064 or 1081 and their
            ' monthly quantity from 1062 or 1079.
            If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
               arrayVerbaFicha(arrayVerbaApontador("1324").Apontador).qtIntegral =
                  arrayVerbaFicha(arrayVerbaApontador("1064").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1324").Apontador).QtMensal =
                              arrayVerbaFicha(arrayVerbaApontador("1062").Apontador).QtMensal
               ' The 1324 tail is written inline, with no separator comment, but is the same
               ' zero-and-flag sequence.
               arrayVerbaFicha(arrayVerbaApontador("1324").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1324").Apontador).QtMensal & " dias"
               arrayVerbaFicha(arrayVerbaApontador("1324").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1324").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1324").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1324").Apontador).InHabilitadoMovto.Value = "S"
            Else
               arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).qtIntegral =
                           arrayVerbaFicha(arrayVerbaApontador("1081").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).QtMensal =
                              arrayVerbaFicha(arrayVerbaApontador("1079").Apontador).QtMensal
               arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
               '
               arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).vlIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).vlMensal = 0
               arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1326").Apontador).InHabilitadoMovto.Value = "S"
            End If
            'Médias férias separados
            If Not IsNull(snpWorkFerias!inMediaAbonoSeparado.Value) Then
               If snpWorkFerias!inMediaAbonoSeparado.Value Then
                  'Média Férias
                  If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
                     ' With separate abono, 1097 or 1319 are overwritten after being filled above:
                     ' integral now from 1064 or 1081, monthly from 1070 or 1087; the zeroed
                     ' values and flags set above stay.
                     arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).qtIntegral =
                           arrayVerbaFicha(arrayVerbaApontador("1064").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal
                     ' Only quantities and text change here; the flags set above already enable
                     ' the slot.
                     arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).QtMensal & " dias"
                  Else
                     arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).qtIntegral =
                           arrayVerbaFicha(arrayVerbaApontador("1081").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1087").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1319").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
                  End If
                  'Abono Férias
                  If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
                     ' Abono verba 1026 or 1323 is then filled as in the other separate-abono
                     ' paths.
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).qtIntegral =
                           arrayVerbaFicha(arrayVerbaApontador("1064").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1062").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).QtMensal & " dias"
                     '
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlIntegral = 0
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).vlMensal = 0
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).inGravaFicha.Value = "S"
                     arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).InHabilitadoMovto.Value = "S"
                  Else
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).qtIntegral =
                           arrayVerbaFicha(arrayVerbaApontador("1081").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).QtMensal =
                           arrayVerbaFicha(arrayVerbaApontador("1079").Apontador).QtMensal
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).QtMensal & "d.-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
                     '
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlIntegral = 0
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).vlMensal = 0
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).inGravaFicha.Value = "S"
                     arrayVerbaFicha(arrayVerbaApontador("1323").Apontador).InHabilitadoMovto.Value = "S"
                  End If
               End If
            End If
         End If
      End If
      'Principal
      If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
         'Tratamento Férias Integral Normal
         If (snpWorkFerias!FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA.Value And _
                  GlcTipoCalculo = 9) Then
            ' First period with the FL flag in type 9: 1420's integral is 1070 plus 1068, and its
            ' monthly quantity mirrors 1331 under interruption or 1330 otherwise, so those two
            ' must already be filled above.
            arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal +
               arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
            'Tratamento DO Interrupção
            If GlfinInterrupcaoFeriascomRetornoAutomatico Then
               arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).QtMensal =
                  arrayVerbaFicha(arrayVerbaApontador("1331").Apontador).QtMensal
            Else
               ' 1330 was filled earlier in this sub only on the type-9 FL path or the
               ' proportional path; otherwise its slot keeps its earlier content.
               arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).QtMensal =
                  arrayVerbaFicha(arrayVerbaApontador("1330").Apontador).QtMensal
            End If
            'Fim tratamento interrupção
            arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).QtMensal & " dias"
            '
            arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).InHabilitadoMovto.Value = "S"
            'Tratamento do inss
            arrayVerbaFicha(arrayVerbaApontador("1425").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1420").Apontador).qtIntegral
            ' 1425 takes 1070's monthly quantity; its integral copies 1420's, so 1420 must be
            ' filled just before.
            arrayVerbaFicha(arrayVerbaApontador("1425").Apontador).QtMensal =
               arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal
            ' Text shows 1070's days, e.g. 20 gives "20 dias".
            arrayVerbaFicha(arrayVerbaApontador("1425").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1425").Apontador).QtMensal & " dias"
            'Fim tratamento inss
            arrayVerbaFicha(arrayVerbaApontador("1425").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1425").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1425").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1425").Apontador).InHabilitadoMovto.Value = "S"
         Else
            ' Otherwise 1098: integral 1070 plus 1068, monthly 1070.
            arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal +
               arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).QtMensal =
               arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal
            ' Unless inPgtoMediaFerias is N and vlPercTercoMedia is 0, a zero monthly quantity is
            ' replaced by 1060's for both quantities.
            If Not (snpWorkFerias!inPgtoMediaFerias.Value = "N" And snpWorkFerias!vlPercTercoMedia.Value = 0) Then
               If arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).QtMensal = 0 Then
                  ' E.g. 1070 at 0 and 1060 at 30 gives 30 and 30, so the text reads "30 dias".
                  arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador("1060").Apontador).QtMensal
                  arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador("1060").Apontador).QtMensal
               End If
            End If
            arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).QtMensal & " dias"
            '
            arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).InHabilitadoMovto.Value = "S"
         End If
      Else
         'PREENCHIMENTO DAS VERBAS FÉRIAS NA FOLHA INTEGRAL 2º PERÌODO
         'Férias Venc. Integral, Um terço de Férias, Abono, Médias
         arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1422").Apontador).qtIntegral
         ' Second period: 1424 copies 1422's integral quantity and uses the day count as its
         ' monthly quantity.
         arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).QtMensal = liNrDias
         If GlfinInterrupcaoFeriascomRetornoAutomatico Then
            arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador("1078").Apontador).QtMensal, "0.0") & "%-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
         Else
            ' Without interruption the text shows 1424's own day count as a percentage, e.g. 30
            ' days in period 2 gives "30.0%-02".
            arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).QtMensal, "0.0") & "%-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
         End If
         arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).vlIntegral = 0
         arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).vlMensal = 0
         arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).inGravaFicha.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1424").Apontador).InHabilitadoMovto.Value = "S"
         ' 1426: integral 1083 plus 1085, monthly 1083 alone.
         arrayVerbaFicha(arrayVerbaApontador("1426").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal +
               arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal
         'Tratamento do inss
         arrayVerbaFicha(arrayVerbaApontador("1426").Apontador).QtMensal =
               arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal
         ' E.g. 1083 at 20 gives "20 dias" even when 1085 adds more to the integral.
         arrayVerbaFicha(arrayVerbaApontador("1426").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1426").Apontador).QtMensal & " dias"
         'Fim tratamento inss
         arrayVerbaFicha(arrayVerbaApontador("1426").Apontador).vlIntegral = 0
         arrayVerbaFicha(arrayVerbaApontador("1426").Apontador).vlMensal = 0
         arrayVerbaFicha(arrayVerbaApontador("1426").Apontador).inGravaFicha.Value = "S"
         arrayVerbaFicha(arrayVerbaApontador("1426").Apontador).InHabilitadoMovto.Value = "S"
      End If
      'MEDIAS - Inicio
      If sbInTipoPeriodo = GlfPrimeiroPeriodo Then
         ' 1307 is filled only when 1068 has days and 1070 or 1071 has days; it copies 1069's two
         ' quantities and 1094's text, so 1094 must be filled before this point.
         If arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal > 0 And
               (arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal > 0 Or
                arrayVerbaFicha(arrayVerbaApontador("1071").Apontador).QtMensal > 0) Then
            arrayVerbaFicha(arrayVerbaApontador("1307").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1069").Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador("1307").Apontador).QtMensal =
               arrayVerbaFicha(arrayVerbaApontador("1069").Apontador).QtMensal
            ' The text is copied as is, not rebuilt from 1307's own quantities.
            arrayVerbaFicha(arrayVerbaApontador("1307").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).vlComplemento.Value
            '
            arrayVerbaFicha(arrayVerbaApontador("1307").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1307").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1307").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1307").Apontador).InHabilitadoMovto.Value = "S"
         End If
      Else
         ' Second period requires both 1085 and 1088 to be positive; 1320's integral is 1085 plus
         ' 1087 and its monthly quantity is 1087's integral.
         If arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal > 0 And
               arrayVerbaFicha(arrayVerbaApontador("1088").Apontador).QtMensal > 0 Then
            arrayVerbaFicha(arrayVerbaApontador("1320").Apontador).qtIntegral =
                 arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal +
                 arrayVerbaFicha(arrayVerbaApontador("1087").Apontador).QtMensal
            arrayVerbaFicha(arrayVerbaApontador("1320").Apontador).QtMensal =
                 arrayVerbaFicha(arrayVerbaApontador("1087").Apontador).qtIntegral
            ' Text shows the monthly quantity with one decimal and the period, e.g. 10 in period 2
            ' gives "10.0%-02".
            arrayVerbaFicha(arrayVerbaApontador("1320").Apontador).vlComplemento.Value = Format6(arrayVerbaFicha(arrayVerbaApontador("1320").Apontador).QtMensal, "0.0") & "%-" & Format6(snpWorkFerias!NrPeriodo.Value, "00")
            arrayVerbaFicha(arrayVerbaApontador("1320").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1320").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1320").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1320").Apontador).InHabilitadoMovto.Value = "S"
            'Abono Férias
            arrayVerbaFicha(arrayVerbaApontador("1325").Apontador).qtIntegral =
               arrayVerbaFicha(arrayVerbaApontador("1085").Apontador).QtMensal
            ' Abono 1325 takes both quantities from 1085 and copies 1084's text.
            arrayVerbaFicha(arrayVerbaApontador("1325").Apontador).QtMensal =
               arrayVerbaFicha(arrayVerbaApontador("1325").Apontador).qtIntegral
            ' 1084's text is copied as is, so it must already hold its final text when this runs.
            arrayVerbaFicha(arrayVerbaApontador("1325").Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador("1084").Apontador).vlComplemento.Value
            '
            arrayVerbaFicha(arrayVerbaApontador("1325").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1325").Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador("1325").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1325").Apontador).InHabilitadoMovto.Value = "S"
         End If
      End If
      '
      If snpWorkFerias!inPagaAdtoAnalitico.Value And arrayVerbaFicha(arrayVerbaApontador("1030").Apontador).inOpcoesVerba(5) > 0 Then
         ' Runs with analytic advance payment when 1030's option 5 is positive. Each pair compares
         ' a vacation verba's destination with its counterpart's option 5; Not binds to the
         ' comparison before And, so when they differ and that option is positive the
         ' counterpart's destination verba is set to N.
         If Not arrayVerbaFicha(arrayVerbaApontador("1093").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1030").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1030").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1030").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If

         ' Pairs checked in order: 1093/1030, 1094/1031, 1095/1032, 1096/1033, 1097/1034,
         ' 1098/1036, 1136/1038, 1307/1308 and 1026/1312.
         If Not arrayVerbaFicha(arrayVerbaApontador("1094").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1031").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1031").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1031").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If

         If Not arrayVerbaFicha(arrayVerbaApontador("1095").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1032").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1032").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1032").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If

         If Not arrayVerbaFicha(arrayVerbaApontador("1096").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1033").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1033").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1033").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If

         If Not arrayVerbaFicha(arrayVerbaApontador("1097").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1034").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1034").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1034").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If

         If Not arrayVerbaFicha(arrayVerbaApontador("1098").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1036").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1036").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1036").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If

         ' 1136 is compared here, though it is not one of the verbas preset in this sub.
         If Not arrayVerbaFicha(arrayVerbaApontador("1136").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1038").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1038").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1038").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If

         If Not arrayVerbaFicha(arrayVerbaApontador("1307").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1308").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1308").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1308").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If

         ' Last pair; subFeriasDobro then runs once every preset above is in place.
         If Not arrayVerbaFicha(arrayVerbaApontador("1026").Apontador).cdverbaDestino = arrayVerbaFicha(arrayVerbaApontador("1312").Apontador).inOpcoesVerba(5) And arrayVerbaFicha(arrayVerbaApontador("1312").Apontador).inOpcoesVerba(5) > 0 Then
            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador("1312").Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "N"
         End If
      End If
      '
      Call subFeriasDobro

   End Sub
   '
   Private Function BuscaOutrosDescontosnasFerias(ByVal pcdMatricula As Long,
                                                  ByVal psqContrato As Integer,
                                                  ByVal pSqHabilitacao As Integer,
                                                  ByVal pData As String) As Double

      ' Sums vlMensal of discount-category ('D') ficha rows for the given employee, contract,
      ' competence date and habilitation, of any calculation type, skipping verbas whose slot has
      ' a non-zero cdverbaOrigem. Returns 0 when the query fails or finds nothing.
      Dim RtnDispatch As DAORecordset, ldValor As Double

      glbSQL = " SELECT Verba.cdVerba, vlMensal FROM FichaFinanceira inner join Verba"
      glbSQL = glbSQL & " on Verba.cdVerba = FichaFinanceira.cdVerba"
      ' The category filter sits in the join condition; with an inner join it filters rows exactly
      ' as a WHERE term would.
      glbSQL = glbSQL & " and tpCategoria = 'D'"
      glbSQL = glbSQL & " Where (cdMatricula = " & pcdMatricula
      glbSQL = glbSQL & "   and sqContrato = " & psqContrato & ")"
      ' pData arrives as the text "01/mm/yyyy" built by the caller and is reformatted into a
      ' #mm/dd/yyyy# literal.
      glbSQL = glbSQL & "   and dtCompetencia = #" & Format6(pData, "mm/dd/yyyy") & "#"
      glbSQL = glbSQL & "   and sqHabilitacao = " & pSqHabilitacao
      '
      If funConsultaSQLEx(glbSQL, 0, glbDatabaseEmpresaODBC, RtnDispatch) Then
         ' Each returned verba is looked up through arrayVerbaApontador, so every returned code is
         ' expected to have a slot there.
         Do While Not RtnDispatch.EOF
            'Tratamento Verbas VA
            If arrayVerbaFicha(arrayVerbaApontador(RtnDispatch("cdVerba").Value).Apontador).cdverbaOrigem = 0 Then
               ' Only rows whose slot has cdverbaOrigem 0 are added, e.g. rows of 50 and 30 with
               ' origin 0 and one of 20 with an origin set return 80.
               ldValor = ldValor + RtnDispatch("vlMensal").Value
            End If
            RtnDispatch.MoveNext()
         Loop
      End If
      '
      BuscaOutrosDescontosnasFerias = ldValor

   End Function
   '
   Public Sub FeriasNaFolhaProp_FeriasNaFolha(pParametros As VB6Dictionary)
      '
      Dim lcMesTransitaFeriasFolha As String = "",
            liSqHabilitacao As Short,
            lcVerbaOrigem As Short
      '
      GlfMesTransitaFeriasFolha = pParametros!locMesTransitaFeriasFolha

      ' Driver. Parameter values are copied into the module fields so every later step of this
      ' call, and the preset subs it calls, see the same settings. FeriasNaFolhaProp_Critica runs
      ' before any verba is touched, the preset subs before the transfer routines, and the
      ' liquid-paid verbas are built last from what those steps left in the slots.
      GlfDtPagtoFerias = pParametros!locDtPagtoFerias

      GlfFeriasComRescisao = pParametros!locFeriasComRescisao

      GlfTipoPeriodo = pParametros!locTipoPeriodo

      GlfFeriasNaFolha = pParametros!locFeriasNaFolha

      GlfFerias2Mes2p = pParametros!locFerias2Mes2p

      GlfFerias2Mes1p = pParametros!locFerias2Mes1p

      GlfinPgtoDifFerias = pParametros!locinPgtoDifFerias

      GlfSeqPeriodosFerias = pParametros!locSeqPeriodosFerias

      ' Stored as Short; the tests in the preset subs treat any non-zero value as true.
      GlfinInterrupcaoFeriascomRetornoAutomatico = pParametros!locinInterrupcaoFeriascomRetornoAutomatico
      '
      Call FeriasNaFolhaProp_Critica(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value)
      '
      If GlcTipoCalculo = 9 AndAlso (snpWorkFerias!InPagtoFolha.Value = "N" And
            Format6(snpWorkFerias!dtInicioConcessao.Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm")) Then
         ' For type 9, when pay is not through the folha and the concession starts in the
         ' calculation month, the analytic liquid verbas are transferred before anything else.
         Call TransitaVerbaLiquidoAnaliticoFerias(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value)
      End If
      ' Months are compared as "yyyy/mm" text: the year comes first and the month is zero-padded,
      ' so text order equals calendar order, e.g. a January sorts after the previous December.
      ' This first case covers concessions starting in or after the calculation month.
      If Format6(snpWorkFerias!dtInicioConcessao.Value, "yyyy/mm") >= Format6(glcDataCalculo, "yyyy/mm") Then
         ' Proportional vacation or averages outside type 3: the one-month preset runs only when
         ' the transfer month, the calculation month and either the start month ('I') or the
         ' payment month ('P') all agree; the True transfer then always follows.
         If (snpWorkFerias!inFeriasProporcional.Value Or snpWorkFerias!inMediaProporcional.Value) And _
              GlcTipoCalculo <> 3 Then
            'Tratamento para idetntificar se trata-se de Transição de Verbas ou Pagamento na Folha.
            If (snpWorkFerias!InTransicaoVerbas.Value = "I" And _
                     GlfMesTransitaFeriasFolha = Month(snpWorkFerias!dtInicioConcessao.Value) And _
                     GlfMesTransitaFeriasFolha = Month(glcDataCalculo)) Then
               ' 'I' transition whose start and calculation months both equal the transfer month.
               Call FeriasNaFolhaProp_FeriasNormais1Mes
            ElseIf (snpWorkFerias!InTransicaoVerbas.Value = "P" And _
                        GlfMesTransitaFeriasFolha = Month(GlfDtPagtoFerias) And
                        GlfMesTransitaFeriasFolha = Month(glcDataCalculo)) Then
               Call FeriasNaFolhaProp_FeriasNormais1Mes
            End If
            '
            If GlcTipoCalculo <> 3 Then
               Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, True)
            End If
         ElseIf snpWorkFerias!InTransicaoVerbas.Value = "I" Then
            ' 'I' transition: if the transfer month is the start month, the preset runs only in
            ' that calculation month and not with a termination; otherwise it runs whenever the
            ' transfer month is the calculation month.
            If GlfMesTransitaFeriasFolha = Month(snpWorkFerias!dtInicioConcessao.Value) Then
               If GlfMesTransitaFeriasFolha = Month(glcDataCalculo) And Not GlfFeriasComRescisao Then
                  Call FeriasNaFolhaProp_FeriasNormais1Mes
               End If
            ElseIf GlfMesTransitaFeriasFolha = Month(glcDataCalculo) Then
               Call FeriasNaFolhaProp_FeriasNormais1Mes
            End If
            ' The True transfer follows whenever the transfer month is the calculation month
            ' outside type 3.
            If GlcTipoCalculo <> 3 And GlfMesTransitaFeriasFolha = Month(glcDataCalculo) Then
               Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, True)
            End If
            'Novo tratamento para as faltas
            If GlfFeriasComRescisao Then
               ' With a termination this call happens in any month of this branch, independent of
               ' the transfer-month test above.
               Call TransitaFeriasnaFolhaRescisao(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value)
            End If
         ElseIf (snpWorkFerias!InTransicaoVerbas.Value = "P" And GlfMesTransitaFeriasFolha = Month(GlfDtPagtoFerias)) Then
            ' 'P' transition paid in the transfer month. In the calculation month itself,
            ' differing 1284 and 1295 integrals, or type 10, give the preset plus a True transfer;
            ' equal integrals give only a False transfer.
            If GlfMesTransitaFeriasFolha = Month(glcDataCalculo) Then
               'Tratamento para não pagar 2 vezes 1/3, abono e médias (1090), quando pagamento for no mes anterior
               If Not arrayVerbaFicha(arrayVerbaApontador("1284").Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador("1295").Apontador).vlIntegral Or
                       GlcTipoCalculo = 10 Then
                  Call FeriasNaFolhaProp_FeriasNormais1Mes
                  Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, True)
               Else
                  ' Equal integrals: only the False transfer runs, without presetting the verbas
                  ' again.
                  Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, False)
               End If
            Else
               ' Calculation month differs from the transfer month: the period's difference
               ' routine runs. When InVerbasProcesso38 is set and DtPgtoFolha falls in another
               ' month than the start, a False transfer comes first.
               If snpWorkFerias!InVerbasProcesso38.Value And Format6(snpWorkFerias!DtPgtoFolha.Value, "yyyy/mm") <> Format6(snpWorkFerias!dtInicioConcessao.Value, "yyyy/mm") Then
                  Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, False)
                  If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
                     Call FeriasDiferenca1Mes1P
                  Else
                     Call FeriasDiferenca1Mes2P
                  End If
                  ' This exit skips the liquid-paid verbas built at the end of the driver; the
                  ' path without InVerbasProcesso38 continues to them.
                  Exit Sub
               Else
                  If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
                     Call FeriasDiferenca1Mes1P
                  Else
                     Call FeriasDiferenca1Mes2P
                  End If
               End If
            End If
         End If
      ElseIf Format6(snpWorkFerias!DtFimConcessao.Value, "yyyy/mm") >= Format6(glcDataCalculo, "yyyy/mm") And
                    Format6(snpWorkFerias!dtInicioConcessao.Value, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") Then
         ' Second case: the concession started before the calculation month and ends in or after
         ' it, so the spanning preset runs, then a True transfer for proportional cases outside
         ' type 3, or a False transfer for the 'P' transition in its month.
         Call FeriasNaFolhaProp_FeriasNormais2Mes
         '
         If (snpWorkFerias!inFeriasProporcional.Value Or snpWorkFerias!inMediaProporcional.Value) And _
              GlcTipoCalculo <> 3 Then
            Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, True)
         ElseIf (snpWorkFerias!InTransicaoVerbas.Value = "P" And _
                     GlfMesTransitaFeriasFolha = Month(GlfDtPagtoFerias) And
                     GlfMesTransitaFeriasFolha = Month(glcDataCalculo)) Then
            Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, False)
         End If
      ElseIf Format6(GlfDtPagtoFerias, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") AndAlso
             (snpWorkFerias!InTransicaoVerbas.Value = "P" And
              GlfMesTransitaFeriasFolha = Month(GlfDtPagtoFerias) And
              GlfMesTransitaFeriasFolha = Month(glcDataCalculo)) Then
         ' Third case: the payment month is the calculation month in a 'P' transition; concession
         ' type F with inPgtoDiferencaFerias S runs the one-month preset, every other combination
         ' only transfers with False.
         If snpWorkFerias!InTipoConcessao.Value = "F" Then
            If sncInstalacaoFerias!inPgtoDiferencaFerias.Value = "S" Then
               Call FeriasNaFolhaProp_FeriasNormais1Mes
            Else
               Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, False)
            End If
         Else
            ' Non-F concessions in this case never run a preset.
            Call TransitaFeriasFolha(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, False)
         End If
      End If
      ' VERBAS PROPRIAS DO FERIAS NA FOLHA - INICIO
      liSqHabilitacao = (snpWorkFerias!sqhabilitacaoficha.Value)
      ' Liquid-paid origin verba: 1092 for the first period, 1337 for the second; liSqHabilitacao
      ' starts as the period's habilitation.
      If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
         lcVerbaOrigem = 1092
      Else
         lcVerbaOrigem = 1337
      End If
      ' When 1060 and 1077 are both enabled and 1092 and 1337 do not both have positive
      ' destinations, the first-period origin 1092 is forced, habilitation 0 is used for the reads
      ' below and 1337's values are cleared.
      If arrayVerbaFicha(arrayVerbaApontador("1060").Apontador).InHabilitadoMovto.Value = "S" And
            arrayVerbaFicha(arrayVerbaApontador("1077").Apontador).InHabilitadoMovto.Value = "S" Then
         If Not (arrayVerbaFicha(arrayVerbaApontador("1092").Apontador).cdverbaDestino > 0 And
                 arrayVerbaFicha(arrayVerbaApontador("1337").Apontador).cdverbaDestino > 0) Then
            lcVerbaOrigem = 1092
            ' Habilitation 0 is what the ValorFicha reads below then receive.
            liSqHabilitacao = 0
            arrayVerbaFicha(arrayVerbaApontador("1337").Apontador).vlIntegral = 0
            arrayVerbaFicha(arrayVerbaApontador("1337").Apontador).vlMensal = 0
         End If
      End If

      ' Pay through the folha. The reference date is the payment date, or DtPgtoFolha under
      ' tpRegimeIR C; it is held in the String lcMesTransitaFeriasFolha, and only its month or
      ' yyyy/mm text is used.
      If snpWorkFerias!InPagtoFolha.Value = "S" Then
         GlfFeriasNaFolha = -1
         lcMesTransitaFeriasFolha = GlfDtPagtoFerias
         '
         If (snpInstalacaoGeral!tpRegimeIR.Value = "C") Then
            ' Only regime C switches the reference to the folha payment date.
            lcMesTransitaFeriasFolha = snpWorkFerias!DtPgtoFolha.Value
         End If
         '
         If Month(lcMesTransitaFeriasFolha) = Month(glcDataCalculo) And
               GlfMesTransitaFeriasFolha <> Month(glcDataCalculo) Then
            ' Payment falls in the calculation month but the transfer month does not: with
            ' analytic advance the verbas come from LeituraVerbasFeriasAdto; otherwise the
            ' origin's quantities are cleared and its value loaded from 1013.
            If sncFuncionario!TemAdtoFeriasAnalitico.Value Then
               Call LeituraVerbasFeriasAdto(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, snpWorkFerias!sqhabilitacaoficha.Value, 1)
            Else
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).qtIntegral = 0
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).QtMensal = 0
               ValorFicha("VI", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), 1013, lcVerbaOrigem, 0)
               If arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlIntegral = 0 Then
                  ' Fallback read from 1245 when 1013 left the origin's integral at 0.
                  ValorFicha("VI", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), 1245, lcVerbaOrigem, 0)
               End If
            End If
            '
            GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1136").Apontador).cdverbaDestino
            ' Net liquid: add the values read under the destinations of 1136 and 1137, subtract
            ' those of 1134 and 1135. Each read reuses the origin's vlMensal, so it is cleared
            ' first and captured right after into the shared glcValorAux. E.g. integral 1000 with
            ' reads 300, 50, 100 and 20 gives 230 and a result of 770.
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal = 0
            ValorFicha("VM", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, lcVerbaOrigem, 0)
            ' glcValorAux is shared beyond this module and is overwritten here, not accumulated
            ' from any earlier value.
            glcValorAux = arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal
            '25/11/2014  
            GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1137").Apontador).cdverbaDestino
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal = 0
            ValorFicha("VM", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, lcVerbaOrigem, 0)
            ' The 1137 destination adds to the running total.
            glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal

            GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1134").Apontador).cdverbaDestino
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal = 0
            ValorFicha("VM", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, lcVerbaOrigem, 0)
            ' The 1134 destination subtracts.
            glcValorAux = glcValorAux - arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal

            GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1135").Apontador).cdverbaDestino
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal = 0
            ValorFicha("VM", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, lcVerbaOrigem, 0)
            glcValorAux = glcValorAux - arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal
            '
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlIntegral -= glcValorAux
            ' The net value becomes both vlIntegral and vlMensal before the origin slot is
            ' flagged.
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlMensal =
                  arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).InHabilitadoMovto.Value = "S"
         ElseIf Month(lcMesTransitaFeriasFolha) <> Month(glcDataCalculo) And
               GlfMesTransitaFeriasFolha = Month(glcDataCalculo) Then
            ' Transfer month is the calculation month but payment is not: a payment month earlier
            ' than glbDtRef reads the origin's destination from the earlier type-9 folha into 1091
            ' or 1339, unless the FL flag in type 9 suppresses it; otherwise 1091 is loaded from
            ' 1245 and netted as above.
            If Format6(lcMesTransitaFeriasFolha, "yyyy/mm") < Format6(glbDtRef, "yyyy/mm") Then
               If sncFuncionario!TemAdtoFeriasAnalitico.Value Then
                  Call LeituraVerbasFeriasAdto(snpWorkFerias!dtInicioConcessao.Value, GlfDtPagtoFerias, 1, 2)
               Else
                  If snpWorkFerias!FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA.Value And GlcTipoCalculo = 9 Then
                     'Não gera 1091
                  Else
                     GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem).Apontador).cdverbaDestino
                     If lcVerbaOrigem = 1092 Then
                        ' The period's origin decides the receiving slot: 1092 fills 1091 and 1337
                        ' fills 1339.
                        ValorFicha("G", 9, 0, "C", "01/" & Format6(lcMesTransitaFeriasFolha, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
                     Else
                        ValorFicha("G", 9, 0, "C", "01/" & Format6(lcMesTransitaFeriasFolha, "mm/yyyy"), GlfVerbaDestino, 1339, 0)
                     End If
                  End If
               End If
            Else
               ' Here 1091 itself is the slot netted, with the same four destinations as the
               ' origin case.
               ValorFicha("G", 3, 0, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), 1245, 1091, 0)
               GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1136").Apontador).cdverbaDestino
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal = 0
               ValorFicha("VM", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
               glcValorAux = arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal
               '25/11/2014
               GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1137").Apontador).cdverbaDestino
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal = 0
               ValorFicha("VM", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
               glcValorAux = glcValorAux + arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal

               GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1134").Apontador).cdverbaDestino
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal = 0
               ValorFicha("VM", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
               glcValorAux = glcValorAux - arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal

               GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1135").Apontador).cdverbaDestino
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal = 0
               ValorFicha("VM", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
               glcValorAux = glcValorAux - arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal

               ' Same arithmetic as the origin case, e.g. 1000 less 230 gives 770 in both 1091
               ' values.
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral -= glcValorAux
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal =
                  arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral
            End If
            ' Whichever branch ran, 1091 (origin 1092) or 1339 (origin 1337) is flagged for
            ' writing.
            If lcVerbaOrigem = 1092 Then
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).InHabilitadoMovto.Value = "S"
            Else
               arrayVerbaFicha(arrayVerbaApontador("1339").Apontador).inGravaFicha.Value = "S"
               arrayVerbaFicha(arrayVerbaApontador("1339").Apontador).InHabilitadoMovto.Value = "S"
            End If
         ElseIf Format6(snpWorkFerias!DtFimConcessao.Value, "yyyy/mm") >= Format6(glcDataCalculo, "yyyy/mm") And
                Format6(snpWorkFerias!dtInicioConcessao.Value, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") Then
            ' Spanning concession: 1091 is only flagged; its value stays as the earlier steps left
            ' it.
            arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).InHabilitadoMovto.Value = "S"
         End If
      Else  'Pagamento Adto
         ' Advance payment: runs when payment and transfer both fall in the calculation month, or
         ' when payment was earlier and both transfer and start fall in the calculation month.
         If (Month(GlfDtPagtoFerias) = Month(glcDataCalculo) And
               GlfMesTransitaFeriasFolha = Month(glcDataCalculo)) Or
               (Format6(GlfDtPagtoFerias, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") And
               GlfMesTransitaFeriasFolha = Month(glcDataCalculo) And
               Month(snpWorkFerias!dtInicioConcessao.Value) = Month(glcDataCalculo)) Then
            ' Second period: with the FL flag, 1077 enabled and type 9, 1339 is flagged; otherwise
            ' 1091 is loaded from 1013 for the payment month. Either way 1091 then loses the
            ' values read under the 1136 and 1137 destinations.
            If snpWorkFerias!inTipoPeriodo.Value = GlfSegundoPeriodo Then
               If snpWorkFerias!FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA.Value And
                        arrayVerbaFicha(arrayVerbaApontador("1077").Apontador).InHabilitadoMovto.Value = "S" And
                        GlcTipoCalculo = 9 Then
                  arrayVerbaFicha(arrayVerbaApontador("1339").Apontador).inGravaFicha.Value = "S"
                  arrayVerbaFicha(arrayVerbaApontador("1339").Apontador).InHabilitadoMovto.Value = "S"
               Else
                  ' Category "P" with the payment month, where the first-period branch below reads
                  ' "C" with the concession month.
                  ValorFicha("G", 3, 0, "P", "01/" & Format6(GlfDtPagtoFerias, "mm/yyyy"), 1013, 1091, 0)
               End If
               GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1136").Apontador).cdverbaDestino
               ValorFicha("VM", 3, 0, "P", "01/" & Format6(GlfDtPagtoFerias, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
               ' Subtract the first read and clear vlMensal before the second; e.g. 900 minus 200
               ' leaves 700, a second read of 40 leaves 660, and that becomes vlMensal after the
               ' branch.
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal = 0

               GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1137").Apontador).cdverbaDestino
               ValorFicha("VM", 3, 0, "P", "01/" & Format6(GlfDtPagtoFerias, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal
            Else
               ' First period: unless 1060 is enabled in type 9, 1091 is loaded from 1013 for the
               ' concession month; the same two subtractions follow, read by concession month.
               If Not (arrayVerbaFicha(arrayVerbaApontador("1060").Apontador).InHabilitadoMovto.Value = "S" And
                        GlcTipoCalculo = 9) Then
                  ValorFicha("G", 3, liSqHabilitacao, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), 1013, 1091, 0)
               End If
               GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1136").Apontador).cdverbaDestino
               ValorFicha("VM", 3, 0, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
               ' Same subtract-and-clear step as in the second-period branch.
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal = 0
               '
               GlfVerbaDestino = arrayVerbaFicha(arrayVerbaApontador("1137").Apontador).cdverbaDestino
               ValorFicha("VM", 3, 0, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), GlfVerbaDestino, 1091, 0)
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal
            End If
            arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal =
                  arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral
            arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).InHabilitadoMovto.Value = "S"
         ElseIf Format6(snpWorkFerias!DtFimConcessao.Value, "yyyy/mm") >= Format6(glcDataCalculo, "yyyy/mm") And
                Format6(snpWorkFerias!dtInicioConcessao.Value, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") Then
            ' Spanning advance case: 1091 is flagged and loaded from 1013, then reduced by the
            ' type-9 monthly value of 1339 (second period) or of 1091 itself (first); vlMensal is
            ' not reset to the result here.
            arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).InHabilitadoMovto.Value = "S"
            ValorFicha("VI", 3, 0, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), 1013, 1091, 0)
            If snpWorkFerias!inTipoPeriodo.Value = GlfSegundoPeriodo Then
               ValorFicha("VM", 9, 0, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), 1339, 1339, 0)
               ' 1339's own read supplies the amount subtracted from 1091.
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador("1339").Apontador).vlMensal
            Else
               ValorFicha("VM", 9, 0, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), 1091, 1091, 0)
               arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlIntegral -= arrayVerbaFicha(arrayVerbaApontador("1091").Apontador).vlMensal
            End If
         End If
      End If
      '
   End Sub
   '
   Public Sub FeriasNaFolhaProp_FeriasNormais2Mes()
      '
      Dim VA15 As Short, VI24 As Short, VI31 As Short, liNrDias As Short,
            liInFolhaCompl As Short,
            lcVerbaOrigem45 As Short, lcVerbaOrigem48 As Short,
            lcNrPeriodo As String = ""
      '
      Dim lcVerbaPrincipal As Short,
            lcVerbaVIM As Short,
            lcVerbaVMP As Short,
            lcVerbaAbono As Short
      '
      If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
         ' Presets difference verbas for a concession that started in an earlier month and runs
         ' into the calculation month. The four targets (VI24, lcVerbaOrigem45, VI31,
         ' lcVerbaOrigem48) and their sources depend on the period and, in the first period, on
         ' the FL flag; e.g. first period without the flag: VI24 is 1373 from 1093,
         ' lcVerbaOrigem45 is 1371 from 1094, VI31 is 1374 from 1097.
         If (snpWorkFerias!FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA.Value) Then
            lcVerbaPrincipal = 1419
            lcVerbaVIM = 1420
            lcVerbaVMP = 1330
            lcVerbaAbono = 1331
         Else
            lcVerbaPrincipal = 1094
            lcVerbaVIM = 1098
            lcVerbaVMP = 1093
            lcVerbaAbono = 1097
         End If
         lcVerbaOrigem45 = 1371
         lcVerbaOrigem48 = 1372
         VI24 = 1373
         VI31 = 1374
      Else
         ' Second period always uses 1423, 1424, 1421 and 1422 as sources and 1221 to 1224 as
         ' targets.
         lcVerbaPrincipal = 1423
         lcVerbaVIM = 1424
         lcVerbaVMP = 1421
         lcVerbaAbono = 1422
         lcVerbaOrigem45 = 1221
         lcVerbaOrigem48 = 1222
         VI24 = 1223
         VI31 = 1224
      End If
      '
      arrayVerbaFicha(arrayVerbaApontador("1115").Apontador).InHabilitadoMovto.Value = "N"
      '
      If Not IsNull(snpWorkFerias!inTipoPeriodo.Value) Then
         ' Verba 1115 has just been disabled. The day count follows the one-month preset (entry 4
         ' for the second period, 5 otherwise) but without the granted-days override.
         If snpWorkFerias!inTipoPeriodo.Value = GlfSegundoPeriodo Then
            liNrDias = MatrizInstalacaoCalendario(4).nrDias_1
         Else
            liNrDias = MatrizInstalacaoCalendario(5).nrDias_1
         End If
      Else
         liNrDias = MatrizInstalacaoCalendario(5).nrDias_1
      End If
      '
      If liNrDias Then
         ' Reached only with a non-zero day count; a zero count leaves everything except 1115
         ' untouched. VA15 is the calculation type passed to ValorFicha, 9 unless the dtFolhaCompl
         ' check below raises it to 10.
         VA15 = 9
         liInFolhaCompl = 0
         '
         If GlfTipoPeriodo = GlfSegundoPeriodo Then
            ' Marks that a spanning concession was prepared for this period; the verba 3190 block
            ' below tests the first-period marker.
            GlfFerias2Mes2p = -1
         Else
            GlfFerias2Mes1p = -1
         End If
         '
         If snpWorkFerias!InPagtoFolha.Value = "S" Then
            ' lcNrPeriodo holds a reference date as text: DtPgtoFolha when paid through the folha,
            ' else the first of the payment month.
            lcNrPeriodo = snpWorkFerias!DtPgtoFolha.Value
         Else
            ' Built as "01/" plus the month and year of DtPagamento.
            lcNrPeriodo = "01/" & Format6(snpWorkFerias!DtPagamento.Value, "mm/yyyy")
         End If
         '27/12/2013 - Tratamento para Férias retroativas
         If snpWorkFerias!InTransicaoVerbas.Value = "I" Then
            ' The 'I' transition overrides both choices with the first of the concession's start
            ' month.
            lcNrPeriodo = "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy")
         End If
         '04/12/2014
         If IsDate6(sncFuncionario!dtFolhaCompl.Value) AndAlso
                     Format6(sncFuncionario!dtFolhaCompl.Value, "mm/yyyy") = Format6(lcNrPeriodo, "mm/yyyy") Then
            ' When dtFolhaCompl is a date in the reference month, reads switch to calculation type
            ' 10 and liInFolhaCompl becomes -1.
            VA15 = 10
            liInFolhaCompl = -1
         End If

         'Tratamento Inclusão Vencimento Integral 25/04/2019
         If (sncInstalacaoFerias!inPgtoDiferencaFerias.Value = "S" And
                  snpWorkFerias!inFeriasProporcional.Value = False) Then

            ' With difference payment and no proportional vacation, BuscaValorFicha is called for
            ' the month after the reference only when that month is still before the calculation
            ' month; e.g. reference in March, calculation in May calls it for April, calculation
            ' in April does not.
            If Format6(DateAdd6("m", 1, lcNrPeriodo), "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") Then
               ' Called with verba 2100 and the month after the reference; its result is not read
               ' in this sub.
               BuscaValorFicha("B", "VI", sncFuncionario!cdMatricula.Value, sncFuncionario!sqContrato.Value, DateAdd6("m", 1, lcNrPeriodo), 10, 1, 2100, " ")
            End If
         End If

         If (sncInstalacaoFerias!inPgtoDiferencaFerias.Value = "N" And
                  sncFuncionario!TemAlteracaoSlr.Value = 1) Then
            ' Salary change without difference payment: the source is loaded into VI24 with type
            ' VA15, both quantities become the day count and the value becomes vlIntegral minus
            ' vlMensal, e.g. 1200 and 1000 leave 200. The slot gets flag B and vlAuxiliar 0.99999.
            ValorFicha("G", VA15, 1, "C", lcNrPeriodo, lcVerbaVMP, VI24, liInFolhaCompl)
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).QtMensal = liNrDias
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).qtIntegral = liNrDias
            ' The difference is computed into vlMensal first and then copied to vlIntegral, so
            ' both hold it.
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlMensal =
                  arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlIntegral -
                  arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlIntegral =
                  arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlMensal
            '
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlAuxiliar = 0.99999
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).inGravaFicha.Value = "S"
            ' Flag B is used only on these salary-change difference slots; the other paths set S.
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).InHabilitadoMovto.Value = "B"
         Else
            ' The condition reads (salary change And "P") Or type 10, because And binds tighter
            ' than Or; then the integral is 1066 plus 1083, otherwise the day count.
            If (sncFuncionario!TemAlteracaoSlr.Value = 1 And GlfinPgtoDifFerias = "P" Or
                  GlcTipoCalculo = 10) Then

               arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1066").Apontador).QtMensal +
                     arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal
            Else
               arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).qtIntegral = liNrDias
            End If
            '
            'Inicio Tratamento dos dias de férias
            If GlfinPgtoDifFerias = "P" Or GlcTipoCalculo = 10 Then
               arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).QtMensal = liNrDias
            Else
               ' Outside "P" and type 10 the integral was set to the day count just above, so the
               ' monthly quantity always ends up as the day count in this path.
               arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).qtIntegral
            End If
            'Fim Tratamento dos dias de férias
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).QtMensal & " Dias"

            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlIntegral = 0
            ' The value is loaded only when neither ("P" with a salary change) nor type 10 holds;
            ' otherwise vlIntegral stays 0.
            If Not (GlfinPgtoDifFerias = "P" And sncFuncionario!TemAlteracaoSlr.Value = 1 Or
                  GlcTipoCalculo = 10) Then
               ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, lcVerbaVMP, VI24, liInFolhaCompl)
               arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlIntegral =
                          arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlMensal
            End If
            '
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).inGravaFicha.Value = "S"
            ' vlMensal was cleared just above, so only vlIntegral carries the loaded value.
            arrayVerbaFicha(arrayVerbaApontador(VI24).Apontador).InHabilitadoMovto.Value = "S"
         End If

         ' Same pattern for the principal source into lcVerbaOrigem45; its display text is a
         ' single space.
         If (sncInstalacaoFerias!inPgtoDiferencaFerias.Value = "N" And
                  sncFuncionario!TemAlteracaoSlr.Value = 1) Then
            ValorFicha("G", VA15, 1, "C", lcNrPeriodo, lcVerbaPrincipal, lcVerbaOrigem45, liInFolhaCompl)
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).QtMensal = liNrDias
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).qtIntegral = liNrDias
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlMensal =
                  arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlIntegral -
                  arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlIntegral =
                  arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlMensal
            '
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlAuxiliar = 0.99999
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).inGravaFicha.Value = "S"
            ' Same B flag and 0.99999 marker as VI24.
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).InHabilitadoMovto.Value = "B"
         Else
            If (sncFuncionario!TemAlteracaoSlr.Value = 1 And GlfinPgtoDifFerias = "P" Or
                     GlcTipoCalculo = 10) Then
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1066").Apontador).QtMensal +
                     arrayVerbaFicha(arrayVerbaApontador("1083").Apontador).QtMensal
            Else
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).qtIntegral = liNrDias
            End If
            '
            If GlfinPgtoDifFerias = "P" Or GlcTipoCalculo = 10 Then
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).QtMensal = liNrDias
            Else
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).qtIntegral
            End If

            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlComplemento.Value = " "
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlIntegral = 0
            If Not (GlfinPgtoDifFerias = "P" And sncFuncionario!TemAlteracaoSlr.Value = 1 Or
                     GlcTipoCalculo = 10) Then
               ' Type VA15 read by reference date, as for VI24.
               ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, lcVerbaPrincipal, lcVerbaOrigem45, liInFolhaCompl)
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlIntegral =
                            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlMensal
            End If
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).inGravaFicha.Value = "S"
            ' Same clear-and-flag tail as VI24.
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem45).Apontador).InHabilitadoMovto.Value = "S"
         End If


         ' Same pattern for the abono source into VI31; in the non-change path its integral uses
         ' 1070 plus 1068.
         If (sncInstalacaoFerias!inPgtoDiferencaFerias.Value = "N" And
                  sncFuncionario!TemAlteracaoSlr.Value = 1) Then
            ValorFicha("G", VA15, 1, "C", lcNrPeriodo, lcVerbaAbono, VI31, liInFolhaCompl)
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).QtMensal = liNrDias
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).qtIntegral = liNrDias
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlMensal =
                  arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlIntegral -
                  arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlIntegral =
                  arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlMensal
            '
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlAuxiliar = 0.99999
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).inGravaFicha.Value = "S"
            ' Same B flag and marker as the other salary-change slots.
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).InHabilitadoMovto.Value = "B"
         Else
            If (sncFuncionario!TemAlteracaoSlr.Value = 1 And GlfinPgtoDifFerias = "P" Or
                     GlcTipoCalculo = 10) Then
               arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal +
                     arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
            Else
               arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).qtIntegral = liNrDias
            End If
            '
            If GlfinPgtoDifFerias = "P" Or GlcTipoCalculo = 10 Then
               arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).QtMensal = liNrDias
            Else
               arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).qtIntegral
            End If
            '
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlComplemento.Value = arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).QtMensal & " Dias"
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlIntegral = 0
            ' Second period (1422): the value is 1319's integral minus monthly from the type-3
            ' ficha of this habilitation, plus 1422's monthly read; both reads go through slot 0,
            ' e.g. 500 minus 300 plus 50 gives 250.
            If lcVerbaAbono = 1422 Then
               If Not (GlfinPgtoDifFerias = "P" And sncFuncionario!TemAlteracaoSlr.Value = 1 Or
                       GlcTipoCalculo = 10) Then
                  ValorFicha("G", 3, snpWorkFerias!sqhabilitacaoficha.Value, "C", "01/" & Format6(snpWorkFerias!dtInicioConcessao.Value, "mm/yyyy"), 1319, 0, liInFolhaCompl)
                  ' Slot 0 receives the read because 0 was passed as the receiving code.
                  arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlIntegral =
                     arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlIntegral -
                     arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                  '
                  ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, lcVerbaAbono, 0, liInFolhaCompl)
                  arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlIntegral +=
                     arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
               End If
            Else
               If Not (GlfinPgtoDifFerias = "P" And sncFuncionario!TemAlteracaoSlr.Value = 1 Or
                       GlcTipoCalculo = 10) Then
                  ' First period: the value is the abono source's monthly read, plus 1026's
                  ' monthly read when inPgtoAbono is S.
                  ValorFicha("G", VA15, 1, "C", lcNrPeriodo, lcVerbaAbono, 0, liInFolhaCompl)
                  arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlIntegral =
                     arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                  'Inclusão de pagamento de Abono Férias nos casos de pagamento por franquia e alteração de salário
                  If snpWorkFerias!inPgtoAbono.Value = "S" Then
                     ' E.g. a source read of 300 and a 1026 read of 100 give 400.
                     ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, 1026, 0, liInFolhaCompl)
                     arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlIntegral +=
                        arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                  End If
               End If
            End If
            'Fim
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(VI31).Apontador).InHabilitadoMovto.Value = "S"
         End If

         ' The salary-change path for lcVerbaOrigem48 always reads 1420 into its own slot and
         ' takes its difference, in either period.
         If (sncInstalacaoFerias!inPgtoDiferencaFerias.Value = "N" And
                  sncFuncionario!TemAlteracaoSlr.Value = 1) Then
            ValorFicha("G", VA15, 1, "C", lcNrPeriodo, 1420, 1420, liInFolhaCompl)
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).QtMensal = liNrDias
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).qtIntegral = liNrDias
            ' The difference comes from 1420's slot and is stored in lcVerbaOrigem48, not in 1420.
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlMensal =
                  arrayVerbaFicha(arrayVerbaApontador(1420).Apontador).vlIntegral -
                  arrayVerbaFicha(arrayVerbaApontador(1420).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlIntegral =
                  arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlMensal
            '
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlAuxiliar = 0.99999
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).InHabilitadoMovto.Value = "B"
         Else
            If (sncFuncionario!TemAlteracaoSlr.Value = 1 And GlfinPgtoDifFerias = "P" Or
                     GlcTipoCalculo = 10) Then
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).qtIntegral =
                     arrayVerbaFicha(arrayVerbaApontador("1070").Apontador).QtMensal +
                     arrayVerbaFicha(arrayVerbaApontador("1068").Apontador).QtMensal
            Else
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).qtIntegral = liNrDias
            End If
            '
            If GlfinPgtoDifFerias = "P" Or GlcTipoCalculo = 10 Then
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).QtMensal = liNrDias
            Else
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).qtIntegral
            End If
            '
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlIntegral = 0
            ' Second period (1222) takes 1426's integral minus monthly; the first period takes
            ' 1420's monthly read, plus 1307's when inPgtoAbono is S.
            If lcVerbaOrigem48 = 1222 Then
               If Not (GlfinPgtoDifFerias = "P" And sncFuncionario!TemAlteracaoSlr.Value = 1 Or
                       GlcTipoCalculo = 10) Then
                  ValorFicha("G", VA15, 1, "C", lcNrPeriodo, 1426, 1426, liInFolhaCompl)
                  ' E.g. 1426 at 800 integral and 600 monthly gives 200.
                  arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlIntegral =
                     arrayVerbaFicha(arrayVerbaApontador(1426).Apontador).vlIntegral -
                     arrayVerbaFicha(arrayVerbaApontador(1426).Apontador).vlMensal
               End If
            Else
               If Not (GlfinPgtoDifFerias = "P" And sncFuncionario!TemAlteracaoSlr.Value = 1 Or
                       GlcTipoCalculo = 10) Then
                  ValorFicha("G", VA15, 1, "C", lcNrPeriodo, 1420, 0, liInFolhaCompl)
                  arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlIntegral =
                          arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                  'Inclusão de pagamento de Abono Férias nos casos de pagamento por franquia e alteração de salário
                  If snpWorkFerias!inPgtoAbono.Value = "S" Then
                     ' 1307 is added for this target where 1026 was added for VI31.
                     ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, 1307, 0, liInFolhaCompl)
                     arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlIntegral +=
                        arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
                  End If
               End If
            End If
            ' This extra read of lcVerbaVIM is skipped for "P" or type 10 regardless of salary
            ' change, a wider test than above; e.g. "P" without salary change loads the value
            ' above but skips this addition.
            If Not (GlfinPgtoDifFerias = "P" Or GlcTipoCalculo = 10) Then
               ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, lcVerbaVIM, 0, liInFolhaCompl)
               arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlIntegral +=
                  arrayVerbaFicha(arrayVerbaApontador(0).Apontador).vlMensal
            End If
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).inGravaFicha.Value = "S"
            arrayVerbaFicha(arrayVerbaApontador(lcVerbaOrigem48).Apontador).InHabilitadoMovto.Value = "S"
         End If

         If (GlcTipoCalculo = 9 And GlfSeqPeriodosFerias = "FA" And
                  sncInstalacaoFerias!inPgtoDiferencaFerias.Value = "N" And
                  GlfFerias2Mes1p = -1) AndAlso
                  (sncFuncionario!TpInss.Value = "C" Or sncFuncionario!TpInss.Value = "T") Then
            Call DesabilitaVerbas(1066)
            Call DesabilitaVerbas(1067)
            Call DesabilitaVerbas(1068)
            Call DesabilitaVerbas(1069)
            Call DesabilitaVerbas(1070)
            Call DesabilitaVerbas(1071)
            ValorFicha("G", VA15, 1, "C", snpWorkFerias!dtInicioConcessao.Value, 3121, 3190, 0)
            ' 3190 takes its integral from 1066's integral, read after the DesabilitaVerbas calls,
            ' and its monthly quantity from 1309's integral.
            arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).qtIntegral =
                                    arrayVerbaFicha(arrayVerbaApontador(1066).Apontador).qtIntegral
            arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).QtMensal =
                                    arrayVerbaFicha(arrayVerbaApontador(1309).Apontador).qtIntegral
            ' Only vlMensal is cleared; the integral value from the 3121 read stays in 3190.
            arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlMensal = 0
            arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).InHabilitadoMovto.Value = "I"
            arrayVerbaFicha(arrayVerbaApontador(3190).Apontador).vlAuxiliar = 0.99999
         End If
         ' Last step: verbas 1307 and 1324 (first period) or 1325 and 1326 (second) are read by
         ' reference date, moved into vlTemporario and their vlMensal cleared; then
         ' inSomaVlTemporario of 1394 or 1393 is set to T.
         If GlfTipoPeriodo = GlfPrimeiroPeriodo Then
            ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, 1307, 1307, 0)
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlTemporario =
                  arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1307).Apontador).vlMensal = 0
            '
            ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, 1324, 1324, 0)
            arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlTemporario =
                  arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1324).Apontador).vlMensal = 0
            '
            arrayVerbaFicha(arrayVerbaApontador(1394).Apontador).inSomaVlTemporario.Value = "T"
         Else
            ' Second-period counterpart, using 1393 for the T setting.
            ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, 1325, 1325, 0)
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlTemporario =
                  arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1325).Apontador).vlMensal = 0
            '
            ValorFicha("VM", VA15, 1, "C", lcNrPeriodo, 1326, 1326, 0)
            arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlTemporario =
                  arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlMensal
            arrayVerbaFicha(arrayVerbaApontador(1326).Apontador).vlMensal = 0
            '
            arrayVerbaFicha(arrayVerbaApontador(1393).Apontador).inSomaVlTemporario.Value = "T"
         End If
      End If
   End Sub
End Module
