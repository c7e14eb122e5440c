' Converts legacy payroll export files into rows of the MovimentoVariavel table. After an
' optional, user-confirmed wipe of the table, it reads cadfp2.fpg and creates entries for verbas
' 1008 and 1006. It then loads verbas.txt into TabelaVerbas, an array indexed by old verba code,
' and uses it to convert each cadmov2.fpg record, writing rejected records to CritVar.Rel. Every
' insert is preceded by a lookup on the full key and is skipped if a row already exists. The steps
' share file numbers 1 and 2, glbSQL, glbSnapShot and locdtCompetencia_Maior, so each file must be
' closed before its number is reused.
Option Strict Off
Option Explicit On

Imports GP.ConversaoFolha3000
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports GP.modComum
Imports GP.modGeral
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6ArrayMethods
Imports GP.clrCalculoHoleriteFerias

Partial Public Class clrConversaoDados
	Inherits SULibrary.SUControlador
	
	'*********************************************************************************
	' Objetivo..: CALCULA VALORES A SEREM INTEGRADOS NA FOLHA
	' Parâmetros: nenhum
	' Retorno...: nenhum
	'*********************************************************************************
	Private Sub ConversaoMovimentoVariavel()

		' Highest old verba code found in verbas.txt, which becomes the upper bound of
		' TabelaVerbas; being Short, it holds codes up to 32767.
		Dim LocArquivoDeParaVerbas As Short
		Dim LocLinha As Object ' Linha do arquivo a processar
		
		DoEvents6()
        ' Only a reply of 6 (Yes in MsgBox numbering, with 4+32 being Yes/No buttons plus a
        ' question icon) clears the table. Otherwise existing rows stay, and the lookups below
        ' stop repeated runs from inserting the same key twice.
        If supFMsgBox("Exclui todas as verbas do Movimento Variável?", 4 + 32, 0) = 6 Then
            supBeginTrans()
            glbSQL = "DELETE FROM MovimentoVariavel "
            ' A failed delete ends the whole conversion before any file is read.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                 TipoRecordset.snpLeituraGrav, glbPlataforma) Then Exit Sub
            supCommitTrans()
        End If
		
		
		' The source folder is the entry selected in dirArquivo; every field below is taken by
		' 1-based column position with Mid.
		locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\cadfp2.fpg"
		FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		' An empty file skips the loop, but the file is still closed after it.
		If FileLen(CStr(locArquivotxt)) > 0 Then
			LocX = 0
			While Not EOF6(1)
				LocLinha = FileLineInput6(1)
				LocX = LocX + 1
				DoEvents6()
				' Shows how many lines have been read so far; DoEvents6 just above lets the form
				' repaint during long files.
				txtSequencia.Text = Format6(LocX, "######", 0, 0)
                ' Records with D in column 57 produce no 1008 or 1006 entries at all.
                If Mid(LocLinha, 57, 1) <> "D" Then 'Desligado para a Competência

                    'Variável Normal
                    If IsNumeric6(Mid(LocLinha, 238, 9)) Then
                        'A chave do movimento variável está com Seq = SEQONUS
                        'Integração = 1 ( no sistema antigo é por dataprevista), Verba = 1008, e Movimento = 1
                        glbParametro = "0"
                        If IsNumeric6(Mid(LocLinha, 238, 9)) Then
                            ' The 9-character field at column 238 carries two implied decimals,
                            ' for example "000012345" gives 12345 / 100 = 123.45; the result is
                            ' kept as text in glbParametro.
                            glbParametro = CStr(CDbl(glbParametro) + Val(Format6(Mid(LocLinha, 238, 9), "000000000", 0, 0)) / 100)
                        End If

                        ' A zero or negative amount creates no 1008 row.
                        If Val(glbParametro) > 0 Then 'Somente cria verba se valor > 0
                            ' Key lookup: matrícula from columns 1 to 7, contrato from columns 23
                            ' and 24, and fixed values TpCalculo 9, habilitação 1, integração 1,
                            ' verba 1008, retificação I, movimento 1, competência glbDtRef.
                            glbSQL = "Select * FROM MovimentoVariavel "
                            glbSQL = glbSQL & " where cdMatricula = " & Val(Mid(LocLinha, 1, 7))
                            glbSQL = glbSQL & " and sqContrato = " & Val(Mid(LocLinha, 23, 2))
                            glbSQL = glbSQL & " and TpCalculo = 9"
                            glbSQL = glbSQL & " and sqHabilitacao = 1"
                            glbSQL = glbSQL & " and sqIntegracao = 1"
                            glbSQL = glbSQL & " and CdVerba = 1008"
                            glbSQL = glbSQL & " and inRetificacao ='I'"
                            glbSQL = glbSQL & " and sqMovimento = 1"
                            glbSQL = glbSQL & " and DtCompetencia =#" & Format6(glbDtRef, "dd/mm/yyyy", 0, 0) & "#"

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                 TipoRecordset.snpLeituraOnly, glbPlataforma) Then Exit Sub
                            'Existem verbas com mais de um Item na inserção da Folha
                            If glbSnapShot.EOF Then
                                ' Each insert runs in its own transaction, so rows already
                                ' committed stay if a later step exits.
                                supBeginTrans()
                                glbSQL = "INSERT INTO MovimentoVariavel ("
                                glbSQL = glbSQL & "CdMatricula, "
                                glbSQL = glbSQL & "sqContrato, "
                                glbSQL = glbSQL & "TpCalculo, "
                                glbSQL = glbSQL & "sqHabilitacao, "
                                glbSQL = glbSQL & "SqIntegracao, "
                                glbSQL = glbSQL & "CdVerba, "
                                glbSQL = glbSQL & "InRetificacao, "
                                glbSQL = glbSQL & "SqMovimento, "
                                glbSQL = glbSQL & "DtCompetencia, "
                                glbSQL = glbSQL & "VlMovimento) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & Val(Mid(LocLinha, 1, 7))
                                glbSQL = glbSQL & ", " & Val(Mid(LocLinha, 23, 2))
                                glbSQL = glbSQL & ", " & 9
                                glbSQL = glbSQL & ", 1"
                                glbSQL = glbSQL & ", 1"
                                glbSQL = glbSQL & ", 1008"
                                glbSQL = glbSQL & ", 'I'"
                                glbSQL = glbSQL & ", 1"

                                glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                                glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(CDbl(glbParametro))
                                glbSQL = glbSQL & ") "

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                     TipoRecordset.snpLeituraGrav, glbPlataforma) Then Exit Sub

                                ' Keeps the latest competência written. YYYYMM strings compare in
                                ' date order, for example "202403" > "202312". It is stored back
                                ' as dd/mm/yyyy text.
                                If Format6(glbDtRef, "YYYYMM", 0, 0) > Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
                                    locdtCompetencia_Maior = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                                End If

                                supCommitTrans()
                            End If
                            ' The lookup recordset is closed whether or not a row was inserted.
                            glbSnapShot.Close()
                        End If
                    End If

                    ' Verba 1006 comes from the 11-character field at column 869. Any nonzero
                    ' numeric value passes, negatives included, unlike the greater-than-zero check
                    ' used for 1008.
                    If IsNumeric6(Mid(LocLinha, 869, 11)) AndAlso Val(Mid(LocLinha, 869, 11)) <> 0.0# Then
                        'A chave do movimento variável está com Seq = SEQONUS
                        'Integração = 1 ( no sistema antigo é por dataprevista), Verba = 1006, e Movimento = 1
                        glbSQL = "Select * FROM MovimentoVariavel "
                        glbSQL = glbSQL & " where cdMatricula = " & Val(Mid(LocLinha, 1, 7))
                        glbSQL = glbSQL & " and sqContrato = " & Val(Mid(LocLinha, 23, 2))
                        glbSQL = glbSQL & " and TpCalculo = 9"
                        glbSQL = glbSQL & " and sqHabilitacao = 1"
                        glbSQL = glbSQL & " and sqIntegracao = 1"
                        glbSQL = glbSQL & " and CdVerba = 1006"
                        glbSQL = glbSQL & " and inRetificacao ='I'"
                        glbSQL = glbSQL & " and sqMovimento = 1"
                        glbSQL = glbSQL & " and DtCompetencia =#" & Format6(glbDtRef, "dd/mm/yyyy", 0, 0) & "#"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                             TipoRecordset.snpLeituraOnly, glbPlataforma) Then Exit Sub
                        'Existem verbas com mais de um Item na inserção da Folha
                        If glbSnapShot.EOF Then
                            supBeginTrans()
                            glbSQL = "INSERT INTO MovimentoVariavel ("
                            glbSQL = glbSQL & "CdMatricula, "
                            glbSQL = glbSQL & "sqContrato, "
                            glbSQL = glbSQL & "TpCalculo, "
                            glbSQL = glbSQL & "sqHabilitacao, "
                            glbSQL = glbSQL & "SqIntegracao, "
                            glbSQL = glbSQL & "CdVerba, "
                            glbSQL = glbSQL & "InRetificacao, "
                            glbSQL = glbSQL & "SqMovimento, "
                            glbSQL = glbSQL & "DtCompetencia, "
                            glbSQL = glbSQL & "VlMovimento) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & Val(Mid(LocLinha, 1, 7))
                            glbSQL = glbSQL & ", " & Val(Mid(LocLinha, 23, 2))
                            glbSQL = glbSQL & ", " & 9
                            glbSQL = glbSQL & ", 1"
                            glbSQL = glbSQL & ", 1"
                            glbSQL = glbSQL & ", 1006"
                            glbSQL = glbSQL & ", 'I'"
                            glbSQL = glbSQL & ", 1"

                            glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                            ' Two implied decimals again, for example "00000001050" gives 1050 /
                            ' 100 = 10.50.
                            glbSQL = glbSQL & ", " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(Val(Format6(Mid(LocLinha, 869, 11), "00000000000", 0, 0)) / 100)
                            glbSQL = glbSQL & ") "

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                 TipoRecordset.snpLeituraGrav, glbPlataforma) Then Exit Sub

                            If Format6(glbDtRef, "YYYYMM", 0, 0) > Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
                                locdtCompetencia_Maior = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                            End If

                            supCommitTrans()
                        End If
                        glbSnapShot.Close()
                    End If

                End If
			End While
		End If
		FileClose6(1)
		
		' verbas.txt is read twice: this first pass only finds the largest old code, so the array
		' can be sized before it is filled.
		locArquivotxt = LocPathDataBase & "verbas.txt"
		FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		While Not EOF6(1)
			LocLinha = FileLineInput6(1)
			' A line exactly 33 characters long stops the conversion with a warning. Rows already
			' inserted from cadfp2.fpg remain in the table.
			If Len6(LocLinha) = 33 Then
                supSMsgBox("Alterou o tamanho da Verba (De/Para). Grave a tabela e converta novamente.", 48)
                FileClose6(1)
				Exit Sub
			End If
			
			If Val(Mid(LocLinha, 1, 4)) > LocArquivoDeParaVerbas Then
				' The text in columns 1 to 4 is converted implicitly to Short, which Option Strict
				' Off allows.
				LocArquivoDeParaVerbas = Mid(LocLinha, 1, 4)
			End If
		End While
		FileClose6(1)
		
		' Sized so that an old code indexes its entry directly, from 0 up to the largest code.
		ReDim TabelaVerbas(LocArquivoDeParaVerbas)
		
		FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		While Not EOF6(1)
			LocLinha = FileLineInput6(1)
			' Second pass: the new code in columns 30 to 33 is padded to four digits and stored
			' under the old code from columns 1 to 4.
			TabelaVerbas(Val(Mid(LocLinha, 1, 4))).campo2 = Format6(Mid(LocLinha, 30, 4), "0000", 0, 0)
		End While
		FileClose6(1)
		
		' In cadmov2.fpg records, the old verba is in columns 12 to 15, matrícula in 1 to 6 plus
		' column 17, contrato in 7 and 8, retificação in 16, value in 19 to 29, month and year in
		' 52 to 57, integração in 58 to 62 and movimento in 63 to 67.
		locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\cadmov2.fpg"
		
		FileOpen6(1, CStr(locArquivotxt), OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
		' The critique report is opened for Output, so each run replaces the previous report.
		FileOpen6(2, LocPathDataBase & "CritVar.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
		If FileLen(CStr(locArquivotxt)) > 0 Then
			LocX = 0
			While Not EOF6(1)
				LocLinha = FileLineInput6(1)
				LocX = LocX + 1
				DoEvents6()
				txtSequencia.Text = Format6(LocX, "######", 0, 0)

                ' The first failing check writes one report line and skips the record. The numeric
                ' and range checks on the verba must come before any use of TabelaVerbas, or an
                ' out-of-range code would index past the array.
                If Not IsNumeric6(Mid(LocLinha, 12, 4)) Then
                    FilePrintLine6(2, "Verba não Numérico Seq. => " & LocX)
                ElseIf Val(Mid(LocLinha, 12, 4)) > UBound6(TabelaVerbas, 1) Then
                    FilePrintLine6(2, "Verba não Cadastrada na Tabela De/Para => " & Mid(LocLinha, 12, 4) & " Sequência => " & LocX)
                ElseIf Val(TabelaVerbas(Val(Mid(LocLinha, 12, 4))).campo2) = 0 Then
                ElseIf Not IsNumeric6(Mid(LocLinha, 1, 6)) Then
                    FilePrintLine6(2, "Matrícula não Numérico Seq. => " & LocX)
                ElseIf Not IsNumeric6(Mid(LocLinha, 7, 2)) Then
                    FilePrintLine6(2, "Contrato não Numérico Seq. => " & LocX)
                ElseIf Not IsNumeric6(Mid(LocLinha, 58, 5)) Then
                    FilePrintLine6(2, "Seq. de Integração não Numérico Seq. => " & LocX)
                ElseIf Not IsNumeric6(Mid(LocLinha, 63, 5)) Then
                    FilePrintLine6(2, "Seq. de movimento não Numérico Seq. => " & LocX)
                ElseIf Not (Mid(LocLinha, 16, 1) = " " Or UCase(Mid(LocLinha, 16, 1)) = "D" Or UCase(Mid(LocLinha, 16, 1)) = "C" Or UCase(Mid(LocLinha, 16, 1)) = "I") Then
                    FilePrintLine6(2, "Retificação deve ser Branco, D, C ou I Seq. => " & LocX)
                Else

                    'Variável Normal
                    If Trim(Mid(LocLinha, 31, 1)) = "" Then
                        glbSQL = "Select * FROM MovimentoVariavel "
                        ' Matrícula is the six characters plus the character in column 17 joined
                        ' together, for example "001234" & "5" gives 12345.
                        glbSQL = glbSQL & " where cdMatricula = " & Val(Mid(LocLinha, 1, 6) & Mid(LocLinha, 17, 1))
                        glbSQL = glbSQL & " and sqContrato = " & Val(Mid(LocLinha, 7, 2))
                        glbSQL = glbSQL & " and TpCalculo = 9"
                        glbSQL = glbSQL & " and sqHabilitacao = 1"
                        glbSQL = glbSQL & " and sqIntegracao =" & Val(Mid(LocLinha, 58, 5))
                        glbSQL = glbSQL & " and CdVerba = " & Val(TabelaVerbas(Val(Mid(LocLinha, 12, 4))).campo2)
                        ' A blank retificação is stored and searched as B.
                        glbSQL = glbSQL & " and inRetificacao ='" & If(Mid(LocLinha, 16, 1) = " ", "B", Mid(LocLinha, 16, 1)) & "'"
                        glbSQL = glbSQL & " and sqMovimento =" & Val(Mid(LocLinha, 63, 5))
                        ' Competência is the first day of the month built from columns 52 to 57,
                        ' for example month "03" and year "2024" give 01/03/2024, sent as
                        ' #03/01/2024#. If that is not a valid date, glbDtRef is used instead.
                        If IsDate6("01/" & Mid(LocLinha, 52, 2) & "/" & Mid(LocLinha, 54, 4)) = True Then
                            glbSQL = glbSQL & " and DtCompetencia = #" & Format6("01/" & Mid(LocLinha, 52, 2) & "/" & Mid(LocLinha, 54, 4), "mm/dd/yyyy", 0, 0) & "#"
                        Else
                            glbSQL = glbSQL & " and DtCompetencia =#" & Format6(glbDtRef, "dd/mm/yyyy", 0, 0) & "#"
                        End If

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                             TipoRecordset.snpLeituraOnly, glbPlataforma) Then Exit Sub
                        'Existem verbas com mais de um Item na inserção da Folha
                        If glbSnapShot.EOF Then
                            supBeginTrans()
                            glbSQL = "INSERT INTO MovimentoVariavel ("
                            glbSQL = glbSQL & "CdMatricula, "
                            glbSQL = glbSQL & "sqContrato, "
                            glbSQL = glbSQL & "TpCalculo, "
                            glbSQL = glbSQL & "sqHabilitacao, "
                            glbSQL = glbSQL & "SqIntegracao, "
                            glbSQL = glbSQL & "CdVerba, "
                            glbSQL = glbSQL & "InRetificacao, "
                            glbSQL = glbSQL & "SqMovimento, "
                            glbSQL = glbSQL & "DtCompetencia, "
                            glbSQL = glbSQL & "VlMovimento) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & Val(Mid(LocLinha, 1, 6) & Mid(LocLinha, 17, 1))
                            glbSQL = glbSQL & ", " & Val(Mid(LocLinha, 7, 2))
                            glbSQL = glbSQL & ", " & 9
                            glbSQL = glbSQL & ", 1"
                            glbSQL = glbSQL & ", " & Val(Mid(LocLinha, 58, 5))
                            glbSQL = glbSQL & ", " & Val(TabelaVerbas(Val(Mid(LocLinha, 12, 4))).campo2)
                            glbSQL = glbSQL & ", '" & If(Mid(LocLinha, 16, 1) = " ", "B", Mid(LocLinha, 16, 1)) & "'"
                            glbSQL = glbSQL & ", " & Val(Mid(LocLinha, 63, 5))
                            If IsDate6("01/" & Mid(LocLinha, 52, 2) & "/" & Mid(LocLinha, 54, 4)) = True Then
                                glbSQL = glbSQL & ", #" & Format6("01/" & Mid(LocLinha, 52, 2) & "/" & Mid(LocLinha, 54, 4), "mm/dd/yyyy", 0, 0) & "#"
                            Else
                                glbSQL = glbSQL & ", #" & Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                            End If
                            ' The 11-character value at column 19 has two implied decimals, as in
                            ' the cadfp2.fpg fields.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Val(Format6(Mid(LocLinha, 19, 11), "00000000000", 0, 0)) / 100)
                            glbSQL = glbSQL & ") "

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                                                 TipoRecordset.snpLeituraGrav, glbPlataforma) Then Exit Sub

                            ' The tracker is updated from glbDtRef, not from the competência taken
                            ' from the record.
                            If Format6(glbDtRef, "YYYYMM", 0, 0) > Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
                                locdtCompetencia_Maior = Format6(glbDtRef, "dd/mm/yyyy", 0, 0)
                            End If

                            supCommitTrans()
                        End If
                        glbSnapShot.Close()
                    End If
                End If
			End While
		End If
		FileClose6(1)
		FileClose6(2)
		
		' Reports the elapsed time only after both input files and the report file are closed.
		MostraMensagemTempoExecucao()
		
		' A non-empty report means at least one record was rejected; the user is warned and the
		' report is shown.
		If FileLen(LocPathDataBase & "CritVar.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "CritVar.Rel.", 16)
			supVisualizacaoRelatorio(True, "CritVar.Rel")
		End If
		
		
	End Sub
	
End Class
