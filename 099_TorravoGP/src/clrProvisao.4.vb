' Builds and stores the month-by-month 13th-salary provision for one employee contract, with its
' FGTS and INSS charges. It first selects the acquisition periods from Periodo13SAquisicao that
' overlap the requested month range, or the rescission month when nothing overlaps. For each
' period it deletes the provision rows already stored from the starting month onward and then
' walks forward a month at a time, inserting one Periodo13sAquisicaoProvisao row per month. Each
' row holds accumulated ("Adq"), previous-month ("Ant") and monthly ("Mes") values for worked,
' paid and lost amounts, plus a closing adjustment. The "Ant" values come from BuscaValorProvAnt13
' for the previous month, so months must be written in ascending order. Shared state includes
' glbSQL, glbSnapShot, sncFuncionario, the loc* values read after helper calls, and the form
' controls mskDtDe, mskdtAte and pnlExecucao.
Imports GP.Comum
Imports SULibrary
Imports SU = SULibrary.modSULIB
Imports SUSQL = SULibrary.modSUSQL
Imports SUSTR = SULibrary.SUString
Imports SUE = SULibrary.modSUError
Imports SUCTR = SUControls
Imports VB6 = VBLibrary.VB6Methods
Imports VB6V = VBLibrary.VB6VariantMethods

