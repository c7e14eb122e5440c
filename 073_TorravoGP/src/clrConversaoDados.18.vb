' Converts fixed payroll entries ("verbas") from a legacy fixed-width text export into the
' MovimentoFixo table, using a de/para table that maps each source entry code to a destination
' code. ConversaoVerbasFixas reads verbas.txt twice: once to size TabelaVerbas by the highest
' source code, and once to fill each slot's campo2 with its destination code, so later lookups
' index the array directly by source code. It then reads clanc2.fpg from the chosen directory line
' by line. It validates codes and dates, skips rows already present, and inserts the rest, each in
' its own transaction. Rejected, duplicate and unmapped entries go to CritFixo.Rel, which is shown
' to the user at the end when it is not empty.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VB6VariantMethods
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Each movement line is fixed-width: columns 1-7 registration, 8-9 contract sequence, 10 a
    ''' type flag, 11-14 source code, 16-18 total months, 19-21 months already counted, 25-35 and
    ''' 47-57 amounts in cents, 68 a value selector, 69-98 three 10-character dates, and 99 onward
    ''' the observation text.
    ''' </summary>
    Private Sub ConversaoVerbasFixas()

' locVariavel holds the highest source code in verbas.txt and locCritica one report line.
' locLinhaExcel collects source codes with no usable mapping; its index 0 is never filled, so
' entries start at 1.
Dim locVariavel As Short, locLinha As Object, locCritica As String
Dim locLinhaExcel() As Short
Dim locdtMovimento As String, LocdtInicio As String, LocdtFim As String
Dim locObservacao As String

    DoEvents6()
    locArquivotxt = LocPathDataBase & "verbas.txt"
    FileOpen6(1, locArquivotxt, OpenMode.Input)
    Do While Not EOF6(1)
        locLinha = FileLineInput6(1)
        ' A line of exactly 33 characters aborts the whole conversion before anything is written,
        ' asking the user to save the de/para table again.
        If Len6(locLinha) = 33 Then
            supSMsgBox("Alterou o tamanho da Verba (De/Para). Grave a tabela e converta novamente.", 48)
            FileClose6(1)
            Exit Sub
        End If
        ' Tracks the maximum code in columns 1-4 so the array below can hold every code as an
        ' index; for example, codes 5, 120 and 37 give an upper bound of 120.
        If Val(Mid(locLinha, 1, 4)) > locVariavel Then
            locVariavel = Mid(locLinha, 1, 4)
        End If
    Loop
    FileClose6(1)
    ' Slots for codes absent from the file keep their default campo2, which the main loop treats
    ' as unmapped when its Val is 0.
    ReDim TabelaVerbas(locVariavel)
    ReDim locLinhaExcel(0)
    FileOpen6(1, locArquivotxt, OpenMode.Input)
    Do While Not EOF6(1)
        locLinha = FileLineInput6(1)
        ' The destination code comes from columns 30-33, padded to four digits; a repeated source
        ' code keeps the value from its last line.
        TabelaVerbas(Val(Mid(locLinha, 1, 4))).campo2 = Format6(Mid(locLinha, 30, 4), "0000")
    Loop
    FileClose6(1)
    
    ' The movement file is clanc2.fpg in the directory selected in dirArquivo. Rejections go to
    ' CritFixo.Rel under LocPathDataBase, which is opened for output and so recreated on each run.
    locArquivotxt = CType(dirArquivo, VBLibrary.VB6DirListBox).List(CType(dirArquivo, VBLibrary.VB6DirListBox).ListIndex) & "\clanc2.fpg"
    FileOpen6(1, locArquivotxt, OpenMode.Input)
    FileOpen6(5, LocPathDataBase & "CritFixo.Rel", OpenMode.Output)
    ' Nothing is converted when clanc2.fpg is empty, but the report is still closed and checked
    ' below.
    If FileLen(locArquivotxt) > 0 Then
        ' Answering yes wipes the whole MovimentoFixo table before loading. Answering no keeps
        ' existing rows, so lines matching them are reported as duplicates instead of inserted.
        If supFMsgBox("Exclui todas as verbas do Movimento Fixo?", 36, 0) = vbYes Then
            supBeginTrans()
            glbSQL = "DELETE FROM MovimentoFixo"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Sub

            supCommitTrans()
        End If
        ' LocX counts the lines read and is shown in txtSequencia as progress; it also tags the
        ' report line for a non-numeric code.
        LocX = 0
        Do While Not EOF6(1)
            ' LocCancela lets the user stop mid-file; rows already committed stay in the table.
            If LocCancela Then Exit Do
            locLinha = FileLineInput6(1)
            LocX += 1
            DoEvents6()
            CType(txtSequencia, SUControls.ISUControl).Text = Format6(LocX, "######")
            ' A non-numeric source code in columns 11-14 is reported and the line goes no further.
            If Not IsNumeric6(Mid(locLinha, 11, 4)) Then
                locCritica = CType(txtSequencia, SUControls.ISUControl).Text & " Matrícula: " & Format6(Mid(locLinha, 1, 7), "0000000") & "/" & Mid(locLinha, 8, 2) & " Código da Verba = " & Mid(locLinha, 11, 4)
                FilePrintLine6(5, locCritica)
            Else
                ' Codes beyond the array bound have no mapping at all. Each is collected once,
                ' ignoring zero, for the list printed after the loop.
                If Val(Mid(locLinha, 11, 4)) > UBound6(TabelaVerbas) Then
                    glbItemSelect = False
                    For locContador = 1 To UBound6(locLinhaExcel)
                        If Val(Mid(locLinha, 11, 4)) = locLinhaExcel(locContador) Then
                            glbItemSelect = True
                            Exit For
                        End If
                    Next locContador
                    If CBool(Not glbItemSelect) AndAlso Val(Mid(locLinha, 11, 4)) > 0 Then
                        ReDim Preserve locLinhaExcel(UBound6(locLinhaExcel) + 1)
                        locLinhaExcel(UBound6(locLinhaExcel)) = Mid(locLinha, 11, 4)
                    End If
                Else
                    ' A code inside the table whose destination is 0 is also collected once, here
                    ' without the zero check.
                    If Val(TabelaVerbas(Val(Mid(locLinha, 11, 4))).campo2) = 0 Then
                            glbItemSelect = False
                            For locContador = 1 To UBound6(locLinhaExcel)
                                If Val(Mid(locLinha, 11, 4)) = locLinhaExcel(locContador) Then
                                    glbItemSelect = True
                                    Exit For
                                End If
                            Next locContador
                            If Not glbItemSelect Then
                                ReDim Preserve locLinhaExcel(UBound6(locLinhaExcel) + 1)
                                locLinhaExcel(UBound6(locLinhaExcel)) = Mid(locLinha, 11, 4)
                            End If
                    Else
                        ' Only lines with a blank in column 10 are converted, as
                        ' monthly-calculation entries with TpCalculo 9; lines with any other value
                        ' there are skipped without a report line.
                        If Mid(locLinha, 10, 1) = " " Then
                            'Verbas de Calculo Mensal
                            glbSQL = "Select * FROM MovimentoFixo "
                            ' The duplicate check matches registration, contract, destination code
                            ' and calculation type; the movement date is appended once it is known
                            ' below.
                            glbSQL = glbSQL & " where cdMatricula = " & Format6(Val(Mid(locLinha, 1, 7)), "0000000")
                            glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locLinha, 8, 2))
                            glbSQL = glbSQL & " and CdVerba = " & Val(TabelaVerbas(Val(Mid(locLinha, 11, 4))).campo2)
                            glbSQL = glbSQL & " and TpCalculo = 9"
                            ' When the date area is blank or all zeros, dates are derived from
                            ' glbDtRef and the month counts in columns 16-18 and 19-21. Otherwise
                            ' the three dates are taken from the line as given.
                            If Trim(Mid(locLinha, 69, 30)) = vbNullString Or Mid(locLinha, 69, 30) = "000000000000000000000000000000" Then
                                If Mid(locLinha, 16, 3) <> "000" Then 'Quantidade de Meses
                                    ' When both counts match, the movement date goes back by the
                                    ' full total. With no counted months it is the reference date;
                                    ' otherwise it goes back by the counted months. For example,
                                    ' total 12 and counted 3 give the reference date minus 3
                                    ' months.
                                    If Val(Mid(locLinha, 16, 3)) = Val(Mid(locLinha, 19, 3)) Then
                                        locdtMovimento = Format6(DateAdd6("m", Val(Mid(locLinha, 16, 3)) * -1, glbDtRef), "dd/mm/yyyy")
                                    ElseIf Mid(locLinha, 19, 3) = "000" Then
                                        locdtMovimento = Format6(glbDtRef, "dd/mm/yyyy")
                                    Else
                                        locdtMovimento = Format6(DateAdd6("m", Val(Mid(locLinha, 19, 3)) * -1, glbDtRef), "dd/mm/yyyy")
                                    End If
                                Else
                                    locdtMovimento = Format6(glbDtRef, "dd/mm/yyyy")
                                End If
                                LocdtInicio = locdtMovimento
                                ' The end of validity is one day before the period closes. With
                                ' total 12, counted 3 and a destination other than 70 or 71, the
                                ' end is the start plus 12 months minus one day. When both counts
                                ' are zero, the entry stays open for 999 months.
                                If Val(Mid(locLinha, 16, 3)) = Val(Mid(locLinha, 19, 3)) Then
                                    If Val(Mid(locLinha, 16, 3)) = 0 And Val(Mid(locLinha, 19, 3)) = 0 Then
                                        LocdtFim = DateAdd6("m", 999, locdtMovimento)
                                    Else
                                        LocdtFim = DateAdd6("d", -1, Format6(DateAdd6("m", Val(Mid(locLinha, 16, 3)), DateAdd6("m", Val(Mid(locLinha, 16, 3)) * -1, glbDtRef)), "dd/mm/yyyy"))
                                    End If
                                ElseIf Mid(locLinha, 19, 3) = "000" Then
                                    LocdtFim = DateAdd6("d", -1, Format6(DateAdd6("m", Val(Mid(locLinha, 16, 3)), glbDtRef), "dd/mm/yyyy"))
                                Else
                                    ' For destinations 70 and 71 the end is counted from the
                                    ' reference date minus the counted months rather than from the
                                    ' start date; the two can differ when the total column is 000.
                                    If Val(TabelaVerbas(Val(Mid(locLinha, 11, 4))).campo2) = 70 Or Val(TabelaVerbas(Val(Mid(locLinha, 11, 4))).campo2) = 71 Then
                                        LocdtFim = DateAdd6("d", -1, Format6(DateAdd6("m", Val(Mid(locLinha, 16, 3)), DateAdd6("m", Val(Mid(locLinha, 19, 3)) * -1, glbDtRef)), "dd/mm/yyyy"))
                                    Else
                                        LocdtFim = DateAdd6("d", -1, Format6(DateAdd6("m", Val(Mid(locLinha, 16, 3)), LocdtInicio), "dd/mm/yyyy"))
                                    End If
                                End If
                            Else
                                ' Each supplied date must parse, and the end may not precede the
                                ' start. Any failure is reported and the line skipped through the
                                ' proximo label.
                                If Not IsDate6(Mid(locLinha, 69, 10)) Then
                                    locCritica = "Matrícula: " & Format6(Mid(locLinha, 1, 7), "0000000") & "/" & Mid(locLinha, 8, 2) & " Data Movimento Inválida =" & Mid(locLinha, 69, 10)
                                    FilePrintLine6(5, locCritica)
                                    GoTo proximo
                                End If
                                If Not IsDate6(Mid(locLinha, 79, 10)) Then
                                    locCritica = "Matrícula: " & Format6(Mid(locLinha, 1, 7), "0000000") & "/" & Mid(locLinha, 8, 2) & " Data Início Validade Inválida =" & Mid(locLinha, 79, 10)
                                    FilePrintLine6(5, locCritica)
                                    GoTo proximo
                                End If
                                If Not IsDate6(Mid(locLinha, 89, 10)) Then
                                    locCritica = "Matrícula: " & Format6(Mid(locLinha, 1, 7), "0000000") & "/" & Mid(locLinha, 8, 2) & " Data Fim Validade Inválida =" & Mid(locLinha, 89, 10)
                                    FilePrintLine6(5, locCritica)
                                    GoTo proximo
                                End If
                                locdtMovimento = Mid(locLinha, 69, 10)
                                LocdtInicio = Mid(locLinha, 79, 10)
                                LocdtFim = Mid(locLinha, 89, 10)
                                ' Comparing yyyy/mm/dd strings puts the dates in chronological
                                ' order whatever the input format.
                                If Format6(LocdtFim, "yyyy/mm/dd") < Format6(LocdtInicio, "yyyy/mm/dd") Then
                                    locCritica = "Matrícula: " & Format6(Mid(locLinha, 1, 7), "0000000") & "/" & Mid(locLinha, 8, 2) & " Data Fim Validade Menor que Início =" & Mid(locLinha, 79, 10) & " Fim =" & Mid(locLinha, 89, 10)
                                    FilePrintLine6(5, locCritica)
                                    GoTo proximo
                                End If
                            End If
                            ' Dates go into the SQL as #mm/dd/yyyy# literals, month before day.
                            glbSQL = glbSQL & " and DtInicioMovto = #" & Format6(locdtMovimento, "mm/dd/yyyy") & "#"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma, snpWork) Then Exit Sub

                            ' An existing row with the same key and movement date is not
                            ' overwritten; the line is reported with its amount instead.
                            If Not snpWork.EOF Then
                                locCritica = "Matrícula: " & Format6(Mid(locLinha, 1, 7), "0000000") & "/" & Mid(locLinha, 8, 2) & " Verba Origem: " & Format6(Mid(locLinha, 11, 4), "@@@") & " Verba Destino: " & Format6(TabelaVerbas(Val(Mid(locLinha, 11, 4))).campo2, "@@@@") & " Valor: "
                                ' The amount shown comes from columns 47-57 when column 68 is E or
                                ' C, otherwise from 25-35, converted from cents. For example,
                                ' 00000012345 prints as 123.45, right-aligned in 15 characters.
                                If Mid(locLinha, 68, 1) = "E" Or Mid(locLinha, 68, 1) = "C" Then
                                    locCritica = locCritica & Format6(Format6(Val(Format6(Mid(locLinha, 47, 11), "00000000000")) / 100, "0.00"), "@@@@@@@@@@@@@@@")
                                Else
                                    locCritica = locCritica & Format6(Format6(Val(Format6(Mid(locLinha, 25, 11), "00000000000")) / 100, "0.00"), "@@@@@@@@@@@@@@@")
                                End If
                                FilePrintLine6(5, locCritica)
                                snpWork.Close()
                            Else
                                ' Each insert runs in its own transaction, so rows committed
                                ' before a later failure remain.
                                supBeginTrans()
                                locSQL = "INSERT INTO MovimentoFixo ("
                                locSQL = locSQL & "CdMatricula, "
                                locSQL = locSQL & "sqContrato, "
                                locSQL = locSQL & "CdVerba, "
                                locSQL = locSQL & "TpCalculo, "
                                locSQL = locSQL & "DtInicioMovto, "
                                locSQL = locSQL & "DtInicioValidade, "
                                locSQL = locSQL & "DtFinalValidade, "
                                locSQL = locSQL & "NrOcorrencia, "
                                locSQL = locSQL & "NrOcorrido, "
                                locSQL = locSQL & "vlMovimento, "
                                locSQL = locSQL & "vlAnterior, "
                                locSQL = locSQL & "InSuspenso, "
                                locSQL = locSQL & "inIncidencia,"
                                locSQL = locSQL & "inFerias,"
                                locSQL = locSQL & "in13Slr,"
                                locSQL = locSQL & "inVlIntegralProp,"
                                locSQL = locSQL & "dsObservacoes)"
                                locSQL = locSQL & "VALUES ("
                                locSQL = locSQL & Format6(Val(Mid(locLinha, 1, 7)), "0000000")
                                locSQL = locSQL & ", " & Val(Mid(locLinha, 8, 2))
                                locSQL = locSQL & ", " & Val(TabelaVerbas(Val(Mid(locLinha, 11, 4))).campo2)
                                locSQL = locSQL & ", " & 9
                                locSQL = locSQL & ", #" & Format6(locdtMovimento, "mm/dd/yyyy") & "#"
                                locSQL = locSQL & ", #" & Format6(LocdtInicio, "mm/dd/yyyy") & "#"
                                ' With a nonzero total column, the occurrence counts are copied
                                ' from columns 16-18 and 19-21. Otherwise the total is recomputed
                                ' as months between start and end, and the counted months fall
                                ' back to 0.
                                If Mid(locLinha, 16, 3) <> "000" Then 'Quantidade de Meses
                                    locSQL = locSQL & ", #" & Format6(LocdtFim, "mm/dd/yyyy") & "#"
                                    locSQL = locSQL & ", " & Val(Mid(locLinha, 16, 3))
                                    locSQL = locSQL & ", " & Val(Mid(locLinha, 19, 3)) 'Mes para considerar na quitação do crédito
                                    ' Here only E selects columns 47-57; any other flag, including
                                    ' C, takes columns 25-35. The same amount is written to both
                                    ' value columns.
                                    If Mid(locLinha, 68, 1) = "E" Then
                                        locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(locLinha, 47, 11), "00000000000")) / 100)
                                        locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(locLinha, 47, 11), "00000000000")) / 100)
                                    Else
                                        locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(locLinha, 25, 11), "00000000000")) / 100)
                                        locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(locLinha, 25, 11), "00000000000")) / 100)
                                    End If
                                Else
                                    locSQL = locSQL & ", #" & Format6(LocdtFim, "mm/dd/yyyy") & "#"
                                    ' DateDiff with "m" counts month boundaries crossed. A start
                                    ' on the first of a month and an end on the last day of the
                                    ' eleventh month after it give 11.
                                    locSQL = locSQL & ", " & DateDiff6("m", LocdtInicio, LocdtFim)
                                    If Mid(locLinha, 19, 3) <> "000" Then
                                        locSQL = locSQL & ", " & Val(Mid(locLinha, 19, 3))
                                    Else
                                        locSQL = locSQL & ", " & 0
                                    End If
                                    If Mid(locLinha, 68, 1) = "E" Then
                                        locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(locLinha, 47, 11), "00000000000")) / 100)
                                        locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(locLinha, 47, 11), "00000000000")) / 100)
                                    Else
                                        locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(locLinha, 25, 11), "00000000000")) / 100)
                                        locSQL = locSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(locLinha, 25, 11), "00000000000")) / 100)
                                    End If
                                End If
                                If Not supCreateRecordset("Select * from VinculoEmpregaticioVerba" & _
                                                " where cdVinculoEmpregaticio =" & CStr(Val(BuscaInformacaoFuncionario(Mid(locLinha, 1, 7), Mid(locLinha, 8, 2), "cdVinculoEmpregaticio"))) & _
                                                " and cdVerbaDestino =" & CStr(Val(TabelaVerbas(Val(Mid(locLinha, 11, 4))).campo2)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub
                                If Not glbSnapShot.EOF Then
                                    locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                                Else
                                    ' The first lookup's recordset is closed before the fallback
                                    ' query fills glbSnapShot again.
                                    glbSnapShot.Close()
                                    If Not supCreateRecordset("Select * from VinculoEmpregaticioVerba" & _
                                                    " where cdVinculoEmpregaticio = 0" & _
                                                    " and cdVerbaDestino =" & CStr(Val(TabelaVerbas(Val(Mid(locLinha, 11, 4))).campo2)), 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then Exit Sub
                                
                                    If Not glbSnapShot.EOF Then
                                        locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas("I") & Chr(34)
                                    Else
                                        locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas("N") & Chr(34)
                                    End If
                                End If
                                glbSnapShot.Close()
                                ' The remaining flags are written as fixed constants: three zeros,
                                ' then -1.
                                locSQL = locSQL & ", " & 0
                                locSQL = locSQL & ", " & 0
                                locSQL = locSQL & ", " & 0
                                locSQL = locSQL & ", -1"
                
                                '-------------------------------------------------------------------------------------------------
                                'ConVerte Caracteres Acentuados para UTF8'
                
                                locObservacao = Mid(locLinha, 99, 255)
                                ' The observation is up to 255 characters from column 99. It is
                                ' passed through Converte_Texto_UTF8 and has its double quotes
                                ' doubled so it stays inside the quoted literal.
                                locObservacao = Converte_Texto_UTF8(locObservacao)
                                locSQL = locSQL & ", " & Chr(34) & supDuplicaAspas(locObservacao) & Chr(34)
                
                                '--------------------------------------------------------------------------------------------------
                
                                locSQL = locSQL & ")"
                                If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then Exit Sub
                
                                ' locdtCompetencia_Maior keeps the latest start date inserted
                                ' during the run; comparing YYYYMMDD strings makes the comparison
                                ' chronological.
                                If Format6(LocdtInicio, "YYYYMMDD") > Format6(locdtCompetencia_Maior, "YYYYMMDD") Then
                                    locdtCompetencia_Maior = Format6(LocdtInicio, "dd/mm/yyyy")
                                End If
                                supCommitTrans()
                                ' snpWork from the duplicate check is closed on both branches.
                                snpWork.Close()
                            End If
                        End If
                    End If
                End If
            End If
' Target of the jumps for invalid dates, so a rejected line still moves on to the next one.
proximo:
        Loop
        FileClose6(1)
    End If
    ' After the file is read, unmapped source codes are listed once each under a heading in the
    ' report.
    If UBound6(locLinhaExcel) > 0 Then
        FilePrintLine6(5, "Verbas não Informadas(De/Para) e com Lançamento no Movimento Fixo.")
        For locContador = 1 To UBound6(locLinhaExcel)
            FilePrintLine6(5, CStr(locLinhaExcel(locContador)))
        Next locContador
    End If
    FileClose6(5)

    ' The timing message is shown whether or not any line was converted.
    Call MostraMensagemTempoExecucao()

    ' A non-empty report means at least one line was rejected, duplicated or unmapped, so the user
    ' is warned and the report is opened.
    If FileLen(LocPathDataBase & "CritFixo.Rel") > 0 Then
        Call supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "CritFixo.Rel.", 16)
        supVisualizacaoRelatorio(True, "CritFixo.Rel")
    End If

End Sub


End Class
