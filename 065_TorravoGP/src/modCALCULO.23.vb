' Ages out vacation acquisition periods for every employee of one vacation type whose contract is
' not terminated before glbDtRef, and checks whether an employee has an absence interval covering
' a given date. PrecreveFerias reads the matching employees, loads each one's periods into the
' shared glbFerias array through RefazPeriodosFeriasCarregaArray, then builds one UPDATE per
' period in the shared glbSQL and runs it. When a period prescribes while it still has a pending
' scheduled concession, that concession row is also deleted. Dates go into SQL as #mm/dd/yyyy#
' literals and are compared in code as yyyymmdd strings.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports GP.Dominio
Imports SULibrary.modSUSql
Imports SULibrary.modSULib
Imports GP.DAO
Imports GP.DAO.Factories
Imports GARMETIX.GP.Utils
Imports GARMETIX.GP.Utils.Logging
Imports GP.Toast

Partial Public Module modCALCULO

  ''' <summary>
  ''' Returns True when the employee contract has at least one absence interval active on PData. It
  ''' returns False both when nothing matches and when the query itself fails, so callers cannot
  ''' tell the two cases apart.
  ''' </summary>
  Private Function RefazPeriodoFeriasAfastamento_TemAfastamentoNoDiaFim(ByVal pcdMatricula As Integer, ByVal pSqContrato As Short, ByVal PData As String) As Boolean

    ' TOP 1 and the ORDER BY do not affect the result, since only whether a row exists is checked.
    Dim wSQL As String = "Select top 1 HIS.CdMatricula From HistoricoAfastamentoIntervalo HIS, MotivoAfastamentoIntervalo_Historico MOT"
    Dim rs As DAORecordset
    Dim Temafastamento As Boolean = False

    ' The date test matches intervals that start on PData, end on PData, are open-ended and
    ' started on or before PData, or end after PData and started on or before it. Each BETWEEN
    ' uses PData for both bounds, so it is an equality test. MOT is limited to the earliest
    ' competence of the same absence code that falls after the absence start or in the same month
    ' and year as it, and falls back to glbDtRef when there is none.
    If supConsultaSQL(wSQL _
                      & " Where (HIS.CdMatricula =" & pcdMatricula _
                      & "    And HIS.SqContrato =" & pSqContrato & ")" _
                      & "   And (HIS.CdAfastamento = MOT.cdAfastamento " _
                      & "    And HIS.sqIntervalo = MOT.sqIntervalo" _
                      & ")" _
                      & "   And ((HIS.DtInicioIntervalo " _
                      & "         Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# " _
                      & "             And #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#) " _
                      & "     Or (HIS.DtFimIntervalo " _
                      & "         Between #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "# " _
                      & "             And #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#) " _
                      & "     Or (HIS.DtFimIntervalo Is null " _
                      & "     And HIS.DtInicioIntervalo <= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#) " _
                      & "     Or (HIS.DtFimIntervalo >  #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#" _
                      & "     And HIS.DtInicioIntervalo <= #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#))" _
                      & "     And MOT.dtCompetencia = COALESCE(( Select MIN (dtCompetencia)" _
                      & "                                 FROM motivoafastamentointervalo_historico MOT2" _
                      & "                                WHERE MOT2.cdAfastamento = MOT.cdAfastamento " _
                      & "                                  And ((MOT2.dtCompetencia > his.dtinicioafastamento) Or" _
                      & "                                       (MONTH(MOT2.dtCompetencia) = MONTH( his.dtinicioafastamento) And" _
                      & "                                         YEAR(MOT2.dtCompetencia) = YEAR( his.dtinicioafastamento)))),#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)" _
                      & " order by dtInicioIntervalo ", 0, glbDatabaseEmpresaODBC, rs) Then

      ' Any row at all means an absence covers the date.
      If rs.EOF = False Then
        Temafastamento = True
      End If

      ' rs is only closed inside the success branch, because it is not opened when the query
      ' fails.
      rs.Close()
    End If

    Return Temafastamento

  End Function

  ''' <summary>
  ''' Returns True only if every update and delete succeeds. With parMeses = 0 it clears all
  ''' prescriptions for the type, and with any other value it sets the prescription date to the
  ''' period end plus parMeses months. parDataLimite is ByRef, so an empty value is replaced by
  ''' glbDtRef and the caller sees that change.
  ''' </summary>
  Public Function PrecreveFerias(ByVal parTipo As Short, ByVal parMeses As Short,
                                 Optional ByRef parDataLimite As String = "",
                                 Optional ByVal parViradamensal As Boolean = False) As Boolean

    Dim rs As VBLibrary.DAORecordset
    Dim w_count As Short
    Dim PDtPrescricao As String = ""
    Dim PExistemFuncionarios As Boolean

    ' Periods whose prescription date falls before this limit lose their balance, while later ones
    ' only get the date recorded.
    If parDataLimite = "" Then parDataLimite = glbDtRef

    'Percorre todos os Servidores Ativos do Tipo Parâmetro
    If Not supCreateRecordset("Select cdMatricula, sqContrato, cdTipoFerias, dtRescisao" &
                              " from Funcionario" &
                              " WHERE cdTipoFerias = " & parTipo &
                              " And (dtRescisao Is null Or dtRescisao >= " & "#" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#)" &
                              " ORDER BY cdMatricula, sqContrato ", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, RO, glbPlataforma, rs) Then GoTo ErrorOpen

    ' Each employee is handled in full (load the periods, update each one, delete its concession)
    ' before moving to the next.
    While Not rs.EOF

      ' Reports progress as the matricula/contract and the record position out of the total count.
      Call InstanciaProgressoAtualiza("", "Atualizando", "Prescrição de Férias",
                                      "Matrícula=" & rs("cdMatricula").Value & "/" & rs("Sqcontrato").Value & " (" & rs.AbsolutePosition + 1 & " de " &
                                      rs.RecordCount & ")", 0
                                     )
      'Transfere os Períodos do Funcionário para o Array GlbFerias
      Call RefazPeriodosFeriasCarregaArray(rs("cdMatricula").Value, rs("Sqcontrato").Value, rs("cdTipoFerias").Value)

      'Há períodos ? 
      If VB6ArrayMethods.UBound6(glbFerias, 1) > 0 Then

        'Verifica Todos os Períodos do Funcionário

        For w_count = 1 To VB6ArrayMethods.UBound6(glbFerias, 1)

          'Zera as Prescrições
          If parMeses = 0 Then

            ' Reset path: the prescription date is cleared for every period of the employee.
            glbSQL = "Update PeriodoAquisicao Set"
            glbSQL = glbSQL & " dtPrescricao = null"

            'Transfere Saldo Normal no lugar da Prescrita (Quando Prescrição parametrizada como 0 anos)
            If (glbFerias(w_count).A_NrDiasSaldoFeriasPeriodo = 0 And
              glbFerias(w_count).A_nrSaldoPrescritoAquisicao > 0) Then

              ' A period with no normal balance but a prescribed balance gets its prescribed days
              ' moved back into the normal balance, which undoes an earlier prescription.
              glbSQL = glbSQL & ", NrDiasSaldoAquisicao = nrSaldoPrescritoAquisicao"
              glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = nrSaldoPrescritoPeriodo"

              'Zera os Dias Prescritos
              glbSQL = glbSQL & ", nrSaldoPrescritoAquisicao = 0"
              glbSQL = glbSQL & ", nrSaldoPrescritoPeriodo = 0"
            Else
              'Zera os Dias Prescritos
              glbSQL = glbSQL & ", nrSaldoPrescritoAquisicao = 0"
              ' Otherwise only the prescribed counts are cleared, and a terminated employee's
              ' balances are forced to zero.
              glbSQL = glbSQL & ", nrSaldoPrescritoPeriodo = 0"

              'Se Estiver Rescindido, Altera as Férias para Zero 
              If Not IsNull(rs("dtRescisao").Value) Then _
                glbSQL = glbSQL & ", NrDiasSaldoAquisicao = 0" _
                                & ", NrDiasSaldoFeriasPeriodo = 0"
            End If

            'Condições normais para o Update	
            glbSQL = glbSQL & " where cdMatricula =" & rs("cdMatricula").Value
            ' The period is identified by matricula, contract, period number and period start date
            ' together.
            glbSQL = glbSQL & " And sqContrato =" & rs("Sqcontrato").Value
            glbSQL = glbSQL & " And nrPeriodo =" & glbFerias(w_count).A_NrPeriodo
            glbSQL = glbSQL & " And dtInicioPeriodo =#" & VB6Methods.Format6(glbFerias(w_count).A_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"

          Else

            ' For example, a period ending 12/31/2022 with parMeses = 12 gets a prescription date
            ' of 12/31/2023.
            PDtPrescricao = VB6VariantMethods.DateAdd6("m", parMeses, glbFerias(w_count).A_DtFimPeriodo)


            ' Reset for every period so that a flag from the previous period cannot carry over
            ' into the delete step.
            PExistemFuncionarios = False

            'Chamado 133124 Só gravar a programação de férias com data de prescrição anterior a data da virada caso seja viradão de ano
            'Se for virada mensal coloca no log de texto
            If VB6Methods.Format6(PDtPrescricao, "yyyymmdd", 0, 0) < VB6Methods.Format6(parDataLimite, "yyyymmdd", 0, 0) Then

              ' A prescribing period with a concession start date in status "P" has a scheduled
              ' but not yet taken concession that must be removed.
              If glbFerias(w_count).C_DtInicioConcessao <> "" _
                   And glbFerias(w_count).C_InSituacaoConcessao = "P" Then

                PExistemFuncionarios = True

              End If

            End If

            ' Both the prescribing case and the non-prescribing case record the computed
            ' dtPrescricao.
            glbSQL = "Update PeriodoAquisicao Set"

            ' The yyyymmdd format makes string comparison match date order, for example "20231231"
            ' < "20240101".
            glbSQL = glbSQL & " dtPrescricao = #" & VB6Methods.Format6(PDtPrescricao, "mm/dd/yyyy", 0, 0) & "#"

            'Prescreve Somente Períodos Programados para Antes da DataLimite
            If VB6Methods.Format6(PDtPrescricao, "yyyymmdd", 0, 0) < VB6Methods.Format6(parDataLimite, "yyyymmdd", 0, 0) _
            Then

              ' Logs to file number 1, so that file must be open whenever parViradamensal is True
              ' and a scheduled concession is found.
              If parViradamensal And PExistemFuncionarios Then
                VB6FileMethods.FilePrintLine6(1, "Funcionário " & rs("cdMatricula").Value & "/" & rs("Sqcontrato").Value & " " & VB6Methods.Format6(glbFerias(w_count).A_DtInicioPeriodo, "dd/mm/yyyy", 0, 0) & " com Férias Prescrevendo em " & VB6Methods.Format6(PDtPrescricao, "dd/mm/yyyy", 0, 0))
              End If

              If PExistemFuncionarios Then
                glbSQL = glbSQL & ", nrSaldoPrescritoAquisicao = NrDiasSaldoAquisicao"
                ' The concession days being deleted are added back to the prescribed period
                ' balance, and the programmed vacation and bonus counts are reduced by the
                ' concession's days, so the totals stay consistent after the delete below.
                glbSQL = glbSQL & ", nrSaldoPrescritoPeriodo = " & supConverteNumeroFormatoAmericano(glbFerias(w_count).A_NrDiasSaldoFeriasPeriodo) & " + " & supConverteNumeroFormatoAmericano(glbFerias(w_count).C_NrDiasConcedidasPeriodo)
                glbSQL = glbSQL & ", nrDiasFeriasProgramadas = nrDiasFeriasProgramadas - " & supConverteNumeroFormatoAmericano(glbFerias(w_count).C_NrDiasFeriasConcedidas)
                glbSQL = glbSQL & ", nrDiasAbonoProgramadas = nrDiasAbonoProgramadas - " & supConverteNumeroFormatoAmericano(glbFerias(w_count).C_NrDiasAbonoConcedidas)

                'Faz o Saldo de Férias e do Período Igual a Zero
                glbSQL = glbSQL & ", NrDiasSaldoAquisicao = 0"
                glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = 0"

              Else
                ' With no pending concession, the current balances move directly into the
                ' prescribed columns.
                glbSQL = glbSQL & ", nrSaldoPrescritoAquisicao = NrDiasSaldoAquisicao"
                glbSQL = glbSQL & ", nrSaldoPrescritoPeriodo = NrDiasSaldoFeriasPeriodo"

                'Faz o Saldo de Férias e do Período Igual a Zero
                glbSQL = glbSQL & ", NrDiasSaldoAquisicao = 0"
                glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = 0"
              End If

            Else
              'Zera Saldo sem prescrever para não gerar notificação da Web 
              glbSQL = glbSQL & ", nrSaldoPrescritoAquisicao = 0"
              ' The prescription date lies on or after the limit, so nothing is counted as
              ' prescribed yet.
              glbSQL = glbSQL & ", nrSaldoPrescritoPeriodo = 0"

              If Not IsNull(rs("dtRescisao").Value) Then
                glbSQL = glbSQL & ", NrDiasSaldoAquisicao = 0"
                glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = 0"
                ' A terminated employee whose period has not prescribed is left with a zero
                ' balance and 30 calculated days.
                glbSQL = glbSQL & ", NrDiasFeriasCalculadas = 30"
              End If
            End If

            'Condições normais para o Update	
            glbSQL = glbSQL & " where cdMatricula =" & rs("cdMatricula").Value
            glbSQL = glbSQL & " And sqContrato =" & rs("Sqcontrato").Value
            glbSQL = glbSQL & " And nrPeriodo =" & glbFerias(w_count).A_NrPeriodo
            glbSQL = glbSQL & " And dtInicioPeriodo =#" & VB6Methods.Format6(glbFerias(w_count).A_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"

          End If

          'Atualiza Prescrições
          If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ROWRITE, glbPlataforma) Then GoTo ErrorClose

          'Exclui Período Programado a Ser Prescrito
          If parMeses <> 0 Then
            ' The delete step only runs outside reset mode and only for periods flagged as having
            ' a pending concession.
            If PExistemFuncionarios Then

              If parViradamensal Then
                VB6FileMethods.FilePrintLine6(1, "Funcionário " & rs("cdMatricula").Value & "/" & rs("Sqcontrato").Value & " " & VB6Methods.Format6(glbFerias(w_count).A_DtInicioPeriodo, "dd/mm/yyyy", 0, 0) & " Excluído Férias Programadas para " & VB6Methods.Format6(glbFerias(w_count).C_DtInicioConcessao, "dd/mm/yyyy", 0, 0))
              End If

              'Exclui as Férias Ainda Não Gozadas Prescritas
              glbSQL = "Delete * from PeriodoConcessao "

              ' The concession row is matched using the concession's own period number, period
              ' start and concession start taken from glbFerias.
              glbSQL = glbSQL & " Where (cdMatricula = " & rs("cdMatricula").Value
              glbSQL = glbSQL & " And sqContrato = " & rs("Sqcontrato").Value & ")"
              glbSQL = glbSQL & " And NrPeriodo = " & glbFerias(w_count).C_NrPeriodo
              glbSQL = glbSQL & " And DtInicioPeriodo = #" & VB6Methods.Format6(glbFerias(w_count).C_DtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "#"
              glbSQL = glbSQL & " And DtInicioConcessao = #" & VB6Methods.Format6(glbFerias(w_count).C_DtInicioConcessao, "mm/dd/yyyy", 0, 0) & "#"

              ' If the update or delete fails, control jumps to ErrorClose, which closes rs and
              ' returns False. Updates already applied for earlier periods are not undone.
              If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, ROWRITE, glbPlataforma) Then GoTo ErrorClose

            End If
          End If

        Next w_count

      End If

      ' Moves to the next employee only after all of this employee's periods have been processed.
      rs.MoveNext()

    End While

    rs.Close()

    PrecreveFerias = True

    Exit Function

' Reached only after rs was opened, so closing it here is required.
ErrorClose:
    PrecreveFerias = False
    rs.Close()

    Exit Function

' Reached when the employee query fails, so there is no recordset to close.
ErrorOpen:
    PrecreveFerias = False

  End Function


End Module
