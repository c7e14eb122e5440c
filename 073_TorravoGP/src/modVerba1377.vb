' Rebuilds, month by month over one year, the FichaFinanceira rows for verbas 1377, 1226 and 1225
' of people with a retirement date, regime 'E' and age 65 or more, writing only when PAtualiza is
' true and printing a line for each change. First the people are selected. Then, for each person
' and month, their eligible contracts are copied into a temporary table and the contracts with a
' vacation period in that month are flagged. The contracts are then walked with the flagged ones
' first, and each one is marked inCalculou = 1 as it is done, so later contracts of the same
' person see the amounts already assigned and one capped total is split across them. The globals
' glbSQL and glbSnapShot carry every statement and its result, so each result is read and closed
' before the next statement reuses them.
Imports VBLibrary
Imports SULibrary


Module modVerba1377
''' <summary>
''' Only the year of PData is used. PtpCalculo picks both the base verba (9 gives 3120, 3 gives
''' 3121, anything else gives 3122) and the report label. PAtualiza gates every write to
''' FichaFinanceira. PObjetoPanel, or a non-desktop environment, turns on report output.
''' </summary>
Public Sub GeraVerba1377(PData, PtpCalculo, PAtualiza, Optional ByVal PObjetoPanel = Nothing)

  Dim rsAposentado As DAORecordset
  Dim rsFuncionario As DAORecordset
  Dim intMes As Short
  Dim strMes As String = ""
  ' Monthly limit read from the IR column VDeducaoEstatutario65. It is also the value stored in
  ' verba 1225.
  Dim TX65 As Double
  ' Sum of base verbas 3120/3121/3122 for this person's contracts in the month that are already
  ' marked inCalculou in the temporary table.
  Dim vlLinha As Double
  Dim vlAte1225 As Double
  Dim dtAte1225 As String = ""
  ' Sum of verba 1377 already present on this person's contracts processed earlier in the same
  ' month.
  Dim vlPrevio1225 As Double
  Dim vlPrevio1377 As Double
  ' The 1377 value currently stored for this contract and month, or 0 when there is none. The
  ' report shows it as "Ant.".
  Dim vlPosterior1377 As Double
  Dim dtPag As String = ""
  Dim vlCalculado As Double
  Dim strMensagem As String = ""
  Dim strAux As String = ""
  Dim strPeriodo As String = ""
  Dim intMesFim As Short
  ' Holds the last valid dtAposentadoria found among the month's contracts. When it stays empty,
  ' the month is skipped for that person.
  Dim strEmMemoria As String = ""
  Dim strNomeArq As String = ""
  Dim boolEmPanel As Boolean

  ' Report lines are produced when a panel is passed or when the program is not running on the
  ' desktop. The panel caption itself is only touched on the desktop (see the caption update
  ' further down).
  boolEmPanel = PObjetoPanel IsNot Nothing OrElse Not supAmbienteDesktop()

  Dim dtNBCASPdt As Object

  ' This date limits the months processed when it falls in the same year as PData.
  dtNBCASPdt = New clsHistorico().NBCASPData_Leitura()

  ' Only the label is chosen here. Note that 6 maps to "(Décimo)", while the verba mapping below
  ' treats 3 specially.
  If PtpCalculo = 9 Then
    strPeriodo = "(Folha Mensal)"
  ElseIf PtpCalculo = 6 Then
    strPeriodo = "(Décimo)"
  Else
    strPeriodo = "(Rescisão)"
  End If

  ' Runs through December by default, or through the month of glbDtRef when PData is in the same
  ' year.
  intMesFim = 12
  If Year(PData) = Year(glbDtRef) Then
    intMesFim = Month(glbDtRef)
  End If

  ' The date read above overrides glbDtRef when it falls in PData's year. Only the months before
  ' it are processed, for example a date in May 2024 gives months 1 to 4. A January date leaves no
  ' month, so the routine returns before doing anything.
  If Year(PData) = Year(dtNBCASPdt) Then
    If Month(dtNBCASPdt) = 1 Then
      Exit Sub
    Else
      intMesFim = Month(dtNBCASPdt) - 1
    End If
  End If

  ' A 132-space buffer, filled once and reused for every report line built with supMontaLinha.
  strMensagem = Space(132)
  ' Selects each person once (distinct) who has a retirement date, who was either not terminated
  ' or terminated in PData's year, who was admitted by that year, and whose contract has inIr 'S'
  ' and regime 'E'.
  glbSQL = "Select distinct cdPessoa from Funcionario, VinculoEmpregaticio "
  glbSQL = glbSQL & " where not(dtAposentadoria is null)"
  glbSQL = glbSQL & " and (dtRescisao is null or year(dtRescisao) =" & Year(PData) & ")"
  glbSQL = glbSQL & " and year(dtAdmissao) <=" & Year(PData)
  glbSQL = glbSQL & " and inIr = 'S'"
  glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
  glbSQL = glbSQL & " and tpRegimeContrato = 'E'"
  ' A failed query ends the routine silently. The same pattern follows every supCreateRecordset
  ' call below.
  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma, rsAposentado) Then Exit Sub
  If Not rsAposentado.EOF Then
    If boolEmPanel Then
      ' Warning pass only. For each month without an IR table 1 row, a warning line is printed,
      ' and processing still continues for every month.
      For intMes = 1 To intMesFim
        glbSQL = "Select * from IR"
        glbSQL = glbSQL & " where cdTabelaIr = 1"
        glbSQL = glbSQL & "   and year(DtReferencia) = " & Year(PData)
        glbSQL = glbSQL & "   and month(DtReferencia) = " & intMes
        ' When no recordset argument is passed, the result is read through glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
        If glbSnapShot.EOF Then
          If boolEmPanel Then
            supImprimeLinha("Falta Tabela do IR do Mês " & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData) & ".", "")
          End If
        End If
        glbSnapShot.Close()
      Next
    End If
  End If

  ' From here each person is handled month by month. Every month creates, fills and drops its own
  ' temporary table.
  VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
  Do While Not rsAposentado.EOF
    For intMes = 1 To intMesFim
      ' strMes is the first day of the month as dd/mm/yyyy text. dtPag is the last day: for
      ' "01/02/2024", adding a month gives 01/03/2024 and subtracting a day gives 29/02/2024.
      strMes = "01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData)
      dtPag = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, strMes))
      ' The temporary table name ends in the seconds since midnight from Timer6, padded to six
      ' digits.
      strNomeArq = "WorkBac0031" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

      ' Copies this person's contracts that are active in the month into the temporary table. The
      ' contracts must be admitted by its last day and have no calc-termination date, or one on or
      ' after its first day. The TemFerias and inCalculou flags both start at 0.
      glbSQL = "Select cdMatricula,sqContrato,Funcionario.cdPessoa,dtNascimento,dtAposentadoria,cdTabelaIr,inIr,tpRegimeContrato, dtRescisao, 0 as TemFerias, 0 as inCalculou "
      glbSQL = glbSQL & " into " & strNomeArq
      glbSQL = glbSQL & " from Funcionario,Pessoa,VinculoEmpregaticio"
      glbSQL = glbSQL & " where Funcionario.cdPessoa =" & rsAposentado("cdPessoa").Value
      glbSQL = glbSQL & " and (dtCalcRescisao is null or dtCalcRescisao >= #" & VB6Methods.Format6(strMes, "mm/dd/yyyy", 0, 0) & "#)"
      glbSQL = glbSQL & " and dtAdmissao <= #" & VB6Methods.Format6(dtPag, "mm/dd/yyyy", 0, 0) & "#"
      glbSQL = glbSQL & " and Pessoa.cdPessoa = Funcionario.cdPessoa"
      glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
      ' Besides regime 'E', a contract qualifies by having a retirement date or an
      ' inSituacaoFuncional of 3.
      glbSQL = glbSQL & " and tpRegimeContrato = 'E' And (not Funcionario.dtAposentadoria is null  Or Funcionario.inSituacaoFuncional = 3) "
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma, rsFuncionario) Then Exit Sub

      ' Verifica se tem ferias
      glbSQL = "UPDATE " & strNomeArq & " Set TemFerias = 1 Where exists (Select PeriodoConcessao.cdMatricula from PeriodoConcessao"
      glbSQL = glbSQL & " Where (PeriodoConcessao.cdMatricula = " & strNomeArq & ".cdMatricula"
      glbSQL = glbSQL & " And PeriodoConcessao.sqContrato = " & strNomeArq & ".sqContrato)"
      glbSQL = glbSQL & " And (((PeriodoConcessao.InSituacaoConcessao <> 'F')"
      glbSQL = glbSQL & "   and ((PeriodoConcessao.dtInicioConcessao =  dtRescisao)"
      glbSQL = glbSQL & "     or (PeriodoConcessao.dtInicioConcessao Between  #" & VB6Methods.Format6(strMes, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dtPag, "mm/dd/yyyy", 0, 0) & "#)"
      glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao Between  #" & VB6Methods.Format6(strMes, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dtPag, "mm/dd/yyyy", 0, 0) & "#)"
      glbSQL = glbSQL & "     or (PeriodoConcessao.dtFimConcessao >=  #" & VB6Methods.Format6(strMes, "mm/dd/yyyy", 0, 0) & "# and PeriodoConcessao.dtInicioConcessao <= #" & VB6Methods.Format6(dtPag, "mm/dd/yyyy", 0, 0) & "#)"
      glbSQL = glbSQL & "     or (PeriodoConcessao.dtPagamento Between  #" & VB6Methods.Format6(strMes, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dtPag, "mm/dd/yyyy", 0, 0) & "#)"
      glbSQL = glbSQL & "     or (PeriodoConcessao.dtPgtoFolha Between  #" & VB6Methods.Format6(strMes, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dtPag, "mm/dd/yyyy", 0, 0) & "#)))"
      glbSQL = glbSQL & "  or ((PeriodoConcessao.InSituacaoConcessao = 'F')"
      glbSQL = glbSQL & "  and (PeriodoConcessao.dtFimConcessao Between  #" & VB6Methods.Format6(strMes, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dtPag, "mm/dd/yyyy", 0, 0) & "#)"
      ' Catches periods that cross a month boundary. For example, 20/12/2024 to 10/01/2025 fails
      ' the month test (12 < 1) but passes the year test (2024 < 2025).
      glbSQL = glbSQL & "  and (Month(PeriodoConcessao.dtInicioConcessao) < Month(PeriodoConcessao.dtFimConcessao) "
      glbSQL = glbSQL & "    or Year(PeriodoConcessao.dtInicioConcessao) < year(PeriodoConcessao.dtFimConcessao))))"
      ' One more closing parenthesis is appended when glbPlataforma is not 1.
      If glbPlataforma <> 1 Then
        glbSQL = glbSQL & ")"
      End If
      ' The result of this UPDATE is not checked.
      supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma)

      glbSQL = "Select * from " & strNomeArq
      ' Contracts with vacations come first. Their base amounts and 1377 values are therefore
      ' already counted when later contracts of the same person are processed.
      glbSQL = glbSQL & " order by TemFerias Desc, cdMatricula, sqContrato"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma, rsFuncionario) Then Exit Sub

      strEmMemoria = ""
      If boolEmPanel Then
        If Not rsFuncionario.EOF Then
          If supAmbienteDesktop() Then
            PObjetoPanel.Caption = "Atualizando Matríc." & rsFuncionario("cdMatricula").Value & "/" & rsFuncionario("sqContrato").Value
            PObjetoPanel.Refresh()
          End If
        End If
      End If

      ' Full pass only to find a retirement date on any of the contracts. The recordset is then
      ' rewound for the real pass.
      Do While Not rsFuncionario.EOF
        If VB6Methods.IsDate6(rsFuncionario("dtAposentadoria").Value) Then
          strEmMemoria = rsFuncionario("dtAposentadoria").Value
        End If

        rsFuncionario.MoveNext
      Loop
      If rsFuncionario.RecordCount > 0 Then
        rsFuncionario.MoveFirst()
      End If

      If VB6Methods.IsDate6(strEmMemoria) Then
        Do While Not rsFuncionario.EOF
          ' Two conditions must hold. The first is an age of at least 65 at the month's last day,
          ' counted as month boundaries divided by 12: born 15/03/1960 and checked in March 2025
          ' gives 780 / 12 = 65, which qualifies. The second is that the retirement month/year is
          ' not after the current month/year.
          If VB6VariantMethods.DateDiff6("m", rsFuncionario("dtNascimento").Value, VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData))), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) / 12 >= 65 And VB6Methods.CDate6(VB6Methods.Format6(strEmMemoria, "mm/yyyy", 0, 0)) <= VB6Methods.CDate6(intMes & "/" & Year(PData)) Then
            vlLinha = 0
            vlPrevio1225 = 0
            'salario ate 12/1225
            glbSQL = "Select cdVerba,VlMensal,VinculoEmpregaticio.tpRegimeContrato,Funcionario.inIr from FichaFinanceira,Funcionario,VinculoEmpregaticio," & strNomeArq
            glbSQL = glbSQL & " where Funcionario.cdPessoa =" & rsAposentado("cdPessoa").Value
            glbSQL = glbSQL & " and FichaFinanceira.cdMatricula = Funcionario.CdMatricula "
            glbSQL = glbSQL & " and FichaFinanceira.sqContrato  = Funcionario.sqContrato "
            glbSQL = glbSQL & " and Funcionario.cdMatricula = " & strNomeArq & ".CdMatricula "
            glbSQL = glbSQL & " and Funcionario.sqContrato  = " & strNomeArq & ".sqContrato "
            glbSQL = glbSQL & " and inCalculou = 1"
            glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
            glbSQL = glbSQL & " AND sqHabilitacao = 1"
            ' 1377 is always fetched together with the one base verba matching PtpCalculo.
            glbSQL = glbSQL & " and cdVerba in(1377,"
            If PtpCalculo = 9 Then
              glbSQL = glbSQL & "3120)"
            ElseIf PtpCalculo = 3 Then
              glbSQL = glbSQL & "3121)"
            Else
              glbSQL = glbSQL & "3122)"
            End If
            glbSQL = glbSQL & " and VinculoEmpregaticio.cdVinculoEmpregaticio = Funcionario.cdVinculoEmpregaticio"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
            Do While Not glbSnapShot.EOF
              ' Base verbas count only for contracts with inIR 'S' and regime 'E'. The 1377 rows
              ' are summed regardless of those fields.
              If glbSnapShot("inIR").Value = "S" And glbSnapShot("tpRegimeContrato").Value = "E" Then
                If (glbSnapShot("cdverba").Value = 3120 Or glbSnapShot("cdverba").Value = 3121 Or glbSnapShot("cdverba").Value = 3122) Then
                  vlLinha = vlLinha + glbSnapShot("VlMensal").Value
                End If
              End If
              If glbSnapShot("cdverba").Value = 1377 Then
                vlPrevio1225 = vlPrevio1225 + glbSnapShot("VlMensal").Value
              End If
              glbSnapShot.MoveNext()
            Loop
            glbSnapShot.Close()
            ' Reads the stored 1377 value for this contract, which decides between insert, update
            ' and delete below.
            glbSQL = "Select vlMensal from FichaFinanceira"
            glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
            glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
            glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
            glbSQL = glbSQL & " AND sqHabilitacao = 1"
            glbSQL = glbSQL & " AND cdVerba = 1377"
            glbSQL = glbSQL & " AND inRetificacao = 'B'"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub

            vlPosterior1377 = 0
            If Not glbSnapShot.EOF Then
              vlPosterior1377 = glbSnapShot("VlMensal").Value
            End If
            glbSnapShot.Close()
            'recupera % de 65/12 ate 12/1225
            glbSQL = "Select top 1 * from IR"
            glbSQL = glbSQL & " where cdTabelaIr =" & rsFuncionario("cdTabelaIR").Value
            glbSQL = glbSQL & "   and DtReferencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
            TX65 = 0
            If Not glbSnapShot.EOF Then
              TX65 = glbSnapShot("VDeducaoEstatutario65").Value
            Else
              ' Fallback when there is no exact row: the earliest later reference date. TX65 stays
              ' 0 when neither row exists.
              glbSQL = "Select top 1 * from IR"
              glbSQL = glbSQL & " where cdTabelaIr =" & rsFuncionario("cdTabelaIR").Value
              glbSQL = glbSQL & "   and DtReferencia > #" & VB6Methods.Format6("01/" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
              glbSQL = glbSQL & " order by DtReferencia ASC"
              If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
              If Not glbSnapShot.EOF Then
                TX65 = glbSnapShot("VDeducaoEstatutario65").Value
              End If
            End If
            glbSnapShot.Close()

            vlAte1225 = 0
            dtAte1225 = ""
            ' For contracts with inIR 'S' and regime 'E', sums this contract's base verba for the
            ' month. dtAte1225 keeps the payment date of the last row read and becomes dtPagamento
            ' of every row inserted below.
            If rsFuncionario("inIR").Value = "S" And rsFuncionario("tpRegimeContrato").Value = "E" Then
              glbSQL = "Select vlMensal,dtPagamento from FichaFinanceira"
              glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
              glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
              glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
              glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
              glbSQL = glbSQL & " AND sqHabilitacao = 1"
              glbSQL = glbSQL & " and cdVerba ="
              If PtpCalculo = 9 Then
                glbSQL = glbSQL & "3120 "
              ElseIf PtpCalculo = 3 Then
                glbSQL = glbSQL & "3121 "
              Else
                glbSQL = glbSQL & "3122 "
              End If
              If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
              Do While Not glbSnapShot.EOF
                vlAte1225 = vlAte1225 + glbSnapShot("VlMensal").Value
                dtAte1225 = glbSnapShot("DtPagamento").Value
                glbSnapShot.MoveNext()
              Loop
              glbSnapShot.Close()
            Else
              ' Other contracts take no base from earlier contracts (vlLinha is reset to 0). Only
              ' a payment date is fetched, from any row of the month.
              vlLinha = 0
              glbSQL = "Select top 1 dtPagamento from FichaFinanceira"
              glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
              glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
              glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
              glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
              glbSQL = glbSQL & " AND sqHabilitacao = 1"
              If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
              If Not glbSnapShot.EOF Then
                dtAte1225 = glbSnapShot("DtPagamento").Value
              End If
              glbSnapShot.Close()
            End If
            vlPrevio1377 = 0
            ' Example: TX65 1000, this contract's base 700 and earlier contracts' base 500 give
            ' 1200, capped to 1000. Subtracting 300 of 1377 already on earlier contracts gives
            ' 700. A negative difference is stored as its absolute value. With TX65 = 0, the
            ' result stays 0.
            If TX65 > 0 Then
              vlCalculado = vlAte1225 + vlLinha
              If vlCalculado > TX65 Then vlCalculado = TX65
              vlPrevio1377 = vlCalculado - vlPrevio1225
              If vlPrevio1377 < 0 Then vlPrevio1377 = vlPrevio1377 * -1

            End If
            'FIM 1377
            strAux = ""
            If boolEmPanel Then
              supMontaLinha(strMensagem, VB6Methods.Format6(rsFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) & "/" & rsFuncionario("sqContrato").Value, 11, "D", 1)
            End If
            ' A zero result touches verbas 1226 and 1225 in no case. An existing 1377 row is
            ' deleted only when this contract also had no base verba.
            If vlPrevio1377 = 0 Then
              If vlAte1225 = 0 Then
                glbSQL = "select cdVerba from FichaFinanceira"
                glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
                glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
                glbSQL = glbSQL & " AND sqHabilitacao = 1"
                glbSQL = glbSQL & " AND cdVerba = 1377"
                glbSQL = glbSQL & " AND inRetificacao = 'B'"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
                If Not glbSnapShot.EOF Then
                  glbSnapShot.Close()
                  If PAtualiza Then
                    glbSQL = "Delete * from FichaFinanceira"
                    glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
                    glbSQL = glbSQL & " AND sqHabilitacao = 1"
                    glbSQL = glbSQL & " AND cdVerba = 1377"
                    glbSQL = glbSQL & " AND inRetificacao = 'B'"
                    If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma) Then Exit Sub
                  End If
                  If boolEmPanel Then
                    strAux = "Verba 1377 excluída"
                    ' This path prints its own line, marked "sem 3120". strAux is then cleared so
                    ' nothing else prints it again.
                    supMontaLinha(strMensagem, " Compet.=01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData) & " " & strAux & " 1377 Ant.=" & vlPosterior1377 & " 1377 Atual=" & vlPrevio1377 & " sem 3120  " & strPeriodo, 100, "E", 14)
                    supImprimeLinha(strMensagem, "")
                    strAux = ""
                  End If
                Else
                  glbSnapShot.Close()
                End If
              End If
            Else
              ' Inserts the 1377 row when none exists, with the computed value as both vlIntegral
              ' and vlMensal, inGerado 'S' and InHabilitadoMovto 'S'. All quantities are 0.
              If vlPosterior1377 = 0 And vlPrevio1377 > 0 Then
                If PAtualiza Then
                  glbSQL = "INSERT INTO FichaFinanceira "
                  glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
                  glbSQL = glbSQL & rsFuncionario("cdMatricula").Value & ", "
                  glbSQL = glbSQL & rsFuncionario("sqContrato").Value & ", "
                  glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#, "
                  glbSQL = glbSQL & Val(PtpCalculo) & ", " ' tpcalculo
                  glbSQL = glbSQL & 1 & ", " '1
                  glbSQL = glbSQL & 1377 & ", " '1377
                  glbSQL = glbSQL & "'B', "
                  glbSQL = glbSQL & "#" & VB6Methods.Format6(dtAte1225, "mm/dd/yyyy", 0, 0) & "#, "
                  glbSQL = glbSQL & "' ', "
                  glbSQL = glbSQL & 0 & ", " '0
                  glbSQL = glbSQL & supConverteNumeroFormatoAmericano(vlPrevio1377) & ", "
                  glbSQL = glbSQL & supConverteNumeroFormatoAmericano(vlPrevio1377) & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & "'S', "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & "'S')"
                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma) Then Exit Sub
                End If
                strAux = "Verba 1377 incluída"
              Else
                If vlPosterior1377 > 0 And vlPrevio1377 = 0 Then
                  If PAtualiza Then
                    glbSQL = "Delete * from FichaFinanceira"
                    glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
                    glbSQL = glbSQL & " AND sqHabilitacao = 1"
                    glbSQL = glbSQL & " AND cdVerba = 1377"
                    glbSQL = glbSQL & " AND inRetificacao = 'B'"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma) Then Exit Sub
                  End If
                  strAux = "Verba 1377 excluída"
                Else
                  ' Compares the two values as text. When the texts are equal, no write happens
                  ' and strAux stays empty, so no report line is printed.
                  If CStr(vlPrevio1377) <> CStr(vlPosterior1377) Then
                    If PAtualiza Then
                      glbSQL = "update FichaFinanceira"
                      glbSQL = glbSQL & " set vlMensal =" & supConverteNumeroFormatoAmericano(vlPrevio1377)
                      glbSQL = glbSQL & ", vlIntegral =" & supConverteNumeroFormatoAmericano(vlPrevio1377)
                      glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
                      glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
                      glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
                      glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
                      glbSQL = glbSQL & " AND sqHabilitacao = 1"
                      glbSQL = glbSQL & " AND cdVerba = 1377"
                      glbSQL = glbSQL & " AND inRetificacao = 'B'"

                      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma) Then Exit Sub
                    End If
                    strAux = "Verba 1377 atualizada"
                  Else
                    ' somente emite
                  End If
                End If
              End If

              'ANTES() 1225 = (ATE 12/1225 - 3120 OU (salário off)) + (1226 ate 12, ULTIMA FOLHA DO ULTIMO ANO, OU PROPORCIONAL 12/13/FOLH+1/13 (DECIMO)(NÃO INCLUIR FGTS + SALDO SALÁRIO)
              If vlLinha > 0 And PAtualiza Then
                glbSQL = "Select * from FichaFinanceira"
                glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
                glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
                glbSQL = glbSQL & " AND sqHabilitacao = 1"
                glbSQL = glbSQL & " AND cdVerba = 1226"
                glbSQL = glbSQL & " AND inRetificacao = 'B'"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
                ' glbSQL is cleared so the execute step below runs only when an insert or update
                ' was actually built.
                glbSQL = ""
                If glbSnapShot.EOF Then
                  glbSQL = "INSERT INTO FichaFinanceira "
                  glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
                  glbSQL = glbSQL & rsFuncionario("cdMatricula").Value & ", "
                  glbSQL = glbSQL & rsFuncionario("sqContrato").Value & ", "
                  glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#, "
                  glbSQL = glbSQL & Val(PtpCalculo) & ", " ' tpcalculo
                  glbSQL = glbSQL & 1 & ", " '1
                  glbSQL = glbSQL & 1226 & ", " '1226
                  glbSQL = glbSQL & "'B', "
                  glbSQL = glbSQL & "#" & VB6Methods.Format6(dtAte1225, "mm/dd/yyyy", 0, 0) & "#, "
                  glbSQL = glbSQL & "' ', "
                  glbSQL = glbSQL & 0 & ", " '0
                  glbSQL = glbSQL & supConverteNumeroFormatoAmericano(vlLinha) & ", "
                  glbSQL = glbSQL & supConverteNumeroFormatoAmericano(vlLinha) & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & "'S', "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & "'S')"

                Else
                  If CStr(modComum.TruncaDecimal(vlLinha, 2)) <> CStr(glbSnapShot("VlMensal").Value) Then
                    glbSQL = "update FichaFinanceira"
                    glbSQL = glbSQL & " set vlMensal =" & supConverteNumeroFormatoAmericano(vlLinha)
                    glbSQL = glbSQL & ", vlIntegral =" & supConverteNumeroFormatoAmericano(vlLinha)
                    glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
                    glbSQL = glbSQL & " AND sqHabilitacao = 1"
                    glbSQL = glbSQL & " AND cdVerba = 1226"
                    glbSQL = glbSQL & " AND inRetificacao = 'B'"
                  End If
                End If

                If glbSQL <> "" Then
                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma) Then Exit Sub
                End If

              End If

              ' Stores the limit TX65 itself as verba 1225, with the same
              ' insert-or-update-if-different rule used for 1226.
              If TX65 > 0 And PAtualiza Then
                glbSQL = "Select * from FichaFinanceira"
                glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
                glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
                glbSQL = glbSQL & " AND sqHabilitacao = 1"
                glbSQL = glbSQL & " AND cdVerba = 1225"
                glbSQL = glbSQL & " AND inRetificacao = 'B'"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenForwardEST, glbPlataforma) Then Exit Sub
                glbSQL = ""
                If glbSnapShot.EOF Then
                  glbSQL = "INSERT INTO FichaFinanceira "
                  glbSQL = glbSQL & "(cdMatricula, sqContrato, dtCompetencia, tpCalculo, sqHabilitacao, cdVerba, inRetificacao, dtPagamento, vlComplemento, vlBaseCalculo, vlIntegral, vlMensal, qtIntegral, qtMensal, inGerado, vlAuxiliar, qtHorasIntegral, qtHorasMensal, InHabilitadoMovto) VALUES ("
                  glbSQL = glbSQL & rsFuncionario("cdMatricula").Value & ", "
                  glbSQL = glbSQL & rsFuncionario("sqContrato").Value & ", "
                  glbSQL = glbSQL & "#" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#, "
                  glbSQL = glbSQL & Val(PtpCalculo) & ", " ' tpcalculo
                  glbSQL = glbSQL & 1 & ", " '1
                  glbSQL = glbSQL & 1225 & ", " '1225
                  glbSQL = glbSQL & "'B', "
                  glbSQL = glbSQL & "#" & VB6Methods.Format6(dtAte1225, "mm/dd/yyyy", 0, 0) & "#, "
                  glbSQL = glbSQL & "' ', "
                  glbSQL = glbSQL & 0 & ", " '0
                  glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TX65) & ", "
                  glbSQL = glbSQL & supConverteNumeroFormatoAmericano(TX65) & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & "'S', "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & 0 & ", "
                  glbSQL = glbSQL & "'S')"

                Else
                  If CStr(modComum.TruncaDecimal(TX65, 2)) <> CStr(glbSnapShot("VlMensal").Value) Then
                    glbSQL = "update FichaFinanceira"
                    glbSQL = glbSQL & " set vlMensal =" & supConverteNumeroFormatoAmericano(TX65)
                    glbSQL = glbSQL & ", vlIntegral =" & supConverteNumeroFormatoAmericano(TX65)
                    glbSQL = glbSQL & " WHERE cdMatricula = " & rsFuncionario("cdMatricula").Value
                    glbSQL = glbSQL & " AND sqContrato = " & rsFuncionario("sqContrato").Value
                    glbSQL = glbSQL & " AND dtCompetencia = #" & VB6Methods.Format6("01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData), "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & " AND tpCalculo = " & PtpCalculo
                    glbSQL = glbSQL & " AND sqHabilitacao = 1"
                    glbSQL = glbSQL & " AND cdVerba = 1225"
                    glbSQL = glbSQL & " AND inRetificacao = 'B'"
                  End If
                End If

                If glbSQL <> "" Then
                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma) Then Exit Sub
                End If

              End If

              ' A report line is printed only when an action label was set above.
              If strAux <> "" Then
                If boolEmPanel Then
                  supMontaLinha(strMensagem, " Compet.=01/" & VB6Methods.Format6(intMes, "00", 0, 0) & "/" & Year(PData) & " " & strAux & " 1377 Ant.=" & vlPosterior1377 & " 1377 Atual=" & vlPrevio1377 & " " & strPeriodo, 100, "E", 14)
                  supImprimeLinha(strMensagem, "")
                End If
              End If
            End If
          End If
          ' Marks this contract as done. The next contract's summing query therefore includes it,
          ' which is how the cap is shared across a person's contracts. The mark is set for every
          ' row, including those that fail the age test.
          glbSQL = "Update " & strNomeArq & " set inCalculou = 1"
          glbSQL = glbSQL & " where cdMatricula =" & rsFuncionario("cdMatricula").Value
          glbSQL = glbSQL & " and   sqContrato =" & rsFuncionario("sqContrato").Value
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma) Then Exit Sub

          rsFuncionario.MoveNext

        Loop ' Loop Aposentados

      End If

      ' Each month's temporary table is dropped here, after its contracts are processed.
      glbSQL = "Drop Table " & strNomeArq
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TSUOpenDynaSet, glbPlataforma, rsFuncionario) Then Exit Sub
    Next 'Mes

    ' Every month of the current person is finished before the next person is read.
    rsAposentado.MoveNext
  Loop
  rsAposentado.Close()
End Sub

End Module
