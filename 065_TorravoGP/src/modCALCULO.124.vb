' Merges into the in-memory pay-item table the financial record rows of the current employee and
' contract that have calculation type 8 and a positive sqHabilitacao, taken from the start month
' by competence or the payment month by payment date. Each row is matched to its entry through
' arrayVerbaApontador and arrayVerbaFicha, so both must be loaded and sncFuncionario positioned
' before the call. Values are split by the inRetificacao flag into main, D and C columns, while
' module totals and the payment date/code list locdtVerbasPagtoPPR grow across calls.
Imports GP.Calculo.Modelos.CalculoMensal
Imports System.Linq
Imports Microsoft.VisualBasic.FileIO
Imports GP.Dominio.Extensoes.Fracionamento
Imports GP.Calculo.Modelos
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO

#Region " Declaração Static de Variáveis "

#End Region

  '
  '================================================================================================================
  '
  'Descrição: Ponto de Entrada da Leitura de Verbas Processadas nos Períodos de Transição
  '
  '================================================================================================================
  '
  Public Sub TransitaAdtoFolha(ByVal PDataInicio, ByVal PDataPgto)

    ' Both parameters are reduced to day 01 of their month, so any day passed selects the whole
    ' month.
    PDataInicio = VB6Methods.Format6("01" & "/" & CStr(Month(PDataInicio)) & "/" & CStr(Year(PDataInicio)), "dd/mm/yyyy", 0, 0)
    PDataPgto = VB6Methods.Format6("01" & "/" & CStr(Month(PDataPgto)) & "/" & CStr(Year(PDataPgto)), "dd/mm/yyyy", 0, 0)

    ' Dates go in as mm/dd/yyyy between # delimiters, the Jet/Access date literal form, whatever
    ' the regional format used above.
    glbSQL = "Select * FROM FichaFinanceira"
    glbSQL = glbSQL & " Where (cdMatricula = " & sncFuncionario("cdMatricula").Value
    glbSQL = glbSQL & "    And sqContrato = " & sncFuncionario("Sqcontrato").Value & ")"
    glbSQL = glbSQL & " And (((dtCompetencia "
    glbSQL = glbSQL & "        Between #" & VB6Methods.Format6(PDataInicio, "mm/dd/yyyy", 0, 0) & "#"
    ' Month end is one month ahead minus one day, so for a 30-day month the range runs from day 01
    ' to day 30.
    glbSQL = glbSQL & "            And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataInicio)), "mm/dd/yyyy", 0, 0) & "#)"
    glbSQL = glbSQL & "   Or  (dtPagamento "
    glbSQL = glbSQL & "        Between #" & VB6Methods.Format6(PDataPgto, "mm/dd/yyyy", 0, 0) & "#"
    glbSQL = glbSQL & "           And #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, PDataPgto)), "mm/dd/yyyy", 0, 0) & "#))"
    glbSQL = glbSQL & "   And tpCalculo = 8 And sqHabilitacao > 0)"

    'linhas alterada 06/05/2003
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.daOpenDynaset, glbPlataforma, snpWork2) Then
      ' When the recordset cannot be opened, nothing is merged and the totals stay unchanged.
      Exit Sub
    End If

    Do While Not snpWork2.EOF
      ' Only items whose category is not F pass, apart from code 1013, which passes whatever its
      ' category.
      If (arrayVerbaFicha(arrayVerbaApontador(snpWork2("cdVerba").Value).Apontador).TpCategoria.Value <> "F" Or snpWork2("cdVerba").Value = 1013) Then
        locVerbaTransita = snpWork2("cdVerba").Value
        ' Code 1013 is added to the entry of code 1336, not to its own.
        If snpWork2("cdVerba").Value = 1013 Then
          locVerbaTransita = 1336
        End If

        If locVerbaTransita > 0 Then
          ' Quantities always add up across rows; two rows with qtMensal 2 and 3 leave 5 on the
          ' entry.
          arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).qtIntegral += snpWork2("qtIntegral").Value
          arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).QtMensal += snpWork2("QtMensal").Value

          ' An entry with no monthly value has its integral value cleared before rows are added,
          ' so the integral total starts from the merged rows.
          If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal = 0 Then
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral = 0
          End If

          ' B rows go to the main columns. For category V they need snpWorkFerias to be
          ' positioned: InPagtoFolha S keeps the main columns, anything else sends the monthly
          ' value to the C column and the C total.
          If snpWork2("inRetificacao").Value = "B" Then
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Or arrayVerbaFicha(arrayVerbaApontador(locVerbaDestino).Apontador).TpCategoria.Value = "V" Then
              If snpWorkFerias("InPagtoFolha").Value = "S" Then
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral += snpWork2("vlIntegral").Value
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal += snpWork2("vlMensal").Value
              Else
                arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralC += snpWork2("vlMensal").Value
                locVlrVantagem_C += snpWork2("vlMensal").Value
              End If
            Else
              arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegral += snpWork2("vlIntegral").Value
              arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlMensal += snpWork2("vlMensal").Value
            End If
          ElseIf snpWork2("inRetificacao").Value = "D" Then
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralD += snpWork2("vlMensal").Value
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Then
              locVlrVantagem_D += snpWork2("vlMensal").Value
            End If
          Else
            arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlIntegralC += snpWork2("vlMensal").Value
            If arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).TpCategoria.Value = "V" Then
              locVlrVantagem_C += snpWork2("vlMensal").Value
            End If
          End If

          arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlAuxiliar += snpWork2("vlAuxiliar").Value
          ' Complement is assigned, not added, so the last row read for an entry sets it.
          arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlComplemento.Value = snpWork2("vlComplemento").Value
          arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).vlBaseCalculo += snpWork2("vlBaseCalculo").Value
          ' Marks the entry to be written to the record and not to be recalculated by the process.
          arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).inGravaFicha.Value = "S"
          arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).inHabilitadoProcesso.Value = "N"
          arrayVerbaFicha(arrayVerbaApontador(locVerbaTransita).Apontador).InHabilitadoMovto.Value = "I"
          ' Each code but 1013 is appended after an @ as four digits, e.g. code 25 adds @0025. The
          ' first such row, while the list is empty, supplies the leading payment date.
          If snpWork2("cdVerba").Value <> 1013 Then
            If locdtVerbasPagtoPPR = "" Then
              locdtVerbasPagtoPPR = snpWork2("DtPagamento").Value     '22/11/2018
            End If
            'SMS#826140 - Data que deve ser considerada nesse calculo retroativo é a dtVerbasPagtoPPR que representa a data de pagamento da folha anterior
            locdtVerbasPagtoPPR = locdtVerbasPagtoPPR & "@" & VB6Methods.Format6(snpWork2("cdVerba").Value, "0000", 0, 0)
          End If
        End If
      End If
      snpWork2.MoveNext()
    Loop
    snpWork2.Close()

  End Sub

End Module
