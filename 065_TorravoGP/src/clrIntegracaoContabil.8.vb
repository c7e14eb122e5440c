' Posts provision amounts for a date range as payroll entries, one GravaProvisaoFicha call per row
' and verba code. GravaProvisao first opens InstalacaoProvisao into snpWork, which supplies the
' verba codes and dtInicioProvisao. It then makes two passes through glbSnapShot:
' Periodo13sAquisicaoProvisao, then PeriodoAquisicaoProvisao, each filtered to the
' mskdtDe–mskdtAte range. With optProvisaoMes set, each row's signed monthly amounts are split
' into provision and reversal totals. Otherwise only rows dated on dtInicioProvisao post their
' accumulated totals. snpWork must stay open across both passes and is closed only at the end.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrIntegracaoContabil
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' If any of the three recordsets fails to open, the method returns at that point and skips the
    ''' closing and progress-panel reset at the end.
    ''' </summary>
    Private Sub GravaProvisao()

        Dim dblProvisao As Double

        ' snpWork is never moved, so every verba code and dtInicioProvisao read below comes from
        ' the row it is positioned on after opening.
        glbSQL = "Select * from InstalacaoProvisao"
        ' This call passes snpWork as the target; the later calls omit it, and the code then reads
        ' their results through glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTA, glbPlataforma, snpWork) Then Exit Sub

        ' Prov13s gathers non-negative amounts and RevProv13s gathers reversals. The FGTS pair
        ' does the same for the FGTS and INSS columns together.
        Dim Prov13s As Double = 0
        Dim Prov13sFGTS As Double = 0
        Dim RevProv13s As Double = 0
        Dim RevProv13sFGTS As Double = 0
        Dim dblPercentual As Double = 0

        ' Progress captions and the bar are touched only when supAmbienteDesktop reports a desktop
        ' run; the calculations are the same either way.
        If supAmbienteDesktop() = True Then
            Me.pnlCriticas.Caption = "Aguarde... Gerando Dados da Provisão 13º Slr."
            Me.pnlCriticas.Refresh()
        End If

        glbSQL = "Select * from Periodo13sAquisicaoProvisao"
        ' Both form dates are rewritten as mm/dd/yyyy inside # delimiters, the Access/Jet
        ' date-literal form, and BETWEEN includes both ends of the range.
        glbSQL = glbSQL & " where dtProvisao between #" & VB6Methods.Format6(Me.mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & "   and #" & VB6Methods.Format6(Me.mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTA, glbPlataforma) Then Exit Sub

        ' An empty result jumps straight to the close below, which also avoids dividing by a zero
        ' RecordCount on the next line.
        If glbSnapShot.EOF = True Then GoTo GravaProvisaoFerias13s

        ' dblProvisao is the bar increment per row. For example, 8 rows give 12.5 each, and the
        ' bar reaches 100 on the last row.
        dblProvisao = 100 / glbSnapShot.RecordCount
        Do While glbSnapShot.EOF = False
            If Me.optProvisaoMes.Value = True Then
                ' Totals are reset for every row, so each employee/contract/date posts only its
                ' own amounts and nothing carries over from the previous row.
                Prov13s = 0
                Prov13sFGTS = 0
                RevProv13s = 0
                RevProv13sFGTS = 0
                ' Sign split: a value of -50 adds 50 to RevProv13s, while 120 adds 120 to Prov13s.
                ' A zero value falls into the provision branch and adds nothing.
                If glbSnapShot("vlProv13sTrabMes").Value < 0 Then
                    RevProv13s = RevProv13s + (glbSnapShot("vlProv13sTrabMes").Value * -1)
                Else
                    Prov13s = Prov13s + glbSnapShot("vlProv13sTrabMes").Value
                End If
                If glbSnapShot("vlProv13sTrabMesFGTS").Value < 0 Then
                    RevProv13sFGTS = RevProv13sFGTS + (glbSnapShot("vlProv13sTrabMesFGTS").Value * -1)
                Else
                    Prov13sFGTS = Prov13sFGTS + glbSnapShot("vlProv13sTrabMesFGTS").Value
                End If
                ' INSS amounts feed the FGTS accumulators, so the Encargos verbas receive FGTS
                ' plus INSS combined.
                If glbSnapShot("vlProv13sTrabMesINSS").Value < 0 Then
                    RevProv13sFGTS = RevProv13sFGTS + (glbSnapShot("vlProv13sTrabMesINSS").Value * -1)
                Else
                    Prov13sFGTS = Prov13sFGTS + glbSnapShot("vlProv13sTrabMesINSS").Value
                End If
                If glbSnapShot("vlAjusteProv13s").Value < 0 Then
                    RevProv13s = RevProv13s + (glbSnapShot("vlAjusteProv13s").Value * -1)
                Else
                    Prov13s = Prov13s + glbSnapShot("vlAjusteProv13s").Value
                End If
                If glbSnapShot("vlAjusteProv13sFGTS").Value < 0 Then
                    RevProv13sFGTS = RevProv13sFGTS + (glbSnapShot("vlAjusteProv13sFGTS").Value * -1)
                Else
                    Prov13sFGTS = Prov13sFGTS + glbSnapShot("vlAjusteProv13sFGTS").Value
                End If
                If glbSnapShot("vlAjusteProv13sINSS").Value < 0 Then
                    RevProv13sFGTS = RevProv13sFGTS + (glbSnapShot("vlAjusteProv13sINSS").Value * -1)
                Else
                    Prov13sFGTS = Prov13sFGTS + glbSnapShot("vlAjusteProv13sINSS").Value
                End If
                ' Paid and lost amounts count only when positive, and always as reversal. Zero or
                ' negative values are ignored rather than sign-flipped.
                If glbSnapShot("vlProv13sPagoMes").Value > 0 Then
                    RevProv13s = RevProv13s + glbSnapShot("vlProv13sPagoMes").Value
                End If
                If glbSnapShot("vlProv13sPerdMes").Value > 0 Then
                    RevProv13s = RevProv13s + glbSnapShot("vlProv13sPerdMes").Value
                End If
                If glbSnapShot("vlProv13sPagoMesFGTS").Value > 0 Then
                    RevProv13sFGTS = RevProv13sFGTS + glbSnapShot("vlProv13sPagoMesFGTS").Value
                End If
                If glbSnapShot("vlProv13sPagoMesINSS").Value > 0 Then
                    RevProv13sFGTS = RevProv13sFGTS + glbSnapShot("vlProv13sPagoMesINSS").Value
                End If
                If glbSnapShot("vlProv13sPerdMesFGTS").Value > 0 Then
                    RevProv13sFGTS = RevProv13sFGTS + glbSnapShot("vlProv13sPerdMesFGTS").Value
                End If
                If glbSnapShot("vlProv13sPerdMesINSS").Value > 0 Then
                    RevProv13sFGTS = RevProv13sFGTS + glbSnapShot("vlProv13sPerdMesINSS").Value
                End If
                ' Four entries are written per row, even when a total is zero. Each is keyed by
                ' matrícula, contract sequence, dtProvisao as text, and a verba code from snpWork.
                GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                   CShort(glbSnapShot("Sqcontrato").Value),
                                   CStr(glbSnapShot("dtProvisao").Value),
                                   snpWork("cdVerbaProv13s").Value,
                                   Prov13s)
                GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                   CShort(glbSnapShot("Sqcontrato").Value),
                                   CStr(glbSnapShot("dtProvisao").Value),
                                   snpWork("cdVerbaProv13sEncargos").Value,
                                   Prov13sFGTS)
                GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                   CShort(glbSnapShot("Sqcontrato").Value),
                                   CStr(glbSnapShot("dtProvisao").Value),
                                   snpWork("cdVerbaRever13s").Value,
                                   RevProv13s)
                GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                   CShort(glbSnapShot("Sqcontrato").Value),
                                   CStr(glbSnapShot("dtProvisao").Value),
                                   snpWork("cdVerbaRever13sEncargos").Value,
                                   RevProv13sFGTS)

            Else
                ' In the non-monthly mode, only rows whose dtProvisao equals snpWork's
                ' dtInicioProvisao post anything. Other rows just advance the bar.
                If glbSnapShot("dtProvisao").Value = snpWork("dtInicioProvisao").Value Then
                    ' Acquired, paid and lost amounts are summed without the sign split, e.g. 300
                    ' + 0 + 20 = 320, and no reversal verbas are written in this mode.
                    Prov13s = glbSnapShot("vlProv13sTrabAdq").Value + glbSnapShot("vlProv13sPagoAdq").Value + glbSnapShot("vlProv13sPerdAdq").Value
                    Prov13sFGTS = glbSnapShot("vlProv13sTrabAdqFGTS").Value + glbSnapShot("vlProv13sTrabAdqINSS").Value +
                                  glbSnapShot("vlProv13sPagoAdqFGTS").Value + glbSnapShot("vlProv13sPagoAdqINSS").Value +
                                  glbSnapShot("vlProv13sPerdAdqFGTS").Value + glbSnapShot("vlProv13sPerdAdqINSS").Value
                    GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                       CShort(glbSnapShot("Sqcontrato").Value),
                                       CStr(glbSnapShot("dtProvisao").Value),
                                       snpWork("cdVerbaProv13s").Value,
                                       Prov13s)
                    GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                       CShort(glbSnapShot("Sqcontrato").Value),
                                       CStr(glbSnapShot("dtProvisao").Value),
                                       snpWork("cdVerbaProv13sEncargos").Value,
                                       Prov13sFGTS)
                End If

            End If
            ' Progress advances for every row, including rows skipped by the start-date test, so
            ' the bar still ends near 100.
            dblPercentual = dblPercentual + dblProvisao
            If supAmbienteDesktop() = True Then
                Me.pnlPercentual.FloodPercent = dblPercentual
                Me.pnlPercentual.Refresh()
            End If
            glbSnapShot.MoveNext()
        Loop
