' Selects an employee's vacation concession periods that touch the current calculation window,
' decides for each one whether it belongs in this run, and then triggers the matching vacation
' routine and its charges. Control runs through gate checks on the employee and the installation,
' a query whose filters depend on the calculation type, an optional restart with reversed
' ordering, a pre-pass over two-row results, and finally the main per-period loop. All results are
' passed on through shared module and global state (loc*, glc*, Glf* variables, arrayVerbaFicha,
' arrayDataTipoMedia) rather than return values. When vencidas-on-rescission processing is active,
' the calculation type is switched for a nested run and restored at the end.
Option Strict Off
Option Explicit On
Imports System.Math
Imports GP.Comum.modGlobal
Imports GP.Comum.modEnumeradores
Imports Microsoft.VisualBasic.FileIO
Imports System.Data.OleDb
Imports SULibrary.SUFuncoes
Imports SULibrary.Correcao
Imports SULibrary.Financeiro
Imports SULibrary.Formularios
Imports SULibrary.UserControls
Imports SULibrary.CriticaVersaoDados
Imports SULibrary.Institucional
Imports SULibrary.Utils
Imports GP.Comum.UserControls
Imports GP.Comum.Controles
Imports GP.Comum
Imports SULibrary.RotinasGlobais
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6FileMethods
Imports GP.Extensoes
Partial Public Module modCALCULO
    ''' <summary>
    ''' Loops over the concession periods in snpWorkFerias; periods rejected by any filter jump to
    ''' ProximoPeriodoFerias, while lookup failures end the whole routine immediately.
    ''' </summary>
    Sub MovtoTemFerias(dadosSelecaoFuncionario As Seleciona)
        ' sbFeriasVencidas is used as a flag: 0 on the first pass and -1 after a restart, which
        ' changes only the ORDER BY of the period query. wAntGlcTipoCalculo keeps the type to
        ' restore after a nested Ferias run.
        Dim wAntGlcTipoCalculo, sbFeriasVencidas As Short
        Dim wNrDiasMes As Short
        Dim wInPeriodoAberto As Boolean
        Dim wBasemeses As Double
        Dim wInPagouFeriasFolhaMensal As String

        sbFeriasVencidas = 0

        ' Saved before anything can switch GlcTipoCalculo to Ferias further down, so the final
        ' block can put the caller's type back.
        wAntGlcTipoCalculo = GlcTipoCalculo

        ' Holds the inPgtoSalarioMesFerias flag of the first period processed in a Ferias
        ' calculation; later periods are compared against it.
        wInPagouFeriasFolhaMensal = ""

        ' variavel que determina a sequencia dos periodos de inicio da matricula
        locSeqPeriodosFerias = ""

        'Verifica Funcionario para Cálculo
        If Format6(glcDataCalculo, "yyyy/mm") >= Format6(locGlcDataCalculo, "yyyy/mm") AndAlso sncFuncionario("TemFerias").Value = 0 Then Exit Sub

        'Verifica se a Ficha Tablea de Base calculo tem ferias Instalada
        If snpInstalacaoGeral("InInstalacaoFerias").Value <> "S" Then Exit Sub

        'Verifica se o funcionario tem ferias instaladas
        If sncFuncionario("inFerias").Value <> "S" Then Exit Sub

