' Rebuilds the 13th-salary and vacation provision entries in FichaFinanceiraProvisao for the date
' range typed into mskdtDe and mskdtAte. GravaProvisao reads the verba codes and start date from
' the first InstalacaoProvisao row, creates the target table and its index when AuditaBaseDados
' returns False, and deletes the period's rows. It then walks the 13th-salary provision periods
' and then the vacation periods, turning each row into amounts that it passes to
' GravaProvisaoFicha. It ends by calling RateioFolhaProjeto_Contabil with "P". The progress bar
' and lblmsg are driven through the shared field locTotal, which is reset to 0 between phases.
Option Explicit On

Imports SULibrary.SUEnumeradores

Partial Public Class clrDemonstrativoIntegracao
    Inherits SULibrary.SUControlador

#Region " ROTINAS "

    ''' <summary>
    ''' Runs in a fixed order: settings, table setup, delete, 13th-salary loop, vacation loop, then
    ''' apportionment. Each query that fails, and each empty result set, leaves through Exit Sub and
    ''' skips every later step, including RateioFolhaProjeto_Contabil.
    ''' </summary>
    Private Sub GravaProvisao()
        Dim locRs As VBLibrary.DAORecordset = Nothing
        ' Holds the provision settings, and only its current (first) row is ever read, because the
        ' code never moves it. Every verba code sent to GravaProvisaoFicha, and the
        ' accumulated-mode start date, come from this row.
        Dim locRsDpto As VBLibrary.DAORecordset = Nothing
        Dim locPercent As Double

        If SULibrary.modSUSQL.supCreateRecordset("SELECT * FROM InstalacaoProvisao", 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC, SULibrary.modSUSQL.TIPO_RECORDSET_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma, locRsDpto) = False Then Exit Sub

        lblmsg.Caption = "Aguarde... Gerando Dados da Provisão 13º Slr."

        ' locTotal is a class-level percentage that each loop advances by locPercent, so it must
        ' start at 0 for the bar to run from 0 to 100.
        locTotal = 0

        ' When AuditaBaseDados returns False, the table is created by copying the FichaFinanceira
        ' column layout through SELECT INTO, with a filter on cdMatricula = -1, and is then
        ' indexed.
        If AuditaBaseDados("GP", "FichaFinanceiraProvisao", " ", " ", 0) = False Then
            ' The method goes on to the index and the delete whatever the result of this statement
            ' or the next one.
            If SULibrary.modSUSQL.supCreateRecordset("SELECT TOP 1 * INTO FichaFinanceiraProvisao FROM FichaFinanceira WITH(NOLOCK) WHERE cdMatricula = -1", 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC, SULibrary.modSUSQL.TIPO_RECORDSET_DYNASET, SULibrary.modSUSQL.glbPlataforma) = False Then

            End If
            ' The index columns match the competence, calculation type, qualification, verba,
            ' employee and contract fields of the copied FichaFinanceira layout.
            If SULibrary.modSUSQL.supCreateRecordset("Create Index KEY_FichaFinanceiraProvisao ON FichaFinanceiraProvisao (dtCompetencia,tpCalculo,sqHabilitacao,cdVerba,cdMatricula,sqContrato)", 0, GP.modComum.glbDataBaseEmpresa, GP.modComum.glbDatabaseEmpresaODBC, SULibrary.modSUSQL.TIPO_RECORDSET_DYNASET, SULibrary.modSUSQL.glbPlataforma) = False Then

            End If
        End If

        ' Removes every row whose competence lies in the chosen range before anything is written,
        ' so a rerun over the same dates starts from an empty period. The dates are reformatted as
        ' mm/dd/yyyy inside # delimiters, the date literal form this SQL dialect expects.
        If SULibrary.modSUSQL.supCreateRecordset(
                   String.Format("DELETE * 
                     FROM FichaFinanceiraProvisao
                    WHERE dtCompetencia BETWEEN #{0}# AND #{1}# ",
                             VBLibrary.VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0),
                             VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.modSUSQL.TIPO_RECORDSET_DYNASET, SULibrary.modSUSQL.glbPlataforma, locRs) = False Then Exit Sub

        ' Each 13th-salary period row also gets two correlated values from FichaFinanceira for the
        ' same employee, contract and competence (dtProvisao), limited to tpCalculo 1 or 9 and
        ' sqHabilitacao 1. qtMensal2200 is the largest qtIntegral among verbas 2100, 2200 and
        ' 2250, and VLMensal1017 is the vlMensal of verba 1017. Both are forwarded unchanged to
        ' every GravaProvisaoFicha call.
        If SULibrary.modSUSQL.supCreateRecordset(
                  String.Format("SELECT Periodo13sAquisicaoProvisao.*, 
                          (
                             SELECT MAX(qtIntegral) AS qtIntegral FROM FichaFinanceira
                              WHERE FichaFinanceira.cdMatricula   = Periodo13sAquisicaoProvisao.cdMatricula
                                AND FichaFinanceira.sqContrato    = Periodo13sAquisicaoProvisao.sqContrato
                                AND FichaFinanceira.sqContrato    = Periodo13sAquisicaoProvisao.sqContrato
                                AND FichaFinanceira.dtCompetencia = dtProvisao
                                AND tpCalculo     IN (9,1) 
                                AND sqHabilitacao = 1
                                AND cdVerba       IN (2100,2200,2250)
                          ) AS qtMensal2200, 
                          (
                             SELECT DISTINCT vlMensal FROM FichaFinanceira
                              WHERE FichaFinanceira.cdMatricula   = Periodo13sAquisicaoProvisao.cdMatricula
                                AND FichaFinanceira.sqContrato    = Periodo13sAquisicaoProvisao.sqContrato
                                AND FichaFinanceira.sqContrato    = Periodo13sAquisicaoProvisao.sqContrato
                                AND FichaFinanceira.dtCompetencia = dtProvisao
                                AND tpCalculo     IN ( 9,1 ) 
                                AND sqHabilitacao = 1
                                AND cdVerba       = 1017
                          ) AS VLMensal1017 
                     FROM Periodo13sAquisicaoProvisao
                    WHERE dtProvisao BETWEEN #{0}# AND #{1}# ",
                        VBLibrary.VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0),
                        VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.modSUSQL.TIPO_RECORDSET_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma, locRs) = False Then Exit Sub

        ' An empty 13th-salary result ends the method here, so the vacation phase and the
        ' apportionment do not run.
        If locRs.EOF Then Exit Sub

        ' Each row's share of the progress bar, for example 4 rows give 25 per row, so locTotal
        ' reaches 100 after the last row.
        locPercent = 100 / locRs.RecordCount

        Do While Not locRs.EOF
            ' When optProvisaoMes is set, the month's movement is split into provision and
            ' reversal amounts. Otherwise only the accumulated acquisition totals are written, and
            ' only for the start-date period.
            If optProvisaoMes.Value = True Then
                ' The = 0 initializers matter: a block local in VB.NET without an initializer
                ' keeps its value from the previous loop pass, and these totals must restart for
                ' each row.
                Dim locProv As Double = 0
                Dim locEncargos As Double = 0
                Dim locRever As Double = 0
                Dim locReverEncargos As Double = 0

                ' Signed values are split by sign. A positive month or adjustment value adds to
                ' the provision, and a negative one adds its absolute value to the reversal. For
                ' example, -50 gives locRever 50, and +80 gives locProv 80. FGTS and INSS are
                ' pooled into the single encargos pair.
                If locRs("vlProv13sTrabMes").Value < 0 Then
                    locRever = locRever + (locRs("vlProv13sTrabMes").Value * -1)
                Else
                    locProv = locProv + locRs("vlProv13sTrabMes").Value
                End If
                If locRs("vlProv13sTrabMesFGTS").Value < 0 Then
                    locReverEncargos = locReverEncargos + (locRs("vlProv13sTrabMesFGTS").Value * -1)
                Else
                    locEncargos = locEncargos + locRs("vlProv13sTrabMesFGTS").Value
                End If
                If locRs("vlProv13sTrabMesINSS").Value < 0 Then
                    locReverEncargos = locReverEncargos + (locRs("vlProv13sTrabMesINSS").Value * -1)
                Else
                    locEncargos = locEncargos + locRs("vlProv13sTrabMesINSS").Value
                End If

                'ajuste
                If locRs("vlAjusteProv13s").Value < 0 Then
                    locRever = locRever + (locRs("vlAjusteProv13s").Value * -1)
                Else
                    locProv = locProv + locRs("vlAjusteProv13s").Value
                End If
                If locRs("vlAjusteProv13sFGTS").Value < 0 Then
                    locReverEncargos = locReverEncargos + (locRs("vlAjusteProv13sFGTS").Value * -1)
                Else
                    locEncargos = locEncargos + locRs("vlAjusteProv13sFGTS").Value
                End If
                If locRs("vlAjusteProv13sINSS").Value < 0 Then
                    locReverEncargos = locReverEncargos + (locRs("vlAjusteProv13sINSS").Value * -1)
                Else
                    locEncargos = locEncargos + locRs("vlAjusteProv13sINSS").Value
                End If

                'PAGO 
                If locRs("vlProv13sPagoMes").Value > 0 Then locRever = locRever + locRs("vlProv13sPagoMes").Value
                ' Paid amounts only count toward reversal when positive. Zero or negative paid
                ' values are ignored rather than flipped into provision.
                If locRs("vlProv13sPagoMesFGTS").Value > 0 Then locReverEncargos = locReverEncargos + locRs("vlProv13sPagoMesFGTS").Value
                If locRs("vlProv13sPagoMesINSS").Value > 0 Then locReverEncargos = locReverEncargos + locRs("vlProv13sPagoMesINSS").Value

                ' Lost amounts are added with their sign, so a negative one can pull the reversal
                ' totals down. For example, a paid amount of 30 plus a lost amount of -50 gives
                ' -20.
                locRever = locRever + locRs("vlProv13sPerdMes").Value
                locReverEncargos = locReverEncargos + locRs("vlProv13sPerdMesFGTS").Value
                locReverEncargos = locReverEncargos + locRs("vlProv13sPerdMesINSS").Value

                ' The clamp keeps the reversal totals at zero or above, so the -20 above is sent
                ' as 0.
                If locRever < 0 Then locRever = 0
                If locReverEncargos < 0 Then locReverEncargos = 0

                ' Four entries per row: provision, provision charges, reversal, and reversal
                ' charges. Each uses its own verba code from InstalacaoProvisao, and all four are
                ' passed even when the amount is zero.
                GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaProv13s").Value, locProv, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
                GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaProv13sEncargos").Value, locEncargos, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)

                GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaRever13s").Value, locRever, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
                GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaRever13sEncargos").Value, locReverEncargos, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)

            Else
                ' In accumulated mode only the period whose dtProvisao equals dtInicioProvisao is
                ' written. Rows for any other date still advance the progress bar but produce no
                ' entry.
                If locRs("dtProvisao").Value = locRsDpto("dtInicioProvisao").Value Then
                    Dim locProv As Double
                    Dim locEncargos As Double

                    ' Worked, paid and lost acquisition values are summed as they stand, with no
                    ' sign split, so a negative part reduces the total instead of becoming a
                    ' reversal.
                    locProv = locRs("vlProv13sTrabAdq").Value + _
                              locRs("vlProv13sPagoAdq").Value + _
                              locRs("vlProv13sPerdAdq").Value

                    ' The charges total combines the FGTS and INSS parts of all three acquisition
                    ' groups.
                    locEncargos = locRs("vlProv13sTrabAdqFGTS").Value + _
                                  locRs("vlProv13sTrabAdqINSS").Value + _
                                  locRs("vlProv13sPagoAdqFGTS").Value + _
                                  locRs("vlProv13sPagoAdqINSS").Value + _
                                  locRs("vlProv13sPerdAdqFGTS").Value + _
                                  locRs("vlProv13sPerdAdqINSS").Value

                    ' Accumulated mode writes only the provision and charges verbas. The reversal
                    ' verbas are used only in monthly mode.
                    GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaProv13s").Value, locProv, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
                    GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaProv13sEncargos").Value, locEncargos, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
                End If
            End If

            ' Progress is counted for every row, whether or not it produced entries.
            locTotal = locTotal + locPercent

            'Atualiza Tela
            If SULibrary.modSULIB.supAmbienteDesktop() Then
                ' The bar is only touched when SULibrary reports a desktop environment. locTotal
                ' is still accumulated in either case.
                pnlPercentual.FloodPercent = locTotal
                pnlPercentual.Refresh()
            End If

            locRs.MoveNext()
        Loop

        ' locRs is closed before it is reused for the vacation query, while locRsDpto stays open
        ' for the vacation verba codes.
        locRs.Close()

        lblmsg.Caption = "Aguarde... Gerando Dados da Provisão Férias"

        'Atualiza Tela
        If SULibrary.modSULIB.supAmbienteDesktop() Then pnlPercentual.FloodPercent = 0

        ' Restarts the shared percentage so the vacation phase draws its own 0 to 100 on the bar.
        locTotal = 0

        ' This is the same query shape as the 13th-salary one, run over PeriodoAquisicaoProvisao.
        ' It produces the same qtMensal2200 and VLMensal1017 columns from the same FichaFinanceira
        ' filters.
        If SULibrary.modSUSQL.supCreateRecordset(
               String.Format("SELECT PeriodoAquisicaoProvisao.*,
                          (
                             SELECT MAX(qtIntegral) AS qtIntegral FROM FichaFinanceira
                              WHERE FichaFinanceira.cdMatricula   = PeriodoAquisicaoProvisao.cdMatricula
                                AND FichaFinanceira.sqContrato    = PeriodoAquisicaoProvisao.sqContrato
                                AND FichaFinanceira.sqContrato    = PeriodoAquisicaoProvisao.sqContrato
                                AND FichaFinanceira.dtCompetencia = dtProvisao
                                AND tpCalculo     IN (1,9) 
                                AND sqHabilitacao = 1
                                AND cdVerba       IN (2100, 2200, 2250)
                          ) AS qtMensal2200, 
                          (
                             SELECT DISTINCT vlMensal FROM FichaFinanceira
                              WHERE FichaFinanceira.cdMatricula   = PeriodoAquisicaoProvisao.cdMatricula
                                AND FichaFinanceira.sqContrato    = PeriodoAquisicaoProvisao.sqContrato
                                AND FichaFinanceira.sqContrato    = PeriodoAquisicaoProvisao.sqContrato
                                AND FichaFinanceira.dtCompetencia = dtProvisao
                                AND tpCalculo     IN (1,9) 
                                AND sqHabilitacao = 1
                                AND cdVerba       = 1017
                          ) AS VLMensal1017 
                     FROM PeriodoAquisicaoProvisao
                    WHERE dtProvisao BETWEEN #{0}# AND #{1}# ",
                       VBLibrary.VB6Methods.Format6(mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0),
                       VBLibrary.VB6Methods.Format6(mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.modSUSQL.TIPO_RECORDSET_SNAPSHOT, SULibrary.modSUSQL.glbPlataforma, locRs) = False Then Exit Sub

        ' With no vacation rows, the method ends before locRsDpto is closed and before the
        ' apportionment call.
        If locRs.EOF Then Exit Sub

        ' The per-row share is recomputed from this recordset's count, because it can differ from
        ' the 13th-salary count.
        locPercent = 100 / locRs.RecordCount

        'AJUSTE VERBAS DE FÉRIAS 
        Do While Not locRs.EOF

            If optProvisaoMes.Value = True Then
                ' These totals need their = 0 initializers for the same reason as in the
                ' 13th-salary loop.
                Dim locProv As Double = 0
                Dim locEncargos As Double = 0
                Dim locRever As Double = 0
                Dim locReverEncargos As Double = 0

                ' The same sign split as the 13th-salary branch, applied to the vacation month and
                ' adjustment values. Negatives move, as absolute values, into locRever or
                ' locReverEncargos.
                If locRs("vlProvFerMes").Value < 0 Then
                    locRever = locRever + (locRs("vlProvFerMes").Value * -1)
                Else
                    locProv = locProv + locRs("vlProvFerMes").Value
                End If
                If locRs("vlProvFerMesFGTS").Value < 0 Then
                    locReverEncargos = locReverEncargos + (locRs("vlProvFerMesFGTS").Value * -1)
                Else
                    locEncargos = locEncargos + locRs("vlProvFerMesFGTS").Value
                End If
                If locRs("vlProvFerMesINSS").Value < 0 Then
                    locReverEncargos = locReverEncargos + (locRs("vlProvFerMesINSS").Value * -1)
                Else
                    locEncargos = locEncargos + locRs("vlProvFerMesINSS").Value
                End If

                'ajuste
                If locRs("vlAjusteProvFer").Value < 0 Then
                    locRever = locRever + (locRs("vlAjusteProvFer").Value * -1)
                Else
                    locProv = locProv + locRs("vlAjusteProvFer").Value
                End If
                If locRs("vlAjusteProvFerFGTS").Value < 0 Then
                    locReverEncargos = locReverEncargos + (locRs("vlAjusteProvFerFGTS").Value * -1)
                Else
                    locEncargos = locEncargos + locRs("vlAjusteProvFerFGTS").Value
                End If
                If locRs("vlAjusteProvFerINSS").Value < 0 Then
                    locReverEncargos = locReverEncargos + (locRs("vlAjusteProvFerINSS").Value * -1)
                Else
                    locEncargos = locEncargos + locRs("vlAjusteProvFerINSS").Value
                End If

                'PAGO 
                If locRs("vlProvFerPagoMes").Value > 0 Then locRever = locRever + locRs("vlProvFerPagoMes").Value
                If locRs("vlProvFerPagoMesFGTS").Value > 0 Then locReverEncargos = locReverEncargos + locRs("vlProvFerPagoMesFGTS").Value
                If locRs("vlProvFerPagoMesINSS").Value > 0 Then locReverEncargos = locReverEncargos + locRs("vlProvFerPagoMesINSS").Value

                ' Lost vacation amounts enter with their sign, and the clamp below then stops the
                ' reversal totals from going negative.
                locRever = locRever + locRs("vlProvFerPerdMes").Value
                locReverEncargos = locReverEncargos + locRs("vlProvFerPerdMesFGTS").Value
                locReverEncargos = locReverEncargos + locRs("vlProvFerPerdMesINSS").Value

                If locRever < 0 Then locRever = 0
                If locReverEncargos < 0 Then locReverEncargos = 0

                ' Writes the four vacation entries using the vacation verba codes (cdVerbaProvFer,
                ' cdVerbaProvFerEncargos, cdVerbaReverFer, cdVerbaReverFerEncargos).
                GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaProvFer").Value, locProv, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
                GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaProvFerEncargos").Value, locEncargos, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)

                GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaReverFer").Value, locRever, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
                GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaReverFerEncargos").Value, locReverEncargos, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
            Else
                ' Accumulated vacation entries are limited to the start-date period, as in the
                ' 13th-salary loop.
                If locRs("dtProvisao").Value = locRsDpto("dtInicioProvisao").Value Then
                    Dim locProv As Double
                    Dim locEncargos As Double

                    ' Adds the acquired, paid and lost vacation values with their signs.
                    locProv = locRs("vlProvFerAdq").Value + _
                              locRs("vlProvFerPagoAdq").Value + _
                              locRs("vlProvFerPerdAdq").Value

                    locEncargos = locRs("vlProvFerAdqFGTS").Value + _
                                  locRs("vlProvFerAdqINSS").Value + _
                                  locRs("vlProvFerPagoAdqFGTS").Value + _
                                  locRs("vlProvFerPagoAdqINSS").Value + _
                                  locRs("vlProvFerPerdAdqFGTS").Value + _
                                  locRs("vlProvFerPerdAdqINSS").Value
                    ' Only the provision and charges verbas are written here, with no reversal
                    ' entries.
                    GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaProvFer").Value, locProv, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
                    GravaProvisaoFicha(locRs("cdMatricula").Value, locRs("Sqcontrato").Value, locRs("dtProvisao").Value, locRsDpto("cdVerbaProvFerEncargos").Value, locEncargos, locRs("qtMensal2200").Value, locRs("vlMensal1017").Value)
                End If


            End If

            locTotal = locTotal + locPercent

            'Atualiza Tela
            If SULibrary.modSULIB.supAmbienteDesktop() Then
                pnlPercentual.FloodPercent = locTotal
                pnlPercentual.Refresh()
            End If

            locRs.MoveNext()
        Loop

        locRs.Close()
        ' The settings recordset is closed only on this path. The earlier Exit Sub points leave
        ' before it is reached.
        locRsDpto.Close()

        ' Runs the apportionment over the same typed date range with mode "P", after all provision
        ' entries for the period have been handed to GravaProvisaoFicha.
        RateioFolhaProjeto_Contabil(Me.locTabelaWork, mskdtDe.FormattedText, mskdtAte.FormattedText, "P")

        'Atualiza Tela
        If SULibrary.modSULIB.supAmbienteDesktop() Then pnlPercentual.FloodPercent = 0

        ' Leaves locTotal and the bar at zero, so a later run of this or another routine starts
        ' its progress from zero.
        locTotal = 0

        lblmsg.Caption = ""
    End Sub

#End Region
End Class
