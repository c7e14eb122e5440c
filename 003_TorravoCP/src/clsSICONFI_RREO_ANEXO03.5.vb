' Writes the detailed (analytic) block of the RREO Annex 03 spreadsheet and builds one SQL
' fragment used by queries elsewhere in the class. ListaAnaliticaXLS walks the snfAnalitica
' recordset one account at a time. For each account it writes a label, then calls
' MontaLinhaAnaliticaXLS to lay out up to twelve monthly cells in date order. CompletaLinhaXLS
' pads any months that have no data, and the caller then writes the last month, the line total and
' the forecast. Every pass shares class-level state (glfLinhaXLS, glfPosicao, glfControle,
' glfVlCalculo, glfTotalLinha, glfVlPrevisao, glfVlOutros), so the subs must run in this nesting
' order. glfChkMilharesValue = 1 gives one 17-column row; any other value splits the months over
' two 11-column rows.
Imports System.Linq
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary

Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.CP.Aplicacao
Imports GARMETIX.Financeira.Aplicacao


Partial Public Class clsSICONFI_RREO_ANEXO03



    ' Recordset

    '
    '****************************************************************
    '*  Funcao: funDeducaoFundebExercicioAnterior()
    '*
    '*  Finalidade: Monta instrucao de pesquisa para totalizar as
    '*              parcelas de Deducao do Fundeb
    '*
    '*              Parametros de entrada:
    '*                Nenhum
    '*
    '****************************************************************
    '*
    private Function funDeducaoFundebExercicioAnterior() as string

        ' Builds a correlated scalar subquery that sums vlRealizado from RelLRFRCLDeducao for the
        ' same month, year and revenue nature as the current outer row.
        funDeducaoFundebExercicioAnterior = ""
        ' COALESCE turns an empty match into 0, so the outer query gets a number instead of NULL
        ' when no deduction exists.
        funDeducaoFundebExercicioAnterior =         "SELECT COALESCE(SUM(RelLRFRCLDeducao.vlRealizado),0) "
        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " FROM RelLRFRCLDeducao "
        ' RelLRFBalancoOrcamentario is not in this FROM clause, so the string only works when
        ' embedded in a query whose FROM provides that table.
        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " WHERE RelLRFRCLDeducao.dtMes = RelLRFBalancoOrcamentario.dtMes "
        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " AND RelLRFRCLDeducao.dtAno = RelLRFBalancoOrcamentario.dtAno "
        funDeducaoFundebExercicioAnterior = funDeducaoFundebExercicioAnterior & " AND RelLRFRCLDeducao.idNaturezaReceita = RelLRFBalancoOrcamentario.idNaturezaReceita"

    End Function


    '
    '****************************************************************
    '*  Funcao: ListaAnaliticaXLS
    '*
    '*  Finalidade: Lista as informações do campo Analítico do relatório
    '*              do RREO - Anexo 03 no XLS
    '*
    '*              Parametros de entrada:
    '*
    '****************************************************************
    '*
    Private Sub ListaAnaliticaXLS()

        'Loop para pegar as informações da receita Analítica
        While snfAnalitica.EOF = False

            ' Each pass handles one account. MontaLinhaAnaliticaXLS leaves the cursor on that
            ' account's last row, so the MoveNext at the bottom lands on the next account or on
            ' EOF.
            glfCdConta = snfAnalitica("cdConta").Value
            ' The window starts one month after glfDtMes. For example, glfDtMes = 6 gives month 7
            ' of the year before glbDtMovimento, and glfDtMes = 12 gives month 1 of the same year,
            ' so the twelfth slot is always glfDtMes.
            glfMes = IIf(glfDtMes = 12, 1, glfDtMes + 1)
            glfAno = IIf(glfDtMes = 12, Year(VariaveisGlobais.glbDtMovimento), Year(VariaveisGlobais.glbDtMovimento) - 1)
            glfContador = 1

            ' A label is written in column 3 only for Nivel1 = 1 with Nivel2 = 1 or 7 and the
            ' listed cdConta values. Other combinations leave column 3 empty.
            If snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 1 Then

                Select Case snfAnalitica("cdConta").Value

                    Case 1
                        ' With glfGeracaoRelatorio True the descriptive name is written; otherwise
                        ' a numeric code string is written in its place.
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "IPTU", "10"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                    Case 2
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "ISS", "20"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                    Case 3
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "ITBI", "30"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                    Case 4
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "IRRF", "40"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                End Select

            ElseIf snfReceita("Nivel1").Value = 1 And snfReceita("Nivel2").Value = 7 Then

                Select Case snfAnalitica("cdConta").Value
                
                    Case 1
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "Cota-Parte do FPM", "60"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                    Case 2
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "Cota-Parte do ICMS", "70"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                    Case 3
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "Cota-Parte do IPVA", "80"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)
                    
                    Case 4
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "Cota-Parte do ITR", "90"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                    Case 5
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "Transferências da LC 87/1996", "100"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                    Case 6
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "Transferências da LC 61/1989", "110"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                    Case 7
                        Call subXLSImprimeCelula(IIf(glfGeracaoRelatorio = True, "Transferências do FUNDEB", "120"), glfLinhaXLS, 3, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

                End Select

            End If

            ' On return, glfVlCalculo holds the still-unprinted value of the last month reached,
            ' or 0 if CompletaLinhaXLS already padded and printed it.
            Call MontaLinhaAnaliticaXLS()

            ' Writes the twelfth month cell. glfPosicao points to it after the monthly loop, for
            ' example column 15 in the single-row layout.
            Call subXLSImprimeCelula( Decimal.Divide(glfVlCalculo , glfMilhares), glfLinhaXLS, glfPosicao, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                
            glfTotalLinha += glfVlCalculo
            ' Slot 13 of glfVlOutros takes the whole row total, after slots 1 to 12 were reduced
            ' month by month inside MontaLinhaAnaliticaXLS.
            glfVlOutros(13) -= glfTotalLinha
            
            glfPosicao +=  1
            ' The line total goes right after the last month: column 16 in the single-row layout,
            ' column 10 on the second row of the split layout.
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalLinha , glfMilhares), glfLinhaXLS, glfPosicao, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
        
            glfPosicao +=  1
            ' The forecast goes in the final column, 17 or 11. Slot 14 of glfVlOutros is reduced
            ' by the same amount.
            Call subXLSImprimeCelula( Decimal.Divide(glfVlPrevisao , glfMilhares), glfLinhaXLS, glfPosicao, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            glfVlOutros(14) -= glfVlPrevisao
            
            Call subXLSPulaLinha(1 , glfLinhaXLS)
            ' Borders the row just finished. Its width follows the layout: 17 columns in one row,
            ' or 11 columns in the split layout.
            Call subXLSPoeBordas(glfLinhaXLS-1 , 3 , glfLinhaXLS-1 , IIf(glfChkMilharesValue = 1 , 17 , 11), 0, 0, 0, 1, -4138, 0, 0, 0)

            glfVlPrevisao = 0

            ' This MoveNext depends on MontaLinhaAnaliticaXLS having stepped back onto the
            ' account's last row. Without that step back, the first row of the next account would
            ' be skipped.
            snfAnalitica.MoveNext

        End While

    End Sub

    '
    '****************************************************************
    '*  Funcao: MontaLinhaAnaliticaXLS
    '*
    '*  Finalidade: Monta as linhas do Campo Analítico do relatório do
    '*              RREO - Anexo 03 no XLS
    '*
    '*              Parametros de entrada:
    '*
    '****************************************************************
    '*
    Private Sub MontaLinhaAnaliticaXLS()

        ' Resets the per-row state. glfControle is the month slot from 1 to 12 and indexes
        ' glfVlOutros, glfContador counts cells on the current sheet row, and glfPosicao = 4 is
        ' the first month column.
        glfContador = 1
        glfControle = 1
        glfTotalLinha = 0
        glfPosicao = 4
        glfVlCalculo = 0
        glfVlPrevisao = 0

        'Loop para a montagem de cada linha do campo Analítico
        While snfAnalitica.EOF = False

            If glfCdConta = snfAnalitica("cdConta").Value Then

                If glfChkMilharesValue <> 1 Then

                    If glfGeracaoRelatorio = True Then
                        ' In the split layout, once six month cells are written (glfContador = 7),
                        ' the row is closed and bordered, and writing continues at column 4 of the
                        ' next row.
                        If glfContador = 7 Then

                            Call subXLSPulaLinha(1 , glfLinhaXLS)
                            Call subXLSPoeBordas(glfLinhaXLS-1 , 3 , glfLinhaXLS-1 , 11, 0, 0, 0, 1, -4138, 0, 0, 0)
                            glfContador = 1
                            glfPosicao = 4

                        End If

                    End If

                End If

                ' Rows for the expected month and year are summed, so several rows for one month
                ' add into a single cell.
                If snfAnalitica("dtMes").Value = glfMes And snfAnalitica("dtAno").Value = glfAno Then

                    glfVlCalculo += snfAnalitica("vlArrecadada").Value

                    glfVlPrevisao += snfAnalitica("vlPrevisto").Value

                Else

                    ' A row from a later month closes the current slot: its value is printed,
                    ' deducted from glfVlOutros, added to the line total, and both counters
                    ' advance. A month with no rows therefore still gets a cell holding 0.
                    Call subXLSImprimeCelula( Decimal.Divide(glfVlCalculo , glfMilhares), glfLinhaXLS, glfPosicao, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    glfVlOutros(glfControle) -= glfVlCalculo
                    glfPosicao += 1
                    glfTotalLinha += glfVlCalculo
                    glfVlCalculo = 0
                    glfContador += 1
                    glfControle += 1

                    If glfMes = 12 Then

                        ' Moving past December rolls the expected month to January and adds one to
                        ' the year, which keeps a twelve-month window that crosses a year boundary
                        ' in step.
                        glfMes = 1
                        glfAno += 1

                    Else
                        glfMes +=  1
                    End If

                    ' Steps back so that the MoveNext below returns to the same row, which is then
                    ' tested again against the next expected month.
                    snfAnalitica.MovePrevious

                End If

            End If

            snfAnalitica.MoveNext

            If snfAnalitica.EOF = False Then
                ' The next row belongs to another account, so this account's row ends. The last
                ' month's pending value is deducted here but printed later.
                If glfCdConta <> snfAnalitica("cdConta").Value Then

                    glfVlOutros(glfControle) -= glfVlCalculo
                    snfAnalitica.MovePrevious

                    If glfControle < 12 Then
                        ' Months after the last one that had data are filled in only when fewer
                        ' than twelve slots have been reached.
                        Call CompletaLinhaXLS()
                    End If

                    Exit While

                End If

            Else

                ' At EOF the same closing steps run. The MovePrevious after them leaves the cursor
                ' on a valid row so the caller's MoveNext ends its loop.
                glfVlOutros(glfControle) -= glfVlCalculo

                If glfControle < 12 Then
                    Call CompletaLinhaXLS()
                End If

                snfAnalitica.MovePrevious

                Exit While

            End If

        End While

    End Sub

    '
    '****************************************************************
    '*  Funcao: CompletaLinhaXLS
    '*
    '*  Finalidade: Imprime as informações existentes no campo analítico
    '*              do relatório do RREO - Anexo 03 no arquivo XLS
    '*
    '*              Parametros de entrada:
    '*
    '****************************************************************
    '*
    Private Sub CompletaLinhaXLS()

        ' Prints the pending glfVlCalculo first, then zeros, and stops when glfControle reaches
        ' 12, leaving the twelfth cell for ListaAnaliticaXLS. For example, glfControle = 9 prints
        ' months 9, 10 and 11 in the single-row layout.
        If glfChkMilharesValue = 1 Then

            While glfControle <> 12

                Call subXLSImprimeCelula( Decimal.Divide(glfVlCalculo , glfMilhares), glfLinhaXLS, glfPosicao, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                glfTotalLinha += glfVlCalculo
                glfPosicao += 1
                glfControle += 1
                glfVlCalculo = 0

            End While

        Else

            ' In the split layout, a row that is still on its first half fills slots up to 6, then
            ' moves to a fresh row before the second half.
            If glfControle <= 6 Then

                While glfControle <> 7

                    Call subXLSImprimeCelula( Decimal.Divide(glfVlCalculo , glfMilhares), glfLinhaXLS, glfPosicao, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    Call subXLSPoeBordas(glfLinhaXLS-1 , 3 , glfLinhaXLS-1 , 11, 0, 0, 0, 1, -4138, 0, 0, 0)
                    glfTotalLinha += glfVlCalculo
                    glfPosicao += 1
                    glfControle += 1
                    glfVlCalculo = 0

                End While

                ' Starts the second row at column 4. Months 7 to 11 then land in columns 4 to 8,
                ' leaving column 9 for month 12.
                Call subXLSPulaLinha(1 , glfLinhaXLS)
                Call subXLSPoeBordas(glfLinhaXLS-1 , 3 , glfLinhaXLS-1 , 11, 0, 0, 0, 1, -4138, 0, 0, 0)
                glfPosicao = 4

            End If

            If glfControle <= 12 Then

                ' Fills the remaining slots up to 11 on the current row. With glfControle already
                ' at 12 the loop does not run.
                While glfControle <> 12

                    Call subXLSImprimeCelula( Decimal.Divide(glfVlCalculo , glfMilhares), glfLinhaXLS, glfPosicao, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
                    glfTotalLinha += glfVlCalculo
                    glfPosicao += 1
                    glfControle += 1
                    glfVlCalculo = 0

                End While

            End If

        End If

    End Sub

    '
    '****************************************************************
    '*  Funcao: ImprimeTotalDeducaoXLS
    '*
    '*  Finalidade: Imprime no XLS o total das Deduções
    '*
    '*              Parametros de entrada:
    '*
    '****************************************************************
    '*
    Private Sub ImprimeTotalDeducaoXLS()

        ' Writes the deduction totals row. glfTotalDeducao(1) to (12) follow the monthly columns,
        ' and (13) and (14) take the total and forecast columns used by the analytic rows.
        Call subXLSImprimeCelula("DEDUÇÕES (II)", glfLinhaXLS, 1, "E", 6, 0, "", 0, 0, "", 0, "", False, 0)

        If glfChkMilharesValue = 1 Then

            ' In the single-row layout, index n goes to column n + 3, so indexes 1 to 14 fill
            ' columns 4 to 17.
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(1) , glfMilhares), glfLinhaXLS, 4, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(2) , glfMilhares), glfLinhaXLS, 5, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(3) , glfMilhares), glfLinhaXLS, 6, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(4) , glfMilhares), glfLinhaXLS, 7, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(5) , glfMilhares), glfLinhaXLS, 8, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(6) , glfMilhares), glfLinhaXLS, 9, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(7) , glfMilhares), glfLinhaXLS, 10, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(8) , glfMilhares), glfLinhaXLS, 11, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(9) , glfMilhares), glfLinhaXLS, 12, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(10) , glfMilhares), glfLinhaXLS, 13, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(11) , glfMilhares), glfLinhaXLS, 14, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(12) , glfMilhares), glfLinhaXLS, 15, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(13) , glfMilhares), glfLinhaXLS, 16, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(14) , glfMilhares), glfLinhaXLS, 17, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSPulaLinha(1 , glfLinhaXLS)
            Call subXLSPoeBordas(glfLinhaXLS-1 , 3 , glfLinhaXLS-1 , 17, 0, 0, 0, 1, -4138, 0, 0, 0)

        Else

            ' In the split layout, indexes 1 to 6 go to columns 4 to 9 on the first row, and
            ' indexes 7 to 14 go to columns 4 to 11 on the second row.
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(1) , glfMilhares), glfLinhaXLS, 4, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(2) , glfMilhares), glfLinhaXLS, 5, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(3) , glfMilhares), glfLinhaXLS, 6, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(4) , glfMilhares), glfLinhaXLS, 7, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(5) , glfMilhares), glfLinhaXLS, 8, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(6) , glfMilhares), glfLinhaXLS, 9, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSPulaLinha(1 , glfLinhaXLS)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(7) , glfMilhares), glfLinhaXLS, 4, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(8) , glfMilhares), glfLinhaXLS, 5, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(9) , glfMilhares), glfLinhaXLS, 6, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(10) , glfMilhares), glfLinhaXLS, 7, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(11) , glfMilhares), glfLinhaXLS, 8, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(12) , glfMilhares), glfLinhaXLS, 9, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(13) , glfMilhares), glfLinhaXLS, 10, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)
            Call subXLSImprimeCelula( Decimal.Divide(glfTotalDeducao(14) , glfMilhares), glfLinhaXLS, 11, "D", 8, 0, "", 0, 0, "", glfMascaraXLS, "", False, 0)

            Call subXLSPulaLinha(1 , glfLinhaXLS)
            ' The border range starts at glfLinhaXLS-2 so that it covers both rows of the split
            ' layout at once.
            Call subXLSPoeBordas(glfLinhaXLS-2 , 3 , glfLinhaXLS-1 , 11, 0, 0, 0, 1, -4138, 0, 0, 0)

        End If

    End Sub

    '
    '****************************************************************
    '*  Funcao: ObterMes
    '*
    '*  Finalidade: Na data inicial do relatorio pega um mes anterior
    '*              para trás das últimas Informações dos 12 meses
    '*
    '*              Parametros de entrada:
    '*                parDataConsulta - Data que sera feita a consulta
    '*                parNumeroMeses - Quantidade de meses
    '****************************************************************
    '*
    Private Function ObterMes ( _
     ByVal parDataConsulta As Date, _
     ByVal parNumeroMeses As Integer _
        ) As Integer

        ' Returns the month number reached by going back parNumeroMeses months from
        ' parDataConsulta. AddMonths handles the year crossing, so a March date with
        ' parNumeroMeses = 3 returns 12. A negative count moves forward instead.
        Return parDataConsulta.AddMonths(parNumeroMeses * -1).Month

    End Function

End Class
