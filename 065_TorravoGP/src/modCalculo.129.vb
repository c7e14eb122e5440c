' Rebuilds the 13th-salary acquisition records for the employee loaded in sncFuncionario, for the
' year of glcDataCalculo. It walks the year month by month and writes one
' Periodo13SAquisicaoMesesTrab row per month with days worked, absences, leaves and two loss
' flags. It then counts those rows into a yearly Periodo13SAquisicao summary and finally stores
' the absence/leave entries held in glfPeriodoAquisicaoFaltaAfast. The routine reads and leaves
' changed several module-level values: glcDataCalculo, inIndice, modFOLHA.inMes,
' modESCALA.nrLimite, glbGrupo3370 and the glfPeriodoAquisicaoFaltaAfast array. With Option Strict
' Off, the comparisons between recordset values and numbers or strings are resolved at run time.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Partial Public Module modCALCULO

    ''' <summary>
    ''' PMatricula and PContrato are used only for the first DELETE. Every other query reads
    ''' cdMatricula and Sqcontrato from sncFuncionario, so that record must already hold the same
    ''' employee when this is called.
    ''' </summary>
    Public Sub AtualizaPeriodo13S(ByVal PMatricula As Integer, ByVal PContrato As Short)

        Dim rs As DAORecordset
        Dim rsAquisicao As DAORecordset
        '---------------------------------------------------------------------------------------------------
        Dim dtInicioPeriodoAquisicao As String
        Dim dtFimPeriodoAquisicao As String
        Dim NrAvosComp As Integer
        Dim DataInic As String, DataFim As String
        Dim dtInicio13s As String

        ' Both counters start at zero and are only filled by the summary loop after the month
        ' loop.
        Dim inAvosPerdido As Short
        Dim inAvosTrabalhado As Short

        Dim intDiasTrabalhados As Short
        Dim intDiasFaltasAfast As Short
        Dim intDiasFaltas As Short

        Dim intAvosDeducao As Short


        ' Every later date step depends on glcDataCalculo, so a non-date value is replaced by
        ' glbDtRef first.
        If Not VB6Methods.IsDate6(glcDataCalculo) Then
            glcDataCalculo = glbDtRef
        End If

        ' Works out the start of the 13th period. If the stored start is in a later month than the
        ' calculation, the admission date is used when it falls in the same year, otherwise 1
        ' January. Example: stored start 05/2024, calculation 03/2024, admission 2019 gives
        ' 01/01/2024.
        If VB6Methods.IsDate6(sncFuncionario.Item("dtInicioPeriodo13s").Value) Then
            If VB6Methods.Format6(glcDataCalculo, "YYYYMM", 0, 0) < VB6Methods.Format6(sncFuncionario.Item("dtInicioPeriodo13s").Value, "YYYYMM", 0, 0) Then
                If VB6Methods.Format6(glcDataCalculo, "YYYY", 0, 0) = VB6Methods.Format6(sncFuncionario.Item("dtAdmissao").Value, "YYYY", 0, 0) Then
                    dtInicio13s = CStr(sncFuncionario.Item("dtAdmissao").Value)
                Else
                    dtInicio13s = "01/01/" & CStr(VB.Year(CDate(glcDataCalculo)))
                End If
            Else
                dtInicio13s = CStr(sncFuncionario.Item("dtInicioPeriodo13s").Value)
            End If
        Else
            dtInicio13s = CStr(sncFuncionario.Item("dtAdmissao").Value)
        End If

        Dim Avos As New AutoStringBuilder
        Dim LSQL As New AutoStringBuilder

        ' Resets the array to a single slot at index 0. The final insert loop starts at 1, so only
        ' entries above index 0 are ever written.
        glfPeriodoAquisicaoFaltaAfast = New tyfPeriodoFaltaAfast(0) {}

        ' Clears this year's absence/leave detail rows before they are written again at the end.
        LSQL = "DELETE FROM Periodo13SAquisicaoFaltaAfast"
        LSQL &= " where cdMatricula = " & PMatricula
        LSQL &= " and   sqContrato = " & PContrato
        LSQL &= " and   nrAnoPeriodo = " & CStr(VB.Year(CDate(glcDataCalculo)))

        If Not supExecutaSQL(CStr(LSQL), 512, glbDatabaseEmpresaODBC) Then
            Call supRollback()
            Exit Sub
        End If

        ' The first month is the start month when the start falls in the calculation year.
        ' Otherwise it is January.
        If VB.Year(CDate(dtInicio13s)) = VB.Year(CDate(glcDataCalculo)) Then
            inIndice = VB.Month(CDate(dtInicio13s))
        Else
            inIndice = 1
        End If

        ' On termination (a valid glcDtSaldoSalario), the loop stops at the month of the final
        ' balance date instead of December.
        If VB6Methods.IsDate6(glcDtSaldoSalario) Then
            modESCALA.nrLimite = VB.Month(CDate(glcDtSaldoSalario))
        Else
            modESCALA.nrLimite = 12
        End If

        'o procedimento abaixo  foi modificado em 09.05.06, na rotina de 13.
        'quando entra nesse bloco por outras rotinas ele não pode mexer em avos que o funcioanrio
        'fez neste ano, pois avos de ferias de ciclo seguinte não podem ser considerados neste ano.
        'Ex: Funcionalidade de Rescisao
        If Not IsNull(sncFuncionario.Item("dtAltFer13s").Value) AndAlso Not VB6Methods.IsDate6(glcDtSaldoSalario) Then
            ' The "yyyy/mm" strings are zero-padded, so comparing them as text orders them like
            ' dates. Example: vacation change 2023/03 and calculation 2023/07 processes months 4
            ' through 7. A December change rolls to month 1. If the change is not earlier than the
            ' calculation month, the routine ends here and the month and summary tables are left
            ' untouched.
            If VB6Methods.Format6(sncFuncionario.Item("dtAltFer13s").Value, "yyyy/mm", 0, 0) < VB6Methods.Format6(glcDataCalculo, "yyyy/mm", 0, 0) Then
                inIndice = VB.Month(VB6VariantMethods.DateAdd6("m", 1, sncFuncionario.Item("dtAltFer13s").Value))
                modESCALA.nrLimite = VB.Month(CDate(glcDataCalculo))
            Else
                Exit Sub
            End If
        Else
            ' Without that vacation marker, all of this year's month rows are removed and rebuilt
            ' from January. Months before the period start are skipped inside the loop.
            Avos = "DELETE FROM Periodo13SAquisicaoMesesTrab"
            Avos &= " Where (cdMatricula = " & sncFuncionario.Item("cdMatricula").Value
            Avos &= "    and SqContrato = " & sncFuncionario.Item("Sqcontrato").Value & ")"
            Avos &= " and year(DtCompetencia) =" & VB.Year(CDate(glcDataCalculo))

            If Not supExecutaSQL(CStr(Avos), 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
                Exit Sub
            End If
            inIndice = 1
        End If

        ' modFOLHA.inMes is a shared module field used as the loop counter, so it still holds its
        ' last value after the routine ends.
        For modFOLHA.inMes = inIndice To modESCALA.nrLimite


            ' Assumes a dd/mm/yyyy date order, which matches the "01/01/" strings built earlier.
            DataInic = "01" & "/" & VB6Methods.Format6(modFOLHA.inMes, "00", 0, 0) & "/" & VB.Year(CDate(glcDataCalculo))


            ' In the start month the count begins on the real start day. Months before the start
            ' month are skipped entirely.
            If (VB6Methods.IsDate6(dtInicio13s)) Then
                If (VB6Methods.Format6(dtInicio13s, "yyyy/mm", 0, 0) = VB6Methods.Format6(DataInic, "yyyy/mm", 0, 0)) Then
                    DataInic = dtInicio13s
                ElseIf (VB6Methods.Format6(dtInicio13s, "yyyy/mm", 0, 0) > VB6Methods.Format6(DataInic, "yyyy/mm", 0, 0)) Then
                    GoTo Proximo
                End If
            End If

            ' Finds the last day of the month by adding one month to the 1st and subtracting a
            ' day. Example: March gives 31/03.
            DataFim = VB6VariantMethods.DateAdd6("d", -1, VB6VariantMethods.DateAdd6("m", 1, "01" & "/" & VB6Methods.Format6(modFOLHA.inMes, "00", 0, 0) & "/" & VB.Year(CDate(glcDataCalculo))))

            'Rotina utilizada para pegar o ultimo dia do mes.
            If VB6Methods.Format6(dtInicio13s, "yyyy/mm", 0, 0) = VB6Methods.Format6(DataInic, "yyyy/mm", 0, 0) Then
                ' When the installation counts months as 30 days, a 31-day start month ends on the
                ' 30th. Example: start 15/03 gives 15/03 to 30/03, which is 16 days instead of 17.
                If snpInstalacaoGeral.Item("InMes30Dias").Value Then
                    If Day(CDate(DataFim)) = 31 Then
                        DataFim = VB6VariantMethods.DateAdd6("d", -1, DataFim)
                    End If
                End If
            End If


            'Implementado em 10/12/2009 - para qnd resc possui fal e afa
            If VB6Methods.IsDate6(glcDtSaldoSalario) Then
                ' In the termination month the count ends on the final balance date. Months after
                ' it are skipped.
                If VB6Methods.Format6(glcDtSaldoSalario, "yyyy/mm", 0, 0) = VB6Methods.Format6(DataFim, "yyyy/mm", 0, 0) Then
                    DataFim = glcDtSaldoSalario
                ElseIf VB6Methods.Format6(glcDtSaldoSalario, "yyyy/mm", 0, 0) < VB6Methods.Format6(DataFim, "yyyy/mm", 0, 0) Then
                    GoTo Proximo
                End If
            End If

            'faltas

            intDiasTrabalhados = CShort(VB6VariantMethods.DateDiff6("d", DataInic, DataFim, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)

            ' Days worked is the inclusive day count from DataInic to DataFim. When February is
            ' treated as 30 days, the difference up to 30 is added. Example: start 10/02/2023
            ' gives 19 days plus 2, which is 21, unless the termination is also in that February.
            If VB6Methods.Format6(dtInicio13s, "yyyy/mm", 0, 0) = VB6Methods.Format6(DataInic, "yyyy/mm", 0, 0) Then
                If VB.Month(CDate(DataInic)) = 2 AndAlso VB6Methods.Format6(glcDtRescisao, "yyyy/mm", 0, 0) <> VB6Methods.Format6(dtInicio13s, "yyyy/mm", 0, 0) AndAlso CBool(snpInstalacaoGeral.Item("InMesFev30Dias").Value) Then
                    intDiasTrabalhados = CShort(intDiasTrabalhados + (30 - Day(CDate(DataFim))))
                End If
            ElseIf VB.Month(CDate(DataInic)) = 2 AndAlso CBool(snpInstalacaoGeral.Item("InMesFev30Dias").Value) Then
                If VB6Methods.IsDate6(glcDtRescisao) Then
                    If VB6Methods.Format6(glcDtRescisao, "yyyy/mm", 0, 0) <> VB6Methods.Format6(DataInic, "yyyy/mm", 0, 0) Then
                        intDiasTrabalhados = CShort(intDiasTrabalhados + (30 - Day(CDate(DataFim))))
                    End If
                ElseIf intDiasTrabalhados = 14 Then
                    intDiasTrabalhados = 15
                Else
                    intDiasTrabalhados = CShort(intDiasTrabalhados + (30 - Day(CDate(DataFim))))
                End If
            End If

            ' A negative count can occur when DataFim ends up before DataInic; it is clamped to
            ' zero.
            If intDiasTrabalhados < 0 Then
                intDiasTrabalhados = 0
            End If

            'Carrega a classe de dias desconsiderados dos motivos de afastamentos individual do trabalhador
            'Adicionado em 14.12.09

            intDiasFaltasAfast = VerificaDiasAusenAfast(sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, DataInic, DataFim, 6, "inPerde13Sal", sncFuncionario.Item("cdFilial").Value, sncFuncionario.Item("cdEscalaTrabalho").Value, 0, 0, 0, 0)


            ' Same lookup as the call before it, but with code 7 instead of 6. The two results are
            ' stored as absence days and leave days, and both are subtracted from days worked
            ' below.
            intDiasFaltas = VerificaDiasAusenAfast(sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, DataInic, DataFim, 7, "inPerde13Sal", sncFuncionario.Item("cdFilial").Value, sncFuncionario.Item("cdEscalaTrabalho").Value, 0, 0, 0, 0)

            'Quantidade de dias de afastamentos e faltas de um trbalhador não podem ser maior que a quantidade de dias do mes
            If glbGrupo3370 = 0 Then
                ' glbGrupo3370 is cached across months and calls: 0 means not yet read. A zero
                ' result is stored as -1 so the lookup is not repeated every month.
                glbGrupo3370 = LeituraGrupo3370()
                If glbGrupo3370 = 0 Then
                    glbGrupo3370 = -1
                End If
            End If

            'Compara as faltas desabonadas e adicionadas por grupo
            If glbGrupo3370 > 0 Then
                ' Only when that group is configured are the deduction days computed. They feed
                ' the stAvosDeducao flag only.
                intAvosDeducao = DiasFaltaAfastGrupo_AvosDeducao13S(sncFuncionario.Item("cdMatricula").Value, sncFuncionario.Item("Sqcontrato").Value, DataInic, DataFim, sncFuncionario.Item("cdFilial").Value,
                                                                    sncFuncionario.Item("cdEscalaTrabalho").Value)
            Else
                intAvosDeducao = 0
            End If


            ' Looks up this month's existing row so the month can be inserted or updated without
            ' duplicating it.
            Avos = "Select * From Periodo13SAquisicaoMesesTrab"
            Avos &= " Where (cdMatricula = " & sncFuncionario.Item("cdMatricula").Value
            Avos &= "    and SqContrato = " & sncFuncionario.Item("Sqcontrato").Value & ")"


            ' The competence date is always the 1st of the month, written in mm/dd/yyyy for the
            ' SQL text.
            Avos &= " and DtCompetencia = '" & VB6Methods.Format6("01" & "/" & VB6Methods.Format6(modFOLHA.inMes, "00", 0, 0) & "/" & VB.Year(CDate(glcDataCalculo)), "mm/dd/yyyy", 0, 0) & "'"

            If Not supConsultaSQL(CStr(Avos), 512, glbDatabaseEmpresaODBC, rs) Then
                Call supRollback()
                Exit Sub
            End If

            ' No row yet for this month, so a new one is inserted. Vacation days are always
            ' written as 0.
            If rs.EOF Then

                LSQL = "INSERT INTO Periodo13SAquisicaoMesesTrab ("
                LSQL &= "cdMatricula, "
                LSQL &= "SqContrato, "
                LSQL &= "DtCompetencia, "
                LSQL &= "nrDiasTrabalhados, "
                LSQL &= "NrDiasFeriasMes, "
                LSQL &= "NrDiasAusenciaMes, "
                LSQL &= "NrDiasAfastamentoMes, "
                LSQL &= "NrDias13SalarioMes, "
                LSQL &= "stPerdeAvosMes "
                LSQL &= ", stAvosDeducao "
                LSQL &= ") "
                LSQL &= "VALUES ("
                LSQL &= sncFuncionario.Item("cdMatricula").Value
                LSQL &= ", " & sncFuncionario.Item("Sqcontrato").Value
                LSQL &= ", '" & VB6Methods.Format6(("01" & "/" & VB6Methods.Format6(modFOLHA.inMes, "00", 0, 0) & "/" & VB.Year(CDate(glcDataCalculo))), "mm/dd/yyyy", 0, 0) & "'"
                LSQL &= ", " & CStr(intDiasTrabalhados)
                LSQL &= ", " & CStr(0)
                LSQL &= ", " & CStr(intDiasFaltas)
                LSQL &= ", " & CStr(intDiasFaltasAfast)
                ' Net 13th-salary days are days worked minus absences and leaves.
                LSQL &= ", " & CStr(intDiasTrabalhados - (intDiasFaltas + intDiasFaltasAfast))
                ' The month's avo is lost when the net days fall below the installation's
                ' NrDiasMesAquisicao, or when the employee has In13Sal = "N". Example: threshold
                ' 15, 30 days worked, 10 absences and 6 leaves give 14, so the flag is 'S'.
                If (intDiasTrabalhados - (intDiasFaltas + intDiasFaltasAfast)) < snpInstalacaoGeral.Item("NrDiasMesAquisicao").Value OrElse sncFuncionario.Item("In13Sal").Value = "N" Then
                    LSQL &= ", 'S'"
                Else
                    LSQL &= ", 'N'"
                End If
                ' stAvosDeducao stays 'N' when the month is already short on days worked.
                ' Otherwise it is 'S' when days worked minus the group deduction drop below the
                ' threshold, or when In13Sal is "N". Example: 30 worked and 16 deducted give 14,
                ' which is below 15, so 'S'.
                If intDiasTrabalhados < snpInstalacaoGeral.Item("NrDiasMesAquisicao").Value Then
                    LSQL &= ", 'N'"

                ElseIf (intDiasTrabalhados - intAvosDeducao) < snpInstalacaoGeral.Item("NrDiasMesAquisicao").Value OrElse sncFuncionario.Item("In13Sal").Value = "N" Then
                    LSQL &= ", 'S'"
                Else
                    LSQL &= ", 'N'"
                End If


                LSQL &= ")"


            Else
                ' Existing row: the same values and flag rules as the insert, applied as an
                ' update.
                LSQL = "UPDATE Periodo13SAquisicaoMesesTrab SET "
                LSQL &= "nrDiasTrabalhados = " & CStr(intDiasTrabalhados)
                LSQL &= ", NrDiasFeriasMes = 0"
                LSQL &= ", NrDiasAusenciaMes = " & CStr(intDiasFaltas)
                LSQL &= ", NrDiasAfastamentoMes = " & CStr(intDiasFaltasAfast)
                LSQL &= ", NrDias13SalarioMes = " & CStr(intDiasTrabalhados - (intDiasFaltas + intDiasFaltasAfast))

                If (intDiasTrabalhados - (intDiasFaltas + intDiasFaltasAfast)) < snpInstalacaoGeral.Item("NrDiasMesAquisicao").Value OrElse sncFuncionario.Item("In13Sal").Value = "N" Then
                    LSQL &= ", stPerdeAvosMes = 'S'"
                Else
                    LSQL &= ", stPerdeAvosMes = 'N'"
                End If
                If intDiasTrabalhados < snpInstalacaoGeral.Item("NrDiasMesAquisicao").Value Then
                    LSQL &= ", stAvosDeducao = 'N'"

                ElseIf (intDiasTrabalhados - intAvosDeducao) < snpInstalacaoGeral.Item("NrDiasMesAquisicao").Value OrElse sncFuncionario.Item("In13Sal").Value = "N" Then
                    LSQL &= ", stAvosDeducao = 'S'"
                Else
                    LSQL &= ", stAvosDeducao = 'N'"
                End If

                ' The key comes from the fetched row, which matched the current month's competence
                ' date.
                LSQL &= " Where (cdMatricula = " & rs("cdMatricula").Value
                LSQL &= "    and SqContrato = " & rs("Sqcontrato").Value & ")"
                LSQL &= "   and dtCompetencia = '" & VB6Methods.Format6(rs("DtCompetencia").Value, "mm/dd/yyyy", 0, 0) & "'"
            End If

            If Not supExecutaSQL(CStr(LSQL), 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
                Exit Sub
            End If

            ' The recordset is closed only on this path. Skipped months jump past it before any
            ' recordset is opened.
            rs.Close()

Proximo:
        Next



        'se existe avos adquiridos no ano de admissão do trabalhdor descontar
        Avos = "Select stPerdeAvosMes From Periodo13SAquisicaoMesesTrab"
        ' Counts the stored months: every row is a worked avo and each 'S' row is a lost avo. With
        ' no filter on year, this query would cover all years.
        Avos &= " Where (cdMatricula = " & sncFuncionario.Item("cdMatricula").Value
        Avos &= " and SqContrato = " & sncFuncionario.Item("Sqcontrato").Value & ")"

        ' On termination within the start year, it counts from the 1st of the start month up to
        ' the calculation date. Otherwise it counts every month of the calculation year up to the
        ' calculation month.
        If VB6Methods.IsDate6(glcDtSaldoSalario) AndAlso Year(CDate(dtInicio13s)) = Year(CDate(glcDataCalculo)) Then
            Avos &= " and dtCompetencia between '" & VB6Methods.Format6("01" & "/" & VB6Methods.Format6(dtInicio13s, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "'"
            Avos &= " and '" & VB6Methods.Format6(glcDataCalculo, "mm/dd/yyyy", 0, 0) & "'"
        Else

            'Quando é inferior a migração a data de admissão do funcionario traz ano errado.
            'faco a verificação no ano de referencia da folha
            Avos &= " and Year(DtCompetencia) = " & Year(CDate(glcDataCalculo)) '27/01/2011
            Avos &= " and month(DtCompetencia) <= " & Month(CDate(glcDataCalculo))
        End If

        If Not supConsultaSQL(CStr(Avos), 512, glbDatabaseEmpresaODBC, rs) Then
            Call supRollback()
            Exit Sub
        End If

        ' Example: rows for March to July with one 'S' give 5 worked avos and 1 lost.
        While Not rs.EOF
            If rs("stPerdeAvosMes").Value = "S" Then
                inAvosPerdido += 1
            End If
            inAvosTrabalhado += 1
            rs.MoveNext()

        End While

        rs.Close()

        Avos = "Select * From Periodo13SAquisicao"
        Avos &= " Where (cdMatricula = " & sncFuncionario.Item("cdMatricula").Value
        Avos &= " and SqContrato = " & sncFuncionario.Item("Sqcontrato").Value & ")"
        ' Fetches the yearly summary row, if any, to decide between update and insert and to read
        ' the stored complement.
        Avos &= " and nrAnoPeriodo = " & VB.Year(VB6Methods.CDate6(glcDataCalculo))

        If Not supConsultaSQL(CStr(Avos), 512, glbDatabaseEmpresaODBC, rsAquisicao) Then
            Call supRollback()
            Exit Sub
        End If

        ' The period normally ends on 31 December. It ends on the final balance date only for a
        ' termination record in the same year.
        dtFimPeriodoAquisicao = "12/31/" & Year(CDate(glcDataCalculo))
        dtInicioPeriodoAquisicao = ""
        If VB6Methods.IsDate6(glcDtSaldoSalario) Then
            If glcRegistroResc = True Then
                If Year(CDate(glcDtSaldoSalario)) = Year(CDate(glcDataCalculo)) Then
                    dtFimPeriodoAquisicao = glcDtSaldoSalario
                End If
            End If
        End If


        ' The period begins on 1 January, or on the 13th start date when that falls in the
        ' calculation year.
        dtInicioPeriodoAquisicao = "01/01/" & Year(CDate(glcDataCalculo))
        If Year(CDate(dtInicio13s)) = Year(CDate(glcDataCalculo)) Then
            dtInicioPeriodoAquisicao = dtInicio13s
        End If

        If rsAquisicao.EOF Then
            NrAvosComp = 0
        Else

            ' The stored complement is capped so that the complement plus the counted avos stay
            ' within the months available.
            NrAvosComp = CInt(rsAquisicao("nrAvosComplemento").Value)

            'controla o numero de avos de periodo aquisicaotempo
            If VB6Methods.IsDate6(glcDtSaldoSalario) Then
                If Val(rsAquisicao("nrAnoPeriodo").Value) < Year(CDate(glcDtSaldoSalario)) Then
                    If NrAvosComp > (12 - inAvosTrabalhado) Then
                        NrAvosComp = 12 - inAvosTrabalhado
                    End If
                Else
                    ' Termination branch: the cap is the counted avos minus the month of the final
                    ' balance date. Example: 5 avos with a May balance date caps the complement at
                    ' 0.
                    If NrAvosComp > inAvosTrabalhado - Month(CDate(glcDtSaldoSalario)) Then
                        NrAvosComp = inAvosTrabalhado - Month(CDate(glcDtSaldoSalario))
                    End If
                End If
            Else
                If Val(rsAquisicao("nrAnoPeriodo").Value) < Year(CDate(glcDataCalculo)) Then
                    If NrAvosComp > (12 - inAvosTrabalhado) Then
                        NrAvosComp = 12 - inAvosTrabalhado
                    End If
                Else
                    ' Example: calculation in July with 5 counted avos caps a stored complement of
                    ' 4 at 2.
                    If NrAvosComp > Month(CDate(glcDataCalculo)) - inAvosTrabalhado Then
                        NrAvosComp = Month(CDate(glcDataCalculo)) - inAvosTrabalhado
                    End If
                End If
            End If
        End If

        ' Any cap that came out negative is floored to zero.
        If NrAvosComp < 0 Then NrAvosComp = 0

        ' A new summary always covers 12 avos with 0 excused. The dates are rewritten from the
        ' intermediate dd/mm/yyyy text into mm/dd/yyyy.
        If rsAquisicao.EOF Then
            LSQL = "INSERT INTO Periodo13SAquisicao ("
            LSQL &= "cdMatricula, "
            LSQL &= "SqContrato, "
            LSQL &= "NrAnoPeriodo, "
            LSQL &= "nrAvosPeriodo, "
            LSQL &= "nrAvosPerdidos, "
            LSQL &= "nrAvosTrabalhados, "
            LSQL &= "NrAvosAbonados, "
            LSQL &= "NrAvosComplemento, "
            LSQL &= "DtInicioPeriodo, "
            LSQL &= "dtFimPeriodo) "
            LSQL &= "VALUES ("
            LSQL &= sncFuncionario.Item("cdMatricula").Value
            LSQL &= ", " & sncFuncionario.Item("Sqcontrato").Value
            LSQL &= ", " & Year(VB6Methods.CDate6(glcDataCalculo))
            LSQL &= ", " & CStr(12)
            LSQL &= ", " & CStr(inAvosPerdido)
            LSQL &= ", " & CStr(inAvosTrabalhado)
            LSQL &= ", " & 0
            LSQL &= ", " & CStr(NrAvosComp)
            LSQL &= ", '" & VB6Methods.Format6(VB6Methods.Format6(CStr(dtInicioPeriodoAquisicao), "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "'"
            LSQL &= ", '" & VB6Methods.Format6(VB6Methods.Format6(CStr(dtFimPeriodoAquisicao), "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "'"
            LSQL &= ")"
        Else
            LSQL = "UPDATE Periodo13SAquisicao SET "
            LSQL &= " nrAvosPeriodo = " & 12
            LSQL &= ", nrAvosPerdidos = " & CStr(inAvosPerdido)
            LSQL &= ", nrAvosTrabalhados = " & CStr(inAvosTrabalhado)
            ' The excused count is only changed when it exceeds the newly counted lost avos, and
            ' is then reduced to that count. Otherwise it keeps its stored value.
            If rsAquisicao("nrAvosAbonados").Value > inAvosPerdido Then
                LSQL &= ", NrAvosAbonados = " & CStr(inAvosPerdido)
            End If
            LSQL &= ", NrAvosComplemento = " & CStr(NrAvosComp)
            LSQL &= ", DtInicioPeriodo = '" & VB6Methods.Format6(VB6Methods.Format6(CStr(dtInicioPeriodoAquisicao), "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "'"
            LSQL &= ", dtFimPeriodo = '" & VB6Methods.Format6(VB6Methods.Format6(CStr(dtFimPeriodoAquisicao), "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "'"
            LSQL &= " Where (cdMatricula = " & rsAquisicao("cdMatricula").Value
            LSQL &= "    and SqContrato = " & rsAquisicao("Sqcontrato").Value & ")"
            LSQL &= "   and nrAnoPeriodo = " & rsAquisicao("nrAnoPeriodo").Value
        End If

        ' The summary recordset is still open here, so it is closed before rolling back.
        If Not supExecutaSQL(CStr(LSQL), 512, glbDatabaseEmpresaODBC) Then
            rsAquisicao.Close()
            Call supRollback()
            Exit Sub
        End If

        rsAquisicao.Close()
        '------------------------------------------------------------------------------------------------------


        'Insere os auxiliares de faltas/afastamentos na tabela.

        For inIndice = 1 To VB6ArrayMethods.UBound6(glfPeriodoAquisicaoFaltaAfast, 1)
            ' Writes each collected absence/leave entry from index 1. A failed insert rolls back,
            ' but the loop goes on to the next entry.
            LSQL = "Insert into Periodo13SAquisicaoFaltaAfast "
            LSQL &= "(cdMatricula,"
            LSQL &= "sqContrato,"
            LSQL &= "nrAnoPeriodo,"
            LSQL &= "dtInicioPeriodo,"
            LSQL &= "cdMotivo,"
            LSQL &= "dtInicio,"
            LSQL &= "dtRef,"
            LSQL &= "dtFim,"
            LSQL &= "dsSituacao,"
            LSQL &= "nrDias,"
            LSQL &= "nrHoras)"

            LSQL &= " values ("
            LSQL &= (sncFuncionario.Item("cdMatricula").Value & ",")
            LSQL &= (sncFuncionario.Item("Sqcontrato").Value & ",")
            LSQL &= Year(VB6Methods.CDate6(glcDataCalculo)) & ","
            LSQL &= "'" & VB6Methods.Format6((dtInicioPeriodoAquisicao), "mm/dd/yyyy", 0, 0) & "',"
            LSQL &= glfPeriodoAquisicaoFaltaAfast(inIndice).CdMotivo & ","
            LSQL &= "'" & VB6Methods.Format6(glfPeriodoAquisicaoFaltaAfast(inIndice).dtInicio, "mm/dd/yyyy", 0, 0) & "',"
            LSQL &= "'" & VB6Methods.Format6(glfPeriodoAquisicaoFaltaAfast(inIndice).dtInicioPeriodo, "mm/dd/yyyy", 0, 0) & "',"
            LSQL &= "'" & VB6Methods.Format6(glfPeriodoAquisicaoFaltaAfast(inIndice).dtFim, "mm/dd/yyyy", 0, 0) & "',"
            ' Single quotes in the description are doubled so the text stays inside its SQL
            ' literal.
            LSQL &= "'" & Replace(CStr(glfPeriodoAquisicaoFaltaAfast(inIndice).dsSituacao), "'", "''") & "',"
            LSQL &= glfPeriodoAquisicaoFaltaAfast(inIndice).NrDias & ","
            ' Hours pass through supConverteNumeroFormatoAmericano before being placed as a bare
            ' number in the SQL.
            LSQL &= CStr(supConverteNumeroFormatoAmericano(glfPeriodoAquisicaoFaltaAfast(inIndice).nrHoras)) & ")"

            If Not supExecutaSQL(CStr(LSQL), 512, glbDatabaseEmpresaODBC) Then
                Call supRollback()
            End If
        Next inIndice

    End Sub

End Module
