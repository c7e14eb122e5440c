' Rebuilds, for each health-plan operator and each of the twelve months of a past year, how the
' health-plan payroll amounts are split among a holder's beneficiaries. The amounts come from
' FichaFinanceira. Each month gets a header row in FichaFinanceiraPlanoSaude and one row per
' beneficiary in FichaFinanceiraPlanoSaudeBenef. For every operator, month and plan-holder row, it
' loads that month's verb codes from OperadoraConvenioVerba and expands formula verbs into the
' verb codes they reference. It then sums the matching payroll values and divides them evenly
' among the active beneficiaries, giving the truncation remainder to the first one. All writes run
' inside one transaction, committed at the end or rolled back by TrataErro, while a text file
' stays open so the optional consistency check can log to it.
Imports SULibrary
Imports VBLibrary

Public Module modPLANOSAUDE

  ''' <summary>
  ''' Possible results: 0 when it stops early (no beneficiaries, a failed query, a failed
  ''' consistency check or a runtime error); -1 (True converted to Short) on success; -95 when no
  ''' month was written; -99 when the consistency check flagged inconsistencies, which overrides
  ''' -95. A nonzero parcdMatricula limits the work to that matricula and parsqContrato.
  ''' parEfetuaConsistencia runs funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira for every
  ''' plan-month that has payroll rows.
  ''' </summary>
  Public Function fugCargaInicialFichaFinanceiraPlanoSaude(Optional ByVal parcdMatricula As Integer = 0, Optional ByVal parsqContrato As Short = 0, Optional ByVal parcdPessoa As Integer = 0, Optional ByVal parcdPessoaDep As Integer = 0, Optional ByVal pardtMesAno As Date = #12/30/1899#, Optional ByVal parcdOperadora As Integer = 0, Optional ByVal parEfetuaConsistencia As Boolean = False) As Short

    Dim rstBeneficiariosPlano As DAORecordset
    Dim rstPlanosdoEmpregado As DAORecordset
    Dim rstFichaFinanceiraConsistir As DAORecordset
    Dim rstCopiaOperadora As DAORecordset

    Dim strSQL As String
    Dim Ind As Short
    Dim intPosicaoVM As Short
    Dim flab As Short

    Dim intCdOperadoraAtual As Short
    Dim strMesAnoAtual As String
    Dim strFaixaAchei As String

    Dim strVerbasParticipacaoMes As String
    Dim strVerbasParticipacaoFolha As String

    Dim blnSemRegistroFicha As Boolean
    Dim blnAchouRegistro As Boolean
    Dim blnParticipacaoPensionista As Boolean
    Dim sExercicio As String

    Dim strVerbasCalculo As String
    Dim strVerbasCalculoBase As String

    Dim inNaoTransitaRescFolha As Boolean
    Dim inTpCalculoAtual As Short
    Dim VlMensalTpCalculoAtual As Decimal
    Dim strSQLCmd As String

    Dim vlTotalEmpresa As Double
    Dim vlTotalFuncionario As Double


    ' Negated installation flag. When True, it lets the accumulation loop skip a value repeated
    ' right after a tpCalculo 1 row.
    inNaoTransitaRescFolha = Not modComum.BuscaInformacaoTabela("GP", "INSTALACAORESCISAO", "", "inNaoTransitaRescFolha")

    ' Only LocExercicio_1 and LocExercicio_2 are read below. With glbDtRef in year Y, the
    ' processed months fall in Y-1, and the "C" regime's first slot reaches back to December of
    ' Y-2.
    LocExercicio_1 = Year(glbDtRef) - 1
    LocExercicio_2 = Year(glbDtRef) - 2
    LocExercicio_3 = Year(glbDtRef) - 3

    ' From here on a runtime error jumps to TrataErro, which rolls back and closes the log file;
    ' the return value then stays at the 0 set next.
    On Error GoTo TrataErro

    fugCargaInicialFichaFinanceiraPlanoSaude = 0

    ' The handle is passed to the consistency routine, which writes its findings into the file
    ' opened below.
    flab = VB6FileMethods.FreeFile6(0)
    blnSemRegistroFicha = False
    blnAchouRegistro = False
    glfAchouInconsistencias = False

    strVerbasCalculoBase = ""
    strVerbasParticipacaoFolha = ""

    VB6FileMethods.FileOpen6(flab, RetornaDiretorioGPG() & "\FichaFinanceiraPlanoSaude.txt", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

    ' Every DELETE and INSERT below belongs to this transaction until supCommitTrans or
    ' supRollback.
    Call supBeginTrans()

    'Zera gerenciador dos valores gerados a mais ou a menos na rateio dentro do grupo da operadora
    glfvlEmpresa = 0
    ' These totals are handed to the consistency routine on every call and are cleared only here,
    ' once per run.
    glfvlFuncionario = 0
    glfvlInscricao = 0

    ' Rows with cdPessoaDep = 0 drive the work; only their distinct operators are listed first, so
    ' each operator is processed as a separate group.
    strSQL = "Select distinct cdOperadora from PlanoBeneficiarioDep "
    strSQL = strSQL & " where cdPessoaDep = 0 "
    If parcdMatricula <> 0 Then
      strSQL = strSQL & " and cdMatricula =  " & parcdMatricula
      strSQL = strSQL & " and sqContrato =  " & parsqContrato
    End If

    ' A failed query returns 0 directly, without passing through TrataErro.
    If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma, rstCopiaOperadora) Then Exit Function

    If Not rstCopiaOperadora.EOF Then

      Call InstanciaProgressoCria("Carga Inicial da Ficha Financeira do Plano de Saúde", 1, False, "Gerando fichas financeiras do plano de saúde", "Iniciando...", "", " ", False)

      Do While Not rstCopiaOperadora.EOF

        ' The same plan rows are walked once per month; MoveFirst at the end of each month rewinds
        ' them.
        strSQL = "Select * from PlanoBeneficiarioDep "
        strSQL = strSQL & " where cdPessoaDep = 0 "
        If parcdMatricula <> 0 Then
          strSQL = strSQL & " and cdMatricula =  " & parcdMatricula
          strSQL = strSQL & " and sqContrato =  " & parsqContrato
        End If
        strSQL = strSQL & " and cdOperadora =  " & rstCopiaOperadora![cdOperadora].Value
        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma, rstPlanosdoEmpregado) Then Exit Function

        ' Months are the middle loop: for one operator, every plan row is processed for month 1,
        ' then again for month 2, and so on.
        For Ind = 1 To 12

          Do While Not rstPlanosdoEmpregado.EOF

            Dim vlDifFuncAcumulado As Decimal
            Dim vlBaseFuncAcumulado As Decimal

            ' These accumulators and the last-seen value belong to a single plan row and month, so
            ' they restart here.
            vlDifFuncAcumulado = 0
            VlMensalTpCalculoAtual = 0
            vlBaseFuncAcumulado = 0

            strMesAnoAtual = ""
            glbSQL = "Select * from OperadoraConvenioVerba"

            ' tpRegimeIR decides how month Ind maps to a payroll period. "M" uses month Ind of
            ' LocExercicio_1. "C" shifts back one month, so Ind = 1 reads December of
            ' LocExercicio_2 and Ind = 3 reads month 2 of LocExercicio_1.
            sExercicio = BuscaDescricao("Empresa", glbCdEmpresa, "cdEmpresa", "tpRegimeIR", "")

            If sExercicio = "M" Then ' Tabela Progressiva Mensal
              glbSQL = glbSQL & " WHERE dtMesAno = #" & VB6Methods.Format6("01/" & Ind & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
              strMesAnoAtual = Ind & "/" & LocExercicio_1
            ElseIf sExercicio = "C" Then
              If Ind = 1 Then
                glbSQL = glbSQL & " WHERE dtMesAno = #" & VB6Methods.Format6("01/" & 12 & "/" & LocExercicio_2, "MM/DD/YYYY", 0, 0) & "#"
                strMesAnoAtual = "12/" & LocExercicio_2
              ElseIf Ind <= 12 Then
                glbSQL = glbSQL & " WHERE dtMesAno = #" & VB6Methods.Format6("01/" & Ind - 1 & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
                strMesAnoAtual = Ind - 1 & "/" & LocExercicio_1
              End If
            End If
            glbSQL = glbSQL & " AND cdOperadora = " & rstPlanosdoEmpregado![cdOperadora].Value
            ' Called without a recordset argument, the result lands in glbSnapShot, which the
            ' lines below read.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma) Then Exit Function

            ' With no verb setup for this operator and month, the whole plan loop ends for this
            ' month, and the code moves on to the next month after MoveFirst.
            If glbSnapShot.EOF Then
              Exit Do
            End If

            ' The counter shows AbsolutePosition + 1 against RecordCount + 1.
            Call InstanciaProgressoAtualiza("", "Gerando registro " & (rstPlanosdoEmpregado.AbsolutePosition + 1) & " de " & (rstPlanosdoEmpregado.RecordCount + 1), "Mês: " & strMesAnoAtual, "", 0)

            If Not glbSnapShot.EOF Then
              ' The codes are copied into the loc variables because the VERBA lookup below
              ' replaces glbSnapShot. loccdVerbaBaseEmpresa is not loaded from this row; the
              ' header INSERT uses whatever value it already holds.
              intCdOperadoraAtual = glbSnapShot![cdOperadora].Value
              loccdVerbaBaseFuncionario = glbSnapShot![cdVerbaBaseFuncionario].Value
              loccdVerbaDifBaseFuncionario = glbSnapShot![cdVerbaDifBaseFuncionario].Value
              loccdVerbaBaseFaixaPart = glbSnapShot![cdVerbaBaseFaixaPart].Value
              loccdVerbaInscricaoFuncionario = glbSnapShot![cdVerbaInscricaoFuncionario].Value
              blnParticipacaoPensionista = glbSnapShot![inMensalidadeValor].Value

            End If

            strVerbasParticipacaoMes = ""
            strFaixaAchei = ""

            strVerbasCalculo = ""

            ' Looks up the difference verb. If its category is "F", its formula is scanned for the
            ' verb codes it uses.
            strSQL = "Select * from VERBA "
            strSQL = strSQL & " WHERE cdVerba = " & loccdVerbaDifBaseFuncionario
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma) Then GoTo TrataErro

            If Not (glbSnapShot.EOF) Then
              If glbSnapShot![TpCategoria].Value = "F" Then
                strSQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot![cdFormula].Value
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma) Then GoTo TrataErro
                If Not glbSnapShot.EOF Then
                  strSQLCmd = glbSnapShot![dsComposicaoFormula].Value

                  ' Each pass jumps to the next "VM", takes the four characters after it as a verb
                  ' code and drops six characters. Example: "VM0012+VM0034" gives 12, leaves
                  ' "+VM0034", then gives 34 and leaves "", so strVerbasCalculo becomes "12,34". A
                  ' pass with no "VM" still drops six characters, and the loop stops once five or
                  ' fewer remain.
                  Do While VB6Methods.Len6(strSQLCmd) > 5

                    intPosicaoVM = InStr(1, strSQLCmd, "VM")
                    If intPosicaoVM > 0 Then
                      strSQLCmd = Mid(strSQLCmd, intPosicaoVM)

                      If Trim(strVerbasCalculo) = "" Then
                        ' CShort raises if the four characters after "VM" are not numeric, which
                        ' sends execution to TrataErro.
                        strVerbasCalculo = strVerbasCalculo & CShort(Mid(strSQLCmd, 3, 4))
                      Else
                        strVerbasCalculo = strVerbasCalculo & "," & CShort(Mid(strSQLCmd, 3, 4))
                      End If

                    End If
                    strSQLCmd = Mid(strSQLCmd, 7)
                  Loop
                End If
              End If
            End If

            strFaixaAchei = ""

            ' recupera participação funcionario ( formatada)
            strSQL = "Select * from VERBA "
            ' Same expansion for the participation-band verb, collected into strFaixaAchei.
            strSQL = strSQL & " WHERE cdVerba = " & loccdVerbaBaseFaixaPart
            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma) Then GoTo TrataErro

            If Not (glbSnapShot.EOF) Then
              If glbSnapShot![TpCategoria].Value = "F" Then
                strSQL = "SELECT * from Formula WHERE  cdFormula = " & glbSnapShot![cdFormula].Value
                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma) Then GoTo TrataErro
                If Not glbSnapShot.EOF Then
                  strSQLCmd = glbSnapShot![dsComposicaoFormula].Value

                  Do While VB6Methods.Len6(strSQLCmd) > 5

                    intPosicaoVM = InStr(1, strSQLCmd, "VM")
                    If intPosicaoVM > 0 Then
                      strSQLCmd = Mid(strSQLCmd, intPosicaoVM)

                      If Trim(strFaixaAchei) = "" Then
                        strFaixaAchei = strFaixaAchei & CShort(Mid(strSQLCmd, 3, 4))
                      Else
                        strFaixaAchei = strFaixaAchei & "," & CShort(Mid(strSQLCmd, 3, 4))
                      End If

                    End If

                    strSQLCmd = Mid(strSQLCmd, 7)
                  Loop
                End If

              End If

            End If

            ' A cheap TOP 1 probe checks whether any payroll row exists for this plan row and
            ' month before the detail read.
            glbSQL = "Select top 1 dtCompetencia from fichafinanceira "
            glbSQL = glbSQL & "   WHERE FichaFinanceira.cdVerba in ("

            ' The IN list is the expanded band codes, or else the band verb itself, or "0" so the
            ' list is never empty. The difference codes follow when present.
            If Trim(strFaixaAchei) = "" Then
              If loccdVerbaBaseFaixaPart <> 0 Then
                glbSQL = glbSQL & loccdVerbaBaseFaixaPart
              Else
                glbSQL = glbSQL & "0"
              End If
            Else
              glbSQL = glbSQL & strFaixaAchei
              ' strVerbasParticipacaoFolha and strVerbasCalculoBase are appended without a
              ' separator and are never cleared during the call. The InStr tests in the summing
              ' loop therefore match any code text gathered for earlier rows and months.
              strVerbasParticipacaoFolha = strVerbasParticipacaoFolha & strFaixaAchei
            End If
            'if nao for 0, adiciona, senao insere o zero pq eh raro !!!!!!,
            If Trim(strVerbasCalculo) = "" Then
              ' The leading comma is added only when the code text is non-blank; a zero difference
              ' verb adds nothing.
              If Val(loccdVerbaDifBaseFuncionario) <> 0 Then
                glbSQL = glbSQL & If(Trim(loccdVerbaDifBaseFuncionario) = "", "", ", ") & loccdVerbaDifBaseFuncionario
              End If
            Else
              glbSQL = glbSQL & ", " & strVerbasCalculo
              strVerbasCalculoBase = strVerbasCalculoBase & strVerbasCalculo
            End If

            glbSQL = glbSQL & "   )"
            ' "M" matches on competence date. "C" matches on payment month and year and, just
            ' below, keeps only rows whose competence month differs from the payment month.
            If sExercicio = "M" Then ' Tabela Progressiva Mensal
              glbSQL = glbSQL & " AND FichaFinanceira.dtCompetencia = #" & VB6Methods.Format6("01/" & Ind & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
            ElseIf sExercicio = "C" Then
              glbSQL = glbSQL & " AND (month(FichaFinanceira.dtPagamento) = " & Ind & " AND Year(FichaFinanceira.dtPagamento) = " & LocExercicio_1 & " ) "
            End If
            ' Only these calculation types count.
            glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo in ( 9, 6,7,1,2)  ) "
            If sExercicio = "C" Then
              glbSQL = glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
            End If

            ' The flag stays True unless the detail read below returns rows; it is passed on to
            ' the consistency routine.
            blnSemRegistroFicha = True
            glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
            glbSQL = glbSQL & "   and FichaFinanceira.cdMatricula = " & rstPlanosdoEmpregado![cdMatricula].Value
            glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & rstPlanosdoEmpregado![Sqcontrato].Value


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma, rstFichaFinanceiraConsistir) Then Exit Function

            If Not rstFichaFinanceiraConsistir.EOF Then

              ' Same verb list and filters as the probe, except that "M" matches year and month
              ' instead of an exact date. The ORDER BY groups rows by date, verb and type, which
              ' the skip rule and MoveFirst depend on.
              glbSQL = "Select DtCompetencia, cdverba, VlMensal, tpCalculo from fichafinanceira "
              glbSQL = glbSQL & "   WHERE FichaFinanceira.cdVerba in ("

              If Trim(strFaixaAchei) = "" Then
                If loccdVerbaBaseFaixaPart <> 0 Then
                  glbSQL = glbSQL & loccdVerbaBaseFaixaPart
                Else
                  glbSQL = glbSQL & "0"
                End If
              Else
                glbSQL = glbSQL & strFaixaAchei
              End If

              If Trim(strVerbasCalculo) = "" Then
                If Val(loccdVerbaDifBaseFuncionario) <> 0 Then
                  glbSQL = glbSQL & If(Trim(loccdVerbaDifBaseFuncionario) = "", "", ", ") & loccdVerbaDifBaseFuncionario
                End If
              Else
                glbSQL = glbSQL & ", " & strVerbasCalculo
              End If

              glbSQL = glbSQL & "   )"

              If sExercicio = "M" Then ' Tabela Progressiva Mensal
                glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtCompetencia) = " & LocExercicio_1
                glbSQL = glbSQL & " and Month(FichaFinanceira.dtCompetencia) = " & Ind
              ElseIf sExercicio = "C" Then
                glbSQL = glbSQL & " AND (Year(FichaFinanceira.dtPagamento) = " & LocExercicio_1
                glbSQL = glbSQL & " and Month(FichaFinanceira.dtPagamento) =  " & Ind
              End If
              glbSQL = glbSQL & "    )"

              glbSQL = glbSQL & " and (FichaFinanceira.tpCalculo in ( 9, 6,7,2,1)  ) "
              If sExercicio = "C" Then
                glbSQL = glbSQL & " and ( MONTH(FichaFinanceira.dtCompetencia) <>  MONTH(fichafinanceira.dtPagamento) )"
              End If
              glbSQL = glbSQL & "   and FichaFinanceira.sqHabilitacao > 0 "
              glbSQL = glbSQL & "   and FichaFinanceira.cdMatricula = " & rstPlanosdoEmpregado![cdMatricula].Value
              glbSQL = glbSQL & "   and FichaFinanceira.sqContrato = " & rstPlanosdoEmpregado![Sqcontrato].Value
              glbSQL = glbSQL & "   ORDER BY FichaFinanceira.dtCompetencia, FichaFinanceira.cdverba  , FichaFinanceira.tpCalculo "

              If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma, rstFichaFinanceiraConsistir) Then Exit Function

              If Not rstFichaFinanceiraConsistir.EOF Then

                blnSemRegistroFicha = False

                ' Seeds the previous-type tracker with the first row's type, so the skip rule
                ' cannot fire on that row.
                inTpCalculoAtual = rstFichaFinanceiraConsistir![tpCalculo].Value

                Do While Not rstFichaFinanceiraConsistir.EOF

                  blnSemRegistroFicha = False

                  ' A row is skipped only if all of these hold: its type differs from the previous
                  ' row's, the flag is on, the previous type was 1, and its VlMensal equals the
                  ' last difference value taken. Example with the flag on: (type 1, difference
                  ' verb, 50.00) is followed by (type 2, difference verb, 50.00); the second row
                  ' is skipped and vlDifFuncAcumulado stays 50.00.
                  If Not (inTpCalculoAtual <> rstFichaFinanceiraConsistir![tpCalculo].Value And (inNaoTransitaRescFolha And inTpCalculoAtual = 1) And VlMensalTpCalculoAtual = rstFichaFinanceiraConsistir![VlMensal].Value) Then
                    'antigo vai pegar so o calculo da DifBase ou BaseFunc sem pegar a participação para acertar no futuro, qdo a pessoa tem participação, nao gravava este valor básico do funcionario

                    If rstFichaFinanceiraConsistir![CdVerba].Value = loccdVerbaBaseFaixaPart Or InStr(strVerbasParticipacaoFolha, rstFichaFinanceiraConsistir![CdVerba].Value) > 0 Then
                      'soma das verbas de calculo
                      vlBaseFuncAcumulado = vlBaseFuncAcumulado + rstFichaFinanceiraConsistir![VlMensal].Value
                    End If

                    ' A row may match both tests and then adds to both sums.
                    ' VlMensalTpCalculoAtual keeps the latest difference value for the skip rule.
                    If rstFichaFinanceiraConsistir![CdVerba].Value = loccdVerbaDifBaseFuncionario Or InStr(strVerbasCalculoBase, rstFichaFinanceiraConsistir![CdVerba].Value) > 0 Then
                      'soma das verbas de base de calculo
                      vlDifFuncAcumulado = vlDifFuncAcumulado + rstFichaFinanceiraConsistir![VlMensal].Value
                      VlMensalTpCalculoAtual = rstFichaFinanceiraConsistir![VlMensal].Value

                    End If

                  End If

                  ' Updated for every row, skipped or not.
                  inTpCalculoAtual = rstFichaFinanceiraConsistir![tpCalculo].Value

                  rstFichaFinanceiraConsistir.MoveNext()

                Loop
                inTpCalculoAtual = 0

                ' Rewinds so the first row's DtCompetencia keys all reads, deletes and inserts for
                ' this month.
                rstFichaFinanceiraConsistir.MoveFirst()

                strSQL = "Select * from PlanoBeneficiarioDep "
                ' Beneficiaries active in the month are those included by its first day and not
                ' ended before it. nrDependente ascending puts the holder (0) first, so the
                ' holder's special case and the remainder are handled before the dependents.
                strSQL = strSQL & " where cdMatricula = " & rstPlanosdoEmpregado![cdMatricula].Value
                strSQL = strSQL & " and sqContrato = " & rstPlanosdoEmpregado![Sqcontrato].Value
                strSQL = strSQL & " and cdOperadora = " & intCdOperadoraAtual
                strSQL = strSQL & " and dtInclusao <= " & "#" & VB6Methods.Format6("01/" & Ind & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#"
                strSQL = strSQL & " and  ( dtFim IS NULL OR dtFim >= " & "#" & VB6Methods.Format6("01/" & Ind & "/" & LocExercicio_1, "MM/DD/YYYY", 0, 0) & "#)"
                strSQL = strSQL & " ORDER BY nrDependente ASC "

                If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma, rstBeneficiariosPlano) Then Exit Function

                If Not rstBeneficiariosPlano.EOF Then

                  ' This count is the divisor for the even split.
                  locQtidadeRegistros = rstBeneficiariosPlano.RecordCount

                  'PRIMEIRO SELECIONA SE JA EXISTE, CASO EXISTA, NAO FACA NADA, será refeito na outra rotina de alteração,
                  'SE N ao existir, insira os dados

                  glbSQL = "SELECT TOP 1 * FROM FichaFinanceiraPlanoSaudeBenef "
                  ' Only rows flagged 'U' or 'S' block regeneration. Rows this routine writes
                  ' carry 'C', so a rerun deletes and rewrites them.
                  glbSQL = glbSQL & " WHERE cdMatricula = " & rstPlanosdoEmpregado![cdMatricula].Value
                  glbSQL = glbSQL & " AND sqContrato = " & rstPlanosdoEmpregado![Sqcontrato].Value
                  glbSQL = glbSQL & " AND cdOperadora = " & intCdOperadoraAtual
                  glbSQL = glbSQL & " AND dtMesAno =  #" & VB6Methods.Format6(rstFichaFinanceiraConsistir![DtCompetencia].Value, "MM/DD/YYYY", 0, 0) & "#"
                  glbSQL = glbSQL & " AND (inGerado = 'U' OR inGerado = 'S')" ' gerado ou atualizado na dif da fichafinanceira
                  If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma) Then Exit Function

                  If glbSnapShot.EOF Then

                    ' Records that at least one month was written; without it the function returns
                    ' -95.
                    blnAchouRegistro = True
                    'DELETAR OS REGISTROS TOTAIS E BENEFICIÁRIOS PORQUE ESTAO SEM VALOR
                    glbSQL = "DELETE "
                    ' These deletes ignore inGerado, clearing any leftover total and beneficiary
                    ' rows for the month before reinserting.
                    glbSQL = glbSQL & " FROM FichaFinanceiraPlanoSaudeBenef where 1=1 "
                    glbSQL = glbSQL & " AND cdMatricula = " & rstPlanosdoEmpregado![cdMatricula].Value
                    glbSQL = glbSQL & " AND sqContrato = " & rstPlanosdoEmpregado![Sqcontrato].Value
                    glbSQL = glbSQL & " AND cdOperadora = " & rstPlanosdoEmpregado![cdOperadora].Value
                    glbSQL = glbSQL & " AND dtMesAno =  #" & VB6Methods.Format6(rstFichaFinanceiraConsistir![DtCompetencia].Value, "MM/DD/YYYY", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynamic, glbPlataforma) Then GoTo TrataErro

                    glbSQL = "DELETE FROM FichaFinanceiraPlanoSaude where 1=1 "
                    glbSQL = glbSQL & " AND cdMatricula = " & rstPlanosdoEmpregado![cdMatricula].Value
                    glbSQL = glbSQL & " AND sqContrato = " & rstPlanosdoEmpregado![Sqcontrato].Value
                    glbSQL = glbSQL & " AND cdOperadora = " & rstPlanosdoEmpregado![cdOperadora].Value
                    glbSQL = glbSQL & " AND dtMesAno =  #" & VB6Methods.Format6(rstFichaFinanceiraConsistir![DtCompetencia].Value, "MM/DD/YYYY", 0, 0) & "#"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynamic, glbPlataforma) Then GoTo TrataErro

                    ' caso nao exista eu insiro o valor do beneficiário

                    glbSQL = "INSERT INTO FichaFinanceiraPlanoSaude ("
                    ' The header row stores the verb codes that were used, keyed by matricula,
                    ' contract, operator and month.
                    glbSQL = glbSQL & " cdMatricula, "
                    glbSQL = glbSQL & " sqContrato, "
                    glbSQL = glbSQL & " cdOperadora, "
                    glbSQL = glbSQL & " dtMesAno, "
                    glbSQL = glbSQL & " cdVerbaBaseEmpresa, "
                    glbSQL = glbSQL & " cdVerbaBaseFuncionario, "
                    glbSQL = glbSQL & " cdVerbaDifBaseFuncionario, "
                    glbSQL = glbSQL & " cdVerbaBaseFaixaPart, "
                    glbSQL = glbSQL & " cdVerbaInscricaoFuncionario"
                    glbSQL = glbSQL & " )"
                    glbSQL = glbSQL & " VALUES ("

                    glbSQL = glbSQL & rstPlanosdoEmpregado![cdMatricula].Value & ","
                    glbSQL = glbSQL & rstPlanosdoEmpregado![Sqcontrato].Value & ","
                    glbSQL = glbSQL & rstPlanosdoEmpregado![cdOperadora].Value & ","
                    glbSQL = glbSQL & "#" & VB6Methods.Format6(rstFichaFinanceiraConsistir![DtCompetencia].Value, "MM/DD/YYYY", 0, 0) & "#,"
                    glbSQL = glbSQL & loccdVerbaBaseEmpresa & ","
                    glbSQL = glbSQL & loccdVerbaBaseFuncionario & ","
                    glbSQL = glbSQL & loccdVerbaDifBaseFuncionario & ","
                    glbSQL = glbSQL & loccdVerbaBaseFaixaPart & ","
                    glbSQL = glbSQL & loccdVerbaInscricaoFuncionario & ")"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynamic, glbPlataforma) Then GoTo TrataErro

                    ' The remainder from truncating each share to two decimals goes to the first
                    ' beneficiary. Example: 100.00 over 3 gives 33.33 each, 99.99 in total, and a
                    ' remainder of 0.01, so the first row gets 33.34.
                    vlTotalEmpresa = vlBaseFuncAcumulado - TruncaDecimal(CDec(vlBaseFuncAcumulado / locQtidadeRegistros), 2) * locQtidadeRegistros
                    vlTotalFuncionario = vlDifFuncAcumulado - TruncaDecimal(CDec(vlDifFuncAcumulado / locQtidadeRegistros), 2) * locQtidadeRegistros

                    Do While Not rstBeneficiariosPlano.EOF

                      Dim inDefFundacaoCopiaOperadora As Boolean
                      inDefFundacaoCopiaOperadora = False

                      ' Only the holder row checks whether the employer pays the holder's whole
                      ' share.
                      If rstBeneficiariosPlano![nrDependente].Value = 0 Then

                        strSQL = "SELECT inEmpresaparticipa FROM OPERADORAPLANO "
                        strSQL = strSQL & " WHERE cdPlano = " & rstBeneficiariosPlano![cdPlano].Value & " AND cdoperadora = " & rstBeneficiariosPlano![cdOperadora].Value

                        If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma) Then Exit Function

                        If Not glbSnapShot.EOF Then
                          If glbSnapShot![inEmpresaParticipa].Value <> 0 Then

                            ' Only 100% bands qualify. cdPlano DESC tries the plan-specific band
                            ' before the generic plan 0.
                            strSQL = "SELECT COALESCE(vlValor, 0) AS vlValor FROM FaixaParticipacaoEmpresaFaixa"
                            strSQL = strSQL & " WHERE cdPlano in (0,  " & rstBeneficiariosPlano![cdPlano].Value & ") AND cdoperadora = " & rstBeneficiariosPlano![cdOperadora].Value
                            strSQL = strSQL & " AND dtMesAno =  #" & VB6Methods.Format6(rstFichaFinanceiraConsistir![DtCompetencia].Value, "MM/DD/YYYY", 0, 0) & "#"
                            strSQL = strSQL & " AND vlValor = 100 "
                            strSQL = strSQL & " ORDER BY cdPlano DESC "

                            If Not supCreateRecordset(strSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenForward, glbPlataforma) Then Exit Function

                            If Not glbSnapShot.EOF Then

                              inDefFundacaoCopiaOperadora = True
                              ' The holder leaves the employee split, so the employee remainder is
                              ' recomputed over one fewer head. If the holder is the only
                              ' beneficiary, the count becomes zero and the division raises, which
                              ' lands in TrataErro.
                              locQtidadeRegistros = locQtidadeRegistros - 1
                              vlTotalFuncionario = vlDifFuncAcumulado - TruncaDecimal(CDec(vlDifFuncAcumulado / locQtidadeRegistros), 2) * locQtidadeRegistros

                            End If

                          End If
                        End If

                        ' Closes glbSnapShot from whichever lookup ran last, even when the plan
                        ' lookup found nothing.
                        glbSnapShot.Close()

                      End If

                      glbSQL = "INSERT INTO FichaFinanceiraPlanoSaudeBenef ("
                      glbSQL = glbSQL & "cdMatricula,"
                      glbSQL = glbSQL & "sqContrato,"
                      glbSQL = glbSQL & "cdOperadora,"
                      glbSQL = glbSQL & "dtMesAno,"
                      glbSQL = glbSQL & "nrDependente,"
                      glbSQL = glbSQL & "cdGrauParentesco,"
                      glbSQL = glbSQL & "cdPlano,"
                      glbSQL = glbSQL & "vlEmpresa,"
                      glbSQL = glbSQL & "vlFuncionario,"
                      glbSQL = glbSQL & "vlInscricao,"
                      glbSQL = glbSQL & "InGerado,"
                      glbSQL = glbSQL & "vlINSS,"
                      glbSQL = glbSQL & "vlDespesa,"
                      glbSQL = glbSQL & "nrFaixaEtariaDe)"
                      glbSQL = glbSQL & "VALUES ("

                      glbSQL = glbSQL & rstPlanosdoEmpregado![cdMatricula].Value
                      glbSQL = glbSQL & ", " & rstPlanosdoEmpregado![Sqcontrato].Value
                      glbSQL = glbSQL & ", " & Val(rstPlanosdoEmpregado![cdOperadora].Value)
                      glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(rstFichaFinanceiraConsistir![DtCompetencia].Value, "MM/DD/YYYY", 0, 0) & "#"

                      'vejo se tem definição da fundação se tem 01 benef pois a FUndação nao pergunta quem possui 01 benef, ela informa que ele participa 100%
                      glbSQL = glbSQL & ", " & rstBeneficiariosPlano![nrDependente].Value
                      glbSQL = glbSQL & ", " & rstBeneficiariosPlano![cdGrauParentesco].Value
                      glbSQL = glbSQL & ", " & rstBeneficiariosPlano![cdPlano].Value

                      If Not inDefFundacaoCopiaOperadora Then

                        ' Regular share: truncated per-head amount plus the remainder, which is
                        ' then zeroed so only this row receives it.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(CDec(vlBaseFuncAcumulado / locQtidadeRegistros), 2) + vlTotalEmpresa)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(CDec(vlDifFuncAcumulado / locQtidadeRegistros), 2) + vlTotalFuncionario)

                        vlTotalFuncionario = 0
                        vlTotalEmpresa = 0

                      Else

                        ' The holder covered at 100% takes the employer share over the original
                        ' count (locQtidadeRegistros + 1) and pays 0. That share is then taken out
                        ' of the base so the dependents divide what is left. Example: base 90.00
                        ' with 3 beneficiaries gives the holder 30.00, leaving 60.00 and 30.00 for
                        ' each dependent, while the employee amount is split only between the two
                        ' dependents.
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(CDec((vlBaseFuncAcumulado) / (locQtidadeRegistros + 1)), 2) + vlTotalEmpresa)
                        glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(TruncaDecimal(0, 2))

                        If vlBaseFuncAcumulado > 0 Then
                          vlBaseFuncAcumulado = vlBaseFuncAcumulado - (TruncaDecimal(CDec(vlBaseFuncAcumulado / (locQtidadeRegistros + 1)), 2) + vlTotalEmpresa)
                        End If
                        vlTotalEmpresa = 0

                      End If

                      ' vlInscricao is written as 0.
                      glbSQL = glbSQL & ",  0"

                      'Inserir 0 de forma fixa porque nao estamos gerando mais por aqui
                      glbSQL = glbSQL & ", " & "'C' ,"
                      glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "
                      glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ", "

                      glbSQL = glbSQL & supConverteNumeroFormatoAmericano(0) & ") "

                      ' INSERT and DELETE statements are also run through supCreateRecordset, in
                      ' dynamic mode.
                      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpOpenDynamic, glbPlataforma) Then GoTo TrataErro

                      rstBeneficiariosPlano.MoveNext()

                    Loop

                    rstBeneficiariosPlano.Close()

                  End If

                End If

              End If

              If parEfetuaConsistencia Then
                ' Runs for every plan-month whose probe found payroll rows, even when nothing was
                ' written because a 'U' or 'S' row already existed. It shares the log handle and
                ' the run-wide totals. A False result removes the progress window and returns 0
                ' without committing.
                If Not funConsisteFichaFinanceiraPlanoSaude_FichaFinanceira(rstPlanosdoEmpregado![cdMatricula].Value, _
                                                                            rstPlanosdoEmpregado![Sqcontrato].Value, _
                                                                            intCdOperadoraAtual, Ind, _
                                                                            loccdVerbaBaseEmpresa, _
                                                                            loccdVerbaBaseFuncionario, _
                                                                            loccdVerbaDifBaseFuncionario, _
                                                                            loccdVerbaBaseFaixaPart, _
                                                                            loccdVerbaInscricaoFuncionario, True, glfvlEmpresa, _
                                                                            glfvlFuncionario, _
                                                                            glfvlInscricao, _
                                                                            flab, glfAchouInconsistencias, strVerbasParticipacaoMes, strFaixaAchei, strVerbasCalculo, blnSemRegistroFicha) Then

                  supSMsgBox("Ocorreram erros durante a consistência dos valores entre as fichas financeiras do plano de saúde e as fichas financeiras! Processo cancelado.", 64)
                  Call InstanciaProgressoDestroi()
                  Exit Function

                End If
              End If


            End If

            rstPlanosdoEmpregado.MoveNext()

          Loop

          ' Rewinds the plan rows so the next month walks them again.
          rstPlanosdoEmpregado.MoveFirst()

        Next ' passa feveriro por exemplo

        rstCopiaOperadora.MoveNext()
      Loop

    Else
      ' With no operator rows, nothing is generated and the function returns 0.
      supSMsgBox("Não há beneficiários do plano de saúde cadastrados.", 64)
      Call InstanciaProgressoDestroi()
      Exit Function
    End If
    Call InstanciaProgressoDestroi()

    ' Commits only after every operator and month has been processed without error.
    Call supCommitTrans()

    VB6FileMethods.FileClose6(flab)

    ' True converted to Short gives -1, the success code.
    fugCargaInicialFichaFinanceiraPlanoSaude = True
    If Not blnAchouRegistro Then
      'se nao achou nenhum registro de benef e total, logo, nao foi recebido o beneficiário. Mostra msg vazio.  E nao esta com vínculo com pensionistas.
      fugCargaInicialFichaFinanceiraPlanoSaude = -95
    End If

    If glfAchouInconsistencias Then
      ' Checked last, so -99 overrides -95.
      fugCargaInicialFichaFinanceiraPlanoSaude = -99
    End If

    Exit Function

' Reached only by runtime errors or the GoTo lines. It undoes the transaction and closes the log
' file, and the result stays 0.
TrataErro:

    Call InstanciaProgressoDestroi()

    Call supRollback()

    VB6FileMethods.FileClose6(flab)

  End Function


End Module
