' Builds CNAB segment F detail lines and looks up payroll amounts and working hours for one
' employee contract in the company database. subGera_Segmento_F assembles one fixed-width line
' from the class's shared bank, batch and sequence fields. It fills three 48-character message
' slots in the order set by lstPrioridade and writes the line to the open file locNumeroArquivo.
' sugBuscaValores and funBuscaHoras each build a query in the shared glbSQL string, open it
' through supCreateRecordset, and return results through ByRef parameters or the function value.
' The FichaFinanceira queries select the competence month as the first day of the month typed in
' mskdtMovimento.
Imports SULibrary
Imports VBLibrary

Partial Public Class clrGeraCNAB
    Inherits SUControlador

    ''' <summary>
    ''' Writes one segment F line. The batch and sequence counters it formats must already be set by
    ''' the caller. Here only locTotalRegistro is always incremented, and locSomaNrLote is
    ''' incremented in one bank case.
    ''' </summary>
    Private Sub subGera_Segmento_F()
        Dim snpMensagem As DAORecordset

        ' Any runtime error below is passed over, and execution continues with the next statement.
        On Error Resume Next

        locRegistro = Space(240)

        If True Then
            locTotalRegistro = locTotalRegistro + 1
            ' The 240 spaces above are replaced, not filled in. The line is rebuilt by
            ' concatenation and reaches full length only through padding. With a three-character
            ' bank code: 3 + 4 (batch) + 1 + 5 (sequence) + 1 + 3 = 17. Three slots of 48 bring it
            ' to 161, and the final 69 + 10 bring it to 240.
            locRegistro = loccdBACEN(locBanco).Value
            locRegistro = locRegistro & VB6Methods.Format6(locNrLote, "0000", 0, 0)

            ' The extra batch counter is advanced only for bank index 4 with chkHolerite ticked,
            ' once per segment F line.
            If locBanco = 4 And chkHolerite.Value = 1 Then
                locSomaNrLote += 1
            End If

            locRegistro = locRegistro & "3"
            locSqRegistro = locSqRegistro
            locRegistro = locRegistro & VB6Methods.Format6(locSqRegistro, "00000", 0, 0)
            locRegistro = locRegistro & "F"
            locRegistro = locRegistro & Space(3)

            ' Runs before the slots are built; the loop then reads locMensagemEspecifica,
            ' LocMensagemAniversario and LocMensagemGeral.
            subBuscaMensagem()

            ' countMensagem numbers the three message slots. SMCCEjaEscolhido records that slot 0
            ' was taken by the consignable-margin balance, which shifts the priority list by one
            ' for the remaining slots.
            Dim countMensagem As Int16 = 0
            Dim SMCCEjaEscolhido As Boolean = False

            While countMensagem < 3
                ' The balance message is tried only in the first slot, and only when a verba code
                ' greater than zero is typed in mskVerbaSaldoMargemConsig.
                If Val(mskVerbaSaldoMargemConsig.Text) > 0 And countMensagem = 0 Then
                    glbSQL = "SELECT FichaFinanceira.vlMensal,DsAbreviada FROM FichaFinanceira,Verba"
                    glbSQL &= " WHERE (cdMatricula = " & snpSelecao("cdMatricula").Value
                    glbSQL &= " and sqContrato = " & snpSelecao("sqContrato").Value & ")"
                    ' Prefixing "01/" to the month text and formatting as mm/dd/yyyy gives the
                    ' first day of the competence month as a # date literal.
                    glbSQL &= " and DtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
                    glbSQL &= " and TpCalculo = " & locTpCalculo
                    glbSQL &= " and sqHabilitacao = " & Val(cboSqCalculo.Text)
                    glbSQL &= " and FichaFinanceira.cdVerba =" & Val(mskVerbaSaldoMargemConsig.Text)
                    glbSQL &= " and inRetificacao <> ' '"
                    glbSQL &= " and Verba.cdVerba = FichaFinanceira.cdVerba"

                    ' If the query cannot be opened, the sub leaves without writing the line.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Con_ADODynamic, glbPlataforma, snpMensagem) Then Exit Sub


                    ' No row, or a first row with vlMensal zero (through Exit Do), falls through
                    ' to PulaSMCC, so slot 0 is filled from the priority list as usual.
                    If snpMensagem.EOF Then GoTo PulaSMCC

                    Do While Not snpMensagem.EOF
                        If snpMensagem("vlMensal").Value = 0 Then Exit Do
                        ' The slot is 24 characters of unaccented label, 9 spaces and the amount
                        ' in cents in 15 digits, 48 in total. For example, vlMensal 123.45 becomes
                        ' 000000000012345. Only the first row is used, because the jump leaves the
                        ' loop.
                        locRegistro &= Trim(glbGenericas.RetiraAcentuacao("SALDO MARGEM CONSIGNÁVEL")) & Space(9) & VB6Methods.Format6(snpMensagem("vlMensal").Value * 100, "000000000000000", 0, 0)
                        SMCCEjaEscolhido = True
                        ' Jumping to ProximaMensagem skips the priority Select for this slot.
                        GoTo ProximaMensagem
                    Loop
                End If
PulaSMCC:
                ' With the balance shown, slots 1 and 2 take priority entries 0 and 1; without it,
                ' slots 0 to 2 take entries 0 to 2. An entry that matches none of the cases
                ' appends nothing for its slot.
                Select Case lstPrioridade.List(If(SMCCEjaEscolhido, countMensagem - 1, countMensagem))
                    Case "Específica"

                        '''MENSAGEM ESPECIFICA'''

                        If Trim(locMensagemEspecifica) = "" Then
                            locRegistro &= Space(48)
                        Else
                            ' Each message is stripped of accents, trimmed, and right-padded with
                            ' spaces to 48 characters.
                            locRegistro &= Trim(glbGenericas.RetiraAcentuacao(locMensagemEspecifica)) & Space(48 - VB6Methods.Len6(Trim(glbGenericas.RetiraAcentuacao(locMensagemEspecifica))))
                        End If

                    Case "Aniversário"

                        '''MENSAGEM ANIVERSARIO'''

                        If Trim(LocMensagemAniversario) = "" Then
                            locRegistro &= Space(48)
                        Else
                            locRegistro &= Trim(glbGenericas.RetiraAcentuacao(LocMensagemAniversario)) & Space(48 - VB6Methods.Len6(Trim(glbGenericas.RetiraAcentuacao(LocMensagemAniversario))))
                        End If


                    Case "Geral"

                        '''MENSAGEM GERAL'''

                        If Trim(LocMensagemGeral) = "" Then
                            locRegistro &= Space(48)
                        Else
                            locRegistro &= Trim(glbGenericas.RetiraAcentuacao(LocMensagemGeral)) & Space(48 - VB6Methods.Len6(Trim(glbGenericas.RetiraAcentuacao(LocMensagemGeral))))
                        End If

                    ' An empty priority entry leaves a blank 48-character slot.
                    Case ""

                        '''VAZIO'''

                            locRegistro &= Space(48)
                End Select
ProximaMensagem:
                countMensagem += 1
            End While


            ' These 79 trailing spaces complete the 240-character line.
            locRegistro &= Space(69)
            locRegistro &= Space(10)

            ' TiraEnter reads and writes glbParametro, so the line passes through that global and
            ' is copied back before being written.
            glbParametro = locRegistro
            Call TiraEnter()
            locRegistro = glbParametro

            VB6FileMethods.FilePrintLine6(locNumeroArquivo, locRegistro)
        End If
    End Sub

    ''' <summary>
    ''' Reads one contract's FichaFinanceira rows for the movement month, calculation type and
    ''' calculation sequence, and returns selected amounts through the ByRef parameters.
    ''' parOpcaoBusca picks the verba group: 0 for totals and FGTS, 1 for complement values, 2 for
    ''' fixed base and calculation bases.
    ''' </summary>
    Private Sub sugBuscaValores(ByVal parcdMatricula As Object, ByVal parsqContrato As Object, ByVal ParTpCalculo As Object, ByVal parsqcalculo As Object, ByVal parOpcaoBusca As Object,
                                Optional ByRef retValorProvento As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retValorDesconto As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retValorVantagem As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retValorLiquido As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retValorBaseINSS As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retValorDepIRRF As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retValorDepINSS As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retValorFGTS As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retValorFixoBase As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retBaseCalculoIRRF As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed,
                                Optional ByRef retBaseCalculoFGTS As Object = "(Missing Value)" & vbVerticalTab & vbFormFeed)
        Dim snpDados As DAORecordset

        VB6VariantMethods.FixOptionalParameter6(retValorProvento, retValorDesconto, retValorVantagem, retValorLiquido, retValorBaseINSS, retValorDepIRRF, retValorDepINSS, retValorFGTS, retValorFixoBase, retBaseCalculoIRRF, retBaseCalculoFGTS)

        ' The outputs assigned here start at zero, so a verba with no row for the month returns 0,
        ' and sums start from 0.
        retValorProvento = 0
        retValorDesconto = 0
        retValorLiquido = 0
        retValorVantagem = 0
        retValorDepIRRF = 0
        retValorDepINSS = 0
        retValorFGTS = 0
        retValorFixoBase = 0
        retBaseCalculoIRRF = 0
        retBaseCalculoFGTS = 0

        glbSQL = "SELECT FichaFinanceira.* FROM FichaFinanceira "
        glbSQL &= " WHERE (cdMatricula = " & parcdMatricula
        glbSQL &= " and sqContrato = " & parsqContrato & ")"

        glbSQL &= " and DtCompetencia = #" & VB6Methods.Format6("01/" & mskdtMovimento.FormattedText, "mm/dd/yyyy", 0, 0) & "#"
        glbSQL &= " and TpCalculo = " & ParTpCalculo
        glbSQL &= " and sqHabilitacao = " & parsqcalculo
        glbSQL &= " and FichaFinanceira.cdVerba > 0"
        glbSQL &= " and inRetificacao <> ' '"

        ' A parOpcaoBusca value other than 0, 1 or 2 adds no verba filter and runs no query.
        Select Case parOpcaoBusca
            Case 0
                glbSQL &= " and ( FichaFinanceira.cdVerba = 1155"
                glbSQL &= " or   FichaFinanceira.cdVerba = 1156"
                glbSQL &= " or   FichaFinanceira.cdVerba = 1157"
                glbSQL &= " or   FichaFinanceira.cdVerba = 1013"
                glbSQL &= " or   FichaFinanceira.cdVerba = 1382"
                glbSQL &= " or   FichaFinanceira.cdVerba = 1384"
                glbSQL &= " or   FichaFinanceira.cdVerba = 1383"
                glbSQL &= " or   FichaFinanceira.cdVerba = 1385 )"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Con_ADODynamic, glbPlataforma, snpDados) Then Exit Sub

                ' Single-row verbas overwrite their output. For TpCalculo 9 the four FGTS verbas
                ' 1382 to 1385 are summed, while for TpCalculo 6 only 1383 or 1385 count and the
                ' last one read wins.
                Do While Not snpDados.EOF
                    '''' Verificação de Base de Calculo de VERBAS diferente '''
                    If snpDados("cdverba").Value = 1155 Then
                        retValorProvento = CDbl(snpDados("vlMensal").Value)
                    End If
                    If snpDados("cdverba").Value = 1156 Then
                        retValorDesconto = CDbl(snpDados("vlMensal").Value)
                    End If
                    If snpDados("cdverba").Value = 1157 Then
                        retValorVantagem = CDbl(snpDados("vlMensal").Value)
                    End If
                    If snpDados("cdverba").Value = 1013 Then
                        retValorLiquido = CDbl(snpDados("vlMensal").Value)
                    End If
                    If snpDados("cdverba").Value = 528 Then
                        retValorBaseINSS = CDbl(snpDados("vlBaseCalculo").Value)
                    End If
                    If ParTpCalculo = 9 Then
                        If snpDados("cdverba").Value = 1382 Or snpDados("cdverba").Value = 1384 Or snpDados("cdverba").Value = 1383 Or snpDados("cdverba").Value = 1385 Then
                            retValorFGTS = retValorFGTS + CDbl(snpDados("vlMensal").Value)
                        End If
                    ElseIf ParTpCalculo = 6 Then
                        If snpDados("cdverba").Value = 1383 Or snpDados("cdverba").Value = 1385 Then
                            retValorFGTS = CDbl(snpDados("vlMensal").Value)
                        End If
                    End If
                    snpDados.MoveNext()
                Loop
            Case 1
                ' The IN list gets a type-specific verba followed by 1004. For TpCalculo 9 it
                ' reads "in (1158,   1004)"; for a type with no case it is just "in ( 1004)".
                Select Case ParTpCalculo
                    Case 9
                        glbSQL &= " and FichaFinanceira.cdVerba in (1158,  "
                    Case 3
                        glbSQL &= " and FichaFinanceira.cdVerba in (1197,  "
                    Case 6
                        glbSQL &= " and FichaFinanceira.cdVerba in (1299,  "
                    Case Else
                        glbSQL &= " and FichaFinanceira.cdVerba in ("
                End Select

                glbSQL &= " 1004)  "

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Con_ADODynamic, glbPlataforma, snpDados) Then Exit Sub

                ' These verbas carry their amounts in vlComplemento rather than vlMensal. Verba
                ' 1004 fills retValorDepINSS for every type, and the other code is checked per
                ' TpCalculo.
                Do While Not snpDados.EOF
                    ''' Verificação de Base de Complemento diferente '''

                    Select Case ParTpCalculo
                        Case 9
                            If snpDados("cdverba").Value = 1158 Then
                                retValorDepIRRF = CDbl(snpDados("vlComplemento").Value)
                            End If
                        Case 3
                            If snpDados("cdverba").Value = 1198 Then
                                retValorDepIRRF = CDbl(snpDados("vlComplemento").Value)
                            End If
                        Case 6
                            If snpDados("cdverba").Value = 1299 Then
                                retValorDepIRRF = CDbl(snpDados("vlComplemento").Value)
                            End If
                    End Select

                    If snpDados("cdverba").Value = 1004 Then
                        retValorDepINSS = CDbl(snpDados("vlComplemento").Value)
                    End If

                    snpDados.MoveNext()
                Loop
            Case 2
                glbSQL &= " and ( FichaFinanceira.cdVerba = 3174"
                glbSQL &= " or   FichaFinanceira.cdVerba = 3120"
                glbSQL &= " or   FichaFinanceira.cdVerba = 3121"
                glbSQL &= " or   FichaFinanceira.cdVerba = 3122"
                glbSQL &= " or   FichaFinanceira.cdVerba = 3180"
                glbSQL &= " or   FichaFinanceira.cdVerba = 3181 )"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Con_ADODynamic, glbPlataforma, snpDados) Then Exit Sub

                ' For TpCalculo 9 the IRRF base sums 3120, 3121 and 3122, and the FGTS base sums
                ' 3180 and 3181. Types 3 and 6 each take single verbas, and 3174 fills the fixed
                ' base for every type.
                Do While Not snpDados.EOF
                    ''' Verificação de Valor Fixo Base Calculo diferente '''

                    If snpDados("cdverba").Value = 3174 Then
                        retValorFixoBase = CDbl(snpDados("vlMensal").Value)
                    End If

                    Select Case ParTpCalculo
                        Case 9

                            If snpDados("cdverba").Value = 3120 Or snpDados("cdverba").Value = 3121 Or snpDados("cdverba").Value = 3122 Then
                                retBaseCalculoIRRF = retBaseCalculoIRRF + CDbl(snpDados("vlMensal").Value)
                            End If

                            If snpDados("cdverba").Value = 3180 Or snpDados("cdverba").Value = 3181 Then
                                retBaseCalculoFGTS = retBaseCalculoFGTS + CDbl(snpDados("vlMensal").Value)
                            End If

                        Case 3

                            If snpDados("cdverba").Value = 3121 Then
                                retBaseCalculoIRRF = CDbl(snpDados("vlMensal").Value)
                            End If

                        Case 6

                            If snpDados("cdverba").Value = 3122 Then
                                retBaseCalculoIRRF = CDbl(snpDados("vlMensal").Value)
                            End If

                            If snpDados("cdverba").Value = 3181 Then
                                retBaseCalculoFGTS = CDbl(snpDados("vlMensal").Value)
                            End If
                    End Select

                    snpDados.MoveNext()
                Loop
        End Select

        ' The recordset from whichever branch ran is closed here, once.
        snpDados.Close()
    End Sub

    ''' <summary>
    ''' Returns the hours text of the contract's work schedule as a string, or "0" when the query
    ''' cannot be opened.
    ''' </summary>
    Private Function funBuscaHoras(ByVal parcdMatricula As Object, ByVal parsqContrato As Object) As String
        Dim snpFuncionario As DAORecordset
        Dim FuncHora As String

        funBuscaHoras = "0"
        FuncHora = ""

        glbSQL = "SELECT Funcionario.cdescalatrabalho , Escala.nrDias FROM Funcionario, Escala "
        glbSQL &= " where (Escala.cdEscala = Funcionario.cdEscalaTrabalho"
        ' Only the schedule row carrying the fixed base dtEscala is joined to the employee's
        ' schedule code.
        glbSQL &= " and Escala.dtEscala = #01/01/1900#) "
        glbSQL &= " and Funcionario.cdMatricula = " & parcdMatricula
        glbSQL &= " and Funcionario.sqContrato = " & parsqContrato

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Con_ADODynamic, glbPlataforma, snpFuncionario) Then Exit Function

        ' Without a matching row, FuncHora stays empty and the function returns an empty string
        ' rather than "0": Len is 0 and InStr finds nothing, so Right takes 0 characters.
        If Not snpFuncionario.EOF Then
            FuncHora = modComum.EscalaMensalSemanal(BuscaConteudo(snpFuncionario("cdEscalaTrabalho").Value), snpFuncionario("NrDias").Value)
        End If

        '''''Deixa so números
        FuncHora = Right(FuncHora, VB6Methods.Len6(FuncHora) - InStr(1, FuncHora, Space(2)))
        ' The trimming above keeps what follows the first double space, starting with its second
        ' space. For example, "abc  44" has length 7 with the pair at position 4, so its last 3
        ' characters, " 44", remain. Text without a double space is kept whole.
        funBuscaHoras = FuncHora

    End Function

End Class