Partial Public Class clrProvisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' PMatricula and PContrato are concatenated into every query as they are. Only the month and
    ''' year of PDataDe and PDataAte are used: each is turned into the first or last day of its
    ''' month. All failures of supCreateRecordset leave the routine silently, and any exception is
    ''' reported in a message box.
    ''' </summary>
    Private Sub GravaProvisao13s(PMatricula, PContrato, PDataDe, PDataAte, PCalculo)

        ' Month being provisioned. It starts at the period start or at PDataDe and is moved
        ' forward one month per inner-loop pass.
        Dim sdtPeriodo As String
        Dim ssql As String

        ' Avo counters for the current month. Trabalhados counts competency rows, AbonadosMes is
        ' the complement written to nrAvosComplemento, and Abonados13s is the excused count,
        ' capped at the lost count.
        Dim inAvosAbonados13s As Short
        Dim inAvosTrabalhados13s As Short
        Dim inAvosAbonadosMes As Short
        ' vlBase13s is the monthly 13th-salary base from the ficha or the accounting formula.
        ' vlBase13sMedia is the average added on top when averages are paid.
        Dim vlBase13s As Double
        Dim vlBase13sMedia As Double
        ' "Adq" values are the totals accumulated up to the current month. "Ant" values are the
        ' same totals read back for the previous month.
        Dim vlProv13sTrabAdq As Double
        Dim vlProv13sTrabAdqFGTS As Double
        Dim vlProv13sTrabAdqINSS As Double
        Dim vlProv13sTrabAnt As Double
        Dim vlProv13sTrabAntFGTS As Double
        Dim vlProv13sTrabAntINSS As Double

        ' Paid 13th salary, with the same Adq/Ant split and its FGTS and INSS parts.
        Dim vlProv13sPagoAdq As Double
        Dim vlProv13sPagoAdqFGTS As Double
        Dim vlProv13sPagoAdqINSS As Double
        Dim vlProv13sPagoAnt As Double
        Dim vlProv13sPagoAntFGTS As Double
        Dim vlProv13sPagoAntINSS As Double

        ' Provision lost through months flagged as losing avos. The Adq values are never allowed
        ' to fall below the previous month's.
        Dim vlProv13sPerdAnt As Double
        Dim vlProv13sPerdAntFGTS As Double
        Dim vlProv13sPerdAntINSS As Double
        Dim vlProv13sPerdAdq As Double
        Dim vlProv13sPerdAdqFGTS As Double
        Dim vlProv13sPerdAdqINSS As Double

        ' Closing adjustment that cancels the remaining balance in the period's last month. It is
        ' zero in every other month.
        Dim vlAjusteProv13s As Double
        Dim vlAjusteProv13sFGTS As Double
        Dim vlAjusteProv13sINSS As Double
        ' Scratch value for each "Mes" column, which is always Adq minus Ant.
        Dim vlSoma As Double

        Dim rdoSaldoSalario As VBLibrary.DAORecordset
        Dim incont As Short

        ' Holds the transfer date only when the current month is a transfer month to service "L".
        ' When set, the worked totals are carried over and the paid totals are zeroed.
        Dim dtTrocaServico As String
        Dim rdoTabAquisitiva As VBLibrary.DAORecordset

        Try

            ' Monta Cláusula SELECT da PRIMEIRA tabela aquisitiva

            glbSQL = "Select * from Periodo13SAquisicao"
            ' Filters by employee and contract. The date conditions that follow restrict the
            ' result to periods overlapping the requested months.
            glbSQL = glbSQL & " where Periodo13SAquisicao.cdMatricula = " & PMatricula
            glbSQL = glbSQL & "   and Periodo13SAquisicao.sqContrato = " & PContrato

            ' The range runs from day 1 of PDataDe's month to the last day of PDataAte's month.
            ' The last day is found by taking day 1 of that month, adding one month and
            ' subtracting one day; for April this gives the 30th.
            glbSQL = glbSQL & "   and (dtInicioPeriodo between #" & VB6.Format6("01/" & VB6.Format6(PDataDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# and #" & VB6.Format6(VB6V.DateAdd6("d", -1, VB6V.DateAdd6("m", 1, "01/" & VB6.Format6(PDataAte, "MM/YYYY", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
            glbSQL = glbSQL & "   or dtFimPeriodo between #" & VB6.Format6("01/" & VB6.Format6(PDataDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# and #" & VB6.Format6(VB6V.DateAdd6("d", -1, VB6V.DateAdd6("m", 1, "01/" & VB6.Format6(PDataAte, "MM/YYYY", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
            ' These two conditions catch periods that start before the range and end after one of
            ' its month boundaries. A period spanning the whole range matches here even though
            ' neither of its dates falls inside it.
            glbSQL = glbSQL & "   or #" & VB6.Format6("01/" & VB6.Format6(PDataDe, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# between dtInicioPeriodo and dtFimPeriodo"
            glbSQL = glbSQL & "   or #" & VB6.Format6("01/" & VB6.Format6(PDataAte, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# between dtInicioPeriodo and dtFimPeriodo)"

            ' Opens the matching periods as a dynaset; on failure the routine ends without writing
            ' anything.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaptDynaset, glbPlataforma, rdoTabAquisitiva) Then

                Exit Sub

            End If

            Dim stmensagem As String
            Dim inAvosPerdidosMes As Short

            stmensagem = ""

            ' On the desktop, the existing status caption is kept so that per-period progress can
            ' be appended to it rather than replacing it.
            If SU.supAmbienteDesktop() Then

                stmensagem = pnlExecucao.Caption

            End If

            ' When no period overlaps the range but the employee was dismissed in PDataDe's month,
            ' the lookup is retried around the saldo-salário month from HistoricoRescisao.
            If rdoTabAquisitiva.EOF Then

                If VB6.IsDate6(sncFuncionario!dtRescisao.Value) Then

                    If VB6.Format6(sncFuncionario!dtRescisao.Value, "YYYYMM", 0, 0) = VB6.Format6(PDataDe, "YYYYMM", 0, 0) Then

                        ssql = "Select dtSaldoSalario from HistoricoRescisao "
                        ssql = ssql & " where cdMatricula = " & PMatricula
                        ssql = ssql & "   and sqContrato = " & PContrato

                        If Not supCreateRecordset(ssql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaptDynaset, glbPlataforma, rdoSaldoSalario) Then

                            Exit Sub

                        End If

                        ' With no rescission-history row, glbSQL still holds the first period
                        ' query.
                        If Not rdoSaldoSalario.EOF Then

                            '--- SELECIONA 13s ---
                            glbSQL = " Select * from Periodo13SAquisicao"
                            glbSQL = glbSQL & " where Periodo13SAquisicao.cdMatricula = " & PMatricula
                            glbSQL = glbSQL & "   and Periodo13SAquisicao.sqContrato = " & PContrato
                            ' The same four-way overlap test is used, but both ends are the single
                            ' month of dtSaldoSalario: day 1 up to the last day of that month.
                            glbSQL = glbSQL & "   and (dtInicioPeriodo between #" & VB6.Format6("01/" & VB6.Format6(rdoSaldoSalario!dtSaldoSalario.Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# and #" & VB6.Format6(VB6V.DateAdd6("d", -1, VB6V.DateAdd6("m", 1, "01/" & VB6.Format6(rdoSaldoSalario!dtSaldoSalario.Value, "MM/YYYY", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & "   or dtFimPeriodo between #" & VB6.Format6("01/" & VB6.Format6(rdoSaldoSalario!dtSaldoSalario.Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# and #" & VB6.Format6(VB6V.DateAdd6("d", -1, VB6V.DateAdd6("m", 1, "01/" & VB6.Format6(rdoSaldoSalario!dtSaldoSalario.Value, "MM/YYYY", 0, 0))), "mm/dd/yyyy", 0, 0) & "#"
                            glbSQL = glbSQL & "   or #" & VB6.Format6("01/" & VB6.Format6(rdoSaldoSalario!dtSaldoSalario.Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# between dtInicioPeriodo and dtFimPeriodo"
                            glbSQL = glbSQL & "   or #" & VB6.Format6("01/" & VB6.Format6(rdoSaldoSalario!dtSaldoSalario.Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "# between dtInicioPeriodo and dtFimPeriodo)"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaptDynaset, glbPlataforma, rdoTabAquisitiva) Then

                                Exit Sub

                            End If

                            stmensagem = pnlExecucao.Caption

                        End If

                    End If

                End If

            End If

            ' Re-runs whichever period query glbSQL holds last: the original range query, or the
            ' saldo-salário query if it was built.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaptDynaset, glbPlataforma, rdoTabAquisitiva) Then

                Exit Sub

            End If
            stmensagem = pnlExecucao.Caption

            ' One pass per acquisition period. The inner Do loop below writes one provision row
            ' per month of that period.
            While Not rdoTabAquisitiva.EOF

                inCont = inCont + 1

                If SU.supAmbienteDesktop() Then

                    ' Shows progress such as " => 13º Slr (2 de 3)" after the saved caption.
                    ' RecordCount reflects only the records the recordset has counted so far.
                    pnlExecucao.Caption = stmensagem & " => 13º Slr (" & inCont & " de " & rdoTabAquisitiva.RecordCount & ")"
                    pnlExecucao.Refresh()

                End If

                ' A cancelled run stops before the next period, and whatever rows were already
                ' inserted remain.
                If glbRelatorioCancelado Then

                    Exit While

                End If

                '--- LEITURA TABELA DE AQUISICAO ---

                If VB6.Format6(LocdtInicioProvisao, "mm/yyyy", 0, 0) = VB6.Format6("01/" & mskDtDe.FormattedText, "mm/yyyy", 0, 0) Then

                    ' When the provision start and the mskDtDe month coincide, the walk starts at
                    ' the period's own first month, so earlier months of the period are rebuilt
                    ' too. Otherwise it starts at PDataDe.
                    sdtPeriodo = rdoTabAquisitiva!dtInicioPeriodo.Value

                Else

                    sdtPeriodo = PDataDe

                End If

                ' Removes this period's stored rows from sdtPeriodo's month through the end of
                ' mskdtAte's month. Re-running the same range therefore replaces rows instead of
                ' duplicating them.
                glbSQL = "Delete * from Periodo13SAquisicaoProvisao"
                glbSQL = glbSQL & " where (cdMatricula = " & PMatricula
                glbSQL = glbSQL & "   and sqContrato = " & PContrato
                ' The parenthesis only groups the first three conditions; since every condition is
                ' joined by AND, it does not change the result.
                glbSQL = glbSQL & "   and nrAnoPeriodo =" & rdoTabAquisitiva!nrAnoPeriodo.Value & ")"
                glbSQL = glbSQL & "   and year(dtInicioPeriodo) = " & Year(rdoTabAquisitiva!dtInicioPeriodo.Value)
                glbSQL = glbSQL & "   and dtProvisao between #" & VB6.Format6("01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                ' The upper bound uses the text of mskdtAte as month/year, not PDataAte, computed
                ' as the last day of that month.
                glbSQL = glbSQL & "   and #" & VB6.Format6(VB6V.DateAdd6("d", -1, VB6V.DateAdd6("m", 1, "01/" & mskdtAte.FormattedText)), "mm/dd/yyyy", 0, 0) & "#"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaptSnapShot, glbPlataforma) Then

                    Exit Sub

                End If

                ' Rows are rebuilt only when locExcluiProvisão is 0. With any other value this
                ' period ends up with its rows deleted and nothing inserted.
                If locExcluiProvisão = 0 Then

                    ' Runs month by month. It exits on cancellation, on the start and rescission
                    ' checks below, or after the row for the period's last month or mskDtAte's
                    ' month.
                    Do While True
                        '--- CASO A DATA DE RESCISÃO SEJA MENOR QUE A DATA
                        '--- SAI DO PROGRAMA POIS NAO TEM NECESSIDADE DE CONTINUAR POIS PODE PEGAR SALDO A MAIOR
                        '--- ENTRE PERIODOS ANTERIORES QUE A PESSOA TA PROVISIONANDO

                        If glbRelatorioCancelado Then

                            Exit Do

                        End If

                        ' Months are compared as "yyyy/mm" strings, which sort correctly because
                        ' the year comes first and both parts are zero-padded. The loop stops when
                        ' the month precedes the period start or lies after the rescission month.
                        If ((VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) < VB6.Format6(rdoTabAquisitiva!dtInicioPeriodo.Value, "yyyy/mm", 0, 0)) OrElse ((VB6.IsDate6(sncFuncionario!dtRescisao.Value) = True) AndAlso (VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) > VB6.Format6(sncFuncionario!dtRescisao.Value, "yyyy/mm", 0, 0)))) Then

                            Exit Do

                        End If

                        '--- PASSO 01 - ROTINA PARA CARREGAMENTO DO ARQUIVO DE PROVISÃO SE JÁ NÃO EXISTIR ---

                        dtTrocaServico = ""

                        ' Marks a transfer month: the transfer destination date falls in the
                        ' current month and the destination service is "L".
                        If ((VB6.IsDate6(sncFuncionario!dtTransfDestino.Value)) AndAlso (VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) = VB6.Format6(sncFuncionario!dtTransfDestino.Value, "yyyy/mm", 0, 0) And (sncFuncionario!inServicoDestino.Value = "L"))) Then

                            dtTrocaServico = sncFuncionario!dtTransfDestino.Value

                        End If

                        '--- Monta a Instrução SQL de Inserção
                        '-- Preenchimento da tabela de PROVISÃO

                        ssql = "INSERT INTO Periodo13sAquisicaoProvisao "
                        ' The VALUES list is appended in exactly this order of 45 columns. Note
                        ' that the lost group lists Ant before Adq. Adding, removing or reordering
                        ' a column requires the same change in the values built below.
                        ssql = ssql & "(cdMatricula, "
                        ssql = ssql & "sqContrato, "
                        ssql = ssql & "nrAnoPeriodo, "
                        ssql = ssql & "dtProvisao, "
                        ssql = ssql & "dtInicioPeriodo, "
                        ssql = ssql & "dtFimPeriodo, "
                        ssql = ssql & "nrAvosPeriodo, "
                        ssql = ssql & "nrAvosTrabalhados, "
                        ssql = ssql & "nrAvosComplemento, "
                        ssql = ssql & "nrAvosPerdidos, "
                        ssql = ssql & "nrAvosAbonados, "
                        ssql = ssql & "vlBase13s, "
                        ssql = ssql & "vlBase13sMedia, "
                        ssql = ssql & "vl13sPago, "
                        ssql = ssql & "vl13sPagoMedia, "

                        ssql = ssql & "vlProv13sTrabAdq, "
                        ssql = ssql & "vlProv13sTrabAdqFGTS, "
                        ssql = ssql & "vlProv13sTrabAdqINSS, "

                        ssql = ssql & "vlProv13sTrabAnt, "
                        ssql = ssql & "vlProv13sTrabAntFGTS, "
                        ssql = ssql & "vlProv13sTrabAntINSS, "

                        ssql = ssql & "vlProv13sTrabMes, "
                        ssql = ssql & "vlProv13sTrabMesFGTS, "
                        ssql = ssql & "vlProv13sTrabMesINSS, "

                        ssql = ssql & "vlProv13sPagoAdq, "
                        ssql = ssql & "vlProv13sPagoAdqFGTS, "
                        ssql = ssql & "vlProv13sPagoAdqINSS, "

                        ssql = ssql & "vlProv13sPagoAnt, "
                        ssql = ssql & "vlProv13sPagoAntFGTS, "
                        ssql = ssql & "vlProv13sPagoAntINSS, "

                        ssql = ssql & "vlProv13sPagoMes, "
                        ssql = ssql & "vlProv13sPagoMesFGTS, "
                        ssql = ssql & "vlProv13sPagoMesINSS, "

                        ssql = ssql & "vlProv13sPerdAnt, "
                        ssql = ssql & "vlProv13sPerdAntFGTS, "
                        ssql = ssql & "vlProv13sPerdAntINSS,"

                        ssql = ssql & "vlProv13sPerdAdq, "
                        ssql = ssql & "vlProv13sPerdAdqFGTS, "
                        ssql = ssql & "vlProv13sPerdAdqINSS, "

                        ssql = ssql & "vlProv13sPerdMes, "
                        ssql = ssql & "vlProv13sPerdMesFGTS, "
                        ssql = ssql & "vlProv13sPerdMesINSS,"

                        ssql = ssql & "vlAjusteProv13s, "
                        ssql = ssql & "vlAjusteProv13sFGTS, "
                        ssql = ssql & "vlAjusteProv13sINSS) "
                        ssql = ssql & " VALUES ("

                        ssql = ssql & rdoTabAquisitiva!cdMatricula.Value & ", "
                        ssql = ssql & rdoTabAquisitiva!sqContrato.Value & ", "
                        ssql = ssql & rdoTabAquisitiva!nrAnoPeriodo.Value & ", "
                        ' The provision date is always day 1 of the month being processed.
                        ssql = ssql & "#" & VB6.Format6("01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#, "
                        ssql = ssql & "#" & VB6.Format6(rdoTabAquisitiva!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#, "
                        ssql = ssql & "#" & VB6.Format6(rdoTabAquisitiva!dtFimPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#, "
                        ' nrAvosPeriodo is the month difference between period start and end, plus
                        ' one. A period running from January to December gives 11 + 1 = 12.
                        ssql = ssql & VB6V.DateDiff6("m", rdoTabAquisitiva!dtInicioPeriodo.Value, rdoTabAquisitiva!dtFimPeriodo.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1 & ", "

                        '---- Busca Quantidade de Avos Trabalhados para 13 Salário - rotina de cálculo------

                        If Not supCreateRecordset("Select * from Periodo13sAquisicaoMesesTrab" & _
                                " where cdMatricula =" & rdoTabAquisitiva!cdMatricula.Value & _
                                "   and sqContrato =" & rdoTabAquisitiva!sqContrato.Value & _
                                "   and dtCompetencia between #" & VB6.Format6("01/" & VB6.Format6(rdoTabAquisitiva!dtInicioPeriodo.Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#" & _
                                "   and #" & VB6.Format6("01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#", _
                                0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaptDynaset, glbPlataforma) Then

                            Exit Sub

                        End If
                        ' Each competency row from the period's first month through the current
                        ' month counts as one worked avo. Rows with stPerdeAvosMes = "S" also
                        ' count as lost, so lost avos are included in the worked count.
                        inAvosTrabalhados13s = 0
                        inAvosPerdidosMes = 0

                        While Not glbSnapShot.EOF

                            inAvosTrabalhados13s = inAvosTrabalhados13s + 1
                            If glbSnapShot!stPerdeAvosMes.Value = "S" Then

                                inAvosPerdidosMes = inAvosPerdidosMes + 1

                            End If
                            glbSnapShot.MoveNext()

                        End While

                        ' The competency query result lives in the shared glbSnapShot, so it is
                        ' closed before the next helper call can reuse it.
                        glbSnapShot.Close()

                        ' Goes into nrAvosTrabalhados.
                        ssql = ssql & inAvosTrabalhados13s & ", "
                        inAvosAbonadosMes = 0

                        ' For a period shorter than a year, the complement is 12 minus the month
                        ' difference, raised to nrAvosComplemento if that is larger. A
                        ' July–December period gives 12 − 5 = 7.
                        If rdoTabAquisitiva!nrAvosComplemento.Value > 0 Then

                            inAvosAbonadosMes = 12 - VB6V.DateDiff6("m", rdoTabAquisitiva!dtInicioPeriodo.Value, rdoTabAquisitiva!dtFimPeriodo.Value, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                            If rdoTabAquisitiva!nrAvosComplemento.Value > inAvosAbonadosMes Then

                                inAvosAbonadosMes = rdoTabAquisitiva!nrAvosComplemento.Value

                            End If

                        End If

                        ' The complement goes into nrAvosComplemento; the lost count follows into
                        ' nrAvosPerdidos.
                        ssql = ssql & inAvosAbonadosMes & ", "

                        ssql = ssql & inAvosPerdidosMes & ", "

                        ' Excused avos cannot exceed lost avos: with nrAvosAbonados = 3 and 2
                        ' lost, 2 is used. This keeps the multiplier for lost values from going
                        ' negative.
                        inAvosAbonados13s = rdoTabAquisitiva!nrAvosAbonados.Value
                        If rdoTabAquisitiva!nrAvosAbonados.Value > inAvosPerdidosMes Then

                            inAvosAbonados13s = inAvosPerdidosMes

                        End If

                        ssql = ssql & inAvosAbonados13s & ", "

                        '--- Provisão 13 Salário ------------------------------------------

                        If VB6.Format6(sncFuncionario!dtRescisao.Value, "YYYYMM", 0, 0) = VB6.Format6(sdtPeriodo, "YYYYMM", 0, 0) Then

                            ' Base for verba 3132 from the ficha for the current month. Argument 1
                            ' is used in the rescission month and 9 in other months.
                            vlBase13s = BuscaValorFicha("B", "VM", rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), 1, 1, 3132, " ")


                        Else

                            vlBase13s = BuscaValorFicha("B", "VM", rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), 9, 1, 3132, " ")

                        End If

                        If vlBase13s = 0 Then

                            ' When the ficha has no value, the base is computed from
                            ' LocFormula3132 through CalculaIncidenciaContabil for the same month.
                            vlBase13s = CalculaIncidenciaContabil(LocFormula3132, rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, 9, 1, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), True, True)

                        End If

                        ' Values are rounded to 2 decimals and written in US number format so the
                        ' SQL literal uses a dot as the decimal separator.
                        vlBase13s = funFormataValor(vlBase13s, 2)
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlBase13s) & ", "
                        ' Cleared before the average step, because CalculaMedia's result is read
                        ' back from glcForm_ValorEtapa.
                        glcForm_ValorEtapa = 0

                        '---- Verifica se paga média ------------------------

                        If LocInPagaMedia13s = "S" Then

                            ' Empties the verba array before verbas 1017 and 1198 are loaded into
                            ' it for the average calculation.
                            LimpaArrayVerbaFicha()
                            ' Início Cálculo da Média Geral

                            ' Inicializa as Datas para o Cálculo da Média Geral

                            If LoccdTipoMedia13s > 0 Then

                                ' The average window starts at the period start. It ends at the
                                ' period end, unless that end lies beyond the current month, in
                                ' which case it ends on the current month's last day.
                                arrayDataTipoMedia(LoccdTipoMedia13s).dtInicio = rdoTabAquisitiva!dtInicioPeriodo.Value

                                If VB6.Format6("01/" & VB6.Format6(rdoTabAquisitiva!dtFimPeriodo.Value, "mm/yyyy", 0, 0), "yyyy/mm/dd", 0, 0) > VB6.Format6(VB6V.DateAdd6("d", -1, VB6V.DateAdd6("m", 1, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0))), "yyyy/mm/dd", 0, 0) Then

                                    ' Day 31 of the current month is passed through AchaDataValida
                                    ' rather than computed, unlike the last-day computations
                                    ' elsewhere.
                                    arrayDataTipoMedia(LoccdTipoMedia13s).dtFim = AchaDataValida("31/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0))

                                Else

                                    arrayDataTipoMedia(LoccdTipoMedia13s).dtFim = rdoTabAquisitiva!dtFimPeriodo.Value

                                End If

                            End If

                            ' Reference date used by the average calculation: day 1 of the current
                            ' month.
                            glcDataCalculo = "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0)
                            If VB6.Format6(sncFuncionario!dtRescisao.Value, "YYYYMM", 0, 0) = VB6.Format6(sdtPeriodo, "YYYYMM", 0, 0) Then

                                ' Verbas 1017 and 1198 are placed in the slots that
                                ' arrayVerbaApontador maps them to. As with the base, argument 1
                                ' is used in the rescission month and 9 otherwise.
                                arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario!cdMatricula.Value, sncFuncionario!sqContrato.Value, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), 1, 1, 1017, "")
                                arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario!cdMatricula.Value, sncFuncionario!sqContrato.Value, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), 1, 1, 1198, "")

                            Else

                                arrayVerbaFicha(arrayVerbaApontador(1017).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario!cdMatricula.Value, sncFuncionario!sqContrato.Value, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), 9, 1, 1017, "")
                                arrayVerbaFicha(arrayVerbaApontador(1198).Apontador).vlMensal = BuscaValorFicha("B", "VM", sncFuncionario!cdMatricula.Value, sncFuncionario!sqContrato.Value, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0), 9, 1, 1198, "")

                            End If

                            CalculaMedia(LoccdTipoMedia13s, -1, 0, dadosSelecaoFuncionario)
                            ' A negative average is treated as zero.
                            If glcForm_ValorEtapa < 0 Then

                                glcForm_ValorEtapa = 0

                            End If

                            '--- Média 13 Salário
                            vlBase13sMedia = glcForm_ValorEtapa

                        End If

                        ' Without a base, no average is provisioned either. This also clears any
                        ' average left from a previous month.
                        If vlBase13s = 0 Then

                            vlBase13sMedia = 0

                        End If

                        vlBase13s = funFormataValor(vlBase13s, 2)
                        ' Goes into vlBase13sMedia.
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlBase13sMedia) & ", "

                        '--- 13 Salário Pago

                        Leituravl13sPago(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, sncFuncionario!cdVinculoEmpregaticio.Value, "01/" & VB6.Format6(sdtPeriodo, "mm/yyyy", 0, 0))
                        ' vl13sPago and vl13sPagoMedia take the values in locvl13sPago and
                        ' locvl13sPagoMedia after the Leituravl13sPago call for this month.
                        ssql = ssql & supConverteNumeroFormatoAmericano(locvl13sPago) & ", "
                        ssql = ssql & supConverteNumeroFormatoAmericano(locvl13sPagoMedia) & ", "

                        '--- PROVISAO TRABALHADO CONSIDERAR SOMENTE PROVISÃO ANTERIOR 13 Salário (PROVISÃO ANTERIOR) ---

                        If VB6.IsDate6(dtTrocaServico) Then

                            ' In a transfer month the accumulated values are copied from the
                            ' previous month's row instead of being recalculated. After February
                            ' the same previous values are read again as Ant, so the month's delta
                            ' is zero. In January Ant is forced to zero, so the carried total
                            ' becomes the delta.
                            vlProv13sTrabAnt = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sTrabAdq")
                            vlProv13sTrabAdq = vlProv13sTrabAnt
                            ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAdq) & ", "

                            vlProv13sTrabAntFGTS = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sTrabAdqFGTS")
                            vlProv13sTrabAdqFGTS = vlProv13sTrabAntFGTS
                            ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAdqFGTS) & ", "

                            vlProv13sTrabAntINSS = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sTrabAdqINSS")
                            vlProv13sTrabAdqINSS = vlProv13sTrabAntINSS
                            ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAdqINSS) & ", "

                        Else

                            ' Accumulated provision is base/12 × (worked + complement avos) +
                            ' average. A base of 3000 with 6 worked avos, no complement and an
                            ' average of 100 gives 3000/12×6 + 100 = 1600.
                            vlProv13sTrabAdq = funFormataValor(vlBase13s / 12 * (inAvosTrabalhados13s + inAvosAbonadosMes) + vlBase13sMedia, 2)
                            ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAdq) & ", "
                            ' The FGTS rate depends on tpFGTS: LocConst1010 percent for "E",
                            ' LocConst1011 percent for "T", and none otherwise. With a rate of 10,
                            ' 1600 gives 160.
                            If sncFuncionario!tpFGTS.Value = "E" Then

                                vlProv13sTrabAdqFGTS = funFormataValor(vlProv13sTrabAdq * LocConst1010 / 100, 2)

                            ElseIf sncFuncionario!tpFGTS.Value = "T" Then

                                vlProv13sTrabAdqFGTS = funFormataValor(vlProv13sTrabAdq * LocConst1011 / 100, 2)

                            Else

                                vlProv13sTrabAdqFGTS = 0

                            End If

                            ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAdqFGTS) & ", "
                            ' FormulaINSS must run for this month before locINSSEmpresaProv is
                            ' read for the employer INSS share.
                            FormulaINSS(1, sdtPeriodo)
                            vlProv13sTrabAdqINSS = funFormataValor(vlProv13sTrabAdq * locINSSEmpresaProv / 100, 2)
                            ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAdqINSS) & ", "

                        End If

                        ' In January there is no previous-month total to subtract, so Ant is 0 and
                        ' the whole accumulated value becomes the month's delta.
                        If Month(sdtPeriodo) > 1 Then

                            vlProv13sTrabAnt = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sTrabAdq")

                        Else

                            vlProv13sTrabAnt = 0

                        End If

                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAnt) & ", "

                        If Month(sdtPeriodo) > 1 Then

                            vlProv13sTrabAntFGTS = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sTrabAdqFGTS")

                        Else

                            vlProv13sTrabAntFGTS = 0

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAntFGTS) & ", "


                        If Month(sdtPeriodo) > 1 Then

                            vlProv13sTrabAntINSS = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sTrabAdqINSS")

                        Else

                            vlProv13sTrabAntINSS = 0

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sTrabAntINSS) & ", "

                        '--- PROVISÃO ACUMULADO MÊS ATUAL ---

                        vlSoma = vlProv13sTrabAdq - vlProv13sTrabAnt
                        ' The monthly columns are accumulated minus previous. For example, 1600 −
                        ' 1333.33 = 266.67.
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "
                        vlSoma = vlProv13sTrabAdqFGTS - vlProv13sTrabAntFGTS
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "
                        vlSoma = vlProv13sTrabAdqINSS - vlProv13sTrabAntINSS
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "

                        '---- 13 Salário Pago

                        If VB6.IsDate6(dtTrocaServico) Then

                            ' In a transfer month nothing is recorded as paid.
                            vlProv13sPagoAdq = 0
                            vlProv13sPagoAdqFGTS = 0
                            vlProv13sPagoAdqINSS = 0

                        Else

                            ' Paid 13th salary plus paid average count only when there is a
                            ' positive worked provision. The paid FGTS and INSS below are taken
                            ' regardless.
                            If vlProv13sTrabAdq > 0 Then

                                vlProv13sPagoAdq = funFormataValor(locvl13sPago + locvl13sPagoMedia, 2)

                            Else

                                vlProv13sPagoAdq = 0

                            End If

                            ' Paid INSS and FGTS are the values in LocvlPagoINSS and
                            ' locvlPagoFGTS, rounded to 2 decimals.
                            vlProv13sPagoAdqINSS = funFormataValor(LocvlPagoINSS, 2)
                            vlProv13sPagoAdqFGTS = funFormataValor(locvlPagoFGTS, 2)

                        End If

                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPagoAdq) & ", "
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPagoAdqFGTS) & ", "
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPagoAdqINSS) & ", "

                        ' The previous paid total is read only after January and only when
                        ' something was paid this month. The INSS lookup uses the same rule, but
                        ' the FGTS lookup checks only the month.
                        If Month(sdtPeriodo) > 1 And locvl13sPago > 0 Then

                            vlProv13sPagoAnt = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sPagoAdq")

                        Else

                            vlProv13sPagoAnt = 0

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPagoAnt) & ", "

                        If Month(sdtPeriodo) > 1 Then

                            vlProv13sPagoAntFGTS = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sPagoAdqFGTS")

                        Else

                            vlProv13sPagoAntFGTS = 0

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPagoAntFGTS) & ", "

                        If Month(sdtPeriodo) > 1 And locvl13sPago > 0 Then

                            vlProv13sPagoAntINSS = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sPagoAdqINSS")

                        Else

                            vlProv13sPagoAntINSS = 0

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPagoAntINSS) & ", "

                        '--- PROVISÃO 13 Salário ACUMULADO MES ---

                        If VB6.IsDate6(dtTrocaServico) Then

                            ' These Ant values have already been written to their columns. Zeroing
                            ' them here affects only the monthly deltas, which then equal the
                            ' accumulated values (all zero in a transfer month).
                            vlProv13sPagoAnt = 0
                            vlProv13sPagoAntFGTS = 0
                            vlProv13sPagoAntINSS = 0

                        End If

                        ' For example, 1500 paid so far with 1000 paid up to last month gives a
                        ' month value of 500.
                        vlSoma = vlProv13sPagoAdq - vlProv13sPagoAnt
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "
                        vlSoma = vlProv13sPagoAdqFGTS - vlProv13sPagoAntFGTS
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "
                        vlSoma = vlProv13sPagoAdqINSS - vlProv13sPagoAntINSS
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "

                        ' The previous lost total is read from the period's second month on,
                        ' unlike the January rule used for worked and paid values.
                        If VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) > VB6.Format6(rdoTabAquisitiva!dtInicioPeriodo.Value, "yyyy/mm", 0, 0) Then

                            vlProv13sPerdAnt = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sPerdAdq")

                        Else

                            vlProv13sPerdAnt = 0

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPerdAnt) & ", "

                        If VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) > VB6.Format6(rdoTabAquisitiva!dtInicioPeriodo.Value, "yyyy/mm", 0, 0) Then

                            vlProv13sPerdAntFGTS = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sPerdAdqFGTS")

                        Else

                            vlProv13sPerdAntFGTS = 0

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPerdAntFGTS) & ", "


                        If VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) > VB6.Format6(rdoTabAquisitiva!dtInicioPeriodo.Value, "yyyy/mm", 0, 0) Then

                            vlProv13sPerdAntINSS = BuscaValorProvAnt13(rdoTabAquisitiva!cdMatricula.Value, rdoTabAquisitiva!sqContrato.Value, "01/" & VB6.Format6(VB6V.DateAdd6("m", -1, sdtPeriodo), "mm/yyyy", 0, 0), "vlProv13sPerdAdqINSS")

                        Else

                            vlProv13sPerdAntINSS = 0

                        End If
                        ' The month moves forward here. From this point the adjustment test and
                        ' the exit test see the next month, not the one whose row is being built.
                        sdtPeriodo = VB6V.DateAdd6("m", 1, sdtPeriodo)

                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPerdAntINSS) & ", "

                        ' Lost provision is the accumulated value per worked avo, rounded to 3
                        ' decimals, times (lost − excused avos). With 1600 over 6 avos that is
                        ' 266.667; with 2 lost and 1 excused, 266.667 × 1 = 266.67.
                        If vlProv13sTrabAdq <> 0 And inAvosTrabalhados13s > 0 Then

                            vlProv13sPerdAdq = funFormataValor(funFormataValor(vlProv13sTrabAdq / inAvosTrabalhados13s, 3) * (inAvosPerdidosMes - inAvosAbonados13s), 2)

                        Else

                            vlProv13sPerdAdq = 0

                        End If
                        ' The lost total never decreases from one month to the next; if the
                        ' recalculated value is lower, the previous month's is kept.
                        If vlProv13sPerdAnt > vlProv13sPerdAdq Then

                            vlProv13sPerdAdq = vlProv13sPerdAnt

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPerdAdq) & ", "

                        If vlProv13sTrabAdqFGTS <> 0 And inAvosTrabalhados13s > 0 Then

                            vlProv13sPerdAdqFGTS = funFormataValor(funFormataValor(vlProv13sTrabAdqFGTS / inAvosTrabalhados13s, 3) * (inAvosPerdidosMes - inAvosAbonados13s), 2)

                        Else

                            vlProv13sPerdAdqFGTS = 0

                        End If
                        If vlProv13sPerdAntFGTS > vlProv13sPerdAdqFGTS Then

                            vlProv13sPerdAdqFGTS = vlProv13sPerdAntFGTS

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPerdAdqFGTS) & ", "

                        If vlProv13sTrabAdqINSS <> 0 And inAvosTrabalhados13s > 0 Then

                            vlProv13sPerdAdqINSS = funFormataValor(funFormataValor(vlProv13sTrabAdqINSS / inAvosTrabalhados13s, 3) * (inAvosPerdidosMes - inAvosAbonados13s), 2)

                        Else

                            vlProv13sPerdAdqINSS = 0

                        End If
                        If vlProv13sPerdAntINSS > vlProv13sPerdAdqINSS Then

                            vlProv13sPerdAdqINSS = vlProv13sPerdAntINSS

                        End If
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlProv13sPerdAdqINSS) & ", "

                        ' The monthly lost deltas are rounded again because the differences of
                        ' rounded doubles can carry binary fractions.
                        vlSoma = funFormataValor(vlProv13sPerdAdq - vlProv13sPerdAnt, 2)
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "
                        vlSoma = funFormataValor(vlProv13sPerdAdqFGTS - vlProv13sPerdAntFGTS, 2)
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "
                        vlSoma = funFormataValor(vlProv13sPerdAdqINSS - vlProv13sPerdAntINSS, 2)
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlSoma) & ", "

                        ' Because the month was already advanced, this is true when the row being
                        ' built is for the period's last month or later, and not a transfer month.
                        ' The adjustment then cancels what remains of the provision.
                        If VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) > VB6.Format6(rdoTabAquisitiva!dtFimPeriodo.Value, "yyyy/mm", 0, 0) And VB6.IsDate6(dtTrocaServico) = False Then

                            If VB6.IsDate6(sncFuncionario!dtRescisao.Value) Then

                                ' When the following month is the rescission month, no adjustment
                                ' is written for this row.
                                If VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) = VB6.Format6(sncFuncionario!dtRescisao.Value, "yyyy/mm", 0, 0) Then

                                    vlAjusteProv13s = 0
                                    vlAjusteProv13sFGTS = 0
                                    vlAjusteProv13sINSS = 0

                                Else

                                    ' Adjustment = −(worked − (paid + lost)). Worked 1600, paid
                                    ' 1500 and lost 0 give −100.
                                    vlAjusteProv13s = funFormataValor(((vlProv13sTrabAdq - (vlProv13sPagoAdq + vlProv13sPerdAdq)) * -1), 2)
                                    vlAjusteProv13sFGTS = funFormataValor(((vlProv13sTrabAdqFGTS - (vlProv13sPagoAdqFGTS + vlProv13sPerdAdqFGTS)) * -1), 2)
                                    vlAjusteProv13sINSS = funFormataValor(((vlProv13sTrabAdqINSS - (vlProv13sPagoAdqINSS + vlProv13sPerdAdqINSS)) * -1), 2)

                                End If

                            Else

                                vlAjusteProv13s = funFormataValor(((vlProv13sTrabAdq - (vlProv13sPagoAdq + vlProv13sPerdAdq)) * -1), 2)
                                vlAjusteProv13sFGTS = funFormataValor(((vlProv13sTrabAdqFGTS - (vlProv13sPagoAdqFGTS + vlProv13sPerdAdqFGTS)) * -1), 2)
                                vlAjusteProv13sINSS = funFormataValor(((vlProv13sTrabAdqINSS - (vlProv13sPagoAdqINSS + vlProv13sPerdAdqINSS)) * -1), 2)

                            End If

                        Else

                            ' In all other months the adjustment columns are zero.
                            vlAjusteProv13s = 0
                            vlAjusteProv13sFGTS = 0
                            vlAjusteProv13sINSS = 0

                        End If

                        ' The adjustment columns are the last values, so the final one has no
                        ' trailing comma before the closing parenthesis.
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlAjusteProv13s) & ","
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlAjusteProv13sFGTS) & ","
                        ssql = ssql & supConverteNumeroFormatoAmericano(vlAjusteProv13sINSS)

                        ssql = ssql & ")"

                        ' Executes the INSERT. On failure the routine ends; rows inserted for
                        ' earlier months stay in place.
                        If Not supCreateRecordset(ssql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snaptSnapShot, glbPlataforma) Then

                            Exit Sub

                        End If

                        ' Stops once the next month lies past the period end or past the month in
                        ' mskDtAte.
                        If VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) > VB6.Format6(rdoTabAquisitiva!dtFimPeriodo.Value, "yyyy/mm", 0, 0) OrElse VB6.Format6(sdtPeriodo, "yyyy/mm", 0, 0) > VB6.Format6("01/" & mskDtAte.FormattedText, "yyyy/mm", 0, 0) Then

                            Exit Do

                        End If

                    Loop

                End If

                ' Moves on to the next acquisition period; its month walk starts again from its
                ' own starting month.
                rdoTabAquisitiva.MoveNext()

            End While

            rdoTabAquisitiva.Close()

        Catch excpExecao As Exception

            ' Any error shows the translated message with style 16 and ends the whole run,
            ' including periods not yet processed.
            SU.supSMsgBox(SU.supRetornaErroTraduzido(Err, True), 16)

        End Try

    End Sub

End Class
