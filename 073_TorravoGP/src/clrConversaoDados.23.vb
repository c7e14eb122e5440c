' Imports a fixed-width absence file into the MovimentoFrequencia table, checking each line
' against Funcionario, Ausencia, Escala, HistoricoAfastamento and the movements already stored.
' ConverteFaltasOutros reads the file one line at a time. A rejected line writes one message,
' tagged with its sequence number, to the Errfalta.Rel report, and the routine moves on to the
' next line. An accepted line is inserted, and then Atualiza_dtAltFxaTpo_dtAltFer13s is called for
' that employee. SQL text is built in the shared glbSQL, and results without an explicit recordset
' are read through the shared glbSnapShot, so each such result must be read before the next query
' is issued.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class clrConversaoDados
	Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Works with fixed columns: 1-7 matrícula, 8-9 contract sequence, 10-19 start date, 20-29
    ''' optional end date, 30-32 absence code, and four 4-digit HHMM hour fields at 33, 37, 41 and
    ''' 45 (day, night, excess day, excess night).
    ''' </summary>
    Private Sub ConverteFaltasOutros()
        Dim I As Integer
        ' Holds the current input line; every field below is cut from it with Mid$ at fixed
        ' offsets.
        Dim LabArquivoTXT As Object = Nothing
        ' Start date of the current line, taken from columns 10-19 once the absence code is
        ' confirmed.
        Dim locdtAnterior As String = ""
        Dim locdtInicioCastro As String = ""
        ' Receives VerificaEscala's answer: "OK" when the hours fit the scale, otherwise the limit
        ' text that is appended to the report message.
        Dim Mens As String = ""

        ' The input is falta2.fpg inside the folder selected in dirArquivo. The report is opened
        ' for output before any other check, so an earlier Errfalta.Rel is emptied and FimProcesso
        ' can always close both handles.
        locArquivoTXT = dirArquivo.List(dirArquivo.ListIndex) & "\" & "falta2.fpg"
        VB6FileMethods.FileOpen6(1, locArquivoTXT, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        VB6FileMethods.FileOpen6(2, LocPathDataBase & "Errfalta.Rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' se o arquivo a importar for vazio não executa nada
        If VB.FileLen(locArquivoTXT) <= 0 Then GoTo FimProcesso

        ' perguntar se exclui todas as faltas
        If SULibrary.modSULIB.supFMsgBox("Exclui todas as faltas?", 36, 0) = 6 Then
            ' When the dialog returns 6, every row of MovimentoFrequencia is removed before
            ' import, not only rows for the employees in the file.
            SULibrary.modSULIB.glbSQL = "DELETE FROM MovimentoFrequencia " 'Deleta

            ' Statements that return no rows are also run through supCreateRecordset; a failure
            ' exits through SaiProcesso.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then GoTo SaiProcesso
        End If

        ' Validations run in a fixed order and the first failure wins: one report line per
        ' rejected input line, then a jump to ProximoRegistro.
        Do Until VB6FileMethods.EOF6(1)
            ' Lets the form repaint so txtSequencia shows progress during long files.
            VB6Methods.DoEvents6()
            I = I + 1

            txtSequencia.Text = CStr(I)

            LabArquivoTXT = VB6FileMethods.FileLineInput6(1)
            If VB6Methods.IsNumeric6(Mid$(LabArquivoTXT, 1, 7)) = False Then
                ' Matrícula is reformatted to seven digits in the message, so a short value still
                ' reads as a padded number.
                VB6FileMethods.FilePrintLine6(2, "Matrícula Inválida = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & " seq. = " & CStr(I))
                GoTo ProximoRegistro
            End If
            If VB6Methods.IsNumeric6(Mid$(LabArquivoTXT, 8, 2)) = False Then
                VB6FileMethods.FilePrintLine6(2, "Seq. Contrato Inválida = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 8, 2), "0000000", 0, 0) & " seq. = " & CStr(I))
                GoTo ProximoRegistro
            End If

            SULibrary.modSULIB.glbSQL = "Select * from Funcionario"
            ' Val turns the padded text into a number, e.g. "0001234" becomes 1234 in the WHERE
            ' clause.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdMatricula =" & Val(Mid$(LabArquivoTXT, 1, 7))
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and   sqContrato  =" & Val(Mid$(LabArquivoTXT, 8, 2))

            'Cria recordset
            Dim locFunc As VBLibrary.DAORecordset
            ' The employee is read into its own recordset, locFunc, rather than glbSnapShot,
            ' because its admission and termination dates and its keys are needed again after
            ' later queries replace glbSnapShot.
            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, locFunc) Then GoTo SaiProcesso

            ' An unknown matrícula/contract pair is reported as not registered, for example
            ' "0001234/01".
            If locFunc.EOF Then
                VB6FileMethods.FilePrintLine6(2, "Matrícula não Cadastrada = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I)
                GoTo ProximoRegistro
            ElseIf VB6Methods.IsDate6(locFunc("dtRescisao").Value) Then
                If VB6Methods.Format6(Mid$(LabArquivoTXT, 10, 10), "yyyy/mm/dd", 0, 0) > VB6Methods.Format6((locFunc("dtRescisao").Value), "yyyy/mm/dd", 0, 0) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Data Início Maior que Data Rescisão")
                    GoTo ProximoRegistro
                End If
                If VB6Methods.Format6(Mid$(LabArquivoTXT, 20, 10), "yyyy/mm/dd", 0, 0) > VB6Methods.Format6((locFunc("dtRescisao").Value), "yyyy/mm/dd", 0, 0) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Data Fim Maior que Data Rescisão")
                    GoTo ProximoRegistro
                End If
            End If
            ' The start date is mandatory and may not be earlier than dtAdmissao, again compared
            ' in yyyy/mm/dd form.
            If VB6Methods.IsDate6(Mid$(LabArquivoTXT, 10, 10)) = False Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Data Início Inválida")
                GoTo ProximoRegistro
            ElseIf VB6Methods.Format6(Mid$(LabArquivoTXT, 10, 10), "yyyy/mm/dd", 0, 0) < VB6Methods.Format6((locFunc("dtAdmissao").Value), "yyyy/mm/dd", 0, 0) Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Data Início Menor que Data Admissão")
                GoTo ProximoRegistro
            End If

            ' A blank end date is allowed; only a non-blank one must be a valid date.
            If Trim(Mid$(LabArquivoTXT, 20, 10)) <> "" Then
                If VB6Methods.IsDate6(Mid$(LabArquivoTXT, 20, 10)) = False Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Data Fim Inválida")
                    GoTo ProximoRegistro
                End If
            End If

            If VB6Methods.IsNumeric6(Mid$(LabArquivoTXT, 30, 3)) = False Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Código do Motivo Inválido")
                GoTo ProximoRegistro
            End If

            ' Hours are four digits: two for hours, then two for minutes. "0830" therefore means 8
            ' h 30 min, and the insert later stores it as 8.30.
            If VB6Methods.IsNumeric6(Mid$(LabArquivoTXT, 33, 4)) = False Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Nro de Horas Diurnas não Numérico")
                GoTo ProximoRegistro
            End If
            ' Columns 35-36 are the minutes of the day-hours field. "0875" is rejected because 75
            ' > 59.
            If Val(Mid$(LabArquivoTXT, 35, 2)) > 59 Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " A parte decimal de Horas Diurnas representa os minutos, portanto deve ser menor do que 60")
                GoTo ProximoRegistro
            End If

            If VB6Methods.IsNumeric6(Mid$(LabArquivoTXT, 37, 4)) = False Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Nro de Horas Noturnas não Numérico")
                GoTo ProximoRegistro
            End If
            If Val(Mid$(LabArquivoTXT, 39, 2)) > 59 Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " A parte decimal de Horas Noturnas representa os minutos, portanto deve ser menor do que 60")
                GoTo ProximoRegistro
            End If

            If VB6Methods.IsNumeric6(Mid$(LabArquivoTXT, 41, 4)) = False Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Nro de Horas Excedentes Diurnas não Numérico")
                GoTo ProximoRegistro
            End If
            If Val(Mid$(LabArquivoTXT, 43, 2)) > 59 Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " A parte decimal de Horas Excedentes Diurnas representa os minutos, portanto deve ser menor do que 60")
                GoTo ProximoRegistro
            End If

            If VB6Methods.IsNumeric6(Mid$(LabArquivoTXT, 45, 4)) = False Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Nro de Horas Excedentes Noturnas não Numérico")
                GoTo ProximoRegistro
            End If
            If Val(Mid$(LabArquivoTXT, 47, 2)) > 59 Then
                VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " A parte decimal de Horas Excedentes Noturnas representa os minutos, portanto deve ser menor do que 60")
                GoTo ProximoRegistro
            End If

            ' The query has no explicit recordset, so its result is read through the shared
            ' glbSnapShot.
            SULibrary.modSULIB.glbSQL = "Select * from Ausencia"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdAusencia = " & Val(Mid$(LabArquivoTXT, 30, 3))

            If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then GoTo SaiProcesso
            ' An unknown absence code is reported, and the Else branch is skipped, so nothing is
            ' inserted for this line.
            If SULibrary.modSUSQL.glbSnapShot.EOF Then
                VB6FileMethods.FilePrintLine6(2, "Cód. de Motivo não Cadastrado = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Motivo = " & (Val(Mid$(LabArquivoTXT, 30, 3))))
            Else
                SULibrary.modSUSQL.glbSnapShot.Close()

                ' From here the start date lives in locdtAnterior and the end date, or "null", in
                ' locdtInicioCastro. Every later check and the insert use these two variables.
                locdtAnterior = Mid$(LabArquivoTXT, 10, 10)
                If VB6Methods.IsDate6(Mid$(LabArquivoTXT, 20, 10)) Then
                    ' An end date earlier than the start date is rejected; equal dates, a
                    ' single-day absence, pass.
                    If VB6Methods.Format6(Mid$(LabArquivoTXT, 20, 10), "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(locdtAnterior, "yyyy/mm/dd", 0, 0) Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Data Fim Menor que Início")
                        GoTo ProximoRegistro
                    End If
                    locdtInicioCastro = Mid$(LabArquivoTXT, 20, 10)
                Else
                    locdtInicioCastro = "null"
                End If

                ' Applies when the end date formats the same as the start date and all four hour
                ' fields are "0000". Such a line carries no hours, so the employee must have a
                ' work scale whose nrHorasDia is not zero.
                If VB6Methods.Format6(locdtInicioCastro, "yyyy/mm/dd", 0, 0) = VB6Methods.Format6(locdtAnterior, "yyyy/mm/dd", 0, 0) And Mid$(LabArquivoTXT, 33, 4) = "0000" And Mid$(LabArquivoTXT, 37, 4) = "0000" And Mid$(LabArquivoTXT, 41, 4) = "0000" And Mid$(LabArquivoTXT, 45, 4) = "0000" Then

                    SULibrary.modSULIB.glbSQL = "Select nrHorasDia from Funcionario,Escala"
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where cdMatricula =" & Val(Mid$(LabArquivoTXT, 1, 7))
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and   sqContrato  =" & Val(Mid$(LabArquivoTXT, 8, 2))
                    ' Joins Funcionario to Escala through CdEscalaTrabalho. No row means the
                    ' employee has no scale assigned.
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and Escala.cdEscala = Funcionario.CdEscalaTrabalho"
                    If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then GoTo SaiProcesso
                    If SULibrary.modSUSQL.glbSnapShot.EOF Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Horas não Informadas e Funcionário sem Escala de Trabalho")
                        SULibrary.modSUSQL.glbSnapShot.Close()
                        GoTo ProximoRegistro
                    ElseIf CDbl(SULibrary.modSUSQL.glbSnapShot("nrHorasDia").Value) = 0 Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Matr.= " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Horas não Informadas e Escala com Horas Diurnas zeradas")
                        SULibrary.modSUSQL.glbSnapShot.Close()
                        GoTo ProximoRegistro
                    End If
                    SULibrary.modSUSQL.glbSnapShot.Close()

                End If

                ' When the end date is after the start date, the line is treated as whole days,
                ' and any non-zero day hours are rejected. Otherwise the hours are checked against
                ' the scale.
                If VB6Methods.Format6(locdtInicioCastro, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locdtAnterior, "yyyy/mm/dd", 0, 0) AndAlso (CDbl(Mid$(LabArquivoTXT, 33, 4)) > 0) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " A data de Início/Fim já foi preenchida, portanto o campo nro de Horas Diurnas não deve ser informada")
                    GoTo ProximoRegistro
                Else
                    ' The hour field is divided by 100 and formatted "0.00" before VerificaEscala
                    ' checks it: "0130" becomes 1.30. The kind string "Dia" selects the day-hours
                    ' rule.
                    Mens = VerificaEscala(Mid$(LabArquivoTXT, 1, 7), Mid$(LabArquivoTXT, 8, 2), VB6Methods.Format6(CDbl(Mid$(LabArquivoTXT, 33, 4)) / 100, "0.00", 0, 0), "Dia", locdtAnterior)
                    If Mens <> "OK" Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Número de horas não deve ser maior que " & Mens)
                        GoTo ProximoRegistro
                    End If
                End If

                ' Same rule as the day-hours check, for night hours, with kind "Not".
                If VB6Methods.Format6(locdtInicioCastro, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locdtAnterior, "yyyy/mm/dd", 0, 0) AndAlso (CDbl(Mid$(LabArquivoTXT, 37, 4)) > 0) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " A data de Início/Fim já foi preenchida, portanto o campo nro de Horas Noturnas não deve ser informada")
                    GoTo ProximoRegistro
                Else
                    Mens = VerificaEscala(Mid$(LabArquivoTXT, 1, 7), Mid$(LabArquivoTXT, 8, 2), VB6Methods.Format6(CDbl(Mid$(LabArquivoTXT, 37, 4)) / 100, "0.00", 0, 0), "Not", locdtAnterior)
                    If Mens <> "OK" Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Número de horas noturnas não deve ser maior que " & Mens)
                        GoTo ProximoRegistro
                    End If
                End If

                ' Same rule for excess day hours, with kind "Dia Excede".
                If VB6Methods.Format6(locdtInicioCastro, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locdtAnterior, "yyyy/mm/dd", 0, 0) AndAlso (CDbl(Mid$(LabArquivoTXT, 41, 4)) > 0) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " A data de Início/Fim já foi preenchida, portanto o campo nro de Horas excedentes diurnas não deve ser informada")
                    GoTo ProximoRegistro
                Else
                    Mens = VerificaEscala(Mid$(LabArquivoTXT, 1, 7), Mid$(LabArquivoTXT, 8, 2), VB6Methods.Format6(CDbl(Mid$(LabArquivoTXT, 41, 4)) / 100, "0.00", 0, 0), "Dia Excede", locdtAnterior)
                    If Mens <> "OK" Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Número de horas excedentes diurnas não deve ser maior que " & Mens)
                        GoTo ProximoRegistro
                    End If
                End If

                ' Same rule for excess night hours, with kind "Not Excede". This is the last hour
                ' check before the overlap queries.
                If VB6Methods.Format6(locdtInicioCastro, "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(locdtAnterior, "yyyy/mm/dd", 0, 0) AndAlso (CDbl(Mid$(LabArquivoTXT, 45, 4)) > 0) Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " A data de Início/Fim já foi preenchida, portanto o campo nro de Horas excedentes Noturnas não deve ser informada")
                    GoTo ProximoRegistro
                 Else
                    Mens = VerificaEscala(Mid$(LabArquivoTXT, 1, 7), Mid$(LabArquivoTXT, 8, 2), VB6Methods.Format6(CDbl(Mid$(LabArquivoTXT, 45, 4)) / 100, "0.00", 0, 0), "Not Excede", locdtAnterior)
                    If Mens <> "OK" Then
                        VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Número de horas excedentes noturnas não deve ser maior que " & Mens)
                        GoTo ProximoRegistro
                    End If
                End If

                ' Looks for a leave record of the same employee that starts or ends inside the new
                ' start–end range.
                SULibrary.modSULIB.glbSQL = " select * from HistoricoAfastamento "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where CdMatricula = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and sqContrato = " & VB.Val(Mid$(LabArquivoTXT, 8, 2))

                ' Dates go into the SQL as #mm/dd/yyyy# literals, whatever the display format, so
                ' the date literal reads the month first.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and ( dtInicioAfastamento between #" & VB6Methods.Format6(locdtAnterior, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(locdtInicioCastro, "mm/dd/yyyy", 0, 0) & "#"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  or dtFimAfastamento between #" & VB6Methods.Format6(locdtAnterior, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(locdtInicioCastro, "mm/dd/yyyy", 0, 0) & "#)"
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma) Then GoTo SaiProcesso
                ' Any overlapping leave rejects the line.
                If Not SULibrary.modSUSQL.glbSnapShot.EOF Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Existe Afastamento neste Período")
                    GoTo ProximoRegistro
                Else
                    SULibrary.modSUSQL.glbSnapShot.Close()
                End If

                'Verificar se já tem falta neste período e nesta Ausencia
                SULibrary.modSULIB.glbSQL = " select * from MovimentoFrequencia "
                ' Looks for an existing movement with the same absence code whose dtInicio–dtFim
                ' range contains either the new start date or the new end date.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " where CdMatricula = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and sqContrato = " & VB.Val(Mid$(LabArquivoTXT, 8, 2))
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and  (#" & VB6Methods.Format6(locdtAnterior, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "  or  #" & VB6Methods.Format6(locdtInicioCastro, "mm/dd/yyyy", 0, 0) & "# between dtInicio and dtFim)"
                ' The absence code is formatted "00" here and in the insert, matching how the code
                ' is written into MovimentoFrequencia.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & " and CdAusencia = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 30, 3), "00", 0, 0)

                Dim locMovFrequencia As VBLibrary.DAORecordset
                ' This result goes into its own recordset, which is closed on both the duplicate
                ' path and the normal path before the insert.
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenForwardOnly, SULibrary.modSUSQL.glbPlataforma, locMovFrequencia) Then GoTo SaiProcesso
                If Not locMovFrequencia.EOF Then
                    VB6FileMethods.FilePrintLine6(2, "Erro - Matr. = " & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0) & "/" & Mid$(LabArquivoTXT, 8, 2) & " seq. = " & I & " Data da Falta já Informada")
                    locMovFrequencia.Close()
                    GoTo ProximoRegistro
                End If
                locMovFrequencia.Close()


                ' Builds the insert in the same column order as the VALUES list that follows;
                ' adding a column means changing both lists.
                SULibrary.modSULIB.glbSQL = "INSERT INTO MovimentoFrequencia ("
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "CdMatricula, "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "sqContrato, "

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "CdAusencia,"

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dtInicio, "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "dtFim, "

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "nrDias, "

                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "nrHorasDiurnas,"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "nrHorasNoturnas,"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "nrHorasExcedeDiurnas,"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "nrHorasExcedeNoturnas, "
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "inSituacao)"
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "VALUES ("
                ' Key values are inserted as zero-padded numeric literals, e.g. "0001234" and
                ' "01".
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & VB6Methods.Format6(Mid$(LabArquivoTXT, 1, 7), "0000000", 0, 0)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & VB6Methods.Format6(Mid$(LabArquivoTXT, 8, 2), "00", 0, 0)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", " & VB6Methods.Format6(Mid$(LabArquivoTXT, 30, 3), "00", 0, 0)
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", #" & VB6Methods.Format6(locdtAnterior, "mm/dd/yyyy", 0, 0) & "#"
                ' An end date that is not a valid date, including the "null" marker, is written as
                ' SQL null.
                If VB6Methods.IsDate6(locdtInicioCastro) Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", #" & VB6Methods.Format6(locdtInicioCastro, "mm/dd/yyyy", 0, 0) & "#"
                Else
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ", null"
                End If
                ' nrDias counts both ends of the range: a start on the 1st and an end on the 5th
                ' give DateDiff 4 + 1 = 5 days.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & CStr(VB6VariantMethods.DateDiff6("d", locdtAnterior, locdtInicioCastro, FirstDayOfWeek.Sunday, FirstWeekOfYear.Jan1) + 1)
                ' Each hour field is divided by 100, formatted "0.00", then converted to American
                ' number format so the SQL always uses a point as the decimal separator, e.g.
                ' "0830" becomes 8.30.
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(VB6Methods.Format6((CDbl(Mid$(LabArquivoTXT, 33, 4)) / 100), "0.00", 0, 0))
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(VB6Methods.Format6((CDbl(Mid$(LabArquivoTXT, 37, 4)) / 100), "0.00", 0, 0))
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(VB6Methods.Format6((CDbl(Mid$(LabArquivoTXT, 41, 4)) / 100), "0.00", 0, 0))
                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & "," & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(VB6Methods.Format6((CDbl(Mid$(LabArquivoTXT, 45, 4)) / 100), "0.00", 0, 0))

                ' inSituacao is 'H' when day hours were given (above zero) and 'D' otherwise. The
                ' other three hour fields do not affect it.
                If Val(TrataNulo(Mid$(LabArquivoTXT, 33, 4), "V")) > 0 Then
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",'H'"
                Else
                    SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ",'D'"
                End If


                SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & ")"

                ' Runs the insert. A database failure here ends the whole import through
                ' SaiProcesso.
                If Not SULibrary.modSUSQL.supCreateRecordset(SULibrary.modSULIB.glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rOpenDynamic, SULibrary.modSUSQL.glbPlataforma) Then GoTo SaiProcesso

                ' Keeps the latest month of accepted start dates in locdtCompetencia_Maior, which
                ' lives outside this routine. Months are compared as YYYYMM strings, and the value
                ' is stored as dd/mm/yyyy.
                If VB6Methods.Format6(locdtAnterior, "YYYYMM", 0, 0) > VB6Methods.Format6(locdtCompetencia_Maior, "YYYYMM", 0, 0) Then
                    locdtCompetencia_Maior = VB6Methods.Format6(locdtAnterior, "dd/mm/yyyy", 0, 0)
                End If

                ' Passes the employee's cdPessoa, cdMatricula and Sqcontrato, read from locFunc,
                ' to Atualiza_dtAltFxaTpo_dtAltFer13s. locFunc must therefore stay open until
                ' after this call, and is closed right after it.
                Call Atualiza_dtAltFxaTpo_dtAltFer13s((locFunc("cdPessoa").Value), (locFunc("cdMatricula").Value), (locFunc("Sqcontrato").Value))
                locFunc.Close()
            End If

' Every rejection jumps here, so the loop reads the next line without running any later checks or
' the insert.
ProximoRegistro:

        Loop

FimProcesso:
        ' Both file numbers are released here, after normal completion or an empty input file.
        VB6FileMethods.FileClose6(1)
        VB6FileMethods.FileClose6(2)

        ' The end-of-run message is shown whether or not any line was rejected.
        Call MostraMensagemTempoExecucao()

        ' A non-empty report means at least one line was rejected. The user is warned and the
        ' report is opened for viewing.
        If VB.FileLen(LocPathDataBase & "Errfalta.Rel") > 0 Then
            SULibrary.modSULIB.supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "Errfalta.Rel.", MsgBoxStyle.Critical)

            SULibrary.modSUPRINT.supVisualizacaoRelatorio(True, "Errfalta.Rel")
        End If

' A failed supCreateRecordset call jumps here and leaves the routine without the end-of-run
' message or the report preview.
SaiProcesso:
    End Sub

End Class
