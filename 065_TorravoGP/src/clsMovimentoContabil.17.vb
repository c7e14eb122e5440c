' Generates the accounting integration movement for one payroll month. GeraMovimentoContabil reads
' the month from the masked date field and checks the exercise situation in ICTipo and any closed
' calculations. It then asks before regenerating, fills work tables through CarregaFichaWork and,
' unless interrupted or blocked by a critical error, writes the movement with GravaICMovimento and
' updates the month status. State passes through class fields such as locMesExercicio,
' locAnoExercicio, locInterrompe and locContainerICTipo. MontaLotacaoOrg turns a dotted mask into
' a wildcard pattern for a level, and SelecionaVerbas collects the month's event codes and marks
' those tied to a fixed code set.
Imports System.Windows.Forms.MessageBoxIcon
Imports System.Windows.Forms.MessageBoxButtons
Imports System.Windows.Forms

Imports GP.Global
Imports GP.Calculo
Imports GP.Dominio
Imports GP.DAO
Imports GP.Extensoes
Imports GP.Comum
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods

Partial Public Class clsMovimentoContabil


    '
    ' --> PARTE PRINCIPAL
    '
    Public Sub GeraMovimentoContabil(PmskdtDe As Object, PtpCalculo As Short, PsqHabilitacao As Short, PoptDtCompetencia As Object, PpnlMensagem As Object, PoptLocalContabil As Object, PoptProvisao As Short, dadosSelecaoFuncionario As Seleciona)

        ' When the unmasked text has five characters the field holds month and year only, so
        ' FormattedText is read as MM/YYYY (month at 1, year at 4); otherwise it is DD/MM/YYYY
        ' (month at 4, year at 7). Example: "03/2024" and "15/03/2024" both give month 3, year
        ' 2024.
        If Len6(PmskdtDe.Text) = 5 Then
            locMesExercicio = CShort(Mid(PmskdtDe.FormattedText, 1, 2))
        Else
            locMesExercicio = CShort(Mid(PmskdtDe.FormattedText, 4, 2))
        End If

        If Len6(PmskdtDe.Text) = 5 Then
            locAnoExercicio = CShort(Mid(PmskdtDe.FormattedText, 4, 4))
        Else
            locAnoExercicio = CShort(Mid(PmskdtDe.FormattedText, 7, 4))
        End If

        locinCompetencia = PoptDtCompetencia

        ' For the month-only form the period start is forced to day 1 by prefixing "01/".
        If Len6(PmskdtDe.Text) = 5 Then
            LocDtDe = "01/" & PmskdtDe.FormattedText
        Else
            LocDtDe = PmskdtDe.FormattedText
        End If

        ' The period end is one month later minus one day: "02/2024" becomes 01/02/2024, then
        ' 01/03/2024, then 29/02/2024. A full date such as 15/03/2024 gives 14/04/2024.
        If Len6(PmskdtDe.Text) = 5 Then
            locDtAte = DateAdd6("d", -1, DateAdd6("m", 1, "01/" & PmskdtDe.FormattedText))
        Else
            locDtAte = DateAdd6("d", -1, DateAdd6("m", 1, PmskdtDe.FormattedText))
        End If

        locTpCalculo = PtpCalculo
        LocSqHabilitacao = PsqHabilitacao
        locOptLocalContabil = PoptLocalContabil
        Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
        ' AbreICTipo fills locContainerICTipo, which is read just below for the exercise situation
        ' and later for the economic category mask.
        Call AbreICTipo()
        glbSQL = "Select * from Instalacao13Salario, InstalacaoRescisao"

        ' snpInstalacao stays open through the routine and is closed at its two final exits.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpInstalacao) Then Return

        ' Situation E or F stops generation without a message, except for calculation type 10,
        ' which goes on.
        If (locContainerICTipo.FieldByName("inSituacao").Value = "E" _
            Or locContainerICTipo.FieldByName("inSituacao").Value = "F") _
            And Not PtpCalculo = 10 Then
            locContainerICTipo = Nothing
            Return
        Else
            ' The And does not short-circuit, so VerificaCalculoFechadoData is called for every
            ' calculation type, but only type 9 with no closed calculation for the period enters
            ' here. Filtering option T refuses outright; other options ask, and answer 7 (No)
            ' stops.
            If Not VerificaCalculoFechadoData(0, If(Len6(PmskdtDe.Text) = 5, "01/" & PmskdtDe.FormattedText, PmskdtDe.Text), 0, 9) And PtpCalculo = 9 Then
                If dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T" Then
                    supSMsgBox("Não existe Cálculo Total Fechado.", 48)
                    locInterrompe = True
                    Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                    Return
                Else
                    If (supFMsgBox("Folha não fechada! Deseja continuar?", 52, 0) = 7) Then
                        Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        locInterrompe = True
                        Return
                    End If
                End If
            Else
                ' Otherwise the first E/F row of ICTipo, ordered by year descending, sets the
                ' earliest month that may still be generated.
                glbSQL = "Select * from ICTipo"
                glbSQL = glbSQL & " WHERE inSituacao IN ('E','F')"
                glbSQL = glbSQL & " ORDER BY nrAnoExercicio DESC"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Return

                If Not glbSnapShot.EOF Then
                    ' Both dates are formatted yyyy/mm/dd so the string comparison follows date
                    ' order; a period start before the first day of that exercise month is
                    ' rejected.
                    If Format6(If(Len6(PmskdtDe.Text) = 5, "01/" & PmskdtDe.FormattedText, PmskdtDe.Text), "yyyy/mm/dd", 0, 0) < Format6("01/" & glbSnapShot("nrMesExercicio").Value & "/" & glbSnapShot("nrAnoExercicio").Value, "yyyy/mm/dd", 0, 0) Then

                        supSMsgBox("Mês e Ano do Exercício está " & If(glbSnapShot("INSITUACAO").Value = "E", "Encerrado.", "Fechado."), 48)
                        locInterrompe = True
                        glbSnapShot.Close()
                        Return
                    End If
                End If
                glbSnapShot.Close()

            End If
        End If
        ' Reset on each run; only type 10 then reads the complementary charges through
        ' subLeituraEncargoComplementar.
        LocInSituacaoEncargosComp = 0
        If locTpCalculo = 10 Then 'Encargo Complementar
            subLeituraEncargoComplementar()
        End If

        ' When a movement for this calculation type and sequence already exists the user must
        ' confirm; answer 7 (No) leaves before anything is deleted or written.
        If VerificaMovimentoGerado(PtpCalculo, PsqHabilitacao) Then
            If supFMsgBox("Geração do Movimento de Integração Contábil." & vbCr & vbCr & "Confirma?", 36, 0) = 7 Then
                Exit Sub
            End If
        End If

        locPnlMensagem = PpnlMensagem

        subExcluiDespesasVencidas(PmskdtDe.FormattedText, locAnoExercicio, locMesExercicio)

        ' Mask length with the separators removed by supTiraMascara, stored in a class field.
        locTamanhoMascaraCategoriaEcon = Len6(supTiraMascara(locContainerICTipo.FieldByName("dsMascaraCatEconomica").Value, 8))

        ' Work table names get a six-digit suffix from Timer6 so each run uses its own table.
        locTabelaWorkFicha = "work2" & Format6(Timer6(), "000000", 0, 0)
        locTabelaWorkFichaSqlFuncionarios = "Funcionario"
        ' The Funcionario table is used directly only when the selection ends in the glbDtRef
        ' month and neither the cedência nor the função filter is set; otherwise a filtered work
        ' table is built from dadosSelecaoFuncionario.
        If Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
            locTabelaWorkFichaSqlFuncionarios = "Work1" & Format6(Timer6(), "000000", 0, 0)
            Call subTabWorkFuncionarioCriacao(locTabelaWorkFichaSqlFuncionarios, dadosSelecaoFuncionario, False, False, False)
        End If

        ' The period passed here is recomputed from the field in the same way as LocDtDe and
        ' locDtAte.
        CarregaFichaWork(locTabelaWorkFicha, locTabelaWorkFichaSqlFuncionarios, 1, PtpCalculo, PsqHabilitacao, If(Len6(PmskdtDe.Text) = 5, "01/" & PmskdtDe.FormattedText, PmskdtDe.Text), DateAdd6("d", -1, DateAdd6("m", 1, If(Len6(PmskdtDe.Text) = 5, "01/" & PmskdtDe.FormattedText, PmskdtDe.Text))), PoptDtCompetencia, True, PpnlMensagem, dadosSelecaoFuncionario)
        ' locInterrompe is compared to -1, the numeric value of True, so an earlier interruption
        ' or a critical error in locinCriticaImpeditiva skips writing and ends in the cancel
        ' message.
        If locInterrompe <> -1 AndAlso locinCriticaImpeditiva = 0 Then
            GravaICMovimento(PtpCalculo, PsqHabilitacao)
            AtualizaStatusGeracaoMesExercicio(locMesExercicio, locAnoExercicio, dadosSelecaoFuncionario.inOpcaoFiltragem.Value)

            locContainerICTipo = Nothing
            snpInstalacao.Close()
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Return
        End If
        snpInstalacao.Close()
        supSMsgBox("Processo Cancelado.", 64)
    End Sub

    ''' <summary>
    ''' Builds a pattern from the first PNivel dot-separated segments of PMascara, dropping the
    ''' dots, then turns each # into ?. Example: "##.###.##" at level 2 gives "#####" and then
    ''' "?????"; level 0 gives an empty string.
    ''' </summary>
    Private Function MontaLotacaoOrg(PMascara As String, PNivel As Short) As String
        Dim X As Short
        Dim TmpMascara As String
        Dim TmpLotacao As String
        TmpLotacao = ""

        TmpMascara = PMascara

        For X = 1 To PNivel
            ' Once no dot remains, the remaining segment is appended whole; with a level above the
            ' segment count it is appended again on each extra pass.
            If InStr(1, TmpMascara, ".") = 0 Then
                TmpLotacao = TmpLotacao & TmpMascara
            Else
                If X = PNivel Then
                    TmpLotacao = TmpLotacao & Mid(TmpMascara, 1, InStr(1, TmpMascara, ".") - 1)
                Else
                    TmpLotacao = TmpLotacao & Mid(TmpMascara, 1, InStr(1, TmpMascara, ".") - 1)
                End If
                TmpMascara = Mid(TmpMascara, InStr(1, TmpMascara, ".") + 1)
            End If
        Next
        ' Mid assignment replaces one character in place, repeated until no # is left.
        While InStr(1, TmpLotacao, "#") <> 0
            Mid(TmpLotacao, InStr(1, TmpLotacao, "#"), 1) = "?"
        End While
        MontaLotacaoOrg = TmpLotacao
    End Function

    ''' <summary>
    ''' Write-only access to the message panel, stored in the same field that GeraMovimentoContabil
    ''' sets.
    ''' </summary>
    Private WriteOnly Property pnlMensagem()
        Set(ByVal value)
            locPnlMensagem = value
        End Set
    End Property


    ''' <summary>
    ''' Collects the distinct event codes of the current exercise month from ICEvento and appends
    ''' each, with a trailing comma, to locVerbas, which is not cleared here. locVerbasFGTS grows by
    ''' one slot per code; the slot holds the code when it or its formula base matches the fixed
    ''' list and stays 0 otherwise, and index 0 is never filled.
    ''' </summary>
    Private Sub SelecionaVerbas()
        ' Set before the query, so it stays True even when the query fails.
        locGerouMovto = True

        glbSQL = "select cdEvento as cdVerba from ICEvento"
        glbSQL = glbSQL & " where cdEvento > 0"
        glbSQL = glbSQL & " and nrAnoExercicio = " & CInt(locAnoExercicio)
        glbSQL = glbSQL & " and nrMesExercicio = " & CInt(locMesExercicio)
        glbSQL = glbSQL & " group by cdEvento "


        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma, snpWork) Then Return
        ReDim locVerbasFGTS(0)
        Do Until snpWork.EOF
            locVerbas = locVerbas & snpWork("cdverba").Value & ","
            ReDim Preserve locVerbasFGTS(UBound6(locVerbasFGTS, 1) + 1)
            ' Reset for each code so a match on the previous code does not carry over.
            locVerbaFGTS = 0
            Select Case snpWork("cdverba").Value
                Case 1285
                    locVerbaFGTS = True
                Case 1147
                    locVerbaFGTS = True
                Case 1148
                    locVerbaFGTS = True
                Case 1237
                    locVerbaFGTS = True
                Case 1118
                    locVerbaFGTS = True
                Case 1240
                    locVerbaFGTS = True
                Case 1117
                    locVerbaFGTS = True
                Case 1383
                    locVerbaFGTS = True
                Case 1387
                    locVerbaFGTS = True
                Case 1382
                    locVerbaFGTS = True
                Case 1386
                    locVerbaFGTS = True
                Case 1389
                    locVerbaFGTS = True
                Case 1388
                    locVerbaFGTS = True
                Case 1238
                    locVerbaFGTS = True
                Case 1130
                    locVerbaFGTS = True
                Case 1129
                    locVerbaFGTS = True
                Case 1385
                    locVerbaFGTS = True
                Case 1384
                    locVerbaFGTS = True
                Case 1175
                    locVerbaFGTS = True
                ' For codes outside the list, the base formula contents of launch types VM and VI
                ' are checked against the same list, and any single match marks the code.
                Case Else
                    glbSQL = "Select cdConteudo from BaseFormula,Verba"
                    glbSQL = glbSQL & " where Verba.cdVerba = " & snpWork("cdverba").Value
                    glbSQL = glbSQL & "   and BaseFormula.cdFormula = Verba.cdFormula"
                    glbSQL = glbSQL & "   and (TpLancamento = 'VM' or TpLancamento = 'VI')"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.snpSnapShot, glbPlataforma) Then Return
                    Do Until glbSnapShot.EOF
                        Select Case glbSnapShot("CDCONTEUDO").Value
                            Case 1285
                                locVerbaFGTS = True
                            Case 1147
                                locVerbaFGTS = True
                            Case 1148
                                locVerbaFGTS = True
                            Case 1237
                                locVerbaFGTS = True
                            Case 1118
                                locVerbaFGTS = True
                            Case 1240
                                locVerbaFGTS = True
                            Case 1117
                                locVerbaFGTS = True
                            Case 1383
                                locVerbaFGTS = True
                            Case 1387
                                locVerbaFGTS = True
                            Case 1382
                                locVerbaFGTS = True
                            Case 1386
                                locVerbaFGTS = True
                            Case 1389
                                locVerbaFGTS = True
                            Case 1388
                                locVerbaFGTS = True
                            Case 1238
                                locVerbaFGTS = True
                            Case 1130
                                locVerbaFGTS = True
                            Case 1129
                                locVerbaFGTS = True
                            Case 1385
                                locVerbaFGTS = True
                            Case 1384
                                locVerbaFGTS = True
                            Case 1175
                                locVerbaFGTS = True

                        End Select
                        glbSnapShot.MoveNext()
                    Loop
                    glbSnapShot.Close()
            End Select
            If locVerbaFGTS Then
                ' The code goes into the slot just added, so slot n of locVerbasFGTS belongs to
                ' the n-th code read.
                locVerbasFGTS(UBound6(locVerbasFGTS, 1)) = CShort(snpWork("cdverba").Value)
            End If
            snpWork.MoveNext()
        Loop

        snpWork.Close()
    End Sub

End Class
