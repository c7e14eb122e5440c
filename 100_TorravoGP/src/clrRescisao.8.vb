' Records a termination-time vacation grant for every acquisition period of one employee contract
' that still has a vacation balance and no 'R' grant yet. GravaRescisao_FeriasSemPeriodo selects
' those PeriodoAquisicao rows, inserts one PeriodoConcessao row per period covering its whole
' remaining balance, then rewrites the period's programmed days and its vacation and bonus
' balances. It reads shared form state: the notice-type combo, the pay-with-payroll and double-pay
' checkboxes, the payment date and the loc* vacation settings. Option Strict Off is what lets the
' late-bound rs!Field.Value reads and implicit Short conversions below compile.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SUControls.SUExtensions
Imports SUCOntrols
Imports SULibrary
Imports VBLibrary

Partial Public Class clrRescisao
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Checkbox read once per period in the loop; only when it is checked is
    ''' FuncionarioPossuiFeriasDobro consulted to set inPagtoFeriasDobro.
    ''' </summary>
    Public WithEvents chkInPagtoFeriasDobro As SUControls.ISUCheckBox

#Region "Declaracoes loc"

#End Region

#Region "Programação baseada em entrada de dados (não existia periodo)"
    ''' <summary>
    ''' PData is the grant start date; it also sets the month cut-off used to choose which periods
    ''' qualify.
    ''' </summary>
    Private Sub GravaRescisao_FeriasSemPeriodo(ByVal PMatricula As Integer, ByVal PContrato As Short, ByVal PData As String)

        Dim rs As DAORecordset
        Dim locdtFim, locdtInicio As String
        Dim LocDiasProgramados As Short, locDiasConcedidos As Short
        Dim LocDiasSaldoDireito As Short
        Dim LocDiasDireito, LocDiasAusencia, LocDiasPerdeAusencia, LocPerdePorAfastamento, LocDiasAfastamento As Short
        Dim locNrDiasAbonoAusencia As Short
        Dim locNrDiasAbonoAfastamento As Short
        Dim locdtAvisoCalc As String = ""
        Try
            ' A PData in March gives the first of March here, and the next line gives the last day
            ' of February.
            locdtInicio = "01/" & VB6Methods.Format6(PData, "mm/yyyy", 0, 0)
            locdtFim = VB6VariantMethods.DateAdd6("d", -1, locdtInicio)


            'verifica periodos de férias com prescrição para o empregado

            glbSQL = "Select * From PeriodoAquisicao"
            ' Numbers are concatenated straight into the SQL text, and dates are written as
            ' #mm/dd/yyyy# literals throughout.
            glbSQL = glbSQL & " Where (cdMatricula = " & PMatricula & " And sqContrato = " & PContrato & ")"
            ' Only periods whose acquisition ended by the first day of PData's month qualify.
            glbSQL = glbSQL & " and dtFimPeriodo <= #" & VB6Methods.Format6(locdtInicio, "mm/dd/yyyy", 0, 0) & "#"
            ' A null prescription date is replaced by a far-future date, so a period with no
            ' prescription never drops out on this test.
            glbSQL = glbSQL & " and COALESCE(dtPrescricao,'12/31/2999') > #" & VB6Methods.Format6(locdtFim, "mm/dd/yyyy", 0, 0) & "#"
            ' A zero balance means nothing is left to grant, so the period is skipped.
            glbSQL = glbSQL & " and NrDiasSaldoFeriasPeriodo > 0 "
            glbSQL = glbSQL & " and not exists"
            glbSQL = glbSQL & " (Select * from PeriodoConcessao"
            glbSQL = glbSQL & " Where PeriodoConcessao.cdMatricula = PeriodoAquisicao.cdMatricula"
            glbSQL = glbSQL & " and PeriodoConcessao.sqContrato = PeriodoAquisicao.sqContrato"
            glbSQL = glbSQL & " and PeriodoConcessao.nrPeriodo = PeriodoAquisicao.nrPeriodo"
            ' Periods that already have an 'R' grant are excluded, so a second run for the same
            ' contract does not insert duplicates.
            glbSQL = glbSQL & " and PeriodoConcessao.dtInicioPeriodo = PeriodoAquisicao.dtInicioPeriodo AND PeriodoConcessao.inTipoConcessao = 'R')"

            ' If the selection cannot be opened, the sub returns without writing anything.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                      glbDatabaseEmpresaODBC, TipoRecordset.dbOpenDynaset, glbPlataforma, rs) Then
                Exit Sub
            End If

            ' With a worked notice, the reference date is the last 10 characters of the
            ' notice-date caption moved back by LocSaldoFerias(0) days; for any other notice type
            ' it is the end-of-service date.
            If cmbTipoAvisoPrevio.ListIndex = eTipoAvisoPrevio.apTrabalhado Then
                locdtAvisoCalc = VB6VariantMethods.DateAdd6("d", LocSaldoFerias(0) * -1, Microsoft.VisualBasic.Right(lblDtAvisoPrevio.Caption, 10))
            Else
                locdtAvisoCalc = locdtFinalServico
            End If


            Do Until rs.EOF

                Dim localInPagtoFeriasDobro As Short = 0
                ' -1 is the Visual Basic True value stored in inPagtoFeriasDobro. AndAlso means
                ' the double-pay check is never run while the checkbox is unchecked.
                If chkInPagtoFeriasDobro.Value = CheckState.Checked AndAlso FuncionarioPossuiFeriasDobro(Val(LoccdMatricula), Val(mskSqContrato.Text), rs!NrPeriodo.Value, rs!dtInicioPeriodo.Value, locdtAvisoCalc, 0) Then localInPagtoFeriasDobro = -1

                ' The column list and the VALUES list below must stay in the same order. The
                ' numbered comments mark positions 1 to 27.
                glbSQL = "INSERT INTO PeriodoConcessao ("
                glbSQL = glbSQL & "CdMatricula, "                   '1
                glbSQL = glbSQL & "sqContrato, "                    '2
                glbSQL = glbSQL & "nrPeriodo, "                     '3
                glbSQL = glbSQL & "dtInicioPeriodo, "               '4
                glbSQL = glbSQL & "dtInicioConcessao, "             '5
                glbSQL = glbSQL & "dtFimConcessao, "                '6
                glbSQL = glbSQL & "NrDiasFeriasConcedidas, "        '7
                glbSQL = glbSQL & "NrDiasAbonoConcedidas, "         '8
                glbSQL = glbSQL & "InTipoConcessao, "               '9
                glbSQL = glbSQL & "InSituacaoConcessao, "           '10
                glbSQL = glbSQL & "InPagtoFolha, "                  '11
                glbSQL = glbSQL & "DtPgtoFolha, "                   '12
                glbSQL = glbSQL & "dtPagamento, "                   '13
                glbSQL = glbSQL & "inPgto13Salario, "               '14
                glbSQL = glbSQL & "inPgtoFerias, "                  '15
                glbSQL = glbSQL & "inPgtoAbono, "                   '16
                glbSQL = glbSQL & "inPgtoMediaFerias, "             '17
                glbSQL = glbSQL & "inPgtoSalarioMesFerias, "        '18
                glbSQL = glbSQL & "vlPercTercoFerias, "             '19
                glbSQL = glbSQL & "vlPercTercoAbono, "              '20
                glbSQL = glbSQL & "vlPercTercoMedia, "              '21
                glbSQL = glbSQL & "vlPerc13Salario, "               '22
                glbSQL = glbSQL & "SqHabilitacaoFicha, "            '23
                glbSQL = glbSQL & "CdTipoMedia, "                   '24
                glbSQL = glbSQL & "InTransicaoVerbas, "             '25
                glbSQL = glbSQL & "NrDiasConcedidasPeriodo,"        '26
                glbSQL = glbSQL & "vlBaseFerias,"                   '27
                glbSQL = glbSQL & "vlBaseMedia,"
                glbSQL = glbSQL & "InColetivo,"
                glbSQL = glbSQL & "inReciboFeriasEmitido,"
                glbSQL = glbSQL & "inVerbasProcesso20,"
                glbSQL = glbSQL & "inFeriasProporcional,"
                glbSQL = glbSQL & "inMediaProporcional,"
                glbSQL = glbSQL & "inPgtoMediaAbono, "
                glbSQL = glbSQL & "IN_PAGAADIANTAMENTOLIQUIDO,"
                glbSQL = glbSQL & "inTipoperiodo, "
                glbSQL = glbSQL & "inPagtoFeriasDobro)"
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & PMatricula
                glbSQL = glbSQL & ", " & PContrato
                glbSQL = glbSQL & ", " & rs!NrPeriodo.Value
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(rs!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                ' End of the grant is PData plus the period balance in days; a grant starting on
                ' the 15th of a 31-day month with a 30-day balance ends on the 14th of the next
                ' month.
                glbSQL = glbSQL & ", #" & VB6Methods.Format6(VB6VariantMethods.DateAdd6("d", rs!NrDiasSaldoFeriasPeriodo.Value, PData), "mm/dd/yyyy", 0, 0) & "#"
                ' Days granted equal the whole remaining balance, and no bonus days are granted
                ' (the 0 on the next line).
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(rs!NrDiasSaldoFeriasPeriodo.Value)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", """ & supDuplicaAspas("R") & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas("P") & """"
                ' Paid with payroll gives InPagtoFolha 'S', a payroll date of PData and no payment
                ' date. Otherwise it gives 'N', no payroll date and the date typed in mskDtPagto.
                If chkInPagtoJuntoFolha.Value Then
                    glbSQL = glbSQL & ", """ & supDuplicaAspas("S") & """"
                    glbSQL = glbSQL & ", #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL = glbSQL & ", " & "null"
                Else
                    glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                    glbSQL = glbSQL & ", " & "null"
                    glbSQL = glbSQL & ", " & "#" & VB6Methods.Format6(mskDtPagto.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                End If


                glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas(locinFeriasVencidas.Value) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                ' Average pay is flagged 'S' only when a vacation average type is set (non-zero).
                glbSQL = glbSQL & ", """ & supDuplicaAspas(If(loccdTipoMediaFeriasVencidas <> 0, "S", "N")) & """"
                glbSQL = glbSQL & ", """ & supDuplicaAspas("N") & """"
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1Terco)
                glbSQL = glbSQL & ", " & 0
                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locpcFeriasVencidas1TercoMedia)
                glbSQL = glbSQL & ", " & 0  'vlPerc13Salario
                ' SqHabilitacaoFicha receives the period number.
                glbSQL = glbSQL & ", " & rs!NrPeriodo.Value
                glbSQL = glbSQL & ", " & loccdTipoMediaFeriasVencidas
                glbSQL = glbSQL & ", """ & supDuplicaAspas("I") & """"
                glbSQL = glbSQL & ",0" 'NrDiasConcedidasPeriodo
                glbSQL = glbSQL & ",0" 'vlBaseFerias
                glbSQL = glbSQL & ",0" 'vlBaseMedia
                glbSQL = glbSQL & ",0" 'InColetivo
                glbSQL = glbSQL & ",' '" 'inReciboFeriasEmitido
                glbSQL = glbSQL & ",0" 'inVerbasProcesso20
                glbSQL = glbSQL & ",0" 'inFeriasProporcional
                glbSQL = glbSQL & ",0" 'inMediaProporcional
                glbSQL = glbSQL & ",0" 'inPgtoMediaAbono
                glbSQL = glbSQL & ",0" 'IN_PAGAADIANTAMENTOLIQUIDO
                glbSQL = glbSQL & ",'F'" 'inTipoperiodo
                glbSQL = glbSQL & "," & localInPagtoFeriasDobro 'inPagtoFeriasDobro
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                          glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then
                    ' A failed insert ends the sub, so this period and all later ones get no
                    ' balance update.
                    Exit Sub
                End If

                LocDiasDireito = rs!NrDiasFeriasDireito.Value
                LocDiasAusencia = rs!NrDiasAusencia.Value
                LocDiasPerdeAusencia = rs!nrDiasPerdeAusencia.Value
                LocDiasAfastamento = rs!NrDiasAfastamento.Value
                LocPerdePorAfastamento = rs!nrDiasPerdeAfastamento.Value
                locDiasConcedidos = rs!NrDiasFeriasCalculadas.Value + rs!NrDiasAbonoCalculadas.Value
                locNrDiasAbonoAusencia = 0
                locNrDiasAbonoAfastamento = 0
                ' Both absence-bonus terms are forced to 0 just above, so programmed days come to
                ' entitlement minus absence and leave losses minus days already calculated. For
                ' example, 30 - (0 + 0 + 10 + 0) = 20. A negative result is raised to 0.
                LocDiasProgramados = LocDiasDireito + locNrDiasAbonoAusencia + locNrDiasAbonoAfastamento - (LocDiasPerdeAusencia + LocPerdePorAfastamento + locDiasConcedidos)
                If LocDiasProgramados < 0 Then LocDiasProgramados = 0

                ' se perdeu ele nao tem dias para ausencia e nem pode programar ferias e abono.

                glbSQL = "UPDATE PeriodoAquisicao SET "
                glbSQL = glbSQL & " NrDiasAbonoAusencia = " & supConverteNumeroFormatoAmericano(locNrDiasAbonoAusencia)
                glbSQL = glbSQL & ", NrDiasAbonoAfastamento = " & supConverteNumeroFormatoAmericano(locNrDiasAbonoAfastamento)
                glbSQL = glbSQL & ", NrDiasFeriasProgramadas = " & supConverteNumeroFormatoAmericano(LocDiasProgramados)
                glbSQL = glbSQL & ", NrDiasAbonoProgramadas = 0"

                ' Entitlement left after losses. The rs values are the ones read by the selection,
                ' before this sub's update.
                LocDiasSaldoDireito = rs!NrDiasFeriasDireito.Value + locNrDiasAbonoAusencia + locNrDiasAbonoAfastamento - (rs!nrDiasPerdeAusencia.Value + rs!nrDiasPerdeAfastamento.Value)

                ' The multiplication applies only to the bracketed bonus term, so the test reads
                ' S/3 - 2A > remainder. For S=30, A=0, 20 programmed and 10 calculated: 10 > 0, so
                ' the bonus balance is set to 0.
                If (LocDiasSaldoDireito / 3) - (rs!nrDiasAbonoProgramadas.Value + rs!NrDiasAbonoCalculadas.Value) * 2 > LocDiasSaldoDireito - (LocDiasProgramados + rs!nrDiasAbonoProgramadas.Value + rs!NrDiasFeriasCalculadas.Value + rs!NrDiasAbonoCalculadas.Value) Or (LocDiasSaldoDireito / 3) - (rs!nrDiasAbonoProgramadas.Value + rs!NrDiasAbonoCalculadas.Value) < 0 Then
                    glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = 0"
                Else
                    ' S/3 uses floating division, so an entitlement of 31 yields a fractional
                    ' bonus balance before conversion.
                    glbSQL = glbSQL & ", NrDiasSaldoAbonoPeriodo = " & supConverteNumeroFormatoAmericano((LocDiasSaldoDireito / 3) - (rs!nrDiasAbonoProgramadas.Value + rs!NrDiasAbonoCalculadas.Value))
                End If

                ' Vacation balance is entitlement minus programmed, bonus and calculated days,
                ' floored at 0. In the example above it is 30 - 30 = 0.
                If LocDiasSaldoDireito - (LocDiasProgramados + rs!nrDiasAbonoProgramadas.Value + rs!NrDiasFeriasCalculadas.Value + rs!NrDiasAbonoCalculadas.Value) < 0 Then
                    glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = 0"
                Else
                    glbSQL = glbSQL & ", NrDiasSaldoFeriasPeriodo = " & supConverteNumeroFormatoAmericano(LocDiasSaldoDireito - (LocDiasProgramados + rs!nrDiasAbonoProgramadas.Value + rs!NrDiasFeriasCalculadas.Value + rs!NrDiasAbonoCalculadas.Value))
                End If
                ' The update targets the same period row the insert referred to, matched by
                ' matricula, contract, period number and period start.
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & "CdMatricula = " & PMatricula
                glbSQL = glbSQL & " AND SqContrato = " & PContrato
                glbSQL = glbSQL & " AND NrPeriodo = " & rs!NrPeriodo.Value
                glbSQL = glbSQL & " and DtInicioPeriodo = #" & VB6Methods.Format6(rs!dtInicioPeriodo.Value, "mm/dd/yyyy", 0, 0) & "#"

                ' The return value is ignored here, unlike the insert, so the loop moves on to the
                ' next period whatever the outcome.
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                   glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)


                rs.MoveNext()

            Loop
            rs.Close()

        Catch ex As Exception
            ' Any exception, including one from a null field value in the loop, is passed to
            ' supTrataErro, and the sub then ends.
            supTrataErro(Err, Nothing)
        End Try
    End Sub
#End Region

End Class
