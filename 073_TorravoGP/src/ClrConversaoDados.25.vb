' Imports two fixed-width text files from the selected directory into the company database: one of
' pension fund histories and one of free-text employee histories. Each routine opens the input as
' file number 1 and an error report as file number 2. It may empty the target table, then reads
' the input line by line, checking fields by character position and looking up the employee and
' the sequence in the database. Rejected lines are written to the report and skipped by jumping to
' the Proximo label. Accepted lines are stored through the history service object (fund file) or a
' direct INSERT (employee history). Because both routines use the same file numbers, they cannot
' run nested.
Imports VB = Microsoft.VisualBasic
Imports VBLibrary
Imports SULibrary
Imports SUControls
Imports GP.Comum

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Expected line layout: positions 1-7 registration, 8-9 contract sequence, 10-12 fund code,
    ''' 13-22 start date, 23-32 optional end date, and 33 onward optional inscription number. The
    ''' routine also tracks the latest accepted start date in locdtCompetencia_Maior.
    ''' </summary>
    Private Sub ConverteFundoPrev()
        Dim rdbFud As DAORecordset, rdbfun As DAORecordset
        Dim locLinha
        Dim cont As Integer
        Dim locData As String = ""
        locLinha = Nothing
        cont = 0
        ' The file name is fixed; only the folder comes from the entry currently selected in the
        ' directory list.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\fundopr2.fpg"
        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' Output mode truncates any earlier report, so the length check at the end reflects only
        ' this run.
        VB6FileMethods.FileOpen6(2, LocPathDataBase & "ErrFunPr.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        ' An empty input file skips the whole loop, leaves the report empty and shows no criticism
        ' message.
        If FileLen(locArquivotxt) > 0 Then
            ' Answering No keeps the existing rows, so lines already stored are reported as
            ' "Sequência já Informada" instead of being added again. Answering Yes clears the
            ' whole table first.
            If supFMsgBox("Exclui todos os históricos do Fundo Previdência?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                glbSQL = "DELETE FROM HistoricoFundoPrevidencia "
                ' If the delete fails, the import stops before any line is read.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eExecutar, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            Do While Not VB6FileMethods.EOF6(1)
                VB6Methods.DoEvents6()
                locData = ""
                ' cont counts every line read, including rejected ones, so the "seq." in each
                ' message is the line's position in the file.
                cont = cont + 1
                ' DoEvents on the line above lets the form repaint this counter during long
                ' imports.
                txtSequencia.Text = cont
                locLinha = VB6FileMethods.FileLineInput6(1)
                'Validando Caracteres
                If Not VB6Methods.IsNumeric6(Mid(locLinha, 1, 7)) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matrícula Inválida = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0) & " seq. = " & cont)
                    GoTo Proximo
                ElseIf Not VB6Methods.IsNumeric6(Mid(locLinha, 8, 2)) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Seq. Contrato Inválida = " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                    GoTo Proximo
                ElseIf Not VB6Methods.IsNumeric6(Mid(locLinha, 10, 3)) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Cód. Fundo Previdência não Numérico " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                    GoTo Proximo
                ElseIf Not VB6Methods.IsDate6(Mid(locLinha, 13, 10)) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Data inválida " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                    GoTo Proximo
                End If
                ' The end date may be blank. If present, it must be a valid date no earlier than
                ' the start date at positions 13-22.
                If Trim(Mid(locLinha, 23, 10)) <> "" Then
                    If Not VB6Methods.IsDate6(Mid(locLinha, 23, 10)) Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Data inválida " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                        GoTo Proximo
                    Else
                        If VB6Methods.CDate6(Mid(locLinha, 23, 10)) < VB6Methods.CDate6(Mid(locLinha, 13, 10)) Then
                            VB6FileMethods.FilePrintLine6(2, "Erro - Data Fim menor que Data início " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                            GoTo Proximo
                        End If
                    End If
                End If
                ' A blank inscription number is accepted; a non-blank one must be numeric.
                If Trim(Mid(locLinha, 33, 10)) <> "" Then
                    If Not VB6Methods.IsNumeric6(Mid(locLinha, 33, 10)) Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Nr. Inscrição não numérico " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                        GoTo Proximo
                    End If
                End If
                ' An empty description from the lookup is taken to mean the fund code is not in
                ' TipoFundoPrevidencia.
                If BuscaDescricao("TipoFundoPrevidencia", Mid(locLinha, 10, 3), "cdFundoPrevidencia", "dsFundoPrevidencia", "") = "" Then
                    VB6FileMethods.FilePrintLine6(2, "Cód. Fundo Previdência inválido " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                    GoTo Proximo
                End If
                'Validando se Funcionário Existe ...
                glbSQL = "Select * from Funcionario"
                ' Val drops leading zeros, so "0001234" is matched as 1234.
                glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(locLinha, 8, 2))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSomenteLeitura, glbPlataforma, rdbfun) Then
                    Exit Sub
                End If
                If rdbfun.EOF Then
                    VB6FileMethods.FilePrintLine6(2, "Matrícula não Cadastrada = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0) & "/" & (Mid(locLinha, 8, 2)) & " seq. = " & cont)
                    GoTo Proximo
                End If
                ' Any value in dtRescisao that reads as a date rejects the line, so employees with
                ' a termination date get no new fund history.
                If VB6Methods.IsDate6(rdbfun("dtRescisao").Value) Then
                    VB6FileMethods.FilePrintLine6(2, "Matrícula com Data de Rescisão = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0) & "/" & (Mid(locLinha, 8, 2)) & " seq. = " & cont)
                    GoTo Proximo
                End If
                glbSQL = " select * from HistoricoFundoPrevidencia "
                ' Format pads the registration to seven digits, for example "12" becomes
                ' "0000012".
                glbSQL = glbSQL & " where CdMatricula = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
                glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locLinha, 8, 2))
                ' The fund code from positions 10-12 serves as CdSequencia, so each employee and
                ' contract can hold one row per fund code.
                glbSQL = glbSQL & " and CdSequencia =" & Val(Mid(locLinha, 10, 3))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSomenteLeitura, glbPlataforma, rdbFud) Then
                    Return
                End If
                If Not rdbFud.EOF Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0) & "/" & (Mid(locLinha, 8, 2)) & " seq. = " & cont & " Sequência já Informada")
                    rdbFud.Close()
                    GoTo Proximo
                End If
                rdbFud.Close()
                ' A fresh service object is created for each accepted line and held in the shared
                ' glfHistorico.
                glfHistorico = New clsHistorico
                glfHistorico.DataInicioHistorico = VB6Methods.Format6(Mid(locLinha, 13, 10), "dd/mm/yyyy", 0, 0)
                locData = VB6Methods.Format6(Mid(locLinha, 13, 10), "dd/mm/yyyy", 0, 0)
                glfHistorico.matricula = Mid(locLinha, 1, 7)
                glfHistorico.Seq_Contrato = Mid(locLinha, 8, 2)
                locString = ""
                ' The payload joins start date, end date, fund code and inscription number with
                ' "|". The call below prefixes it with the fund-history type and the file-import
                ' operation code.
                locString &= VB6Methods.Format6(Mid(locLinha, 13, 10), "dd/mm/yyyy", 0, 0) & "|"
                locString &= TrataNulo(Mid(locLinha, 23, 10), "D") & "|"
                locString &= Mid(locLinha, 10, 3) & "|"
                locString &= Mid(locLinha, 33, 13)
                ' A service failure abandons the rest of the file. Lines already imported stay
                ' stored.
                If Not glfHistorico.Servico(enuTipoHistorico.H_FundoPrevidencia & "|" & enuH_ServicoClasseHistorico.Servico_ImportaArquivo & "|" & locString, Nothing) Then
                    glfHistorico = Nothing
                    Exit Sub
                End If
                ' Dates formatted as YYYYMMDD compare as strings in chronological order, so this
                ' keeps the latest start date seen.
                If VB6Methods.Format6(locData, "YYYYMMDD", 0, 0) > VB6Methods.Format6(locdtCompetencia_Maior, "YYYYMMDD", 0, 0) Then
                    locdtCompetencia_Maior = VB6Methods.Format6(locData, "dd/mm/yyyy", 0, 0)
                End If
                rdbfun.Close()
Proximo:
            Loop
        End If
        ' Both files are closed before the report length is read and the report is displayed.
        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)
        MostraMensagemTempoExecucao()
        ' A non-empty report means at least one line was rejected, so the user is warned and the
        ' report is opened for viewing.
        If FileLen(LocPathDataBase & "ErrFunPr.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrFunPr.Rel.", MsgBoxStyle.Critical)
            supVisualizacaoRelatorio(True, "ErrFunPr.Rel")
        End If
    End Sub
    ''' <summary>
    ''' Expected line layout: positions 1-7 registration, 8-9 contract sequence, 10-12 history
    ''' sequence, and 13 onward up to 2000 characters of text. Unlike the fund import, it checks no
    ''' dates and does not check for a termination date.
    ''' </summary>
    Private Sub ConverteHistoricoFuncionario()
        Dim rdbFun As DAORecordset, rdbHist As DAORecordset
        Dim locLinha
        Dim cont As Integer
        locLinha = Nothing
        cont = 0
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\historf2.fpg"
        VB6FileMethods.FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        VB6FileMethods.FileOpen6(2, LocPathDataBase & "Errhist.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        If FileLen(locArquivotxt) > 0 Then
            ' As in the fund import, answering No keeps existing rows, and matching lines are then
            ' reported as duplicates.
            If supFMsgBox("Exclui todos os históricos do funcionário?", MsgBoxStyle.Question Or MsgBoxStyle.YesNo, 0) = MsgBoxResult.Yes Then
                glbSQL = "DELETE FROM HistoricoFuncionario "
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eExecutar, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            Do While Not VB6FileMethods.EOF6(1)
                VB6Methods.DoEvents6()
                cont = cont + 1
                txtSequencia.Text = cont
                locLinha = VB6FileMethods.FileLineInput6(1)
                ' Only the three key fields are validated; the text portion is accepted as it
                ' stands.
                If Not VB6Methods.IsNumeric6(Mid(locLinha, 1, 7)) Then
                    VB6FileMethods.FilePrintLine6(2, "Matrícula Inválida = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0) & " seq. = " & cont)
                    GoTo Proximo
                ElseIf Not VB6Methods.IsNumeric6(Mid(locLinha, 8, 2)) Then
                    VB6FileMethods.FilePrintLine6(2, "Seq. Contrato Inválida = " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                    GoTo Proximo
                ElseIf Not VB6Methods.IsNumeric6(Mid(locLinha, 10, 3)) Then
                    VB6FileMethods.FilePrintLine6(2, "Seq. do Histórico Inválida = " & VB6Methods.Format6(Mid(locLinha, 8, 2), "0000000", 0, 0) & " seq. = " & cont)
                    GoTo Proximo
                End If
                'Validando se Funcionário Existe ...
                glbSQL = "Select * from Funcionario"
                glbSQL = glbSQL & " where cdMatricula =" & Val(Mid(locLinha, 1, 7))
                glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid(locLinha, 8, 2))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSomenteLeitura, glbPlataforma, rdbFun) Then
                    Exit Sub
                End If
                ' The employee only has to exist. The contents of the row are not examined
                ' further.
                If rdbFun.EOF Then
                    VB6FileMethods.FilePrintLine6(2, "Matrícula não Cadastrada = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0) & "/" & (Mid(locLinha, 8, 2)) & " seq. = " & cont)
                    GoTo Proximo
                End If
                glbSQL = " select * from HistoricoFuncionario "
                glbSQL = glbSQL & " where CdMatricula = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
                glbSQL = glbSQL & " and sqContrato = " & Val(Mid(locLinha, 8, 2))
                glbSQL = glbSQL & " and CdSequencia =" & Val(Mid(locLinha, 10, 3))
                ' The duplicate check uses the same three keys the INSERT below writes, so each
                ' sequence is stored at most once per employee and contract.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eSomenteLeitura, glbPlataforma, rdbHist) Then
                    Exit Sub
                End If
                If Not rdbHist.EOF Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0) & "/" & (Mid(locLinha, 8, 2)) & " seq. = " & cont & " Sequência já Informada")
                    rdbHist.Close()
                    GoTo Proximo
                End If
                rdbHist.Close()
                ' Rows are written directly with SQL, not through the history service object used
                ' for the fund file.
                glbSQL = "INSERT INTO HistoricoFuncionario ("
                glbSQL += "CdMatricula, "
                glbSQL += "sqContrato, "
                glbSQL += "CdSequencia,"
                glbSQL += "Texto) "
                glbSQL += "VALUES ("
                glbSQL += VB6Methods.Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
                glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(locLinha, 8, 2), "00", 0, 0)
                ' The "00" mask pads only to two digits: "005" becomes "05", while "123" stays
                ' "123".
                glbSQL = glbSQL & ", " & VB6Methods.Format6(Mid(locLinha, 10, 3), "00", 0, 0)
                ' Single quotes are doubled so apostrophes in the text stay inside the SQL string
                ' literal. Trailing spaces from the fixed-width line are kept.
                glbSQL = glbSQL & ",'" & Replace(Mid(locLinha, 13, 2000), "'", "''") & "'"
                glbSQL += ")"
                ' A failed insert ends the import at this line.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, eExecutar, glbPlataforma) Then Exit Sub
                rdbFun.Close()
Proximo:
            Loop
        End If
        ' Closing both files here makes the report length checked below reflect everything written
        ' during this run.
        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)
        MostraMensagemTempoExecucao()
        If FileLen(LocPathDataBase & "Errhist.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "Errhist.Rel.", MsgBoxStyle.Critical)
            supVisualizacaoRelatorio(True, "Errhist.Rel")
        End If
    End Sub

End Class
