' Converts the work-schedule data in a cadfp2.fpg file, read from the folder selected in
' dirArquivo, into rows of the Escala table. It then points each employee's work and rest schedule
' at one of those rows. Each usable file line gives a monthly hour count, which becomes a daily
' hour value. An existing Escala row with that daily value is reused; otherwise a new seven-day
' schedule is inserted under the next free code. All statements run between supBeginTrans and
' supCommitTrans, and any failed statement leaves the method before the commit.
Imports SULibrary.modSULIB
Imports VBLibrary
Imports SULibrary
Imports SUControls

Partial Public Class clrConversaoDados
    Inherits SUControlador

    ''' <summary>
    ''' The entry selected in this list is taken as the folder that holds cadfp2.fpg.
    ''' </summary>
    Public WithEvents dirArquivo As SUDirListBox
    Private Sub ConversaoEscala()
        Dim LocReg As Integer
        Dim locCdEscala As Short
        Dim locNrHorasDia As String = ""
        Dim locReg1 As DAORecordset

        ' Code 1 is kept when the table is emptied below or has no rows yet.
        locCdEscala = 1
        supBeginTrans()
        ' Answering Yes wipes every existing schedule, so new codes restart at 1; answering No
        ' keeps them and continues numbering after the highest code.
        If supFMsgBox("Excluir a tabela de Escalas?", vbQuestion + vbYesNo, 0) = vbYes Then
            glbSQL = "Delete * from Escala"
            ' Mode 4 is the one this method uses for statements that return no rows (DELETE,
            ' INSERT, UPDATE); mode 2 is used for SELECTs whose rows are read afterwards.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub

        Else
            glbSQL = "Select * from Escala"
            glbSQL = glbSQL & " order by cdEscala Desc"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Sub
            ' Rows are sorted by descending code, so the first row holds the highest cdEscala and
            ' the next new schedule gets that value plus one.
            If Not glbSnapShot.EOF Then
                locCdEscala = glbSnapShot("cdEscala").Value + 1
            End If
            glbSnapShot.Close()
        End If

        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\cadfp2.fpg"
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        ' An empty file skips the whole loop, and the transaction is still committed.
        If (FileLen(locArquivotxt)) > 0 Then

            Do Until EOF6(1)
                LocReg = LocReg + 1
                DoEvents6()
                ' Shows the number of lines read so far, including lines skipped below.
                txtSequencia.Text = Format6(LocReg, "######", 0, 0)
                locLinha = FileLineInput6(1)
                ' Lines whose first six characters are all 9s or all 0s carry no employee and are
                ' skipped.
                If Mid(locLinha, 1, 6) = "999999" Or
                        Mid(locLinha, 1, 6) = "000000" Then Continue Do
                ' Characters 296 to 298 hold the monthly hours; a zero value gives no schedule and
                ' the line is ignored.
                If Val(Mid(locLinha, 296, 3)) = 0 Then Continue Do


                ' Daily hours are monthly hours divided by 30; for 220 the quotient 7.3333… is
                ' long, so 0.00009 is added, the result is formatted with five decimals as
                ' "7,33342", and it is cut four characters after the comma to "7,3334".
                If Len6(Mid(locLinha, 296, 3) / 30) > 8 Then
                    locNrHorasDia = Mid(Format6(Mid(locLinha, 296, 3) / 30 + 0.00009, "#,##0.00000", 0, 0), 1, InStr(Format6(Mid(locLinha, 296, 3) / 30 + 0.00009, "#,##0.00000", 0, 0), ",") + 4)
                Else
                    ' Short quotients are truncated to four decimals, so 240 / 30 gives "08.0000".
                    locNrHorasDia = Format6(CDbl(TruncaDecimal((Mid(locLinha, 296, 3) / 30), 4)), "00.0000", 0, 0)
                End If

                ' Employees with the same daily hours share one schedule, so a new row is created
                ' only when no schedule has this exact value.
                glbSQL = "Select * from Escala where nrHorasDia = " & supConverteNumeroFormatoAmericano(locNrHorasDia)
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locReg1) Then Exit Sub

                If locReg1.EOF Then
                    ' Builds a seven-day pattern: day 0 is "C", day 1 is "R", the other five are
                    ' "T", and every day gets the computed daytime hours with zero night and
                    ' overtime hours.
                    ReDim LocEscala(6)
                    For LocX = 0 To 6
                        LocEscala(LocX).cdSituacao = "T"
                        LocEscala(LocX).cdHorario = "0"
                        LocEscala(LocX).nrHorasDiurnas = locNrHorasDia
                        LocEscala(LocX).nrHorasNoturnas = "00.0000"
                        LocEscala(LocX).nrHorasDiurnasExcede = "00.0000"
                        LocEscala(LocX).nrhorasNoturnasExcede = "00.0000"
                    Next LocX

                    LocEscala(0).cdSituacao = "C"
                    LocEscala(1).cdSituacao = "R"

                    glbSQL = "INSERT INTO Escala ("
                    glbSQL = glbSQL & "CdEscala, "             '1
                    glbSQL = glbSQL & "dtEscala, "            '2
                    glbSQL = glbSQL & "DsEscala, "             '3
                    glbSQL = glbSQL & "NrDias, "             '4
                    glbSQL = glbSQL & "nrHorasDia, "          '5
                    glbSQL = glbSQL & "nrHorasNoturnasDia, "   '6
                    glbSQL = glbSQL & "nrHorasExcedeDia, "     '7
                    glbSQL = glbSQL & "nrHorasExcedeNoturnasDia, "  '8
                    glbSQL = glbSQL & "DsConteudo, "         '9
                    glbSQL = glbSQL & "InHorario,"              '10
                    glbSQL = glbSQL & "InAjusteHorasJornada,"
                    glbSQL = glbSQL & "InAjusteMes30Dias,"
                    glbSQL = glbSQL & "InAjusteFev30Dias,"
                    glbSQL = glbSQL & "InJornadaMensal,"
                    glbSQL = glbSQL & "inMesAntFalta,"
                    glbSQL = glbSQL & "nrDiaInicioFalta,"
                    glbSQL = glbSQL & "dsRevezamento,"
                    glbSQL = glbSQL & "inContaDiasNaoTrabalhados,"
                    glbSQL = glbSQL & "inDataPonto,"
                    glbSQL = glbSQL & "inMesAntPonto,"
                    glbSQL = glbSQL & "nrDiaInicioPonto,"
                    glbSQL = glbSQL & "inRegraFaltasDias)"
                    glbSQL = glbSQL & "VALUES ("

                    'CDREGISTRO
                    glbSQL = glbSQL & locCdEscala
                    'DTREGISTRO
                    glbSQL = glbSQL & ", #" & Format6("01/01/1900", "mm/dd/yyyy", 0, 0) & "#"
                    'dsEscala
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Escala " & Str6(locCdEscala)) & Chr(34)
                    'NrDias
                    glbSQL = glbSQL & ", " & 7
                    'nrHorasDia
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(locNrHorasDia)
                    '6 nrHorasNoturnasDia
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                    '7 nrHorasExcedeDia
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                    '8 nrHorasExcedeNoturnasDia
                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(0)
                    '09 DsConteudo
                    glbItemSelect = ""
                    ' Each day adds 33 characters: a one-letter situation, a four-digit time code
                    ' and four hour fields of seven characters each, giving 231 characters for the
                    ' week.
                    For LocX = 0 To 6
                        glbItemSelect = glbItemSelect & LocEscala(LocX).cdSituacao
                        glbItemSelect = glbItemSelect & Format6(LocEscala(LocX).cdHorario, "0000", 0, 0)
                        glbItemSelect = glbItemSelect & Format6(LocEscala(LocX).nrHorasDiurnas, "00.0000", 0, 0)
                        glbItemSelect = glbItemSelect & Format6(LocEscala(LocX).nrHorasNoturnas, "00.0000", 0, 0)
                        glbItemSelect = glbItemSelect & Format6(LocEscala(LocX).nrHorasDiurnasExcede, "00.0000", 0, 0)
                        glbItemSelect = glbItemSelect & Format6(LocEscala(LocX).nrhorasNoturnasExcede, "00.0000", 0, 0)
                    Next LocX
                    glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(glbItemSelect) & Chr(34)
                    'InHorario
                    glbSQL = glbSQL & ", " & 1
                    'InAjusteHorasJornada
                    glbSQL = glbSQL & ", " & -1
                    'InAjusteMes30Dias
                    glbSQL = glbSQL & ", " & -1
                    'InAjusteFev30Dias
                    glbSQL = glbSQL & ", " & -1
                    'InJornadaMensal
                    glbSQL = glbSQL & ", " & -1
                    'inMesAntFalta
                    glbSQL = glbSQL & ", " & 0
                    'nrDiaInicioFalta
                    glbSQL = glbSQL & ", " & 1
                    'dsRevezamento
                    glbSQL = glbSQL & ",' '"
                    'inContaDiasNaoTrabalhados
                    glbSQL = glbSQL & ",0"
                    'inDataPonto
                    glbSQL = glbSQL & ",0"
                    'inMesAntPonto
                    glbSQL = glbSQL & ",0"
                    'nrDiaInicioPonto
                    glbSQL = glbSQL & ",1"
                    'inRegraFaltasDias
                    glbSQL = glbSQL & ",0"
                    glbSQL = glbSQL & ")"

                    ' The schedule row must exist before the employee is pointed at its code.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                    glbSQL = "UPDATE Funcionario SET "
                    glbSQL = glbSQL & "CdEscalaTrabalho = " & locCdEscala
                    glbSQL = glbSQL & ", cdEscalaRepouso = " & locCdEscala
                    glbSQL = glbSQL & " WHERE "
                    ' The employee is matched by the first seven characters as a zero-padded
                    ' registration number and by characters 23 to 24 as the contract sequence.
                    glbSQL = glbSQL & "CdMatricula = " & Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
                    glbSQL = glbSQL & " AND SqContrato = " & Val(Mid(locLinha, 23, 2))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                    ' Advances only after a successful insert, so codes stay consecutive with no
                    ' gaps.
                    locCdEscala = locCdEscala + 1
                Else
                    ' Reuses the code of the existing schedule found with the same daily hours.
                    glbSQL = "UPDATE Funcionario SET "
                    glbSQL = glbSQL & "CdEscalaTrabalho = " & locReg1("cdEscala").Value
                    glbSQL = glbSQL & ", cdEscalaRepouso = " & locReg1("cdEscala").Value
                    glbSQL = glbSQL & " WHERE "
                    glbSQL = glbSQL & "CdMatricula = " & Format6(Mid(locLinha, 1, 7), "0000000", 0, 0)
                    glbSQL = glbSQL & " AND SqContrato = " & Val(Mid(locLinha, 23, 2))
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then Exit Sub
                End If
                ' Closed on every line so the next lookup can open a fresh recordset.
                locReg1.Close()

            Loop
            FileClose6(1)
        End If

        ' The deletion, all inserts and all employee updates become permanent together here.
        supCommitTrans()
        MostraMensagemTempoExecucao()
    End Sub


End Class
