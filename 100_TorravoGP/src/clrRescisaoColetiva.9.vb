' Builds part of the collective-termination screen: growing the row array behind the termination
' grid, loading one employee's contract data, and working out that employee's 13th and 14th salary
' balances as of the dismissal date typed in mskDtDesligamento. State passes through class-level
' and global fields rather than return values: LeituraFuncionario fills sncFuncionario, which the
' two period routines then read. The period routines also set glcDataCalculo, glcDtRescisao and
' glcDtSaldoSalario before refreshing and querying the acquisition periods. When no period is
' found, they set glbSQL to "erro" and exit, which works as a failure flag.
Imports SULibrary
Imports VBLibrary
Imports SUControls

Partial Public Class clrRescisaoColetiva

    Inherits SUControlador

    ''' <summary>
    ''' Adds one empty slot at the end of LocMovimento and keeps existing entries, then sizes the
    ''' grid to the new upper bound so the added row becomes visible.
    ''' </summary>
    Private Sub IncluiNovaLinha()
        VB6ArrayMethods.RedimPreserve6( _
            LocMovimento, _
            0, _
            VB6ArrayMethods.UBound6(LocMovimento, 1) + 1 _
        )

        ' Rows takes the upper bound, not the element count. A lower bound of 0 would leave index
        ' 0 outside the grid's row count.
        trgRescisao.Rows = VB6ArrayMethods.UBound6(LocMovimento, 1)
        trgRescisao.Refresh(0)

    End Sub

    ''' <summary>
    ''' Filters by LoccdMatricula and by the contract of the LocMovimento entry at locContador; the
    ''' PMat and pseq arguments do not appear in the query.
    ''' </summary>
    Private Sub LeituraFuncionario(ByVal PMat, pseq)
        glbSQL = "Select Funcionario.*,dtNascimento " & _
                 "from Funcionario,Pessoa"
        glbSQL = glbSQL & " where cdMatricula =" & LoccdMatricula
        glbSQL = glbSQL & "   and sqContrato = " & LocMovimento(locContador).Sqcontrato
        ' Joins Pessoa so that dtNascimento comes back with the employee columns, because
        ' LePeriodo14s later reads DtNascimento from sncFuncionario.
        glbSQL = glbSQL & "   and Pessoa.cdPessoa = Funcionario.cdPessoa"

        ' Runs the block when supCreateRecordset returns True, since Not True compares equal to 0.
        If (Not supCreateRecordset( _
                        glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                        TipoRecordset.Snapshot, glbPlataforma, sncFuncionario _
                )) = 0 Then
            ' Clears every output first so no value from an earlier employee is left behind; the
            ' CIPA dates stay empty unless the row holds a valid date.
            LocDtAdmissao = ""
            locdtResc = ""
            locCargo = 0
            LocdtInicioCipa = ""
            LocdtFimCipa = ""
            locCargo = sncFuncionario("cdCargo").Value
            LocDtAdmissao = sncFuncionario("dtAdmissao").Value
            locdtResc = sncFuncionario("dtRescisao").Value
            If VB6Methods.IsDate6(sncFuncionario("dtInicioCipa").Value) Then
                LocdtInicioCipa = sncFuncionario("dtInicioCipa").Value
            End If
            If VB6Methods.IsDate6(sncFuncionario("dtFimCipa").Value) Then
                LocdtFimCipa = sncFuncionario("dtFimCipa").Value
            End If
        End If

    End Sub

    ''' <summary>
    ''' Only employees whose In13Sal flag is not "N" get a 13th salary balance; the others keep
    ''' whatever the loc13s fields already held.
    ''' </summary>
    Private Sub LePeriodo13s(ByVal PMat, pseq)

        If sncFuncionario("In13Sal").Value <> "N" Then
            locInicioPeriodo13s = ""
            locFinalPeriodo13s = ""
            locInicioPeriodoApurado13s = ""
            locFinalPeriodoApurado13s = ""
            locMeses13s = 0
            locnrAvosProjetados = 0
            locSaldo13S = 0
            locAvosComplemento = 0
            locAvosPerdidos = 0
            locAvosPerdidosNoMes = 0
            locAvosAbonados = 0
            locAvosIndenizado = 0
            locAvosApurados = 0
            locTp13Salario.Value = ""

            ' glcDataCalculo is day 01 of the dismissal month, so the month difference on the next
            ' line counts month boundaries between two dates in the same month and comes out as 0.
            glcDataCalculo = "01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)
            locnrAvosProjetados = VB6VariantMethods.DateDiff6("m", glcDataCalculo, mskDtDesligamento.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            glcDtRescisao = mskDtDesligamento.FormattedText

            ' When the dismissal day itself is paid, salary balance runs to the dismissal date;
            ' otherwise it stops the day before.
            If chkInPagaDiaDesligamento.Value = 1 Then
                glcDtSaldoSalario = glcDtRescisao
            Else
                glcDtSaldoSalario = VB6VariantMethods.DateAdd6("d", -1, glcDtRescisao)
            End If

            ' Runs after the global dates are set, and before the query below reads the
            ' acquisition period for the dismissal year.
            AtualizaPeriodo13S(PMat, pseq)

            'Verifica se existe periodo de 13 cadastrado
            glbSQL = "select * from  Periodo13SAquisicao "
            glbSQL = glbSQL & (" where cdMatricula = " & PMat)
            glbSQL = glbSQL & (" and SqContrato = " & pseq)
            glbSQL = glbSQL & " and NrAnoPeriodo = " & Year(mskDtDesligamento.FormattedText)
            If (Not supCreateRecordset( _
                            glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.Snapshot, glbPlataforma, snpPeriodo13S _
                    )) = 0 Then
                If snpPeriodo13S.EOF Then
                    supSMsgBox( _
                            "Não existe período de aquisição de 13 salário cadastrado para este funcionário.", _
                            vbExclamation _
                    )
                    ' Setting glbSQL to "erro" is how this routine reports failure, because it is
                    ' a Sub with no return value.
                    glbSQL = "erro"
                    supVoltaCampo(mskDtDesligamento)
                    Exit Sub
                Else
                    locInicioPeriodo13s = _
                                snpPeriodo13S("dtInicioPeriodo").Value
                    locFinalPeriodo13s = _
                                 snpPeriodo13S("dtFimPeriodo").Value
                    locAvosComplemento = _
                            snpPeriodo13S("nrAvosComplemento").Value
                    locAvosPerdidos = _
                               snpPeriodo13S("nrAvosPerdidos").Value
                    locAvosPerdidos = _
                               snpPeriodo13S("nrAvosPerdidos").Value
                    ' Drops one projected month when the dismissal day falls before the
                    ' installation's minimum days for a month to count.
                    If locnrAvosProjetados > 0 And Day(mskDtDesligamento.FormattedText) < SnpInstalacao13Salario("NrDiasMesAquisicao").Value Then
                        locnrAvosProjetados -= 1
                    End If
                    ' Balance = worked + excused + complement + projected − lost. For example, 5 +
                    ' 1 + 0 + 0 − 2 gives 4 months.
                    locSaldo13S = (snpPeriodo13S("nrAvosTrabalhados").Value _
                                    + snpPeriodo13S("nrAvosAbonados").Value _
                                    + snpPeriodo13S("nrAvosComplemento").Value + locnrAvosProjetados _
                                  - snpPeriodo13S("nrAvosPerdidos").Value)
                    ' locMeses13s is copied before the clamp, so it can hold a negative value
                    ' while locSaldo13S is floored at 0.
                    locMeses13s = locSaldo13S
                    If locSaldo13S < 0 Then
                        locSaldo13S = 0
                    End If
                    locTp13Salario.Value = ""

                End If
            End If
        End If
    End Sub

    Private Sub LePeriodo14s(ByVal PMat, pseq)
        Dim clsPeriodo14s As New cls14Salario
        Dim AusenciasSemDireito14S As Short

        ' Any nonzero In14sal enables the 14th salary calculation; the same value is passed on to
        ' AtualizaPeriodo14s.
        If sncFuncionario("In14sal").Value <> 0 Then
            locInicioPeriodo14s = ""
            locFinalPeriodo14s = ""
            locInicioPeriodoApurado14s = ""
            locFinalPeriodoApurado14s = ""
            locMeses14s = 0
            locSaldo14S = 0
            locAvosComplemento14s = 0
            locAvosPerdidos14s = 0
            locAvosPerdidosNoMes14s = 0
            locAvosAbonados14s = 0
            locAvosIndenizado14s = 0
            locAvosApurados14s = 0
            glcDataCalculo = "01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0)
            locnrAvosProjetados = VB6VariantMethods.DateDiff6("m", glcDataCalculo, mskDtDesligamento.FormattedText, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
            glcDtRescisao = mskDtDesligamento.FormattedText

            If chkInPagaDiaDesligamento.Value = 1 Then
                glcDtSaldoSalario = glcDtRescisao
            Else
                glcDtSaldoSalario = VB6VariantMethods.DateAdd6("d", -1, glcDtRescisao)
            End If

            ' Refreshes the 14th salary period from the employee row and the computed dates before
            ' the period is queried.
            clsPeriodo14s.AtualizaPeriodo14s( _
                sncFuncionario("cdMatricula").Value, _
                sncFuncionario("Sqcontrato").Value, _
                glcDtSaldoSalario, _
                glcDataCalculo, _
                sncFuncionario("dtAdmissao").Value, _
                sncFuncionario("DtNascimento").Value, _
                sncFuncionario("cdFilial").Value, _
                sncFuncionario("cdEscalaTrabalho").Value, _
                sncFuncionario("In14sal").Value, _
                -1)

            'recupera periodo14s
            glbSQL = "select * from  Periodo14SAquisicao "
            glbSQL = glbSQL & (" where cdMatricula = " & PMat)
            glbSQL = glbSQL & (" and SqContrato = " & pseq)
            ' Picks the period that contains day 01 of the dismissal month. The date is written as
            ' mm/dd/yyyy inside # delimiters, the date-literal form of Access SQL.
            glbSQL = glbSQL & " and #" _
                        & VB6Methods.Format6("01/" & VB6Methods.Format6(mskDtDesligamento.FormattedText, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) _
                        & "# between dtInicioPeriodo and dtFimPeriodo"

            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                            TipoRecordset.Snapshot, glbPlataforma, snpPeriodo14S)) = 0 Then
                If snpPeriodo14S.EOF Then
                    ' Unlike the 13th salary path, a missing period shows no message box; it marks
                    ' the current movement row with colour code 2 and a warning text, then flags
                    ' "erro".
                    LocMovimento(locproximo).PintarLinha = 2
                    LocMovimento(locproximo).MsgAdvertencia = "Sem Período 14º Sal.  "
                    glbSQL = "erro"
                    supVoltaCampo(mskDtDesligamento)
                    Exit Sub
                Else
                    locInicioPeriodo14s = _
                         snpPeriodo14S("dtInicioPeriodo").Value

                    locFinalPeriodo14s = _
                         snpPeriodo14S("dtFimPeriodo").Value
                    locAvosComplemento14s = _
                        snpPeriodo14S("nrAvosComplemento").Value
                    locAvosPerdidos14s = _
                        snpPeriodo14S("nrAvosPerdidos").Value
                    locAvosPerdidos14s = _
                        snpPeriodo14S("nrAvosPerdidos").Value
                    ' Installment absences are subtracted only when the dismissal month differs
                    ' from the birth month. Otherwise AusenciasSemDireito14S stays at its default
                    ' of 0.
                    If Month(sncFuncionario("DtNascimento").Value) _
                        <> Month(mskDtDesligamento.FormattedText) Then
                        glbSQL = "select * from  PERIODO14SPARCELAS "
                        glbSQL = glbSQL & (" where cdMatricula = " & sncFuncionario("cdMatricula").Value)
                        glbSQL = glbSQL & (" and SqContrato = " & sncFuncionario("Sqcontrato").Value)
                        glbSQL = glbSQL & (" and nrAnoPeriodo = " & snpPeriodo14S("nrAnoPeriodo").Value)

                        ' This call passes no recordset argument, and the result is then read from
                        ' glbSnapShot. If the query fails, the routine exits with locSaldo14S
                        ' still at its reset value of 0.
                        If (Not supCreateRecordset(glbSQL, _
                                        0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                        TipoRecordset.Snapshot, glbPlataforma _
                                )) = 0 Then
                            If Not glbSnapShot.EOF Then
                                AusenciasSemDireito14S = glbSnapShot("nrAvosParcela").Value
                            End If
                            glbSnapShot.Close()
                        Else
                            Exit Sub
                        End If
                    End If

                    ' Balance = worked + excused − (lost + installment absences). For example, 8 +
                    ' 0 − (3 + 6) gives −1, which sends control into the recount below.
                    locSaldo14S = (snpPeriodo14S("nrAvosTrabalhados").Value _
                                    + snpPeriodo14S("nrAvosAbonados").Value _
                                    - (snpPeriodo14S("nrAvosPerdidos").Value _
                                    + AusenciasSemDireito14S))
                    ' When nothing is left, the balance is rebuilt from monthly records. It counts
                    ' months after the birth month in the dismissal year whose stPerdeAvosMes is
                    ' "N", adding one per month.
                    If locSaldo14S <= 0 Then
                        locSaldo14S = 0
                        'busca acumuladoras temporários
                        glbSQL = "select * from  Periodo14sAquisicaoMesesTrab "
                        glbSQL = glbSQL & (" where cdMatricula = " & sncFuncionario("cdMatricula").Value)
                        glbSQL = glbSQL & (" and SqContrato = " & sncFuncionario("Sqcontrato").Value)
                        glbSQL = glbSQL & " and month(dtCompetencia) > " & Month(sncFuncionario("DtNascimento").Value)
                        glbSQL = glbSQL & " and year(dtCompetencia) = " & Year(mskDtDesligamento.FormattedText)
                        If (Not supCreateRecordset( _
                                        glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                        TipoRecordset.Snapshot, glbPlataforma _
                                )) = 0 Then
                            Do Until glbSnapShot.EOF
                                If glbSnapShot("stPerdeAvosMes").Value = "N" Then
                                    locSaldo14S += 1
                                End If
                                glbSnapShot.MoveNext()
                            Loop
                            glbSnapShot.Close()
                        Else
                            Exit Sub
                        End If
                    End If

                    ' The balance can only be negative here if it was not rebuilt above, so this
                    ' floor keeps locMeses14s from going below 0.
                    If locSaldo14S < 0 Then
                        locSaldo14S = 0
                    End If
                    locMeses14s = locSaldo14S

                End If
            End If
        End If
    End Sub

End Class
