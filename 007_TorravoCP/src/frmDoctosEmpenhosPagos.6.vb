' Prints the "Folha de Pagamento" report of payroll payment documents for the month typed in
' mskDtMes. Rows come from RJ_DocumentoFolhaPagto or SC_DocumentoFolhaPagto, depending on the
' state, and are ordered by payment date. Each document prints a block with its commitment year,
' number and sub-sequence, the organ/unit code and name found through chained Empenho, Despesa and
' OrgaoUnidade lookups, the reference month, the amounts and the description. Running day, month
' and grand totals print at date breaks and after the last row. The method uses form-level state
' (snpDocumentos, locLinha, the totals, locNrOpcoesEscolhidas). Whenever glbSaltouPagina is set
' after a print, the header is printed again.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SUControls
Imports SULibrary
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary
Imports GARMETIX.Financeira.Utils.Excel

Partial Public Class frmDoctosEmpenhosPagos
	Inherits SUForm
	
    ''' <summary>
    ''' When this is the only report chosen, it opens and finalizes its own output; otherwise it
    ''' appends to a report already in progress, starting on a new page.
    ''' </summary>
    Private Sub ImprimeFolhaPagamento()

        Dim snpNotaEmpenho As DAORecordset
        Dim snpDespesa As DAORecordset
        Dim snpOrgaoUnidade As DAORecordset
        Dim locNomeOrgao As VB6FixedString

        ' Holds the organ/unit name for the current document, 30 characters wide; it is reset for
        ' each row.
        locNomeOrgao = New VB6FixedString(30)
        ' Val turns non-numeric text into 0; the value is used only by FunInicializarRelatorio.
        Dim locGrupoUnidadeGestora As Integer = Val(Me.mskcdUG.Text)

        ' Both branches build the same query on different tables. Val of the month mask means "05"
        ' filters on 5. Consolidated groups skip the unit-manager filter and list every unit.
        If glbUFPrefeitura = "RJ" Then
            glbSQL = "SELECT RJ_DocumentoFolhaPagto.* FROM RJ_DocumentoFolhaPagto"
            glbSQL = glbSQL + " WHERE dtMesMovimento = " & Val(Me.mskDtMes.Text)
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND RJ_DocumentoFolhaPagto.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY dtPagamento"
        Else
            glbSQL = "SELECT SC_DocumentoFolhaPagto.* FROM SC_DocumentoFolhaPagto"
            glbSQL = glbSQL + " WHERE dtMesMovimento = " & Val(Me.mskDtMes.Text)
            If Not clsGrupoUnidadeGestora.Consolidado Then
                glbSQL = glbSQL & " AND SC_DocumentoFolhaPagto.cdUnidadeGestora IN " & clsGrupoUnidadeGestora.inGrupoUnidadeGestora
            End If
            glbSQL = glbSQL & " ORDER BY dtPagamento"
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseTC, glbDataBaseTCODBC, TipoRecordset.ddOpenSnapshot, glbPlataforma, snpDocumentos) Then Exit Sub
        ' An empty month shows the message only when this is the sole report chosen, so a
        ' multi-report run skips it silently.
        If snpDocumentos.EOF Then
            If locNrOpcoesEscolhidas = 1 Then
                supSMsgBox("M1950 - Não existem registros a serem impressos.", 64)
            End If
            snpDocumentos.Close()
            Exit Sub
        End If

        locPeriodo.Value = " "

        locNomeRelatorio = "Folha de Pagamento"

        ' Single report: FunInicializarRelatorio opens the output. Otherwise the existing layout
        ' is rewritten with this title (footer suppressed by "<SR>" when ImprimeRodape is "N"),
        ' and Chr(12) forces a page break before the header.
        If locNrOpcoesEscolhidas = 1 Then
            If Not FunInicializarRelatorio(locGrupoUnidadeGestora) Then
                snpDocumentos.Close()
                Exit Sub
            End If
        Else
            'Verifica se o relatório será impresso com rodapé ou não
            supAlteraLayOutRelatorio(loccdRelatorio, "<@ " & glbnmEstado & "@>" & "<@ " & locExercicio & "@>" & "<@ " & glbnmPrefeitura & "@>" & "<@ " & locNomeRelatorio & "@>" & "<@ " & locPeriodo.Value & "@><MS:00><ME:00><1/6>" & IIf(ConfiguracaoRelatorio.ImprimeRodape = "N", "<SR>", ""))
            locDataPagamento = snpDocumentos("dtPagamento").Value
            supImprimeLinha(Chr(12), "")
            ImprimeCabecalhoFolhaPagto()
        End If

        ' These totals are form-level, so they are zeroed here to drop amounts left from an
        ' earlier run.
        locValorTotalDia = 0
        locValorTotalMes = 0
        locValorTotalGeral = 0
        locValorCompromDia = 0
        locValorCompromMes = 0
        locValorCompromGeral = 0

        ' Seeding the previous day and month from the first row keeps the first record from
        ' triggering a break.
        locDiaAnterior = VB.Day(snpDocumentos("dtPagamento").Value)
        locMesAnterior = VB.Month(snpDocumentos("dtPagamento").Value)
        locAnoAnterior = VB.Year(snpDocumentos("dtPagamento").Value)
        locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value

        Do While Not snpDocumentos.EOF
            locLinha = String6(132, " ")

            ' Cancelling leaves the loop, but the closing totals below are still printed for the
            ' rows already listed.
            If glbRelatorioCancelado Then
                Exit Do
            End If

            locDataPagamento = snpDocumentos("dtPagamento").Value

            If glbSaltouPagina Then
                ImprimeCabecalhoFolhaPagto()
            End If

            ' A break fires when only the day of month changes. For example, rows dated 03 then 04
            ' print the day-3 total before the day-4 row. Layouts before 2001 outside RJ show
            ' total and committed amounts side by side; the others show the total alone. The
            ' separator, a blank line and a starred banner with the new date follow, unless a page
            ' jump already printed the header instead.
            If VB.Day(snpDocumentos("dtPagamento").Value) <> locDiaAnterior Then
                supMontaLinha(locLinha, "Total do Dia: ", 14, "E", 25)
                If VB.Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
                    supMontaLinha(locLinha, Format6(locValorTotalDia, "###,###,###,##0.00", 0, 0), 18, "D", 51)
                    supMontaLinha(locLinha, Format6(locValorCompromDia, "###,###,###,##0.00", 0, 0), 18, "D", 71)
                Else
                    supMontaLinha(locLinha, Format6(locValorTotalDia, "###,###,###,##0.00", 0, 0), 18, "D", 53)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoNotaFiscal()
                End If
                supImprimeLinha(String6(132, "-"), "<N>")

                locLinha = String6(132, " ")
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoFolhaPagto()
                Else
                    supMontaLinha(locLinha, "********  " & snpDocumentos("dtPagamento").Value & "  ********", 40, "E", 1)
                    supImprimeLinha(locLinha, "<N>")
                End If
                locValorTotalDia = 0
                locValorCompromDia = 0
                locDiaAnterior = VB.Day(snpDocumentos("dtPagamento").Value)
                locDataPagamentoAnterior = snpDocumentos("dtPagamento").Value
            End If

            ' The month break prints the month total and resets both day and month accumulators.
            ' The query selects one movement month, so this fires only when payment dates inside
            ' it fall in different calendar months.
            If VB.Month(snpDocumentos("dtPagamento").Value) <> locMesAnterior Then
                supMontaLinha(locLinha, "Total do Mês: ", 14, "E", 25)
                If VB.Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
                    supMontaLinha(locLinha, Format6(locValorTotalMes, "###,###,###,##0.00", 0, 0), 18, "D", 51)
                    supMontaLinha(locLinha, Format6(locValorCompromMes, "###,###,###,##0.00", 0, 0), 18, "D", 71)
                Else
                    supMontaLinha(locLinha, Format6(locValorTotalMes, "###,###,###,##0.00", 0, 0), 18, "D", 53)
                End If
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoFolhaPagto()
                End If

                supImprimeLinha(String6(132, "-"), "<N>")
                locLinha = String6(132, " ")
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoFolhaPagto()
                End If

                locValorTotalDia = 0
                locValorTotalMes = 0
                locValorCompromDia = 0
                locValorCompromMes = 0
                locDiaAnterior = VB.Day(snpDocumentos("dtPagamento").Value)
                locMesAnterior = VB.Month(snpDocumentos("dtPagamento").Value)
            End If

            supMontaLinha(locLinha, snpDocumentos("dtAnoEmpenho").Value, 4, "D", 2)
            supMontaLinha(locLinha, snpDocumentos("nrEmpenho").Value, 6, "E", 9)
            ' The sub-sequence is printed only for sub-commitments, meaning values above zero.
            If snpDocumentos("nrSequenciaSubEmpenho").Value > 0 Then
                supMontaLinha(locLinha, snpDocumentos("nrSequenciaSubEmpenho").Value, 4, "E", 17)
            End If

            ' Cleared first, so a failed lookup below leaves the name line blank for this row.
            locNomeOrgao.Value = ""
            'Tenta localizar a existência da nota de empenho
            glbSQL = "SELECT cdDespesa, cdUnidadeGestora FROM Empenho"
            glbSQL = glbSQL + " WHERE dtAnoEmissao = " & snpDocumentos("dtAnoEmpenho").Value
            glbSQL = glbSQL + " AND nrEmpenho = '" & snpDocumentos("nrEmpenho").Value & "'"
            glbSQL = glbSQL + " AND cdUnidadeGestora = " & snpDocumentos("cdUnidadeGestora").Value

            If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ddOpenSnapshot, glbPlataforma, snpNotaEmpenho) Then Exit Sub
            If Not snpNotaEmpenho.EOF Then

                glbSQL = "SELECT cdOrgao, cdUnidade, cdUnidadeGestora FROM Despesa"
                glbSQL = glbSQL + " WHERE cdDespesa = " & snpNotaEmpenho("cdDespesa").Value
                glbSQL = glbSQL + " AND cdUnidadeGestora = " & snpNotaEmpenho("cdUnidadeGestora").Value
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ddOpenSnapshot, glbPlataforma, snpDespesa) Then Exit Sub
                If Not snpDespesa.EOF Then

                    glbSQL = "SELECT cdOrgao, cdUnidade, dsOrgaoUnidade, cdUnidadeGestora FROM OrgaoUnidade"
                    glbSQL = glbSQL + " WHERE cdOrgao = " & snpDespesa("cdOrgao").Value
                    glbSQL = glbSQL + " AND cdUnidade = " & snpDespesa("cdUnidade").Value
                    ' With unit code 0, the unit-manager filter is omitted, so the organ row can
                    ' match under any unit manager.
                    If snpDespesa("cdUnidade").Value <> 0 Then
                        glbSQL = glbSQL + " AND cdUnidadeGestora = " & snpDespesa("cdUnidadeGestora").Value
                    End If

                    If Not supCreateRecordset(glbSQL, 0, glbDatabaseMvto, glbDatabaseMvtoODBC, TipoRecordset.ddOpenSnapshot, glbPlataforma, snpOrgaoUnidade) Then Exit Sub
                    If Not snpOrgaoUnidade.EOF Then
                        ' The code prints as "00.00", for example organ 2 and unit 5 give "02.05".
                        ' The newer layout places it two positions further right.
                        If VB.Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
                            supMontaLinha(locLinha, Format6(snpOrgaoUnidade("cdOrgao").Value, "00", 0, 0), 2, "D", 22)
                            supMontaLinha(locLinha, ".", 1, "D", 24)
                            supMontaLinha(locLinha, Format6(snpOrgaoUnidade("cdUnidade").Value, "00", 0, 0), 2, "D", 25)
                        Else
                            supMontaLinha(locLinha, Format6(snpOrgaoUnidade("cdOrgao").Value, "00", 0, 0), 2, "D", 24)
                            supMontaLinha(locLinha, ".", 1, "D", 26)
                            supMontaLinha(locLinha, Format6(snpOrgaoUnidade("cdUnidade").Value, "00", 0, 0), 2, "D", 27)
                        End If
                        locNomeOrgao.Value = snpOrgaoUnidade("dsOrgaoUnidade").Value
                    End If
                    ' Lookups close innermost first, so each recordset is closed inside the branch
                    ' that opened it.
                    snpOrgaoUnidade.Close()
                End If
                snpDespesa.Close()
            End If
            snpNotaEmpenho.Close()

            ' The older layout adds the committed amount; the newer one prints the payment date in
            ' that area instead.
            If VB.Year(VariaveisGlobais.glbDtMovimento) < 2001 And glbUFPrefeitura <> "RJ" Then
                supMontaLinha(locLinha, Format6(snpDocumentos("dtMesReferenciaFolha").Value, "00", 0, 0) & "/", 3, "E", 40)
                supMontaLinha(locLinha, snpDocumentos("dtAnoReferenciaFolha").Value, 4, "E", 43)
                supMontaLinha(locLinha, Format6(snpDocumentos("vlTotal").Value, "###,###,###,##0.00", 0, 0), 18, "D", 51)
                supMontaLinha(locLinha, Format6(snpDocumentos("vlComprometido").Value, "###,###,###,##0.00", 0, 0), 18, "D", 71)
            Else
                supMontaLinha(locLinha, Format6(snpDocumentos("dtMesReferenciaFolha").Value, "00", 0, 0) & "/", 3, "E", 42)
                supMontaLinha(locLinha, snpDocumentos("dtAnoReferenciaFolha").Value, 4, "E", 45)
                supMontaLinha(locLinha, Format6(snpDocumentos("vlTotal").Value, "###,###,###,##0.00", 0, 0), 18, "D", 53)
                supMontaLinha(locLinha, snpDocumentos("dtPagamento").Value, 10, "D", 79)
            End If

            ' The description is split into 40-character slices. Slice 1–40 goes on this line,
            ' 41–80 on the next line beside the unit name, and 81–120 on a third line only if the
            ' trimmed text exceeds 80. For example, a 95-character description uses three lines.
            supMontaLinha(locLinha, Mid(snpDocumentos("dsFolha").Value, 1, 40), 40, "E", 93)
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalhoFolhaPagto()
            End If

            ' The second line of the block carries the unit name, cut to 30 characters.
            supMontaLinha(locLinha, VB.Left(locNomeOrgao.Value, 30), 30, "E", 24)

            If Len6(RTrim(snpDocumentos("dsFolha").Value)) > 40 Then
                supMontaLinha(locLinha, Mid(snpDocumentos("dsFolha").Value, 41, 40), 40, "E", 93)
            End If
            supImprimeLinha(locLinha, "")

            If glbSaltouPagina Then
                ImprimeCabecalhoFolhaPagto()
            End If

            If Len6(RTrim(snpDocumentos("dsFolha").Value)) > 80 Then
                supMontaLinha(locLinha, Mid(snpDocumentos("dsFolha").Value, 81, 40), 40, "E", 93)
                supImprimeLinha(locLinha, "")
                If glbSaltouPagina Then
                    ImprimeCabecalhoFolhaPagto()
                End If
            End If

            locLinha = String6(132, " ")
            supImprimeLinha(locLinha, "")
            If glbSaltouPagina Then
                ImprimeCabecalhoFolhaPagto()
            End If
            ' After the blank spacer, fewer than 4 remaining lines forces a form feed and header,
            ' so the next record starts on a fresh page.
            If glbLinhasRestantes < 4 Then
                supImprimeLinha(Chr(12), "")
                ImprimeCabecalhoFolhaPagto()
            End If

            ' Amounts are added after the row is printed. Break totals printed at the top of the
            ' next iteration therefore include this row. Committed amounts accumulate only outside
            ' RJ.
            locValorTotalDia += snpDocumentos("vlTotal").Value
            locValorTotalMes += snpDocumentos("vlTotal").Value
            locValorTotalGeral += snpDocumentos("vlTotal").Value
            If glbUFPrefeitura <> "RJ" Then
                locValorCompromDia += snpDocumentos("vlComprometido").Value
                locValorCompromMes += snpDocumentos("vlComprometido").Value
                locValorCompromGeral += snpDocumentos("vlComprometido").Value
            End If

            snpDocumentos.MoveNext()
        Loop

        ' After the loop, the pending day, month and grand totals are closed. Only vlTotal sums
        ' are printed here, in the newer-layout position.
        supMontaLinha(locLinha, "Total do Dia: ", 14, "D", 25)
        supMontaLinha(locLinha, Format6(locValorTotalDia, "###,###,###,##0.00", 0, 0), 18, "D", 53)
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalhoFolhaPagto()
        End If

        supImprimeLinha(String6(132, "-"), "<N>")
        If glbSaltouPagina Then
            ImprimeCabecalhoFolhaPagto()
        End If

        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalhoFolhaPagto()
        End If

        supMontaLinha(locLinha, "Total do Mês: ", 14, "D", 25)
        supMontaLinha(locLinha, Format6(locValorTotalMes, "###,###,###,##0.00", 0, 0), 18, "D", 53)
        supImprimeLinha(locLinha, "")

        supImprimeLinha(String6(132, "-"), "<N>")
        If glbSaltouPagina Then
            ImprimeCabecalhoNotaFiscal()
        End If

        locLinha = String6(132, " ")
        supImprimeLinha(locLinha, "")
        If glbSaltouPagina Then
            ImprimeCabecalhoFolhaPagto()
        End If

        supMontaLinha(locLinha, "Total Geral:  ", 14, "D", 25)
        supMontaLinha(locLinha, Format6(locValorTotalGeral, "###,###,###,##0.00", 0, 0), 18, "D", 53)
        supImprimeLinha(locLinha, "")

        ' In a multi-report run, a form feed separates this report from the next one.
        If locNrOpcoesEscolhidas > 1 Then
            supImprimeLinha(Chr(12), "")
        End If

        snpDocumentos.Close()

        ' Only a report that opened its own output adds the closing comment and footer and
        ' finalizes it.
        If locNrOpcoesEscolhidas = 1 Then
            ImprimeComentarioFinal()
            ImprimeRodapeRelatorioRel()
            supFinalizaRelatorio(Nothing)
        End If

    End Sub

End Class
