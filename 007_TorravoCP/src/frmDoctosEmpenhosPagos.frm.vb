' Prints the "Bilhete de Passagem" report of tickets paid in the chosen period, either as a
' standalone report or appended to a multi-report print job. Records come from a state-specific
' ticket table sorted by payment date, and a control-break loop over them prints day and month
' totals. Each ticket takes a four-line block. Its third line carries an órgão.unidade code found
' through a chain of lookups from Empenho to Despesa to OrgaoUnidade. Page breaks are detected
' through glbSaltouPagina after every printed line and answered by reprinting the column header.
Imports VB = Microsoft.VisualBasic
Imports VB6 = VBLibrary.VB6Methods
Imports VB6V = VBLibrary.VB6VariantMethods
Imports VBLibrary
Imports Torravo.SC
Imports Torravo.PL
Imports System.Math
Partial Public Class frmDoctosEmpenhosPagos
    Inherits SUControls.SUForm

    Private Sub ImprimeBilhetePassagem()

        Dim devSaldoInicialUG As Decimal
        Dim devSaldoInicialOU As Decimal
        Dim devSaldoInicialContaContabil As Decimal
        Dim linGrupoRedutor, lin, i As Integer
        Dim linGrupoUnidadeGestora As String
        Dim snpEmpenho, snpDespesa, snpOrgaoUnidade As DAORecordset
        Dim DiaAnterior, MesAnterior As Short
        Dim TotalDiaTRC, TotalMesTRC, AcumuladoTRC As Decimal
        Dim TotalDiaCompr, TotalMesCompr, AcumuladoCompr As Decimal
        Dim intUnidade As Integer

        ' Val turns a blank or non-numeric field into 0; the value is only used to initialise the
        ' report in standalone mode.
        intUnidade = Val(mskcdUG.Text)

        ' Both branches build the same query and differ only in the table name. The ORDER BY
        ' starting with dtPagamento is required, because the loop below detects day and month
        ' breaks by comparing each record with the previous one.
        If glbUFPrefeitura = "RJ" Then
            glbSQL = "SELECT RJ_DocumentoBilhete.* FROM RJ_DocumentoBilhete"
            glbSQL = glbSQL & " WHERE " & "dtMesMovimento" & " = " & Val(Me.mskDtMes.Text)
            ' locdtInicial and locdtFinal are placed between # delimiters, the Jet/Access
            ' date-literal syntax, so they must already be in a form that syntax accepts.
            glbSQL = glbSQL & " AND " & "dtPagamento" & " BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
            ' A consolidated group reads every management unit, so the IN filter is added only for
            ' a non-consolidated group.
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND RJ_DocumentoBilhete.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrBilhete "
        Else
            glbSQL = "SELECT SC_DocumentoBilhete.* FROM SC_DocumentoBilhete"
            glbSQL = glbSQL & " WHERE " & "dtMesMovimento" & " = " & Val(Me.mskDtMes.Text)
            glbSQL = glbSQL & " AND " & "dtPagamento" & " BETWEEN #" & locdtInicial & "# AND #" & locdtFinal & "#"
            If clsGrupoUnidadeGestora.Consolidado = False Then
                glbSQL = glbSQL & " AND SC_DocumentoBilhete.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY dtPagamento, dtAnoEmpenho, nrEmpenho, nrSequenciaSubempenho, nrBilhete"
        End If

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpDocumentos) Then Exit Sub
        If snpDocumentos.EOF Then

            ' When several reports are printed together, an empty result is skipped silently and
            ' the other reports continue.
            If locNrOpcoesEscolhidas = 1 Then supSMsgBox("M1950 - Não existem registros a serem impressos.", 64)
            snpDocumentos.Close()
            Exit Sub

        End If

        locNomeRelatorio = "Bilhete de Passagem"

        ' In standalone mode the report is initialised here. Otherwise the shared print job gets
        ' this report's header tags, then a form feed (character 12) and the column header.
        If locNrOpcoesEscolhidas = 1 Then

            If Not FunInicializarRelatorio(intUnidade) Then
                snpDocumentos.Close()
                Exit Sub
            End If

        Else

            modSUPRINT.supAlteraLayOutRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@><@ " & locExercicio & "@><@ " & glbnmPrefeitura & "@><@ " & locNomeRelatorio & "@><@ " & locPeriodo.Value & "@><MS:00><ME:00><1/6>" & If(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""))

            locDataPagamento = snpDocumentos("dtPagamento").Value
            Call supImprimeLinha(VB6V.Chr6(12S), "")
            Call ImprimeCabecalhoBilhetes()

        End If

        TotalDiaTRC = 0 : TotalMesTRC = 0 : AcumuladoTRC = 0
        TotalDiaCompr = 0 : TotalMesCompr = 0 : AcumuladoCompr = 0

        ' The break trackers are seeded from the first record, so no day total or date banner is
        ' printed before the first ticket.
        locDiaAnterior = VB.Day(snpDocumentos("dtPagamento").Value)
        locMesAnterior = VB.Month(snpDocumentos("dtPagamento").Value)
        locAnoAnterior = VB.Year(snpDocumentos("dtPagamento").Value)
        locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value

        While Not snpDocumentos.EOF

            locLinha = VB6.String6(132, " ")

            ' A cancelled print leaves the loop early, but the closing day, month and grand totals
            ' below are still printed.
            If modSUPRINT.glbRelatorioCancelado = True Then Exit While

            locDataPagamento = snpDocumentos("dtPagamento").Value

            ' This header prints before any pending day total. If the current record starts a new
            ' day, locDataPagamento is briefly set to the previous day's date while the header
            ' prints, then restored to the current record's date.
            If glbSaltouPagina Then

                If VB.Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then

                    locDataPagamento = locDataPagamentoAnterior

                End If

                ImprimeCabecalhoBilhetes()

                locDataPagamento = snpDocumentos("dtPagamento").Value

            End If

            ' A year change zeroes both trackers, which forces both a day break and a month break
            ' even when the day and month numbers happen to match the previous record.
            If locAnoAnterior <> VB.Year(snpDocumentos("dtPagamento").Value) Then
                locDiaAnterior = 0 : locMesAnterior = 0

            End If

            ' The totals here do not yet include the current record, because amounts are added
            ' only after its block is printed. For example, tickets on 05/03, 05/03 and then 07/03
            ' print a day total of the two 05/03 values before the 07/03 banner.
            If VB.Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then

                supMontaLinha(locLinha, "Total do Dia:      ", 19, "E", 40)
                supMontaLinha(locLinha, "Bilhetes: ", 10, "D", 63)
                supMontaLinha(locLinha, VB6.Format6(TotalDiaTRC, "###,###,###,##0.00"), 18, "D", 74)
                ' The "Comprometidos" column is printed only when glbDtMovimento's year is before
                ' 2001 and the state is not "RJ". The same rule is used for every total line in
                ' this method.
                If VB.Year(glbDtMovimento) < 2001 And Not glbUFPrefeitura = "RJ" Then
                    supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
                    supMontaLinha(locLinha, VB6.Format6(TotalDiaCompr, "###,###,###,##0.00"), 18, "D", 113)
                End If
                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

                Call supImprimeLinha(VB6.String6(132, "-"), "<N>")

                locLinha = VB6.String6(132, " ")

                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

                supMontaLinha(locLinha, "********  " & snpDocumentos("dtPagamento").Value & "  ********", 40, "E", 1)

                supImprimeLinha(locLinha, "<N>")

                TotalDiaTRC = 0
                TotalDiaCompr = 0

                locDiaAnterior = VB.Day(snpDocumentos("dtPagamento").Value)
                locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value

            End If

            ' This is checked after the day break. A move from 30/03 to 02/04 first prints the
            ' 30/03 day total and the 02/04 banner, then the March month total. Both day and month
            ' accumulators are reset here, but the grand totals are not.
            If VB.Month(snpDocumentos("dtPagamento").Value) <> locMesAnterior Then

                supMontaLinha(locLinha, "Total do Mês:      ", 19, "E", 40)
                supMontaLinha(locLinha, "Bilhetes: ", 10, "D", 63)
                supMontaLinha(locLinha, VB6.Format6(TotalMesTRC, "###,###,###,##0.00"), 18, "D", 74)
                If VB.Year(glbDtMovimento) < 2001 And Not glbUFPrefeitura = "RJ" Then
                    supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
                    supMontaLinha(locLinha, VB6.Format6(TotalMesCompr, "###,###,###,##0.00"), 18, "D", 113)
                End If
                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

                supImprimeLinha(VB6.String6(132, "-"), "<N>")

                locLinha = VB6.String6(132, " ")

                supImprimeLinha(locLinha, "")

                If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

                TotalDiaTRC = 0 : TotalMesTRC = 0
                TotalDiaCompr = 0 : TotalMesCompr = 0

                locDiaAnterior = VB.Day(snpDocumentos("dtPagamento").Value)
                locMesAnterior = VB.Month(snpDocumentos("dtPagamento").Value)

            End If

            ''''''''''''''''''''''
            '-REGISTROS DO DIA:-'
            ''''''''''''''''''''''

            supMontaLinha(locLinha, snpDocumentos("dtAnoEmpenho").Value, 4, "D", 1)
            supMontaLinha(locLinha, snpDocumentos("nrBilhete").Value, 15, "E", 12)
            supMontaLinha(locLinha, VB.Left(snpDocumentos("nmRazaoSocial").Value, 28), 28, "E", 28)
            ' The mask formats a 14-digit number such as 12345678000195 as 12.345.678/0001-95.
            supMontaLinha(locLinha, VB6.Format6(snpDocumentos("nrCGCCPF").Value, "00\.000\.000/0000-00"), 18, "E", 57)
            supMontaLinha(locLinha, snpDocumentos("dtEmissaoBilhete").Value, 10, "E", 82)
            ' dsMotivo is spread over the block's three lines in 40-character slices: characters
            ' 1–40 here, 41–80 on the second line and 81–120 on the third. A 95-character motive
            ' fills 1–40, 41–80 and 81–95, and anything past character 120 is not printed.
            supMontaLinha(locLinha, Mid(snpDocumentos("dsMotivo").Value, 1, 40), 40, "E", 93)
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

            supMontaLinha(locLinha, snpDocumentos("nrEmpenho").Value, 6, "E", 1)

            ' The sub-commitment sequence is shown only when it is positive, so a zero leaves the
            ' column blank.
            If snpDocumentos("nrSequenciaSubEmpenho").Value > 0 Then
                supMontaLinha(locLinha, snpDocumentos("nrSequenciaSubEmpenho").Value, 4, "E", 8)
            End If

            supMontaLinha(locLinha, snpDocumentos("NrMatricula").Value, 10, "E", 12)
            supMontaLinha(locLinha, VB.Left(snpDocumentos("nmFuncionario").Value, 28), 30, "E", 28)
            supMontaLinha(locLinha, snpDocumentos("dtSaida").Value, 10, "D", 57)
            supMontaLinha(locLinha, VB6.Format6(snpDocumentos("hsSaida").Value, "00:00"), 5, "D", 68)
            supMontaLinha(locLinha, VB6.Format6(snpDocumentos("vlTotal").Value, "###,###,###,##0.00"), 18, "D", 74)

            If VB6.Len6(RTrim(snpDocumentos("dsMotivo").Value)) > 40 Then
                supMontaLinha(locLinha, Mid(snpDocumentos("dsMotivo").Value, 41, 40), 40, "E", 93)
            End If

            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

            ' This lookup chain fills the órgão.unidade code on the block's third line. If any
            ' query cannot be created, the whole report stops at once. If any step finds no row,
            ' the code is left blank and printing continues.
            glbSQL = "SELECT cdDespesa, cdUnidadeGestora FROM Empenho"
            glbSQL = glbSQL & " WHERE " & "dtAnoEmissao" & " = " & snpDocumentos("dtAnoEmpenho").Value
            glbSQL = glbSQL & " AND " & "nrEmpenho" & " = '" & snpDocumentos("nrEmpenho").Value & "'"
            glbSQL = glbSQL & " AND " & "cdUnidadeGestora" & " = " & snpDocumentos("cdUnidadeGestora").Value

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpEmpenho) Then Exit Sub

            If Not snpEmpenho.EOF Then

                glbSQL = "SELECT cdOrgao, cdUnidade, cdUnidadeGestora FROM Despesa"
                glbSQL = glbSQL & " WHERE " & "cdDespesa" & " = " & snpEmpenho("cdDespesa").Value
                glbSQL = glbSQL & " AND " & "cdUnidadeGestora" & " = " & snpEmpenho("cdUnidadeGestora").Value

                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpDespesa) Then Exit Sub

                If Not snpDespesa.EOF Then

                    glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade, cdUnidadeGestora FROM OrgaoUnidade"
                    glbSQL = glbSQL & " WHERE " & "cdOrgao" & " = " & snpDespesa("cdOrgao").Value
                    glbSQL = glbSQL & " AND " & "cdUnidade" & " = " & snpDespesa("cdUnidade").Value

                    ' The management-unit filter is applied only when cdUnidade is non-zero, so a
                    ' zero unit matches OrgaoUnidade rows from any management unit.
                    If snpDespesa("cdUnidade").Value <> 0 Then glbSQL = glbSQL & " AND " & "cdUnidadeGestora" & " = " & snpDespesa("cdUnidadeGestora").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.snpSomenteLeitura, glbPlataforma, snpOrgaoUnidade) Then Exit Sub

                    If Not snpOrgaoUnidade.EOF Then

                        ' Órgão 3 and unidade 7 are printed as "03.07" in columns 12 to 16.
                        supMontaLinha(locLinha, VB6.Format6(snpOrgaoUnidade("cdOrgao").Value, "00"), 2, "D", 12)
                        supMontaLinha(locLinha, ".", 1, "D", 14)
                        supMontaLinha(locLinha, VB6.Format6(snpOrgaoUnidade("cdUnidade").Value, "00"), 2, "D", 15)

                    End If

                    snpOrgaoUnidade.Close()

                End If

                snpDespesa.Close()

            End If

            snpEmpenho.Close()

            supMontaLinha(locLinha, snpDocumentos("dsDestino").Value, 25, "E", 28)
            supMontaLinha(locLinha, snpDocumentos("dtChegada").Value, 10, "D", 57)
            supMontaLinha(locLinha, VB6.Format6(snpDocumentos("hsChegada").Value, "00:00"), 5, "D", 68)

            ' The third line shows the committed amount under the same pre-2001, non-"RJ" rule as
            ' the totals; otherwise it shows the payment date instead.
            If VB.Year(glbDtMovimento) < 2001 And Not glbUFPrefeitura = "RJ" Then
                supMontaLinha(locLinha, VB6.Format6(snpDocumentos("vlComprometido").Value, "###,###,###,##0.00"), 18, "D", 74)
            Else
                supMontaLinha(locLinha, snpDocumentos("dtPagamento").Value, 10, "D", 82)
            End If

            If VB6.Len6(RTrim(snpDocumentos("dsMotivo").Value)) > 80 Then
                supMontaLinha(locLinha, Mid(snpDocumentos("dsMotivo").Value, 81, 40), 40, "E", 93)
            End If

            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

            locLinha = VB6.String6(132, " ")

            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

            ' Each ticket uses four printed lines (three data lines and one blank). With fewer
            ' than four lines left, a form feed and a new header keep the next ticket's block from
            ' being split across pages.
            If glbLinhasRestantes < 4 Then

                supImprimeLinha(VB6V.Chr6(12S), "")

                ImprimeCabecalhoBilhetes()

            End If

            TotalDiaTRC += snpDocumentos("vlTotal").Value
            TotalMesTRC += snpDocumentos("vlTotal").Value
            AcumuladoTRC += snpDocumentos("vlTotal").Value

            ' Committed amounts are added up for every state except "RJ", even in years when they
            ' are not printed.
            If glbUFPrefeitura <> "RJ" Then
                TotalDiaCompr += snpDocumentos("vlComprometido").Value
                TotalMesCompr += snpDocumentos("vlComprometido").Value
                AcumuladoCompr += snpDocumentos("vlComprometido").Value
            End If

            snpDocumentos.MoveNext()

        End While

        ' After the loop, the last day and last month totals are printed unconditionally, since no
        ' later record exists to trigger those breaks.
        supMontaLinha(locLinha, "Total do Dia:      ", 19, "E", 40)
        supMontaLinha(locLinha, "Bilhetes: ", 10, "D", 63)
        supMontaLinha(locLinha, VB6.Format6(TotalDiaTRC, "###,###,###,##0.00"), 18, "D", 74)
        If VB.Year(glbDtMovimento) < 2001 And Not glbUFPrefeitura = "RJ" Then
            supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
            supMontaLinha(locLinha, VB6.Format6(TotalDiaCompr, "###,###,###,##0.00"), 18, "D", 113)
        End If
        supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

        supImprimeLinha(VB6.String6(132, "-"), "<N>")

        If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

        locLinha = VB6.String6(132, " ")

        supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

        supMontaLinha(locLinha, "Total do Mês:      ", 19, "E", 40)
        supMontaLinha(locLinha, "Bilhetes: ", 10, "D", 63)
        supMontaLinha(locLinha, VB6.Format6(TotalMesTRC, "###,###,###,##0.00"), 18, "D", 74)
        If VB.Year(glbDtMovimento) < 2001 And Not glbUFPrefeitura = "RJ" Then
            supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
            supMontaLinha(locLinha, VB6.Format6(TotalMesCompr, "###,###,###,##0.00"), 18, "D", 113)
        End If
        supImprimeLinha(locLinha, "")

        supImprimeLinha(VB6.String6(132, "-"), "<N>")
        If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

        locLinha = VB6.String6(132, " ")

        supImprimeLinha(locLinha, "")

        If glbSaltouPagina Then ImprimeCabecalhoBilhetes()

        ' The grand total adds up every printed ticket and is never reset by day, month or year
        ' breaks.
        supMontaLinha(locLinha, "Total Geral:       ", 19, "E", 40)
        supMontaLinha(locLinha, "Bilhetes: ", 10, "D", 63)
        supMontaLinha(locLinha, VB6.Format6(AcumuladoTRC, "###,###,###,##0.00"), 18, "D", 74)
        If VB.Year(glbDtMovimento) < 2001 And Not glbUFPrefeitura = "RJ" Then
            supMontaLinha(locLinha, "Comprometidos: ", 15, "D", 96)
            supMontaLinha(locLinha, VB6.Format6(AcumuladoCompr, "###,###,###,##0.00"), 18, "D", 113)
        End If
        supImprimeLinha(locLinha, "")

        ' In a multi-report job a form feed ends this report so the next one starts on a fresh
        ' page. In standalone mode the closing comment, footer and finalisation are called
        ' instead, after the recordset is closed.
        If locNrOpcoesEscolhidas > 1 Then supImprimeLinha(VB6V.Chr6(12S), "")

        snpDocumentos.Close()

        If locNrOpcoesEscolhidas = 1 Then

            ImprimeComentarioFinal()
            ImprimeRodapeRelatorioRel()
            modSUPRINT.supFinalizaRelatorio()

        End If

    End Sub

End Class