' Restart point: both the installation query and the period query are rebuilt from scratch, while
' local flags (notably sbFeriasVencidas) keep their values.
ReiniciaFerias:
        ' Loads the employee's vacation type joined to its first absence sequence into
        ' sncInstalacaoFerias; later steps read day-per-month counts, acquisition and concession
        ' month counts and the salary-difference setting from it.
        locSQL = "Select * from InstalacaoFerias, InstalacaoAusenciaFerias "
        locSQL &= " Where InstalacaoFerias.cdTipoFerias =" & sncFuncionario("cdTipoFerias").Value
        locSQL &= " and InstalacaoAusenciaFerias.cdTipoFerias = Instalacaoferias.cdTipoFerias"
        locSQL &= " and InstalacaoAusenciaFerias.SqAusencia = 1"

        If Not supCreateRecordset(locSQL, ucRecordSet.Abrir, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma, sncInstalacaoFerias) Then Exit Sub

        ' And binds tighter than Or here, so the branch runs for Folha, for AvIndividualPonto, or
        ' for DecimoTerceiro only when the option is Rescisao and glcDtCalcRescisao is a valid
        ' date.
        If GlcTipoCalculo = TipoCalculo.Folha Or GlcTipoCalculo = TipoCalculo.AvIndividualPonto Or GlcTipoCalculo = TipoCalculo.DecimoTerceiro And GlcOpcaoCalculo = ucOpcaoCalculo.Rescisao And IsDate6(glcDtCalcRescisao) Then
            ' If the rescission calculation date falls outside the start–end window of this
            ' calculation, the employee is marked to be ignored and nothing else runs.
            If Format6(glcDataCalculo, "yyyy/mm") >= Format6(locGlcDataCalculo, "yyyy/mm") AndAlso Not (Format6(glcDtCalcRescisao, "yyyy/mm/dd") >= Format6(glcDtInicioCalculo, "yyyy/mm/dd") And Format6(glcDtCalcRescisao, "yyyy/mm/dd") <= Format6(glcDtFimCalculo, "yyyy/mm/dd")) Then
                glcIgnoraCalculo = -1
                Exit Sub
            End If

            ' Employees with interrupted vacations read from the work table; otherwise
            ' PeriodoConcessao is aliased so both sources expose nrDiasSaldoSemRemuner,
            ' DtInicioAux and DtFimAux, and the shared WHERE text below fits either one.
            If sncFuncionario("TemFeriasInterr").Value = 1 Then
                glbSQL = "Select * From " & locTabelaWorkFeriasInterrompidas
            Else
                glbSQL = "Select PeriodoConcessao.*, 0 as nrDiasSaldoSemRemuner, dtInicioConcessao as DtInicioAux, PeriodoConcessao.dtFimConcessao as DtFimAux  From PeriodoConcessao"
            End If

            glbSQL &= " Where (cdMatricula=" & sncFuncionario("cdMatricula").Value
            glbSQL &= " and SqContrato=" & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL &= " and (InSituacaoConcessao <> 'F')"
            ' The concession qualifies if it starts or ends inside the calculation window. Dates
            ' go into the SQL as #mm/dd/yyyy# literals.
            glbSQL &= " and ((dtInicioConcessao "
            glbSQL &= "       Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "#"
            glbSQL &= "           and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#)"

            glbSQL &= "   or (dtFimConcessao "
            glbSQL &= "       Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "#"
            glbSQL &= "           and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#)"

            ' dtRescisao must hold a date, because CDate is applied to it. The SQL groups as:
            ' start in the rescission month, or payment in the rescission month for type R
            ' concessions.
            glbSQL &= "   or (year(dtInicioConcessao) = " & Year(CDate(sncFuncionario("dtRescisao").Value))
            glbSQL &= "  and  month(dtInicioConcessao) = " & Month(CDate(sncFuncionario("dtRescisao").Value))

            glbSQL &= "   or (year(DtPagamento) = " & Year(CDate(sncFuncionario("dtRescisao").Value))
            glbSQL &= "  and  month(DtPagamento) = " & Month(CDate(sncFuncionario("dtRescisao").Value))
            glbSQL &= "  and InTipoConcessao = 'R'))"

            ' When the calculation month is before the locGlcDataCalculo month, any period paid
            ' inside the window (on DtPagamento or DtPgtoFolha) is also pulled in, whatever its
            ' dates.
            If Format6(glcDataCalculo, "yyyy/mm") < Format6(locGlcDataCalculo, "yyyy/mm") Then
                ' caso mensal tem que considerar todas as ferias que tem pagamento dentro do periodo do mensal, mesmo que seja ferias referente ao periodo anterior ao mensal atual
                glbSQL &= " or (PeriodoConcessao.DtPagamento Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "# and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#"
                glbSQL &= " or PeriodoConcessao.DtPgtoFolha Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "# and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#)"
            End If

            ' Closes the outer parenthesis opened before the first date test, so every OR
            ' alternative stays grouped under the matricula and contract filter.
            glbSQL &= ")"

        Else
            If sncFuncionario("TemFeriasIntegralMesInicio").Value = 1 Then
                'nas ferias que deve calcular recibo de pagamento no mes de inicio das ferias
                'o sistema grava um periodo para ações no inicio das ferias. Como já foi feito calculo nesse processo
                'não precisa executar esse cálculo novamente, pois vai gerar duplicidade
                glbSQL = "Select * From " & locTabelaWorkFeriasInterrompidas
            Else
                If sncFuncionario("TemFeriasInterr").Value = 1 Then
                    glbSQL = "Select * From " & locTabelaWorkFeriasInterrompidas
                Else
                    glbSQL = "Select PeriodoConcessao.*, 0 as nrDiasSaldoSemRemuner From PeriodoConcessao"
                End If
            End If

            ' Non-rescission path: the matricula and contract filter comes first, then the clause
            ' returned by FeriasFracionadasSequenciaPeriodo for this calculation type, then the
            ' exclusion of R types and of status F.
            glbSQL &= " Where (cdMatricula=" & sncFuncionario("cdMatricula").Value
            glbSQL &= " and sqContrato=" & sncFuncionario("Sqcontrato").Value & ")"

            glbSQL &= FeriasFracionadasSequenciaPeriodo(GlcTipoCalculo)
            glbSQL &= " and (InTipoConcessao <> 'R')"
            glbSQL &= " and (InSituacaoConcessao <> 'F')"
            ' The base condition is a concession starting inside the window. The branches below
            ' add OR alternatives inside the same open parenthesis.
            glbSQL &= " and ((dtInicioConcessao "
            glbSQL &= "       Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "#"
            glbSQL &= "           and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#)"

            If snpInstalacaoGeral("inPermiteFeriasRetroativa").Value Then
                glbSQL &= " or ((DtPagamento Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "# and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#"
                glbSQL &= " or DtPgtoFolha Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "# and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#)"
                glbSQL &= " and (inTipoConcessao = 'A' or inTipoConcessao = 'I'))"
            Else
                glbSQL &= " or (DtPgtoFolha Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "# and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#"
                glbSQL &= " and inTipoConcessao = 'I')"
            End If

            ' Rescisao and DecimoTerceiro also accept periods that end in the window, that began
            ' before the window and are still running at its start, or that are paid in it.
            If GlcTipoCalculo = TipoCalculo.Rescisao Or GlcTipoCalculo = TipoCalculo.DecimoTerceiro Then
                'condição definida para ferias com recesso coletivo que iniciou em uma competencia e termina em
                'outra deve calcular vencimento na competencia que inicia e ferias no recibo na competencia de termino das ferias
                glbSQL &= "   or (dtFimConcessao "
                glbSQL &= "       Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "#"
                glbSQL &= "           and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#)"

                glbSQL &= "   or (dtFimConcessao > #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "#"
                glbSQL &= "   and dtInicioConcessao < #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "#)"

                glbSQL &= "   or (dtPagamento "
                glbSQL &= "       Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "#"
                glbSQL &= "           and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#)"

                glbSQL &= "   or (dtPgtoFolha "
                glbSQL &= "       Between #" & Format6(glcDtInicioCalculo, "mm/dd/yyyy") & "#"
                glbSQL &= "           and #" & Format6(glcDtFimCalculo, "mm/dd/yyyy") & "#))"
            Else
                ' Other types close the group opened before dtInicioConcessao with no extra
                ' alternatives.
                glbSQL &= ")"
            End If
        End If

        ' Ordering is applied only when the employee has no vencidos-on-rescission count. A
        ' restart orders by start date descending; Folha orders by concession type first, so rows
        ' come out grouped by InTipoConcessao before date.
        If sncFuncionario("nrPeriodosVencidosResc").Value = 0 Then
            If sbFeriasVencidas = -1 Then
                glbSQL = glbSQL & " order by DtInicioConcessao Desc"
            Else
                'ordena a query para que o calculo de ferias seja executado onde o tipo de calculo é 1-folha
                'e existam simultaneamente periodos de ferias vencidos e a vencer
                If GlcTipoCalculo = TipoCalculo.Folha Then
                    glbSQL = glbSQL & " order by inTipoConcessao,DtInicioConcessao"
                Else
                    glbSQL = glbSQL & " order by DtInicioConcessao"
                End If

            End If

        End If

        ' The final query text is copied to locSqlFerias so other routines can reopen the same set
        ' of periods.
        If Not supCreateRecordset(glbSQL, ucRecordSet.Abrir, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma, snpWorkFerias) Then Exit Sub

        locSqlFerias = glbSQL

        ' No qualifying period means no vacation processing at all for this employee.
        If snpWorkFerias.EOF Then
            ' se não tem ferias,ignora todos os calculos de ferias e
            ' desabilita movimentos de ferias
            snpWorkFerias.Close()
            Exit Sub
        Else
            'caso o funcionario tenha uma ferias com tipo N Normal, o sistema faz um tratamento para que
            'o programa não altere informaçoes na ficha de data vencidas.
            'Esta situação ocorre quando o servidor possuí um dia apenas da ferias como vencida, Na abertura da folha de competencia
            'o sistema tenta trazer informações do cabeçalho das ferias da folha que é trabalhada, e o cabeçalho das ferias com o pagamento Normal
            'dando preferencia as informções da competencia trabalhada, e nas folha seguintes referentes ao pagamento das ferias as informações são alteradas a verbas
            'não são gerdas continuam apenas as apresentadas como verbas vencidas

            If snpWorkFerias.RecordCount = 2 AndAlso snpWorkFerias("InTipoConcessao").Value = "N" Then
                locFerias2p = True
            End If

            ' First pass of a rescission with two periods whose first is paid as an advance (-1):
            ' if the second row has the same inPagarComoAdto value, the query is rerun ordered by
            ' start descending. Example: rows (-1, -1) restart; rows (-1, 0) fall through to
            ' MoveFirst.
            If GlcTipoCalculo = TipoCalculo.Rescisao And snpWorkFerias.RecordCount = 2 And sbFeriasVencidas = 0 And snpWorkFerias("inPagarComoAdto").Value = -1 Then

                glbParametro = snpWorkFerias("inPagarComoAdto").Value

                snpWorkFerias.MoveNext()

                Do Until snpWorkFerias.EOF

                    If glbParametro = snpWorkFerias("inPagarComoAdto").Value Then
                        snpWorkFerias.Close()
                        sbFeriasVencidas = -1
                        GoTo ReiniciaFerias
                    End If

                    snpWorkFerias.MoveNext()

                Loop

                snpWorkFerias.MoveFirst()

            ElseIf snpWorkFerias.RecordCount = 2 And GlcTipoCalculo = TipoCalculo.Rescisao Then

                Do Until snpWorkFerias.EOF

                    If snpWorkFerias("InTipoConcessao").Value = "N" Then

                        glbSQL = "Select * From PeriodoAquisicao"
                        glbSQL &= " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
                        glbSQL &= "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                        glbSQL &= "   and dtInicioPeriodo =#" & Format6(snpWorkFerias("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"

                        ' A failed or empty acquisition lookup ends the whole routine, not just
                        ' this pre-pass.
                        If Not supCreateRecordset(glbSQL, ucRecordSet.Abrir, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma, snpWorkCalculo) Then Exit Sub

                        If snpWorkCalculo.EOF Then
                            snpWorkCalculo.Close()
                            Exit Sub
                        End If

                        ' se o fim do periodo de aquieição do normal for
                        ' menor que o inicio da concessão do vencido
                        ' é periodo vencido

                        If Format6(snpWorkCalculo("dtFimPeriodo").Value, "yyyy/mm/dd") <= Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm/dd") Then
                            locSeqPeriodosFerias = locSeqPeriodosFerias & "F"
                        Else
                            ' caso contrário, é periodo aberto
                            locSeqPeriodosFerias = locSeqPeriodosFerias & "A"
                        End If

                        snpWorkCalculo.Close()

                    End If

                    snpWorkFerias.MoveNext()

                Loop

                ' Rewinds so the main loop sees the periods in query order.
                snpWorkFerias.MoveFirst()

            End If

        End If

        Do Until snpWorkFerias.EOF

            ' While processing vencidos on rescission, type R periods whose habilitation sequence
            ' is at or below GLFsqHabilitacaoFerias are skipped. The exception is when average
            ' recalculation is on and the sequence is at or above it, which together means equal
            ' to it.
            If (GlfProcessaFeriasVencidasResc And snpWorkFerias("InTipoConcessao").Value = "R") _
                AndAlso snpWorkFerias("sqhabilitacaoficha").Value <= GLFsqHabilitacaoFerias _
                AndAlso Not (CalculoMediaSalarial.VerificaFuncionarioparaMedia() AndAlso GlfRecalculoparaMedias AndAlso snpWorkFerias("sqhabilitacaoficha").Value >= GLFsqHabilitacaoFerias) Then GoTo ProximoPeriodoFerias

            'necessário para captura de hierarquia de ferias caso exista duas ou mais ferias para regra de desprezar ferias
            If (GlcTipoCalculo = TipoCalculo.Ferias) AndAlso
                (snpWorkFerias("InTemDoisPeriodos").Value > 0) AndAlso
                (BuscaValorFicha("B", "VI", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 3, snpWorkFerias("sqhabilitacaoficha").Value, 1017, "") <> 0) AndAlso
                (snpWorkFerias("InTemDoisPeriodos").Value <> HierarquiaConcessaoFeriasMaior(sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), IIf(IsDate(snpWorkFerias("dtPgtoFolha").Value), snpWorkFerias("dtPgtoFolha").Value, snpWorkFerias("dtPagamento").Value))) Then GoTo ProximoPeriodoFerias

            If IsDate6(glcDtRescisao) Then
                ' Folha with a rescission later than the concession end, where start, end and
                ' rescission all fall in one month, and no interruption absence code set: the
                ' vacation is flagged as occurring alongside the rescission.
                If GlcTipoCalculo = TipoCalculo.Folha And Format6(glcDtRescisao, "yyyy/mm/dd") > Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm/dd") And
                  Format6(glcDtRescisao, "yyyy/mm") = Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") And
                  Format6(glcDtRescisao, "yyyy/mm") = Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm") _
                  And snpWorkFerias("InTipoConcessao").Value <> "R" And sncFuncionario("cdAfastamentoSaldoFeriasInterrompidas").Value = 0 Then
                    locFeriasComRescisao = True
                End If

                ' A rescission on or before the concession end sets both flags, so the concession
                ' is treated as cut by the rescission.
                If GlcTipoCalculo = TipoCalculo.Folha And _
                    Format6(glcDtRescisao, "yyyy/mm/dd") <= Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm/dd") And
                    snpWorkFerias("InTipoConcessao").Value <> "R" Then
                    locFeriasComRescisaoAntFinal = True
                    locFeriasComRescisao = True
                End If
                If GlcTipoCalculo = TipoCalculo.Folha And GlfProcessaFeriasVencidasResc And snpWorkFerias("InTipoConcessao").Value <> "R" Then
                    ' The left side keeps the day while the right side has only year and month, so
                    ' for strings sharing the prefix the longer one compares greater. Example: end
                    ' "2024/03/15" against "2024/03" skips, as does any later end date.
                    If Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm/dd") > Format6(glcDtRescisao, "yyyy/mm") Then
                        GoTo ProximoPeriodoFerias
                    End If
                End If
            End If

            ' Ferias calculations, and R periods during vencidos processing, take this period's
            ' habilitation sequence as the current one. This is the value the skip test at the top
            ' of the loop compares against.
            If GlcTipoCalculo = TipoCalculo.Ferias Or (GlfProcessaFeriasVencidasResc And snpWorkFerias("InTipoConcessao").Value = "R") Then
                glcSqHabilitacao = snpWorkFerias("sqhabilitacaoficha").Value
                GLFsqHabilitacaoFerias = snpWorkFerias("sqhabilitacaoficha").Value
            End If

            ' For non-Ferias calculations of an interrupted period, the query runs into
            ' glbSnapShot. Any row there with an origin interruption absence code marks the
            ' interruption as having an automatic return.
            If GlcTipoCalculo <> TipoCalculo.Ferias AndAlso (IsDate6(snpWorkFerias("DtInterrupcao").Value) And sncFuncionario("TemFeriasInterr").Value = 1) Then

                glbSQL = "Select cdMatricula from PeriodoConcessaoSemRemun"
                glbSQL &= " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
                glbSQL &= "   and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
                glbSQL &= "   and dtInicioPeriodo =#" & Format6(snpWorkFerias("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"
                glbSQL &= "   and nrPeriodo =" & snpWorkFerias("NrPeriodo").Value
                glbSQL &= "   and dtInicioConcessao =#" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/dd/yyyy") & "#"
                glbSQL &= "   and cdAfastamentoOrigemInterr > 0"
                If Not supCreateRecordset(glbSQL, ucRecordSet.Abrir, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma) Then Exit Sub

                If Not glbSnapShot.EOF Then
                    GlfinInterrupcaoFeriascomRetornoAutomatico = -1
                End If

                glbSnapShot.Close()

            End If

            'armazena data inicio e fim da concessão
            locdtInicioConcessao = snpWorkFerias("dtInicioConcessao").Value
            locdtFimConcessao = snpWorkFerias("dtFimConcessao").Value

            'armazena as verbas com processamento nas ferias
            locInVerbaProcesso20 = If(IsNull(snpWorkFerias("InVerbasProcesso20").Value), False, snpWorkFerias("InVerbasProcesso20").Value)
            locInVerbaProcesso38 = If(IsNull(snpWorkFerias("InVerbasProcesso38").Value), False, snpWorkFerias("InVerbasProcesso38").Value)
            LocSqHabilitacaoFicha = snpWorkFerias("sqhabilitacaoficha").Value

            If snpWorkFerias("InTransicaoVerbas").Value = "P" And snpWorkFerias("InPagtoFolha").Value = "S" And GlcTipoCalculo = TipoCalculo.Rescisao Then
                If Format6(snpWorkFerias("DtPgtoFolha").Value, "yyyy/mm") < Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") Then
                    locDtPagtoFerias = ""
                End If
            End If

            ' Reset for every period so values from an earlier period cannot carry over into this
            ' one.
            locDtTabelaIR = ""
            locinPagarFeriasComoAdto = 0
            If snpWorkFerias("inPagarComoAdto").Value And snpWorkFerias("InTransicaoVerbas").Value = "I" Then
                locinPagarFeriasComoAdto = True
            End If

            ' Payroll-paid periods take the IR table date as the first day of the DtPgtoFolha
            ' month. Example: 20/03/2024 gives "01/03/2024". Other periods instead put the first
            ' of the DtPagamento month into locDtPagtoFerias, and that value is overwritten just
            ' below.
            If snpWorkFerias("InPagtoFolha").Value = "S" Then
                locDtTabelaIR = "01/" & Format6(snpWorkFerias("DtPgtoFolha").Value, "mm/yyyy")
                locdtIncioPagtoFerias = snpWorkFerias("DtPgtoFolha").Value
            Else
                locDtPagtoFerias = "01/" & Format6(snpWorkFerias("DtPagamento").Value, "mm/yyyy")
            End If
            locInPagtoFolha = snpWorkFerias("InPagtoFolha").Value
            ' Payment date rules, first match wins. An advance-paid, non-analytic period starting
            ' in the calculation month uses its start date. Payroll-paid periods use DtPgtoFolha,
            ' moved one month later for regime C Ferias (15/03 becomes 15/04). Everything else
            ' uses DtPagamento.
            If locinPagarFeriasComoAdto And Not locinFeriasAnaliticas And CDate(snpWorkFerias("dtInicioConcessao").Value).PrimeiroDiaDoMes() = CDate(glcDataCalculo) Then
                locDtPagtoFerias = snpWorkFerias("dtInicioConcessao").Value
            ElseIf locInPagtoFolha = "S" Then
                If snpInstalacaoGeral("tpRegimeIR").Value = "C" And GlcTipoCalculo = TipoCalculo.Ferias Then
                    locDtPagtoFerias = DateAdd6("m", 1, snpWorkFerias("DtPgtoFolha").Value)
                Else
                    locDtPagtoFerias = snpWorkFerias("DtPgtoFolha").Value
                End If
            Else
                locDtPagtoFerias = snpWorkFerias("DtPagamento").Value
            End If

            If GlcTipoCalculo = TipoCalculo.Ferias Then
                ' A type F period starting in the glbDtRef month keeps its earlier IR date in
                ' locDtPagtoFeriasAposInicio, then uses glbDtRef as both the IR and the payment
                ' date.
                If snpWorkFerias("InTipoConcessao").Value = "F" And Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy") = Format6(glbDtRef, "mm/yyyy") Then
                    locDtPagtoFeriasAposInicio = locDtTabelaIR
                    locDtTabelaIR = glbDtRef
                    locDtPagtoFerias = glbDtRef
                End If
            End If

            If Not IsNull(snpWorkFerias("InTipoConcessao").Value) AndAlso GlcTipoCalculo = TipoCalculo.Ferias Then
                If snpInstalacaoGeral("inPermiteFeriasRetroativa").Value Then
                    If snpWorkFerias("InTipoConcessao").Value = "A" Or snpWorkFerias("InTipoConcessao").Value = "I" Then

                        locInTipoConcessao = snpWorkFerias("InTipoConcessao").Value

                        'Cadastro retroativo de período de férias
                        'Devem ser apagadas as Verbas de 1368,1674, 1369, 1370, 1371,1648,1649,1045,1023,1024
                        'da competência do início das Férias, mesmo que ela tenha sido iniciada em uma Competência
                        'anterior.
                        ' Se for um Novo Período de Ferias após uma Rescisão, deg serem apagadas as Verbas de
                        ' 1517, 1529, 1518, 1570, 1571,1648,1649,1045,1023,1024 somente da competência da Rescisão do Servidor

                        ' sendo o rodta uma ref anterior e verbas de ferias gravadas na folha
                        ' tem que deletar todas as verbas de ferias mensal
                        locDtCompetFichaDe = Format6("01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), "mm/dd/yyyy")
                        locDtCompetFichaAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"))), "mm/dd/yyyy")
                        ' Only the second of two rows, when it is type I, passes -1 instead of 0
                        ' in the tenth argument of DeletaCalculoMatricula. All other arguments are
                        ' identical.
                        If snpWorkFerias.RecordCount = 2 And snpWorkFerias.AbsolutePosition + 1 = snpWorkFerias.RecordCount And snpWorkFerias("InTipoConcessao").Value = "I" Then
                            DeletaCalculoMatricula(-1, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), TipoCalculo.Ferias, snpWorkFerias("sqhabilitacaoficha").Value, locPSimulado, False, False, -1, True, 0)
                        Else
                            DeletaCalculoMatricula(-1, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), TipoCalculo.Ferias, snpWorkFerias("sqhabilitacaoficha").Value, locPSimulado, False, False, 0, True, 0)
                        End If
                    Else
                        ' Other concession types use the range of the locGlcDataCalculo month and
                        ' delete nothing.
                        locDtCompetFichaDe = Format6("01/" & Format6(locGlcDataCalculo, "mm/yyyy"), "mm/dd/yyyy")
                        locDtCompetFichaAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(locGlcDataCalculo, "mm/yyyy"))), "mm/dd/yyyy")
                    End If
                Else
                    If snpWorkFerias("InTipoConcessao").Value = "I" Then
                        locInTipoConcessao = snpWorkFerias("InTipoConcessao").Value
                        locDtCompetFichaDe = Format6("01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), "mm/dd/yyyy")
                        locDtCompetFichaAte = Format6(DateAdd6("d", -1, DateAdd6("m", 1, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"))), "mm/dd/yyyy")
                        DeletaCalculoMatricula(-1, sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), TipoCalculo.Ferias, snpWorkFerias("sqhabilitacaoficha").Value, locPSimulado, False, False, -1, True, 0)
                    End If
                End If
            End If

            ' verifica se o periodo de férias é vencido
            ' recuperando  a formula referente a 20% e seta o período para atribuição
            ' de 13o com ou sem abono ou cessão
            RecuperaFormula1368Recalculo()

            ' Para as Ferias de rescisão de Adiantamento de 13 Terá ou não Abono de 1/3 ou Venda de Ferias
            If GlcTipoCalculo = TipoCalculo.Rescisao Or GlcTipoCalculo = TipoCalculo.Adiantamento13 Then

                ' This whole block runs only when IN_PAGAADIANTAMENTOLIQUIDO, after TrataNulo,
                ' equals 1.
                If TrataNulo(snpWorkFerias("IN_PAGAADIANTAMENTOLIQUIDO").Value, "V") = 1 Then
                    If snpWorkFerias("InPagtoFolha").Value = "S" Then

                        If Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy") = Format6(glcDataCalculo, "mm/yyyy") Then
                            'Ref:Adiantamento13

                            Dim wVbValor As Double = arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).vlMensal
                            Dim wVbHoraMes As Integer = arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).QtMensal

                            ValorFicha("G", 3, snpWorkFerias("sqhabilitacaoficha").Value, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1368, 1369, 0)

                            If wVbValor > 0 Then
                                arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).vlMensal += wVbValor
                                wVbHoraMes += arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).QtMensal
                                arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).vlIntegral = arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).vlMensal
                                ' Both quantities are taken from the integral quantity of code
                                ' 2100, while the day total goes into the complement text
                                ' formatted with "##0".
                                arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).QtMensal = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).qtIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).qtIntegral = arrayVerbaFicha(arrayVerbaApontador(2100).Apontador).qtIntegral
                                arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).vlBaseCalculo = 0
                                arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).vlComplemento.Value = Format6(wVbHoraMes, "##0") & " Dias"
                            End If

                            ' Code 1369 is marked to be written and enabled even when nothing was
                            ' saved beforehand.
                            arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).InHabilitadoMovto.Value = "S"

                            'utiliza uma variavel já existente que é carregada neste processo para
                            'carregar ponteiro de verba referente a média de ferias na regra de calculo
                            If arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).cdverbaDestino).Apontador).inVerbaFerPagaNaConcessao.Value = "S" Then
                                glbParametro1 = DateDiff6("m", _
                                glcDataCalculo, _
                                DateAdd6("m", -1, snpWorkFerias("DtPgtoFolha").Value), FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1)
                                Mid(arrayVerbaSequencia(arrayVerbaApontador(1368).ApontadorVerbaSequencia).dsFormula, 11, 2) = Format6(glbParametro1, "00")
                            End If

                        End If

                    Else

                        'Ref:Adiantamento13 La no 1369
                        'Quando Concede no mesmo mês de competência do calculo ou for retroativa
                        ' inclui verbas de ferias para que sejam atribuidas no recibo de pagamento

                        If Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy") = Format6(glcDataCalculo, "mm/yyyy") Then
                            ValorFicha("G", 3, 0, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1368, 1369, 0)
                            arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1369).Apontador).InHabilitadoMovto.Value = "S"

                            ValorFicha("G", 3, 0, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1368, 1368, 0)
                            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).InHabilitadoMovto.Value = "F"

                            'seta ALTERACAO na formula de abono pecuniário para ser recuperadas nas verbas de venda
                            ValorFicha("G", 3, 0, "C", "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 1368, arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).cdverbaDestino, 0)
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).cdverbaDestino).Apontador).inGravaFicha.Value = "S"
                            arrayVerbaFicha(arrayVerbaApontador(arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).cdverbaDestino).Apontador).InHabilitadoMovto.Value = "I"

                        Else

                            'Ref:Adiantamento13 La no 1369
                            arrayVerbaFicha(arrayVerbaApontador(1368).Apontador).InHabilitadoMovto.Value = "I"

                        End If

                    End If

                    ' A payroll-paid period starting in the calculation month is dropped, with
                    ' both dates cleared, unless process-38 verbs apply or a salary change must be
                    ' paid as a difference.
                    If (snpWorkFerias("InPagtoFolha").Value = "S" And Format6(glcDataCalculo, "yyyy/mm") = Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm")) _
                        AndAlso Not (snpWorkFerias("InVerbasProcesso38").Value Or (sncFuncionario("TemAlteracaoSlr").Value = 1 And sncInstalacaoFerias("inPgtoDiferencaFerias").Value = "S")) Then
                        locDtPagtoFerias = ""
                        locDtTabelaIR = ""
                        GoTo ProximoPeriodoFerias
                    End If
                End If

                If Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") _
                    Or Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") Then

                    ' A period starting or ending in the calculation month, paid through payroll,
                    ' and of type F, of type I, or of type N without payment is kept when payment
                    ' falls in the calculation month, process-38 applies, or a salary difference
                    ' is due. That is why the Then branch is empty.
                    If (snpWorkFerias("InPagtoFolha").Value = "S") _
                    And _
                    ((snpWorkFerias("InTipoConcessao").Value = "F" _
                     Or snpWorkFerias("InTipoConcessao").Value = "I") _
                    Or (snpWorkFerias("InTipoConcessao").Value = "N" And snpWorkFerias("inPgtoFerias").Value = "N")) Then


                        If Format6(locDtPagtoFerias, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") _
                            Or (snpWorkFerias("InVerbasProcesso38").Value) _
                            Or (sncInstalacaoFerias("inPgtoDiferencaFerias").Value = "S" And sncFuncionario("TemAlteracaoSlr").Value = 1) Then

                        Else

                            ' Otherwise it is dropped, unless it was paid in an earlier month,
                            ' uses transition I, starts in the calculation month (by month
                            ' number), and is not tied to a rescission.
                            If Not (Format6(locDtPagtoFerias, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") _
                                And snpWorkFerias("InTransicaoVerbas").Value = "I" _
                                And Month(CDate(glcDataCalculo)) = Month(snpWorkFerias("dtInicioConcessao").Value) _
                                And Not locFeriasComRescisao) Then

                                locDtPagtoFerias = ""
                                locDtTabelaIR = ""
                                GoTo ProximoPeriodoFerias

                            End If
                        End If
                    End If
                End If

                ' Se o inicio da concessão não for no mês do calculo
                If Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm") Then

                    ' The period started before the calculation month and is still running in it.
                    ' It is skipped when unpaid, payroll-paid with transition P and not paid in
                    ' this month, unless a salary difference is due after the start month.
                    If (Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm") >= Format6(glcDataCalculo, "yyyy/mm") And Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") < Format6(glcDataCalculo, "yyyy/mm")) Then

                        ' Se o inicio da concessão não for no mês do calculo e o fim da concessão
                        ' for igual ou maior que o mês do cálculo

                        If Format6(locDtPagtoFerias, "yyyy/mm") <> Format6(glcDataCalculo, "yyyy/mm") _
                         AndAlso (snpWorkFerias("inPgtoFerias").Value = "N" And snpWorkFerias("InPagtoFolha").Value = "S" And snpWorkFerias("InTransicaoVerbas").Value = "P") _
                         AndAlso Not (sncFuncionario("TemAlteracaoSlr").Value = 1 And sncInstalacaoFerias("inPgtoDiferencaFerias").Value = "S" And snpWorkFerias("inPgtoFerias").Value = "N" And Format6(glcDataCalculo, "yyyy/mm") > Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm")) Then

                            GoTo ProximoPeriodoFerias

                        End If

                    ElseIf Not (Format6(locDtPagtoFerias, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm") Or Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm") = Format6(glcDataCalculo, "yyyy/mm")) _
                        OrElse snpWorkFerias("InTransicaoVerbas").Value <> "P" Then
                        GoTo ProximoPeriodoFerias
                    End If

                End If
            End If

            ' Keeps the final payment date for the payroll side after all the branches above have
            ' adjusted it.
            locDataPagtoFeriasFolha = locDtPagtoFerias

            locinPgtoSalarioMesFerias = snpWorkFerias("inPgtoSalarioMesFerias").Value

            If GlcTipoCalculo = TipoCalculo.Ferias Then
                ' In Ferias, once the first period paid the month's salary (S), every later period
                ' is forced to N and the monthly-habilitation counter is reset, so the salary is
                ' not paid twice.
                If wInPagouFeriasFolhaMensal = "S" Then
                    locinPgtoSalarioMesFerias = "N"
                    locHabilitouFolhaMensal = 0
                End If

                If wInPagouFeriasFolhaMensal = "" Then
                    wInPagouFeriasFolhaMensal = snpWorkFerias("inPgtoSalarioMesFerias").Value
                End If

            End If

            ' Again And binds tighter than Or: DecimoTerceiro qualifies only with the Rescisao
            ' option.
            If GlcTipoCalculo = TipoCalculo.Rescisao Or GlcTipoCalculo = TipoCalculo.Folha _
                Or GlcTipoCalculo = TipoCalculo.Adiantamento13 _
                Or GlcTipoCalculo = TipoCalculo.DecimoTerceiro And GlcOpcaoCalculo = ucOpcaoCalculo.Rescisao Then

                If snpWorkFerias("InTransicaoVerbas").Value = "I" Then

                    If Month(snpWorkFerias("dtInicioConcessao").Value) = Month(glcDataCalculo) Then
                        If snpWorkFerias("inTipoPeriodo").Value = "A" And Not snpWorkFerias("inPagarComoAdto").Value Then
                            ' "YYYYMM" strings compare chronologically. Example: start 202404
                            ' against payment 202403 uses April; the reverse uses the payment
                            ' month.
                            If Format6(snpWorkFerias("dtInicioConcessao").Value, "YYYYMM") > Format6(locDtPagtoFerias, "YYYYMM") Then
                                locMesTransitaFeriasFolha = Month(snpWorkFerias("dtInicioConcessao").Value)
                            Else
                                locMesTransitaFeriasFolha = Month(locDtPagtoFerias)
                            End If
                        Else
                            locMesTransitaFeriasFolha = Month(CDate(glcDataCalculo))
                        End If
                    Else
                        If snpWorkFerias("inTipoPeriodo").Value = "A" And Not snpWorkFerias("inPagarComoAdto").Value Then
                            If Format6(snpWorkFerias("dtInicioConcessao").Value, "YYYYMM") > Format6(locDtPagtoFerias, "YYYYMM") Then
                                locMesTransitaFeriasFolha = Month(snpWorkFerias("dtInicioConcessao").Value)
                            Else
                                locMesTransitaFeriasFolha = Month(locDtPagtoFerias)
                            End If
                        Else
                            locMesTransitaFeriasFolha = Month(snpWorkFerias("dtInicioConcessao").Value)
                        End If
                    End If
                Else
                    ' Other transitions use the month of the payroll payment date when paid
                    ' through payroll, otherwise of DtPagamento. Only month numbers are compared,
                    ' so the year plays no part.
                    If snpWorkFerias("InPagtoFolha").Value = "S" Then
                        If Month(locDtPagtoFerias) = Month(CDate(glcDataCalculo)) Then
                            locMesTransitaFeriasFolha = Month(glcDataCalculo)
                        Else
                            locMesTransitaFeriasFolha = Month(locDtPagtoFerias)
                        End If
                    Else
                        If Month(snpWorkFerias("DtPagamento").Value) = Month(glcDataCalculo) Then
                            locMesTransitaFeriasFolha = Month(glcDataCalculo)
                        Else
                            locMesTransitaFeriasFolha = Month(snpWorkFerias("DtPagamento").Value)
                        End If
                    End If
                End If

            End If


            ' This flag is only ever set, never cleared within the loop, so it stays True once any
            ' period transits in the calculation month.
            If locMesTransitaFeriasFolha = Month(glcDataCalculo) Then
                locTransitouFeriasNaFolha = True
            End If


            ' The acquisition period behind this concession is required. A failed or empty lookup
            ' ends the whole routine for the remaining periods too.
            glbSQL = "Select * From PeriodoAquisicao"
            glbSQL &= " Where (cdMatricula =" & sncFuncionario("cdMatricula").Value
            glbSQL &= "    and sqContrato =" & sncFuncionario("Sqcontrato").Value & ")"
            glbSQL &= "   and dtInicioPeriodo =#" & Format6(snpWorkFerias("dtInicioPeriodo").Value, "mm/dd/yyyy") & "#"

            If Not supCreateRecordset(glbSQL, ucRecordSet.Abrir, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpRecordSet, glbPlataforma, snpWorkCalculo) Then Exit Sub

            If snpWorkCalculo.EOF Then
                snpWorkCalculo.Close()

                Exit Sub
            End If


            ' Read once per period, and passed later to the proportional payroll routine in its
            ' parameter dictionary.
            locinPgtoDifFerias = ParametroPgtoDifFerias()

            ' An R concession that starts before its acquisition period ends is treated as an open
            ' period (A).
            If snpWorkFerias("InTipoConcessao").Value = "R" And Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm/dd") < Format6(snpWorkCalculo("dtFimPeriodo").Value, "yyyy/mm/dd") Then

                LocTipoPeriodo.Value = "A"

            ElseIf GlcTipoCalculo = TipoCalculo.Ferias Then

                ' Ferias: null, blank (after Trim) or F mean a closed period (F); any other value
                ' means open (A).
                If IsNull(snpWorkFerias("inTipoPeriodo").Value) Then

                    LocTipoPeriodo.Value() = "F"

                Else
                    If Trim(snpWorkFerias("inTipoPeriodo").Value) = "" Or snpWorkFerias("inTipoPeriodo").Value = "F" Then

                        LocTipoPeriodo.Value() = "F"

                    Else

                        LocTipoPeriodo.Value() = "A"

                    End If
                End If

            Else

                ' Other calculations: null, a single space or F mean closed; any other value is
                ' open.
                If Not IsNull(snpWorkFerias("inTipoPeriodo").Value) Then

                    If snpWorkFerias("inTipoPeriodo").Value = " " Or snpWorkFerias("inTipoPeriodo").Value = "F" Then
                        LocTipoPeriodo.Value() = "F"

                    Else
                        LocTipoPeriodo.Value() = "A"
                    End If
                Else
                    LocTipoPeriodo.Value = "F"
                End If
            End If

            ' Latches on the first open, non-R period in Folha or AvIndividualPonto. Because it is
            ' set before the average step below, that same period already has its open-average
            ' start cleared.
            If (GlcTipoCalculo = TipoCalculo.Folha Or GlcTipoCalculo = TipoCalculo.AvIndividualPonto) And snpWorkFerias("InTipoConcessao").Value <> "R" And Not wInPeriodoAberto And TrataNulo(snpWorkFerias("inTipoPeriodo").Value, "S") = "A" Then
                wInPeriodoAberto = True
            End If

            ' Days per month come from the regime: C uses the celetista setting, E the estatutário
            ' one. Any other regime keeps the previous value, which starts at 0.
            If sncFuncionario("tpRegimeContrato").Value = "C" Then
                wNrDiasMes = sncInstalacaoFerias("NR_DIASMESCELETISTA").Value
            Else
                If sncFuncionario("tpRegimeContrato").Value = "E" Then
                    wNrDiasMes = sncInstalacaoFerias("NR_DIASMESESTATUTARIO").Value
                End If
            End If


            ' Outside vencidos processing, R periods whose habilitation sequence is within the
            ' employee's count of vencidos on rescission go to their own routine. Every other
            ' period takes the main path.
            If (Not GlfProcessaFeriasVencidasResc And sncFuncionario("nrPeriodosVencidosResc").Value > 0 And snpWorkFerias("InTipoConcessao").Value = "R") _
            AndAlso snpWorkFerias("sqhabilitacaoficha").Value <= sncFuncionario("nrPeriodosVencidosResc").Value Then

                'separa processo de  4 e 5 periodos:Ref:Adiantamento13
                subProcessaVerbaVinculoPeriodosVencidosResc(locUtilizaTabelasRetroativas)

            Else
                wBasemeses = 0

                ' For Folha or AvIndividualPonto, a concession taken before the acquisition ends
                ' gets a base in months = days granted / (days of right / acquisition months).
                ' Example: 10 / (30 / 12) = 4 months. The positive checks avoid dividing by zero.
                If (GlcTipoCalculo = TipoCalculo.Folha Or GlcTipoCalculo = TipoCalculo.AvIndividualPonto) AndAlso Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm/dd") < Format6(snpWorkCalculo("dtFimPeriodo").Value, "yyyy/mm/dd") _
                    AndAlso (snpWorkFerias("NrDiasFeriasConcedidas").Value > 0 And snpWorkCalculo("NrDiasFeriasDireito").Value > 0 And sncInstalacaoFerias("qtMesesAquisicao").Value > 0) Then
                    wBasemeses = snpWorkFerias("NrDiasFeriasConcedidas").Value / (snpWorkCalculo("NrDiasFeriasDireito").Value / sncInstalacaoFerias("qtMesesAquisicao").Value)
                End If

                If LocTipoPeriodo.Value = "F" Then

                    ' se folha pagamento ferias e o tipo de media de ferias
                    ' estiver configurado para incluir empregado
                    ' habilita media de férias para o empregado
                    If snpWorkFerias("cdTipoMedia").Value > 0 Then
                        ' Closed periods enable average slot 2 with no month base. The average
                        ' type is 2 when the acquisition ended on or before the concession start,
                        ' otherwise 1, and the payment dates are then recorded for the average.
                        HabilitaMedia(2, snpWorkCalculo("dtInicioPeriodo").Value, snpWorkCalculo("dtFimPeriodo").Value, wNrDiasMes, 0)
                        If Format6(snpWorkCalculo("dtFimPeriodo").Value, "yyyy/mm/dd") <= Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm/dd") Then
                            arrayDataTipoMedia(2).cdTipoMediaFerias = 2
                        Else
                            arrayDataTipoMedia(2).cdTipoMediaFerias = 1
                        End If
                        subDataPagamentoFeriasnaMedia(2, snpWorkFerias("DtPgtoFolha").Value, snpWorkFerias("DtPagamento").Value)
                    End If
                    FeriasPeriodoFechado()
                Else

                    If snpWorkFerias("cdTipoMedia").Value > 0 Then
                        ' Slot 1 handles open periods. Its start is cleared whenever an open
                        ' period has been seen, then set again by HabilitaMedia together with the
                        ' month base computed above.
                        If wInPeriodoAberto Then
                            arrayDataTipoMedia(1).dtInicio = ""
                        End If

                        HabilitaMedia(1, snpWorkCalculo("dtInicioPeriodo").Value, snpWorkCalculo("dtFimPeriodo").Value, wNrDiasMes, wBasemeses)
                        If Format6(snpWorkCalculo("dtFimPeriodo").Value, "yyyy/mm/dd") <= Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm/dd") Then
                            arrayDataTipoMedia(1).cdTipoMediaFerias = 2 ' MediaFeriasRetroativa
                        Else
                            arrayDataTipoMedia(1).cdTipoMediaFerias = 1 ' MediaFeriasPreferencia
                        End If
                        subDataPagamentoFeriasnaMedia(1, snpWorkFerias("DtPgtoFolha").Value, snpWorkFerias("DtPagamento").Value)
                    End If
                    FeriasPeriodoAberto()
                End If

                GlfDataVencimentoFeriasDobro = ""

                ' The double-pay due date is the day after the acquisition end plus the concession
                ' months. Example: end 31/05/2023 with 12 months gives 31/05/2024, so 01/06/2024.
                If sncInstalacaoFerias("qtMesesConcessao").Value > 0 Then
                    GlfDataVencimentoFeriasDobro = DateAdd6("d", 1, DateAdd6("m", sncInstalacaoFerias("qtMesesConcessao").Value, snpWorkCalculo("dtFimPeriodo").Value))
                Else
                    GlfDataVencimentoFeriasDobro = DateAdd6("d", 1, snpWorkCalculo("dtFimPeriodo").Value)
                End If

                ' Closed here because nothing below reads the acquisition row.
                snpWorkCalculo.Close()

                If sncFuncionario("inIR").Value = "S" Then
                    EncargosIRRFFerias(locFerias2p, 0)
                End If

                ' With TpInss N, only IRRF applies. If code 1342 is still disabled, it is rebuilt
                ' from BuscaEncargosAnterior with quantities zeroed and marked to be written and
                ' enabled. Other INSS types run the INSS and fund charge routines instead.
                If sncFuncionario("TpInss").Value = "N" Then
                    If sncFuncionario("inIR").Value = "S" AndAlso arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).InHabilitadoMovto.Value = "N" Then
                        arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).qtIntegral = 0
                        arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).QtMensal = 0
                        arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).vlIntegral = BuscaEncargosAnterior(GlcTipoCalculo, glcDataCalculo, locDtPagtoFerias, 1177, -1, 1342, False, locFerias2p, True)
                        arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).inGravaFicha.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).InHabilitadoMovto.Value = "S"
                        arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).inHabilitadoProcesso.Value = "N"
                        arrayVerbaFicha(arrayVerbaApontador(1342).Apontador).tpHabilitacao.Value = "B"

                    End If
                Else
                    EncargosINSSFerias(locFerias2p)
                    EncargosFundoFerias(locFerias2p)
                End If

                ' Folha where a type N vacation lies wholly in the rescission month and ends
                ' before the rescission, and the integral-recibo flag is off.
                If GlcTipoCalculo = TipoCalculo.Folha _
                    And Format6(glcDtRescisao, "yyyy/mm/dd") > Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm/dd") _
                    And Format6(glcDtRescisao, "yyyy/mm") = Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyy/mm") _
                    And Format6(glcDtRescisao, "yyyy/mm") = Format6(snpWorkFerias("dtFimConcessao").Value, "yyyy/mm") _
                    And snpWorkFerias("InTipoConcessao").Value = "N" _
                    And Not snpWorkFerias("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value Then

                    ' The first such period's acquisition start is remembered. Only a period from
                    ' a different acquisition period triggers FeriasVencidas, so one acquisition
                    ' is not processed as overdue twice.
                    If locdtFeriasComRescisao = "" Then
                        locdtFeriasComRescisao = snpWorkFerias("dtInicioPeriodo").Value
                    End If

                    If locdtFeriasComRescisao <> snpWorkFerias("dtInicioPeriodo").Value Then
                        FeriasVencidas()
                    End If

                    ' The payroll vacation routine runs only when code 1017 has a value in the
                    ' ficha for the concession month.
                    If BuscaValorFicha("B", "VI", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 3, snpWorkFerias("sqhabilitacaoficha").Value, 1017, "W") > 0 Then

                        FeriasNaFolha()

                    End If

                ElseIf snpWorkFerias("InTipoConcessao").Value = "R" Then

                    ' R periods follow the rescission record: overdue and proportional vacations
                    ' each run only when their flag there is S.
                    If snpRescisao("inFeriasVencidas").Value = "S" Then
                        FeriasVencidas()
                    End If

                    If snpRescisao("InFeriasProporcionais").Value = "S" Then
                        FeriasProporcionais()
                    End If

                    wAntGlcTipoCalculo = GlcTipoCalculo

                    ' During vencidos processing the type is switched to Ferias and the whole
                    ' calculation runs again for this employee. The switch is undone after the
                    ' loop, which is left right after this period.
                    If GlfProcessaFeriasVencidasResc Then

                        GlcTipoCalculo = TipoCalculo.Ferias
                        subAtibuiVerbaVinculoPeriodosVencidosResc()
                        ProcessaCalculo(dadosSelecaoFuncionario, False, False, Nothing)

                    End If

                ElseIf GlcTipoCalculo = TipoCalculo.Ferias Then
                    FeriasNoRecibo(LocTipoPeriodo.Value, dadosSelecaoFuncionario)
                ElseIf GlcTipoCalculo = TipoCalculo.Folha Or GlcTipoCalculo = TipoCalculo.AvIndividualPonto Or GlcTipoCalculo > 8 Then

                    If BuscaValorFicha("B", "VI", sncFuncionario("cdMatricula").Value, sncFuncionario("Sqcontrato").Value, "01/" & Format6(snpWorkFerias("dtInicioConcessao").Value, "mm/yyyy"), 3, snpWorkFerias("sqhabilitacaoficha").Value, 1017, "W") > 0 Then

                        ' With the integral-recibo flag on, the proportional routine runs unless
                        ' the concession is fully in the glbDtRef month (start, end and payment)
                        ' or spans months and starts or ends in it. Those reference-month cases
                        ' use FeriasNaFolha instead.
                        If snpWorkFerias("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value And Not ((Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyyMM") = Format6(glbDtRef, "YYYYMM") And Format6(snpWorkFerias("dtFimConcessao").Value, "yyyyMM") = Format6(glbDtRef, "YYYYMM") And Format6(snpWorkFerias("DtPagamento").Value, "yyyyMM") = Format6(glbDtRef, "YYYYMM")) Or (Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyyMM") <> Format6(snpWorkFerias("dtFimConcessao").Value, "yyyyMM") And Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyyMM") = Format6(glbDtRef, "YYYYMM")) Or (Format6(snpWorkFerias("dtInicioConcessao").Value, "yyyyMM") <> Format6(snpWorkFerias("dtFimConcessao").Value, "yyyyMM") And Format6(snpWorkFerias("dtFimConcessao").Value, "yyyyMM") = Format6(glbDtRef, "YYYYMM"))) Then
                            ' Values go to the proportional routine through a case-insensitive
                            ' dictionary keyed by the module variable names.
                            Dim wParametros As New VB6Dictionary With {.CompareMode = VBLibrary.Scripting.CompareMethod.TextCompare}
                            wParametros("locMesTransitaFeriasFolha") = locMesTransitaFeriasFolha
                            wParametros("locDtPagtoFerias") = locDtPagtoFerias
                            wParametros("locFeriasComRescisao") = locFeriasComRescisao
                            wParametros("locTipoPeriodo") = LocTipoPeriodo.Value
                            wParametros("locFeriasNaFolha") = locFeriasNaFolha
                            wParametros("locFerias2Mes2p") = locFerias2Mes2p
                            wParametros("locFerias2Mes1p") = locFerias2Mes1p
                            wParametros("locinPgtoDifFerias") = locinPgtoDifFerias
                            wParametros("locSeqPeriodosFerias") = locSeqPeriodosFerias
                            wParametros("locinInterrupcaoFeriascomRetornoAutomatico") = GlfinInterrupcaoFeriascomRetornoAutomatico
                            CalculoFeriasProporcionaisFolha.FeriasNaFolhaProp_FeriasNaFolha(wParametros)
                        Else

                            FeriasNaFolha()

                        End If

                    ElseIf Not locCalculoFolhaparaFerias AndAlso GlcTipoCalculo <> TipoCalculo.DecimoTerceiro Then
                        ' Without a 1017 value, the routine logs the matricula/contract and the
                        ' start and payment dates to open file 1, marks the employee to be
                        ' ignored, and stops, except when calculating payroll for vacations or
                        ' DecimoTerceiro.
                        FilePrintLine6(1, Str6(sncFuncionario("cdMatricula").Value) & "/" & Str6(sncFuncionario("Sqcontrato").Value) & " Falta Cálculo Programação Férias Inicio:" & Format6(snpWorkFerias("dtInicioConcessao").Value, "dd/mm/yyyy") & " Pagto:" & Format6(locDtPagtoFerias, "dd/mm/yyyy"))
                        glcIgnoraCalculo = -1
                        Exit Sub
                    End If

                    ' In analytic mode, the vacation and charge verbs are enabled when any of the
                    ' integral, proportional or average-proportional flags is set.
                    If locinFeriasAnaliticas Then
                        If snpWorkFerias("FL_VERBAS_INTEGRAL_RECIBO_PROP_FOLHA").Value _
                        Or snpWorkFerias("inFeriasProporcional").Value _
                        Or snpWorkFerias("inMediaProporcional").Value Then
                            HabilitaVerbasFeriasEncargosFeriasAnaliticas()
                        End If
                    End If
                End If

                ' Only one period is processed when vencidos processing is active.
                If GlfProcessaFeriasVencidasResc Then
                    Exit Do
                End If
            End If
' Every skip jumps here so the cursor always advances and the loop can end.
ProximoPeriodoFerias:
            snpWorkFerias.MoveNext()
        Loop

        snpWorkFerias.Close()

        ' After vencidos processing, the habilitation sequence goes back to 1 and the type saved
        ' before the nested run is restored.
        If GlfProcessaFeriasVencidasResc Then
            glcSqHabilitacao = 1
            GlcTipoCalculo = wAntGlcTipoCalculo
        End If
    End Sub
End Module
