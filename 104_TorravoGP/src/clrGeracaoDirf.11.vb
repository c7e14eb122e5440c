' Builds a fixed-width text export from the work table DirfAgrupada, whose rows are read in CPF
' and detail order, and writes the lines to file number 1. Consecutive rows are merged into one
' group when they share a nonzero CPF and the same four-character company code inside nmParte2,
' and their thirteen monthly amount columns are added together. Control runs through a single
' loop: the first row opens a group, each matching row adds into it, and each non-matching row
' first writes the open group (up to three lines) and then reopens the group from its own values.
' After the loop, a second copy of the same writing code writes the last group. The loop and that
' final block share state through class-level fields: the glfVl arrays, glfParte2, glfParte3,
' glfCPF, glfContador2 and the line buffer glfLinhaBordero. Option Strict Off allows the
' late-bound !column reads and the implicit numeric conversions used throughout.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrGeracaoDirf
    Inherits SULibrary.SUControlador
    ''' <summary>
    ''' Takes no arguments and returns nothing; its only results are lines added to file number 1
    ''' and the counters left in glfContador1 and glfContador2. This method neither opens nor closes
    ''' file number 1, so the caller must have it open before the call and close it afterwards.
    ''' DirfAgrupada must already be filled in the work database, because the method only reads it.
    ''' </summary>
    Private Sub CopiaArquivo()

        Dim I As Short

        ' Lets pending window events run before the cancel flag is read, so a cancel request made
        ' before the copy starts is seen here.
        DoEvents6()

        ' Same confirmation pattern as inside the loop. Here, a confirmed cancel returns before
        ' the recordset is opened, so nothing is written to the file.
        If glfCancela = True Then

            ' 36 combines the Yes/No buttons (4) with the question icon (32), and 6 is the Yes
            ' reply. Only a Yes ends the method at this point.
            If supFMsgBox("Confirma o cancelamento?", 36, 0) = 6 Then
                Return
            End If
            ' The user declined, so the flag is cleared. Otherwise the first cancel check inside
            ' the loop would ask the same question again.
            glfCancela = False
        End If

        ' glfContador1 counts rows read and drives only the progress bar. glfContador2 is the
        ' sequence number printed at the start of every line and goes up once per group.
        glfContador1 = 0
        glfContador2 = 0
        ' glfCPF = 0 means no group is open. The final block after the loop depends on this: if no
        ' row is ever read, glfCPF stays 0 and nothing is written.
        glfCPF = 0

        'DIRF NOVO LAY OUT
        'TEMOS A OPÇÃO DE INFORMAR O CPF NO LAYOUT ANTIGO EM 1 UNICA LINHA, COM TIPO DE REGISTRO 0001
        'COMO EXISTEM VARIAS OCORRENCIAS NUMA UNICA EMPRESA TIVEMOS QUE AGRUPAR

        If (Not supCreateRecordset("SELECT * FROM DirfAgrupada ORDER BY nrCPF,nrDetalhe", 0, _
                              glbDatabaseWork, _
                              glbDataBaseWorkODBC, _
                              SULibrary.TipoRecordset.Somente_Leitura, _
                              SULibrary.modSUSQL.glbPlataforma, snpDirf)) = 0 Then

            ' The loop runs only when supCreateRecordset returned 0. The Try/Finally closes
            ' snpDirf on every exit path, including an exception from a field read, a numeric
            ' conversion or the Mid assignments further down.
            Try

                ' Inside this With block, !name reads that column of the current row through the
                ' recordset's default member, just as .Fields("name").Value does.
                With snpDirf

                    ' The status text and progress reset are applied only when at least one row
                    ' exists. With an empty recordset the loop body never runs, and the final
                    ' block is skipped because glfCPF is still 0.
                    If Not .EOF Then

                        ' The text is kept in glfAviso because the loop sets it on the panel again
                        ' after every row.
                        glfAviso = "Aguarde... Copiando."
                        pnlProcesso.Caption = glfAviso
                        pnlProcesso.Refresh()

                        ' The bar starts at 0 and is then set after each row to the share of rows
                        ' read so far.
                        pnlProgresso.FloodPercent = 0

                    End If

                    ' lgPrimeiraVez starts at -1, which is VB's True, and stays nonzero only until
                    ' the first row is handled. That row takes the open-group branch; every later
                    ' row goes to the comparison branch.
                    Dim lgPrimeiraVez As Short = -1

                    Do While .EOF = False

                        If lgPrimeiraVez Then

                            ' Cleared at once so that no later row can enter this branch again.
                            lgPrimeiraVez = 0

                            ' The first group gets sequence number 1, because glfContador2 was
                            ' reset to 0. The CPF and company code taken from this row become the
                            ' group's key. The code is Val of the four characters at positions 16
                            ' to 19 of nmParte2: for example "0012" gives 12. Text that is not
                            ' numeric gives 0, so all such rows compare equal on the code.
                            glfContador2 = glfContador2 + 1
                            glfCPF = .Fields("nrCPF").Value
                            'VERIFICA O CODIGO DA EMPRESA
                            I = Val(Mid(!nmParte2.Value, 16, 4))

                            ' ReDim without Preserve throws away the old contents, so each (0)
                            ' then (13) pair leaves a new array of 14 zeroed elements. Index 0 is
                            ' never filled or read. Only indices 1 to 13 are used, which matches
                            ' every For glfX = 1 To 13 loop below.
                            ReDim glfVlRendimento(0)
                            ReDim glfVlDeducao(0)
                            ReDim glfVlIR(0)
                            ReDim glfVlPrevOficial(0)
                            ReDim glfVlPrevFAPI(0)
                            ReDim glfVlPensao(0)
                            ReDim glfVlDependentes(0)
                            ' Thirteen slots are needed because each row carries thirteen VlMesN
                            ' column groups, and month N always goes to index N.
                            ReDim glfVlRendimento(13)
                            ReDim glfVlDeducao(13)
                            ReDim glfVlIR(13)
                            ReDim glfVlPrevOficial(13)
                            ReDim glfVlPrevFAPI(13)
                            ReDim glfVlPensao(13)
                            ReDim glfVlDependentes(13)

                            ' The arrays from here down to glfVlRIPTS are resized to 14 zero
                            ' elements only in this first-row branch. The group-change branch
                            ' further down resizes only the seven arrays above.
                            ReDim glfVlMolestiaGrave(0)
                            ReDim glfVlMolestiaGrave(13)

                            ReDim glfVlParcelaIsentos65Anos(0)
                            ReDim glfVlParcelaIsentos65Anos(13)

                            ReDim glfVlRIAP(0)
                            ReDim glfVlRIAP(13)

                            ReDim glfVlRIIRP(0)
                            ReDim glfVlRIIRP(13)

                            ReDim glfVlRIO(0)
                            ReDim glfVlRIO(13)

                            ReDim glfVlRIVC(0)
                            ReDim glfVlRIVC(13)

                            ReDim glfVlRIBMR(0)
                            ReDim glfVlRIBMR(13)

                            ReDim glfVlRICAP(0)
                            ReDim glfVlRICAP(13)

                            ReDim glfVlCJAC(0)
                            ReDim glfVlCJAC(13)

                            ReDim glfVlCJAA(0)
                            ReDim glfVlCJAA(13)

                            ReDim glfVlESRT(0)
                            ReDim glfVlESRT(13)

                            ReDim glfVlESPO(0)
                            ReDim glfVlESPO(13)

                            ReDim glfVlESPP(0)
                            ReDim glfVlESPP(13)

                            ReDim glfVlESDP(0)
                            ReDim glfVlESDP(13)

                            ReDim glfVlESPA(0)
                            ReDim glfVlESPA(13)

                            ReDim glfVlESIR(0)
                            ReDim glfVlESIR(13)

                            ReDim glfVlRIL96(0)
                            ReDim glfVlRIL96(13)

                            ReDim glfVlESDJ(0)
                            ReDim glfVlESDJ(13)

                            ReDim glfVlRIDAC(0)
                            ReDim glfVlRIDAC(13)

                            ReDim glfVlRIP96(0)
                            ReDim glfVlRIP96(13)

                            ReDim glfVlRIPTS(0)
                            ReDim glfVlRIPTS(13)


                            ' The text parts come from the first row of the group only. Rows
                            ' merged into the group add their amounts, but their nmParte2 and
                            ' nmParte3 are ignored, so every line of a group uses the text of the
                            ' row sorted first for that CPF.
                            glfParte2 = !nmParte2.Value
                            glfParte3 = !nmParte3.Value

                            'TREZE PAGTOS VAI DE (1 A 13)
                            glfVlRendimento(1) = !VlMes1Rendimento.Value
                            ' Month 1 values are assigned here rather than added, because the
                            ' arrays were just zeroed and this row is the first member of the
                            ' group.
                            glfVlDeducao(1) = !VlMes1Deducao.Value
                            glfVlIR(1) = !vlmes1IR.Value
                            glfVlPrevOficial(1) = !VlMes1PrevOficial.Value
                            glfVlPrevFAPI(1) = !VlMes1PrevFAPI.Value
                            glfVlPensao(1) = !VlMes1Pensao.Value
                            glfVlDependentes(1) = !VlMes1Dependentes.Value

                            ' Months 2 to 13 follow the same pattern. The seven arrays are always
                            ' filled at the same index from the matching VlMesN columns, so the
                            ' arrays stay aligned by month.
                            glfVlRendimento(2) = !VlMes2Rendimento.Value
                            glfVlDeducao(2) = !VlMes2Deducao.Value
                            glfVlIR(2) = !VlMes2IR.Value
                            glfVlPrevOficial(2) = !VlMes2PrevOficial.Value
                            glfVlPrevFAPI(2) = !VlMes2PrevFAPI.Value
                            glfVlPensao(2) = !VlMes2Pensao.Value
                            glfVlDependentes(2) = !VlMes2Dependentes.Value

                            glfVlRendimento(3) = !VlMes3Rendimento.Value
                            glfVlDeducao(3) = !VlMes3Deducao.Value
                            glfVlIR(3) = !VlMes3IR.Value
                            glfVlPrevOficial(3) = !VlMes3PrevOficial.Value
                            glfVlPrevFAPI(3) = !VlMes3PrevFAPI.Value
                            glfVlPensao(3) = !VlMes3Pensao.Value
                            glfVlDependentes(3) = !VlMes3Dependentes.Value

                            glfVlRendimento(4) = !VlMes4Rendimento.Value
                            glfVlDeducao(4) = !VlMes4Deducao.Value
                            glfVlIR(4) = !VlMes4IR.Value
                            glfVlPrevOficial(4) = !VlMes4PrevOficial.Value
                            glfVlPrevFAPI(4) = !VlMes4PrevFAPI.Value
                            glfVlPensao(4) = !VlMes4Pensao.Value
                            glfVlDependentes(4) = !VlMes4Dependentes.Value

                            glfVlRendimento(5) = !VlMes5Rendimento.Value
                            glfVlDeducao(5) = !VlMes5Deducao.Value
                            glfVlIR(5) = !VlMes5IR.Value
                            glfVlPrevOficial(5) = !VlMes5PrevOficial.Value
                            glfVlPrevFAPI(5) = !VlMes5PrevFAPI.Value
                            glfVlPensao(5) = !VlMes5Pensao.Value
                            glfVlDependentes(5) = !VlMes5Dependentes.Value

                            glfVlRendimento(6) = !VlMes6Rendimento.Value
                            glfVlDeducao(6) = !VlMes6Deducao.Value
                            glfVlIR(6) = !VlMes6IR.Value
                            glfVlPrevOficial(6) = !VlMes6PrevOficial.Value
                            glfVlPrevFAPI(6) = !VlMes6PrevFAPI.Value
                            glfVlPensao(6) = !VlMes6Pensao.Value
                            glfVlDependentes(6) = !VlMes6Dependentes.Value

                            glfVlRendimento(7) = !VlMes7Rendimento.Value
                            glfVlDeducao(7) = !VlMes7Deducao.Value
                            glfVlIR(7) = !VlMes7IR.Value
                            glfVlPrevOficial(7) = !VlMes7PrevOficial.Value
                            glfVlPrevFAPI(7) = !VlMes7PrevFAPI.Value
                            glfVlPensao(7) = !VlMes7Pensao.Value
                            glfVlDependentes(7) = !VlMes7Dependentes.Value

                            glfVlRendimento(8) = !VlMes8Rendimento.Value
                            glfVlDeducao(8) = !VlMes8Deducao.Value
                            glfVlIR(8) = !VlMes8IR.Value
                            glfVlPrevOficial(8) = !VlMes8PrevOficial.Value
                            glfVlPrevFAPI(8) = !VlMes8PrevFAPI.Value
                            glfVlPensao(8) = !VlMes8Pensao.Value
                            glfVlDependentes(8) = !VlMes8Dependentes.Value

                            glfVlRendimento(9) = !VlMes9Rendimento.Value
                            glfVlDeducao(9) = !VlMes9Deducao.Value
                            glfVlIR(9) = !VlMes9IR.Value
                            glfVlPrevOficial(9) = !VlMes9PrevOficial.Value
                            glfVlPrevFAPI(9) = !VlMes9PrevFAPI.Value
                            glfVlPensao(9) = !VlMes9Pensao.Value
                            glfVlDependentes(9) = !VlMes9Dependentes.Value

                            glfVlRendimento(10) = !VlMes10Rendimento.Value
                            glfVlDeducao(10) = !VlMes10Deducao.Value
                            glfVlIR(10) = !VlMes10IR.Value
                            glfVlPrevOficial(10) = !VlMes10PrevOficial.Value
                            glfVlPrevFAPI(10) = !VlMes10PrevFAPI.Value
                            glfVlPensao(10) = !VlMes10Pensao.Value
                            glfVlDependentes(10) = !VlMes10Dependentes.Value

                            glfVlRendimento(11) = !VlMes11Rendimento.Value
                            glfVlDeducao(11) = !VlMes11Deducao.Value
                            glfVlIR(11) = !VlMes11IR.Value
                            glfVlPrevOficial(11) = !VlMes11PrevOficial.Value
                            glfVlPrevFAPI(11) = !VlMes11PrevFAPI.Value
                            glfVlPensao(11) = !VlMes11Pensao.Value
                            glfVlDependentes(11) = !VlMes11Dependentes.Value

                            glfVlRendimento(12) = !VlMes12Rendimento.Value
                            glfVlDeducao(12) = !VlMes12Deducao.Value
                            glfVlIR(12) = !VlMes12IR.Value
                            glfVlPrevOficial(12) = !VlMes12PrevOficial.Value
                            glfVlPrevFAPI(12) = !VlMes12PrevFAPI.Value
                            glfVlPensao(12) = !VlMes12Pensao.Value
                            glfVlDependentes(12) = !VlMes12Dependentes.Value

                            ' Month 13 is the last slot. If a column were added or removed, the
                            ' array size, all three For loops and both writing blocks would have
                            ' to change together.
                            glfVlRendimento(13) = !VlMes13Rendimento.Value
                            glfVlDeducao(13) = !VlMes13Deducao.Value
                            glfVlIR(13) = !VlMes13IR.Value
                            glfVlPrevOficial(13) = !VlMes13PrevOficial.Value
                            glfVlPrevFAPI(13) = !VlMes13PrevFAPI.Value
                            glfVlPensao(13) = !VlMes13Pensao.Value
                            glfVlDependentes(13) = !VlMes13Dependentes.Value

                        Else

                            ' A row is merged only when all three tests hold: the same CPF as the
                            ' open group, that CPF is nonzero, and the same company code. With
                            ' Option Strict Off, And here evaluates all three parts. Example: rows
                            ' (CPF 111, code 5), (111, 5), (111, 7) give one group from the first
                            ' two rows and a new group for the third. Rows whose CPF is 0 never
                            ' merge; each one writes the previous group and opens a group of its
                            ' own.
                            If (glfCPF = .Fields("nrCPF").Value And .Fields("nrCPF").Value <> 0 And I = Val(Mid(!nmParte2.Value, 16, 4))) Then

                                ' Merging adds each month's seven amounts into the group totals,
                                ' so a group's arrays hold the sum over all of its consecutive
                                ' rows.
                                glfVlRendimento(1) = glfVlRendimento(1) + !VlMes1Rendimento.Value
                                glfVlDeducao(1) = glfVlDeducao(1) + !VlMes1Deducao.Value
                                glfVlIR(1) = glfVlIR(1) + !vlmes1IR.Value
                                glfVlPrevOficial(1) = glfVlPrevOficial(1) + !VlMes1PrevOficial.Value
                                glfVlPrevFAPI(1) = glfVlPrevFAPI(1) + !VlMes1PrevFAPI.Value
                                glfVlPensao(1) = glfVlPensao(1) + !VlMes1Pensao.Value
                                glfVlDependentes(1) = glfVlDependentes(1) + !VlMes1Dependentes.Value

                                glfVlRendimento(2) = glfVlRendimento(2) + !VlMes2Rendimento.Value
                                glfVlDeducao(2) = glfVlDeducao(2) + !VlMes2Deducao.Value
                                glfVlIR(2) = glfVlIR(2) + !VlMes2IR.Value
                                glfVlPrevOficial(2) = glfVlPrevOficial(2) + !VlMes2PrevOficial.Value
                                glfVlPrevFAPI(2) = glfVlPrevFAPI(2) + !VlMes2PrevFAPI.Value
                                glfVlPensao(2) = glfVlPensao(2) + !VlMes2Pensao.Value
                                glfVlDependentes(2) = glfVlDependentes(2) + !VlMes2Dependentes.Value

                                glfVlRendimento(3) = glfVlRendimento(3) + !VlMes3Rendimento.Value
                                glfVlDeducao(3) = glfVlDeducao(3) + !VlMes3Deducao.Value
                                glfVlIR(3) = glfVlIR(3) + !VlMes3IR.Value
                                glfVlPrevOficial(3) = glfVlPrevOficial(3) + !VlMes3PrevOficial.Value
                                glfVlPrevFAPI(3) = glfVlPrevFAPI(3) + !VlMes3PrevFAPI.Value
                                glfVlPensao(3) = glfVlPensao(3) + !VlMes3Pensao.Value
                                glfVlDependentes(3) = glfVlDependentes(3) + !VlMes3Dependentes.Value

                                glfVlRendimento(4) = glfVlRendimento(4) + !VlMes4Rendimento.Value
                                glfVlDeducao(4) = glfVlDeducao(4) + !VlMes4Deducao.Value
                                glfVlIR(4) = glfVlIR(4) + !VlMes4IR.Value
                                glfVlPrevOficial(4) = glfVlPrevOficial(4) + !VlMes4PrevOficial.Value
                                glfVlPrevFAPI(4) = glfVlPrevFAPI(4) + !VlMes4PrevFAPI.Value
                                glfVlPensao(4) = glfVlPensao(4) + !VlMes4Pensao.Value
                                glfVlDependentes(4) = glfVlDependentes(4) + !VlMes4Dependentes.Value

                                glfVlRendimento(5) = glfVlRendimento(5) + !VlMes5Rendimento.Value
                                glfVlDeducao(5) = glfVlDeducao(5) + !VlMes5Deducao.Value
                                glfVlIR(5) = glfVlIR(5) + !VlMes5IR.Value
                                glfVlPrevOficial(5) = glfVlPrevOficial(5) + !VlMes5PrevOficial.Value
                                glfVlPrevFAPI(5) = glfVlPrevFAPI(5) + !VlMes5PrevFAPI.Value
                                glfVlPensao(5) = glfVlPensao(5) + !VlMes5Pensao.Value
                                glfVlDependentes(5) = glfVlDependentes(5) + !VlMes5Dependentes.Value

                                glfVlRendimento(6) = glfVlRendimento(6) + !VlMes6Rendimento.Value
                                glfVlDeducao(6) = glfVlDeducao(6) + !VlMes6Deducao.Value
                                glfVlIR(6) = glfVlIR(6) + !VlMes6IR.Value
                                glfVlPrevOficial(6) = glfVlPrevOficial(6) + !VlMes6PrevOficial.Value
                                glfVlPrevFAPI(6) = glfVlPrevFAPI(6) + !VlMes6PrevFAPI.Value
                                glfVlPensao(6) = glfVlPensao(6) + !VlMes6Pensao.Value
                                glfVlDependentes(6) = glfVlDependentes(6) + !VlMes6Dependentes.Value

                                glfVlRendimento(7) = glfVlRendimento(7) + !VlMes7Rendimento.Value
                                glfVlDeducao(7) = glfVlDeducao(7) + !VlMes7Deducao.Value
                                glfVlIR(7) = glfVlIR(7) + !VlMes7IR.Value
                                glfVlPrevOficial(7) = glfVlPrevOficial(7) + !VlMes7PrevOficial.Value
                                glfVlPrevFAPI(7) = glfVlPrevFAPI(7) + !VlMes7PrevFAPI.Value
                                glfVlPensao(7) = glfVlPensao(7) + !VlMes7Pensao.Value
                                glfVlDependentes(7) = glfVlDependentes(7) + !VlMes7Dependentes.Value

                                glfVlRendimento(8) = glfVlRendimento(8) + !VlMes8Rendimento.Value
                                glfVlDeducao(8) = glfVlDeducao(8) + !VlMes8Deducao.Value
                                glfVlIR(8) = glfVlIR(8) + !VlMes8IR.Value
                                glfVlPrevOficial(8) = glfVlPrevOficial(8) + !VlMes8PrevOficial.Value
                                glfVlPrevFAPI(8) = glfVlPrevFAPI(8) + !VlMes8PrevFAPI.Value
                                glfVlPensao(8) = glfVlPensao(8) + !VlMes8Pensao.Value
                                glfVlDependentes(8) = glfVlDependentes(8) + !VlMes8Dependentes.Value

                                glfVlRendimento(9) = glfVlRendimento(9) + !VlMes9Rendimento.Value
                                glfVlDeducao(9) = glfVlDeducao(9) + !VlMes9Deducao.Value
                                glfVlIR(9) = glfVlIR(9) + !VlMes9IR.Value
                                glfVlPrevOficial(9) = glfVlPrevOficial(9) + !VlMes9PrevOficial.Value
                                glfVlPrevFAPI(9) = glfVlPrevFAPI(9) + !VlMes9PrevFAPI.Value
                                glfVlPensao(9) = glfVlPensao(9) + !VlMes9Pensao.Value
                                glfVlDependentes(9) = glfVlDependentes(9) + !VlMes9Dependentes.Value

                                glfVlRendimento(10) = glfVlRendimento(10) + !VlMes10Rendimento.Value
                                glfVlDeducao(10) = glfVlDeducao(10) + !VlMes10Deducao.Value
                                glfVlIR(10) = glfVlIR(10) + !VlMes10IR.Value
                                glfVlPrevOficial(10) = glfVlPrevOficial(10) + !VlMes10PrevOficial.Value
                                glfVlPrevFAPI(10) = glfVlPrevFAPI(10) + !VlMes10PrevFAPI.Value
                                glfVlPensao(10) = glfVlPensao(10) + !VlMes10Pensao.Value
                                glfVlDependentes(10) = glfVlDependentes(10) + !VlMes10Dependentes.Value

                                glfVlRendimento(11) = glfVlRendimento(11) + !VlMes11Rendimento.Value
                                glfVlDeducao(11) = glfVlDeducao(11) + !VlMes11Deducao.Value
                                glfVlIR(11) = glfVlIR(11) + !VlMes11IR.Value
                                glfVlPrevOficial(11) = glfVlPrevOficial(11) + !VlMes11PrevOficial.Value
                                glfVlPrevFAPI(11) = glfVlPrevFAPI(11) + !VlMes11PrevFAPI.Value
                                glfVlPensao(11) = glfVlPensao(11) + !VlMes11Pensao.Value
                                glfVlDependentes(11) = glfVlDependentes(11) + !VlMes11Dependentes.Value

                                glfVlRendimento(12) = glfVlRendimento(12) + !VlMes12Rendimento.Value
                                glfVlDeducao(12) = glfVlDeducao(12) + !VlMes12Deducao.Value
                                glfVlIR(12) = glfVlIR(12) + !VlMes12IR.Value
                                glfVlPrevOficial(12) = glfVlPrevOficial(12) + !VlMes12PrevOficial.Value
                                glfVlPrevFAPI(12) = glfVlPrevFAPI(12) + !VlMes12PrevFAPI.Value
                                glfVlPensao(12) = glfVlPensao(12) + !VlMes12Pensao.Value
                                glfVlDependentes(12) = glfVlDependentes(12) + !VlMes12Dependentes.Value

                                ' Month 13 is added in the same way, which completes the group's
                                ' running totals for this row.
                                glfVlRendimento(13) = glfVlRendimento(13) + !VlMes13Rendimento.Value
                                glfVlDeducao(13) = glfVlDeducao(13) + !VlMes13Deducao.Value
                                glfVlIR(13) = glfVlIR(13) + !VlMes13IR.Value
                                glfVlPrevOficial(13) = glfVlPrevOficial(13) + !VlMes13PrevOficial.Value
                                glfVlPrevFAPI(13) = glfVlPrevFAPI(13) + !VlMes13PrevFAPI.Value
                                glfVlPensao(13) = glfVlPensao(13) + !VlMes13Pensao.Value
                                glfVlDependentes(13) = glfVlDependentes(13) + !VlMes13Dependentes.Value

                            Else

                                ' Group change: the open group is written from the arrays before
                                ' the current row overwrites them. The record text is built only
                                ' when glfAnoBase is below 2010, but the print call after this If
                                ' runs for every group.
                                If glfAnoBase < 2010 Then

                                    '***** BIMESTRE 1
                                    glfLinhaBordero = ""
                                    ' Every line starts with the group's sequence number padded to
                                    ' 8 digits, for example group 7 gives "00000007". nmParte2
                                    ' follows exactly as stored.
                                    glfLinhaBordero = Format6(glfContador2, "00000000", 0, 0) & glfParte2

                                    ' Each month adds three fields formatted with the fifteen-zero
                                    ' pattern, in this order: income, deduction and IR. Thirteen
                                    ' months give 39 fields, or 585 characters.
                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(1), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(1), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(1), "000000000000000", 0, 0)

                                    ' Months 2 to 13 add their blocks in the same order. The
                                    ' position of any month's data in the line therefore depends
                                    ' on the length of nmParte2.
                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(2), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(2), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(2), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(3), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(3), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(3), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(4), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(4), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(4), "000000000000000", 0, 0)


                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(5), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(5), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(5), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(6), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(6), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(6), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(7), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(7), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(7), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(8), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(8), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(8), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(9), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(9), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(9), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(10), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(10), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(10), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(11), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(11), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(11), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(12), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(12), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(12), "000000000000000", 0, 0)

                                    glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(13), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlDeducao(13), "000000000000000", 0, 0) & _
                                                                        Format6(glfVlIR(13), "000000000000000", 0, 0)

                                    ' nmParte3 closes the line. Its total length is 8 +
                                    ' len(nmParte2) + 585 + len(nmParte3).
                                    glfLinhaBordero = glfLinhaBordero & glfParte3
                                    ' TiraEnterRotinas is applied to the fully joined line, after
                                    ' all parts are in place.
                                    glfLinhaBordero = TiraEnterRotinas(glfLinhaBordero)

                                End If

                                ' This prints the current glfLinhaBordero to file number 1. The
                                ' call is outside the year test, so it runs for every group.
                                FilePrintLine6(1, glfLinhaBordero)

                                '**** BIMESTRE 2
                                'APENAS PARA O BIMESTRE 2 PODEMOS ACARRETAR VARIOS PAGTOS
                                'VERIFICA SE TEMOS ALGUM VALOR
                                glfValor = 0
                                ' The second line is written only when PrevOficial, Dependentes
                                ' and Pensao add up to more than zero over the thirteen months.
                                ' Example: PrevOficial(3) = 100 with every other value 0 gives a
                                ' total of 100, so the line is written.
                                For glfX = 1 To 13
                                    glfValor = glfValor + glfVlPrevOficial(glfX)
                                    glfValor = glfValor + glfVlDependentes(glfX)
                                    glfValor = glfValor + glfVlPensao(glfX)
                                Next
                                ' The test is strictly greater than zero. A group whose three
                                ' columns are all zero, or whose total is not positive, gets no
                                ' second line.
                                If glfValor > 0 Then

                                    If glfAnoBase < 2010 Then

                                        glfLinhaBordero = ""
                                        ' The second line reuses the same sequence number and
                                        ' nmParte2, so every line of a group starts with the same
                                        ' prefix.
                                        glfLinhaBordero = Format6(glfContador2, "00000000", 0, 0) & glfParte2

                                        ' In the second line, each month's block holds
                                        ' PrevOficial, Dependentes and Pensao, in that order. Each
                                        ' block is 45 characters, the same width as in the first
                                        ' line.
                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(1), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(1), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(1), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(2), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(2), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(2), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(3), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(3), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(3), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(4), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(4), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(4), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(5), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(5), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(5), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(6), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(6), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(6), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(7), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(7), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(7), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(8), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(8), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(8), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(9), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(9), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(9), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(10), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(10), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(10), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(11), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(11), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(11), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(12), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(12), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(12), "000000000000000", 0, 0)

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(13), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlDependentes(13), "000000000000000", 0, 0) & _
                                                                            Format6(glfVlPensao(13), "000000000000000", 0, 0)

                                        ' nmParte3 is added again, so this line has the same
                                        ' length as the first line before the marker below is set.
                                        glfLinhaBordero = glfLinhaBordero & glfParte3
                                        ' The Mid statement replaces only the character at
                                        ' position 689 and keeps the line's length. It marks this
                                        ' line with "1". The third line uses "2", and the first
                                        ' line keeps whatever character its own text has at that
                                        ' position. The line must be at least 689 characters long,
                                        ' or the assignment raises an error.
                                        Mid(glfLinhaBordero, 689, 1) = "1"
                                        ' TiraEnterRotinas runs after the marker is set, as on the
                                        ' first line.
                                        glfLinhaBordero = TiraEnterRotinas(glfLinhaBordero)

                                    End If

                                    ' Written only when the test above passed. For this group, it
                                    ' follows the first line in the file.
                                    FilePrintLine6(1, glfLinhaBordero)

                                End If


                                '*** BIMESTRE 3
                                glfValor = 0
                                ' The third line depends only on PrevFAPI. Example: PrevFAPI(12) =
                                ' 50 and every other month 0 gives a total of 50, so the line is
                                ' written.
                                For glfX = 1 To 13
                                    glfValor = glfValor + glfVlPrevFAPI(glfX)
                                Next
                                If glfValor > 0 Then

                                    ' Same year rule as the other two lines: the text is built
                                    ' only when glfAnoBase is below 2010.
                                    If glfAnoBase < 2010 Then

                                        glfLinhaBordero = ""
                                        glfLinhaBordero = Format6(glfContador2, "00000000", 0, 0) & glfParte2

                                        ' Each month's block is the PrevFAPI value followed by 30
                                        ' zero characters. This keeps each block at 45 characters,
                                        ' so position 689 and everything after it line up with the
                                        ' other two lines.
                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(1), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")

                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(2), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(3), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(4), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(5), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(6), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(7), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(8), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(9), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(10), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(11), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(12), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(13), "000000000000000", 0, 0) & _
                                                                            String6(30, "0")


                                        ' The trailing text is appended as in the other two lines,
                                        ' before the marker is set.
                                        glfLinhaBordero = glfLinhaBordero & glfParte3


                                        ' The marker at position 689 is "2" for this line. The
                                        ' same length rule as for the second line applies.
                                        Mid(glfLinhaBordero, 689, 1) = "2"
                                        glfLinhaBordero = TiraEnterRotinas(glfLinhaBordero)

                                    End If

                                    ' Written only when the PrevFAPI total is positive. A group
                                    ' therefore produces one, two or three lines, always in the
                                    ' order first, second, third.
                                    FilePrintLine6(1, glfLinhaBordero)

                                End If

                                ' After writing the previous group, the current row opens a new
                                ' one. The sequence number goes up by one, so if the group just
                                ' written was 7, this one is 8. The key now becomes this row's CPF
                                ' and company code.
                                glfContador2 = glfContador2 + 1
                                glfCPF = .Fields("nrCPF").Value
                                'VERIFICA O CODIGO DA EMPRESA
                                I = Val(Mid(!nmParte2.Value, 16, 4))

                                ' Only these seven arrays are zeroed and resized to 14 here. They
                                ' are the only arrays read when writing or when merging rows.
                                ReDim glfVlRendimento(0)
                                ReDim glfVlDeducao(0)
                                ReDim glfVlIR(0)
                                ReDim glfVlPrevOficial(0)
                                ReDim glfVlPrevFAPI(0)
                                ReDim glfVlPensao(0)
                                ReDim glfVlDependentes(0)
                                ReDim glfVlRendimento(13)
                                ReDim glfVlDeducao(13)
                                ReDim glfVlIR(13)
                                ReDim glfVlPrevOficial(13)
                                ReDim glfVlPrevFAPI(13)
                                ReDim glfVlPensao(13)
                                ReDim glfVlDependentes(13)


                                ' As for the first group, the new group's text parts come from the
                                ' row that opens it.
                                glfParte2 = !nmParte2.Value
                                glfParte3 = !nmParte3.Value

                                'TREZE PAGTOS VAI DE (1 A 13)
                                glfVlRendimento(1) = !VlMes1Rendimento.Value
                                ' The current row's monthly values fill the freshly zeroed arrays.
                                ' Month 1 is assigned here, and months 2 to 13 follow below.
                                glfVlDeducao(1) = !VlMes1Deducao.Value
                                glfVlIR(1) = !vlmes1IR.Value
                                glfVlPrevOficial(1) = !VlMes1PrevOficial.Value
                                glfVlPrevFAPI(1) = !VlMes1PrevFAPI.Value
                                glfVlPensao(1) = !VlMes1Pensao.Value
                                glfVlDependentes(1) = !VlMes1Dependentes.Value

                                glfVlRendimento(2) = !VlMes2Rendimento.Value
                                glfVlDeducao(2) = !VlMes2Deducao.Value
                                glfVlIR(2) = !VlMes2IR.Value
                                glfVlPrevOficial(2) = !VlMes2PrevOficial.Value
                                glfVlPrevFAPI(2) = !VlMes2PrevFAPI.Value
                                glfVlPensao(2) = !VlMes2Pensao.Value
                                glfVlDependentes(2) = !VlMes2Dependentes.Value

                                glfVlRendimento(3) = !VlMes3Rendimento.Value
                                glfVlDeducao(3) = !VlMes3Deducao.Value
                                glfVlIR(3) = !VlMes3IR.Value
                                glfVlPrevOficial(3) = !VlMes3PrevOficial.Value
                                glfVlPrevFAPI(3) = !VlMes3PrevFAPI.Value
                                glfVlPensao(3) = !VlMes3Pensao.Value
                                glfVlDependentes(3) = !VlMes3Dependentes.Value

                                glfVlRendimento(4) = !VlMes4Rendimento.Value
                                glfVlDeducao(4) = !VlMes4Deducao.Value
                                glfVlIR(4) = !VlMes4IR.Value
                                glfVlPrevOficial(4) = !VlMes4PrevOficial.Value
                                glfVlPrevFAPI(4) = !VlMes4PrevFAPI.Value
                                glfVlPensao(4) = !VlMes4Pensao.Value
                                glfVlDependentes(4) = !VlMes4Dependentes.Value

                                glfVlRendimento(5) = !VlMes5Rendimento.Value
                                glfVlDeducao(5) = !VlMes5Deducao.Value
                                glfVlIR(5) = !VlMes5IR.Value
                                glfVlPrevOficial(5) = !VlMes5PrevOficial.Value
                                glfVlPrevFAPI(5) = !VlMes5PrevFAPI.Value
                                glfVlPensao(5) = !VlMes5Pensao.Value
                                glfVlDependentes(5) = !VlMes5Dependentes.Value

                                glfVlRendimento(6) = !VlMes6Rendimento.Value
                                glfVlDeducao(6) = !VlMes6Deducao.Value
                                glfVlIR(6) = !VlMes6IR.Value
                                glfVlPrevOficial(6) = !VlMes6PrevOficial.Value
                                glfVlPrevFAPI(6) = !VlMes6PrevFAPI.Value
                                glfVlPensao(6) = !VlMes6Pensao.Value
                                glfVlDependentes(6) = !VlMes6Dependentes.Value

                                glfVlRendimento(7) = !VlMes7Rendimento.Value
                                glfVlDeducao(7) = !VlMes7Deducao.Value
                                glfVlIR(7) = !VlMes7IR.Value
                                glfVlPrevOficial(7) = !VlMes7PrevOficial.Value
                                glfVlPrevFAPI(7) = !VlMes7PrevFAPI.Value
                                glfVlPensao(7) = !VlMes7Pensao.Value
                                glfVlDependentes(7) = !VlMes7Dependentes.Value

                                glfVlRendimento(8) = !VlMes8Rendimento.Value
                                glfVlDeducao(8) = !VlMes8Deducao.Value
                                glfVlIR(8) = !VlMes8IR.Value
                                glfVlPrevOficial(8) = !VlMes8PrevOficial.Value
                                glfVlPrevFAPI(8) = !VlMes8PrevFAPI.Value
                                glfVlPensao(8) = !VlMes8Pensao.Value
                                glfVlDependentes(8) = !VlMes8Dependentes.Value

                                glfVlRendimento(9) = !VlMes9Rendimento.Value
                                glfVlDeducao(9) = !VlMes9Deducao.Value
                                glfVlIR(9) = !VlMes9IR.Value
                                glfVlPrevOficial(9) = !VlMes9PrevOficial.Value
                                glfVlPrevFAPI(9) = !VlMes9PrevFAPI.Value
                                glfVlPensao(9) = !VlMes9Pensao.Value
                                glfVlDependentes(9) = !VlMes9Dependentes.Value

                                glfVlRendimento(10) = !VlMes10Rendimento.Value
                                glfVlDeducao(10) = !VlMes10Deducao.Value
                                glfVlIR(10) = !VlMes10IR.Value
                                glfVlPrevOficial(10) = !VlMes10PrevOficial.Value
                                glfVlPrevFAPI(10) = !VlMes10PrevFAPI.Value
                                glfVlPensao(10) = !VlMes10Pensao.Value
                                glfVlDependentes(10) = !VlMes10Dependentes.Value

                                glfVlRendimento(11) = !VlMes11Rendimento.Value
                                glfVlDeducao(11) = !VlMes11Deducao.Value
                                glfVlIR(11) = !VlMes11IR.Value
                                glfVlPrevOficial(11) = !VlMes11PrevOficial.Value
                                glfVlPrevFAPI(11) = !VlMes11PrevFAPI.Value
                                glfVlPensao(11) = !VlMes11Pensao.Value
                                glfVlDependentes(11) = !VlMes11Dependentes.Value

                                glfVlRendimento(12) = !VlMes12Rendimento.Value
                                glfVlDeducao(12) = !VlMes12Deducao.Value
                                glfVlIR(12) = !VlMes12IR.Value
                                glfVlPrevOficial(12) = !VlMes12PrevOficial.Value
                                glfVlPrevFAPI(12) = !VlMes12PrevFAPI.Value
                                glfVlPensao(12) = !VlMes12Pensao.Value
                                glfVlDependentes(12) = !VlMes12Dependentes.Value

                                ' Month 13 finishes loading the new group. This row is now part of
                                ' the open group and is not written until a later row differs or
                                ' the loop ends.
                                glfVlRendimento(13) = !VlMes13Rendimento.Value
                                glfVlDeducao(13) = !VlMes13Deducao.Value
                                glfVlIR(13) = !VlMes13IR.Value
                                glfVlPrevOficial(13) = !VlMes13PrevOficial.Value
                                glfVlPrevFAPI(13) = !VlMes13PrevFAPI.Value
                                glfVlPensao(13) = !VlMes13Pensao.Value
                                glfVlDependentes(13) = !VlMes13Dependentes.Value

                            End If

                        End If

                        ' The cursor moves first and the row count goes up second, so glfContador1
                        ' is the number of rows already handled.
                        .MoveNext()
                        glfContador1 = glfContador1 + 1

                        ' The percentage is rows read × 100 / RecordCount. For example, 50 rows
                        ' read out of 200 gives 25, and it reaches 100 after the last row.
                        glbItemSelect = (glfContador1 * 100) / .RecordCount
                        ' The panel caption and bar are refreshed after each row, so the progress
                        ' display keeps pace with the rows as they are handled.
                        pnlProcesso.Caption = glfAviso
                        pnlProcesso.Refresh()
                        pnlProgresso.FloodPercent = glbItemSelect

                        ' At the end of the data the loop is left at once. This skips the event
                        ' pump and the cancel prompt after the last row; the Do While test would
                        ' also end the loop.
                        If .EOF = True Then
                            Exit Do
                        End If


                        ' Lets the panel repaint and pending window events run, so a cancel
                        ' request made during the copy can set glfCancela.
                        DoEvents6()

                        If glfCancela = True Then

                            ' A confirmed cancel only leaves the loop. The final block below still
                            ' runs, so the group that is open at that moment is still written,
                            ' while the remaining rows are not read.
                            If supFMsgBox("Confirma o cancelamento?", 36, 0) = 6 Then
                                Exit Do
                            End If
                            ' The cancel was declined, so the flag is cleared and the loop goes on
                            ' with the next row without asking again.
                            glfCancela = False
                        End If

                        ' A second event pump runs after the cancel check, before the next row is
                        ' read.
                        DoEvents6()

                    Loop

                    ' The last group never meets a differing row inside the loop, so it is written
                    ' here with a copy of the same three-line logic. Any change to the writing
                    ' code in the loop must be repeated in this block. The block is skipped while
                    ' glfCPF is 0: either no row was read, or the final group's CPF is 0.
                    If Not glfCPF = 0 Then

                        ' Same year rule as in the loop: the first line is built only when
                        ' glfAnoBase is below 2010.
                        If glfAnoBase < 2010 Then

                            '***** BIMESTRE 1
                            glfLinhaBordero = ""
                            ' The final group keeps the sequence number it was given when it was
                            ' opened. The number is not increased again here.
                            glfLinhaBordero = Format6(glfContador2, "00000000", 0, 0) & glfParte2

                            ' The same thirteen 45-character blocks of income, deduction and IR as
                            ' in the loop, built from the final group's totals.
                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(1), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(1), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(1), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(2), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(2), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(2), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(3), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(3), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(3), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(4), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(4), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(4), "000000000000000", 0, 0)


                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(5), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(5), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(5), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(6), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(6), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(6), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(7), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(7), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(7), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(8), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(8), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(8), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(9), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(9), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(9), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(10), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(10), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(10), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(11), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(11), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(11), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(12), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(12), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(12), "000000000000000", 0, 0)

                            glfLinhaBordero = glfLinhaBordero & Format6(glfVlRendimento(13), "000000000000000", 0, 0) & _
                                                                Format6(glfVlDeducao(13), "000000000000000", 0, 0) & _
                                                                Format6(glfVlIR(13), "000000000000000", 0, 0)

                            ' The final group's text parts are appended last, giving the same
                            ' layout as every other group's first line.
                            glfLinhaBordero = glfLinhaBordero & glfParte3
                            glfLinhaBordero = TiraEnterRotinas(glfLinhaBordero)

                        End If

                        ' The final group's first line is printed. As in the loop, this call is
                        ' outside the year test.
                        FilePrintLine6(1, glfLinhaBordero)

                        '**** BIMESTRE 2
                        'APENAS PARA O BIMESTRE 2 PODEMOS ACARRETAR VARIOS PAGTOS
                        'VERIFICA SE TEMOS ALGUM VALOR
                        glfValor = 0
                        ' Same positive-total test over PrevOficial, Dependentes and Pensao as in
                        ' the loop; it decides whether the final group gets a second line.
                        For glfX = 1 To 13
                            glfValor = glfValor + glfVlPrevOficial(glfX)
                            glfValor = glfValor + glfVlDependentes(glfX)
                            glfValor = glfValor + glfVlPensao(glfX)
                        Next
                        If glfValor > 0 Then

                            If glfAnoBase < 2010 Then

                                glfLinhaBordero = ""
                                ' The final group's second line starts with the same number and
                                ' nmParte2 as its first line.
                                glfLinhaBordero = Format6(glfContador2, "00000000", 0, 0) & glfParte2

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(1), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(1), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(1), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(2), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(2), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(2), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(3), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(3), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(3), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(4), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(4), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(4), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(5), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(5), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(5), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(6), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(6), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(6), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(7), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(7), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(7), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(8), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(8), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(8), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(9), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(9), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(9), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(10), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(10), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(10), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(11), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(11), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(11), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(12), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(12), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(12), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevOficial(13), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlDependentes(13), "000000000000000", 0, 0) & _
                                                                    Format6(glfVlPensao(13), "000000000000000", 0, 0)

                                glfLinhaBordero = glfLinhaBordero & glfParte3
                                ' Marker "1" at position 689, with the same length requirement as
                                ' in the loop.
                                Mid(glfLinhaBordero, 689, 1) = "1"
                                glfLinhaBordero = TiraEnterRotinas(glfLinhaBordero)

                            End If

                            ' The final group's second line is written only when its total was
                            ' positive.
                            FilePrintLine6(1, glfLinhaBordero)

                        End If


                        '*** BIMESTRE 3
                        glfValor = 0
                        ' The PrevFAPI total decides the final group's third line, exactly as in
                        ' the loop.
                        For glfX = 1 To 13
                            glfValor = glfValor + glfVlPrevFAPI(glfX)
                        Next
                        If glfValor > 0 Then

                            If glfAnoBase < 2010 Then

                                glfLinhaBordero = ""
                                glfLinhaBordero = Format6(glfContador2, "00000000", 0, 0) & glfParte2

                                ' Each month's block is the PrevFAPI value padded with 30 zeros,
                                ' keeping the final group's third line aligned with the other
                                ' lines.
                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(1), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")

                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(2), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(3), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(4), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(5), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(6), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(7), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(8), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(9), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(10), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(11), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(12), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & Format6(glfVlPrevFAPI(13), "000000000000000", 0, 0) & _
                                                                    String6(30, "0")


                                glfLinhaBordero = glfLinhaBordero & glfParte3


                                ' Marker "2" at position 689, matching the loop's third line.
                                Mid(glfLinhaBordero, 689, 1) = "2"
                                glfLinhaBordero = TiraEnterRotinas(glfLinhaBordero)

                            End If

                            ' The final group's third line is the last text this method writes to
                            ' file number 1.
                            FilePrintLine6(1, glfLinhaBordero)

                        End If

                    End If

                End With

            Finally
                ' Closing here in the Finally block releases the recordset whether the loop ended
                ' normally, by cancel, or by an exception.
                snpDirf.Close()
            End Try

        End If

    End Sub

End Class