' Reached by normal loop exit or by the empty-result jump. glbSnapShot must be closed here before
' the second query reuses it.
GravaProvisaoFerias13s:
        glbSnapShot.Close()

        If supAmbienteDesktop() = True Then
            Me.pnlCriticas.Caption = "Aguarde... Gerando Dados da Provisão Férias"
            Me.pnlCriticas.Refresh()
            ' The bar and dblPercentual restart at zero so the second pass shows its own progress
            ' from 0 to 100.
            Me.pnlPercentual.FloodPercent = 0
        End If
        dblPercentual = 0

        ' Same four-way split as the first pass, applied to the PeriodoAquisicaoProvisao columns
        ' and the Fer verba codes.
        Dim ProvFeria As Double = 0
        Dim ProvFeriaFGTS As Double = 0
        Dim RevProvFeria As Double = 0
        Dim RevProvFeriaFGTS As Double = 0

        glbSQL = "Select * from PeriodoAquisicaoProvisao"
        glbSQL = glbSQL & " where dtProvisao between #" & VB6Methods.Format6(Me.mskdtDe.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
        glbSQL = glbSQL & "   and #" & VB6Methods.Format6(Me.mskdtAte.FormattedText, "mm/dd/yyyy", 0, 0) & "# "
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.CONSULTA, glbPlataforma) Then Exit Sub
        ' An empty result goes directly to the final cleanup, again avoiding division by a zero
        ' RecordCount.
        If glbSnapShot.EOF = True Then GoTo Fim_Abre_Relacao_Verbas_Provisao

        ' The increment is recomputed from this query's row count, independently of the first
        ' pass.
        dblProvisao = 100 / glbSnapShot.RecordCount
        Do While glbSnapShot.EOF = False
            ' Mode is read from the option control on every row; both passes use the same setting.
            If Me.optProvisaoMes.Value = True Then
                ProvFeria = 0
                ProvFeriaFGTS = 0
                RevProvFeria = 0
                RevProvFeriaFGTS = 0
                ' Negative monthly or adjustment values become positive reversals, and
                ' non-negative ones become provision, exactly as in the first pass.
                If glbSnapShot("vlProvFerMes").Value < 0 Then
                    RevProvFeria = RevProvFeria + (glbSnapShot("vlProvFerMes").Value * -1)
                Else
                    ProvFeria = ProvFeria + glbSnapShot("vlProvFerMes").Value
                End If
                If glbSnapShot("vlProvFerMesFGTS").Value < 0 Then
                    RevProvFeriaFGTS = RevProvFeriaFGTS + (glbSnapShot("vlProvFerMesFGTS").Value * -1)
                Else
                    ProvFeriaFGTS = ProvFeriaFGTS + glbSnapShot("vlProvFerMesFGTS").Value
                End If
                If glbSnapShot("vlProvFerMesINSS").Value < 0 Then
                    RevProvFeriaFGTS = RevProvFeriaFGTS + (glbSnapShot("vlProvFerMesINSS").Value * -1)
                Else
                    ProvFeriaFGTS = ProvFeriaFGTS + glbSnapShot("vlProvFerMesINSS").Value
                End If
                If glbSnapShot("vlAjusteProvFer").Value < 0 Then
                    RevProvFeria = RevProvFeria + (glbSnapShot("vlAjusteProvFer").Value * -1)
                Else
                    ProvFeria = ProvFeria + glbSnapShot("vlAjusteProvFer").Value
                End If
                If glbSnapShot("vlAjusteProvFerFGTS").Value < 0 Then
                    RevProvFeriaFGTS = RevProvFeriaFGTS + (glbSnapShot("vlAjusteProvFerFGTS").Value * -1)
                Else
                    ProvFeriaFGTS = ProvFeriaFGTS + glbSnapShot("vlAjusteProvFerFGTS").Value
                End If
                If glbSnapShot("vlAjusteProvFerINSS").Value < 0 Then
                    RevProvFeriaFGTS = RevProvFeriaFGTS + (glbSnapShot("vlAjusteProvFerINSS").Value * -1)
                Else
                    ProvFeriaFGTS = ProvFeriaFGTS + glbSnapShot("vlAjusteProvFerINSS").Value
                End If
                ' Paid and lost amounts, including their FGTS and INSS parts, add to reversal only
                ' when positive. Their order here differs from the first pass, but the sums are
                ' the same.
                If glbSnapShot("vlProvFerPagoMes").Value > 0 Then
                    RevProvFeria = RevProvFeria + glbSnapShot("vlProvFerPagoMes").Value
                End If
                If glbSnapShot("vlProvFerPerdMes").Value > 0 Then
                    RevProvFeria = RevProvFeria + glbSnapShot("vlProvFerPerdMes").Value
                End If
                If glbSnapShot("vlProvFerPagoMesFGTS").Value > 0 Then
                    RevProvFeriaFGTS = RevProvFeriaFGTS + glbSnapShot("vlProvFerPagoMesFGTS").Value
                End If
                If glbSnapShot("vlProvFerPerdMesFGTS").Value > 0 Then
                    RevProvFeriaFGTS = RevProvFeriaFGTS + glbSnapShot("vlProvFerPerdMesFGTS").Value
                End If
                If glbSnapShot("vlProvFerPagoMesINSS").Value > 0 Then
                    RevProvFeriaFGTS = RevProvFeriaFGTS + glbSnapShot("vlProvFerPagoMesINSS").Value
                End If
                If glbSnapShot("vlProvFerPerdMesINSS").Value > 0 Then
                    RevProvFeriaFGTS = RevProvFeriaFGTS + glbSnapShot("vlProvFerPerdMesINSS").Value
                End If
                ' Four entries per row using the Fer verba codes, with the same key fields as the
                ' first pass.
                GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                   CShort(glbSnapShot("Sqcontrato").Value),
                                   CStr(glbSnapShot("dtProvisao").Value),
                                   snpWork("cdVerbaProvFer").Value,
                                   ProvFeria)
                GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                   CShort(glbSnapShot("Sqcontrato").Value),
                                   CStr(glbSnapShot("dtProvisao").Value),
                                   snpWork("cdVerbaProvFerEncargos").Value,
                                   ProvFeriaFGTS)
                GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                   CShort(glbSnapShot("Sqcontrato").Value),
                                   CStr(glbSnapShot("dtProvisao").Value),
                                   snpWork("cdVerbaReverFer").Value,
                                   RevProvFeria)
                GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                   CShort(glbSnapShot("Sqcontrato").Value),
                                   CStr(glbSnapShot("dtProvisao").Value),
                                   snpWork("cdVerbaReverFerEncargos").Value,
                                   RevProvFeriaFGTS)
            Else
                ' The same start-date rule as the first pass applies: only rows on
                ' dtInicioProvisao post acquired totals, and no reversal verbas are written.
                If glbSnapShot("dtProvisao").Value = snpWork("dtInicioProvisao").Value Then
                    ' Acquired, paid and lost vacation amounts add directly with their signs, so a
                    ' negative column reduces the posted total.
                    ProvFeria = glbSnapShot("vlProvFerAdq").Value + glbSnapShot("vlProvFerPagoAdq").Value + glbSnapShot("vlProvFerPerdAdq").Value
                    ProvFeriaFGTS = glbSnapShot("vlProvFerAdqFGTS").Value + glbSnapShot("vlProvFerAdqINSS").Value +
                                    glbSnapShot("vlProvFerPagoAdqFGTS").Value + glbSnapShot("vlProvFerPagoAdqINSS").Value +
                                    glbSnapShot("vlProvFerPerdAdqFGTS").Value + glbSnapShot("vlProvFerPerdAdqINSS").Value
                    GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                       CShort(glbSnapShot("Sqcontrato").Value),
                                       CStr(glbSnapShot("dtProvisao").Value),
                                       snpWork("cdVerbaProvFer").Value,
                                       ProvFeria)
                    GravaProvisaoFicha(CInt(glbSnapShot("cdMatricula").Value),
                                       CShort(glbSnapShot("Sqcontrato").Value),
                                       CStr(glbSnapShot("dtProvisao").Value),
                                       snpWork("cdVerbaProvFerEncargos").Value,
                                       ProvFeriaFGTS)
                End If

            End If
            dblPercentual = dblPercentual + dblProvisao
            If supAmbienteDesktop() = True Then
                Me.pnlPercentual.FloodPercent = dblPercentual
                Me.pnlPercentual.Refresh()
            End If
            glbSnapShot.MoveNext()

        Loop
' Reached by loop exit or by the empty-result jump. Both snapshots close here, and snpWork closes
' last because both passes read verba codes from it.
Fim_Abre_Relacao_Verbas_Provisao:
        glbSnapShot.Close()

        snpWork.Close()

        dblPercentual = 0

        ' The bar and caption are cleared on desktop so no leftover progress text remains after
        ' the method finishes.
        If supAmbienteDesktop() = True Then
            Me.pnlPercentual.FloodPercent = 0
            Me.pnlCriticas.Caption = ""
            Me.pnlCriticas.Refresh()
        End If
    End Sub

End Class
