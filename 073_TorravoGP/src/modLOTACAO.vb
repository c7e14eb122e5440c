' Imports a tree of lotações from the fixed-width text file lotacao2.fpg into the company
' database. ImportaLotacao runs the steps in order: open the file, create a temporary table shaped
' like Lotacao, read lines into it while recording each organogram's segment widths in
' locArrayfaixa, then, inside one transaction, replace the Organograma, Nivel and Lotacao rows and
' drop the temporary table. All the functions share the module-level file number, temporary table
' name, width array and locMotivoCancela, which holds the message shown when a step fails. The
' functions return Short, where False is 0 and True is -1.
Option Strict Off
Option Explicit On

Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6ArrayMethods
Imports SULibrary
Imports GP.Comum

Module modLOTACAO
    ''' <summary>
    ''' File number from FreeFile6, shared by the open, read and close steps.
    ''' </summary>
    Dim locArquivo As Short
    ''' <summary>
    ''' Set by CriaTabelaTempLotacao; every later query reads from or writes to this table.
    ''' </summary>
    Dim locTabelaTemp As String = ""
    Dim LocMascara As String = ""
    Dim locUltimoNivel As Short
    ''' <summary>
    ''' Row index is the organogram digit (0 to 10); column 0 holds "S" once that organogram appears
    ''' in the file; columns 1 to 50 hold each level's segment width as text.
    ''' </summary>
    Dim locArrayfaixa(,) As Object
    ''' <summary>
    ''' Error text filled by the failing step and shown by ImportaLotacao; it stays empty on some
    ''' failures.
    ''' </summary>
    Dim locMotivoCancela As String = ""
    ''' <summary>
    ''' On Error Resume Next makes a missing or locked file return False with no message.
    ''' </summary>
    Public Function AbreArquivoLotacao(ByVal PPath) As Short

        AbreArquivoLotacao = False
        locArquivo = FreeFile6(0)
        On Error Resume Next
        FileOpen6(locArquivo, PPath & "\lotacao2.fpg", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
        If Err.Number <> 0 Then Exit Function
        AbreArquivoLotacao = True

    End Function
    Public Function CriaTabelaTempLotacao() As Short

        CriaTabelaTempLotacao = False

        ' The name is built from Timer6, so it changes with the time of the call.
        locTabelaTemp = "TMP" & Format6(Timer6(), "000000", FirstDayOfWeek.System, FirstWeekOfYear.System)

        ' Copies Lotacao's column layout; only rows with a negative cdOrganograma are copied.
        glbSQL = "Select * into " & locTabelaTemp & " from Lotacao where cdOrganograma < 0"
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            locMotivoCancela = "Erro ao criar a tabela temporário! Erro= " & CStr(Err.Number) & " - " & ErrorToString
            GoTo SAIDA
        End If

        CriaTabelaTempLotacao = True

SAIDA:

    End Function
    ''' <summary>
    ''' Deletes Organograma, Nivel and Lotacao rows in that order; the first failure stops the
    ''' remaining deletes and sets locMotivoCancela. Inside InsereLotacao it runs within that
    ''' function's transaction.
    ''' </summary>
    Public Function DeletaLotacao(ByVal POrganograma As Short) As Short

        DeletaLotacao = False

        glbSQL = "DELETE FROM Organograma Where cdOrganograma = " & CStr(POrganograma)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            locMotivoCancela = "Erro ao excluir Nivel Erro= " & CStr(Err.Number) & " - " & ErrorToString
            GoTo SAIDA
        End If

        glbSQL = "DELETE FROM Nivel Where cdOrganograma = " & CStr(POrganograma)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            locMotivoCancela = "Erro ao excluir Lotacao Erro= " & CStr(Err.Number) & " - " & ErrorToString
            GoTo SAIDA
        End If

        glbSQL = "DELETE FROM Lotacao Where cdOrganograma = " & CStr(POrganograma)
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            locMotivoCancela = "Erro ao excluir Organograma Erro= " & CStr(Err.Number) & " - " & ErrorToString
            GoTo SAIDA
        End If

        DeletaLotacao = True

SAIDA:

    End Function
    ''' <summary>
    ''' The ReDim empties locArrayfaixa, so widths recorded by an earlier import cannot clash with
    ''' this file. Each step jumps to SAIDA on failure, which skips the later steps.
    ''' </summary>
    Public Function ImportaLotacao(ByVal PPath) As Short

        ReDim locArrayfaixa(10, 50)

        locMotivoCancela = ""
        ImportaLotacao = False

        If Not AbreArquivoLotacao(PPath) Then GoTo SAIDA
        If Not CriaTabelaTempLotacao() Then GoTo SAIDA
        If Not ProcessaArquivoLotacao(PPath) Then GoTo SAIDA
        If Not InsereLotacao() Then GoTo SAIDA

        FileClose6(locArquivo)
        ImportaLotacao = True

SAIDA:

        If locMotivoCancela <> "" Then
            MsgBox6(locMotivoCancela, MsgBoxStyle.OkOnly, Nothing)
        End If

        FileClose6(locArquivo)

    End Function
    Public Function InsereLotacao() As Short

        Dim tmpMascara As String = ""
        Dim i As Short
        Dim iArray As Short

        InsereLotacao = False

        ' Deletes and inserts below share this transaction; each failure path rolls it back before
        ' leaving.
        Call supBeginTrans()

        glbSQL = "Select distinct cdOrganograma from " & locTabelaTemp
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then
            locMotivoCancela = "Erro leitura tabela auxiliar ! Erro = " & CStr(Err.Number) & " - " & Err.Number
            Call supRollback()
            GoTo SAIDA
        End If

        ' Clears every organogram present in the temporary table first, so a re-import replaces
        ' its rows instead of duplicating them.
        Do While Not glbSnapShot.EOF
            'apaga tudo que tiver gravado no organograma
            If Not DeletaLotacao(glbSnapShot("cdOrganograma").Value) Then
                glbSnapShot.Close()
                Call supRollback()
                GoTo SAIDA
            End If
            glbSnapShot.MoveNext()
        Loop

        glbSnapShot.Close()

        'inclusao das lot
        glbSQL = "Insert into Lotacao (cdLocalContabil, cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao) " &
            "Select cdLocalContabil, cdOrganograma, cdLotacao, nmLotacao, sgLotacao, NrNivel, cdLocal, cdFonteRecurso, cdAplicacao, cdDespesa, cdUnidadeGestora, dsLotacao" &
            " from " & locTabelaTemp
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
            locMotivoCancela = "Erro de Inclusão das lotações ! Erro = " & CStr(Err.Number) & " - " & Err.Number
            Call supRollback()
            GoTo SAIDA
        End If

        ' Walks organograms 1 to 10; only those flagged "S" by VerificaOrganogramaLota get Nivel
        ' and Organograma rows.
        For iArray = 1 To UBound6(locArrayfaixa, 1)
            If locArrayfaixa(iArray, 0) = "S" Then
                tmpMascara = ""
                For i = 1 To UBound6(locArrayfaixa, 2)
                    If locArrayfaixa(iArray, i) <> "" Then
                        ' Each level adds one "#" per digit plus a dot, e.g. widths 2 and 3 give
                        ' "##.###." before the trailing dot is removed.
                        tmpMascara = tmpMascara & String6(CInt(Val(locArrayfaixa(iArray, i))), "#") & "."
                        glbSQL = "INSERT INTO Nivel ("
                        glbSQL = glbSQL & "cdOrganograma, "
                        glbSQL = glbSQL & "cdNivel, "
                        glbSQL = glbSQL & "dsNivel, "
                        glbSQL = glbSQL & "cdNivelQuebra,"
                        glbSQL = glbSQL & "cdOrganogramaQuebra,"
                        glbSQL = glbSQL & "dsMascara,"
                        glbSQL = glbSQL & "nmCampos,"
                        glbSQL = glbSQL & "nmTabela)"
                        glbSQL = glbSQL & " VALUES ("
                        ' The organogram code is written as 99, matching the code
                        ' ProcessaArquivoLotacao gives every row.
                        glbSQL = glbSQL & CStr(99) & ", "
                        glbSQL = glbSQL & CStr(i) & ", "
                        glbSQL = glbSQL & "'Nível " & CStr(i) & "',"
                        glbSQL = glbSQL & "0,"
                        glbSQL = glbSQL & "0,"
                        glbSQL = glbSQL & "' ',"
                        glbSQL = glbSQL & "' ',"
                        glbSQL = glbSQL & "' '"
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                            locMotivoCancela = "Erro de Inclusão dos Níveis do Organograma ! Erro = " & CStr(Err.Number) & " - " & Err.Number
                            Call supRollback()
                            GoTo SAIDA
                        End If
                    End If
                Next
                ' Removes the final separator, so "##.###." becomes "##.###"; an empty mask is
                ' left as is.
                If Mid(tmpMascara, Len6(tmpMascara), 1) = "." Then
                    tmpMascara = Mid(tmpMascara, 1, Len6(tmpMascara) - 1)
                End If
                glbSQL = "INSERT INTO Organograma ("
                glbSQL = glbSQL & "cdOrganograma, "
                glbSQL = glbSQL & "dsOrganograma, "
                glbSQL = glbSQL & "dsMascara, "
                glbSQL = glbSQL & "inAtualiza"
                glbSQL = glbSQL & ") VALUES ("
                glbSQL = glbSQL & CStr(99) & ", "
                glbSQL = glbSQL & "'Organograma " & CStr(iArray) & "', "
                glbSQL = glbSQL & "'" & tmpMascara & "',"
                glbSQL = glbSQL & "0"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    locMotivoCancela = "Erro de Inclusão dos Níveis do Organograma ! Erro = " & CStr(Err.Number) & " - " & Err.Number
                    Call supRollback()
                    GoTo SAIDA
                End If
            End If
        Next iArray

        Call supCommitTrans()


        ' Runs after the commit; its result is ignored, so a failed drop still reports success.
        glbSQL = "Drop Table " & locTabelaTemp

        Call supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma)

        InsereLotacao = True

SAIDA:

    End Function
    ''' <summary>
    ''' Line layout: column 1 holds the organogram digit, columns 2 to 51 the masked lotação code,
    ''' 52 to 101 the name, and 108 to 147 the abbreviation.
    ''' </summary>
    Public Function ProcessaArquivoLotacao(ByVal PPath) As Short

        Dim tmpLotacao As String = ""
        Dim tmpLeitura As String = ""
        Dim tmpNrsequencia As Integer
        Dim tmpReg As Short

        ProcessaArquivoLotacao = True

        Do While Not EOF6(locArquivo)

            tmpLeitura = FileLineInput6(locArquivo)
            tmpNrsequencia = tmpNrsequencia + 1
            ' Shows the line count on the conversion form; DoEvents6 keeps the form repainting
            ' during long files.
            ConverteForms.frmConversaoDados.txtSequencia.Text = CStr(tmpNrsequencia)
            DoEvents6()

            ' The first blank line ends the import, even if more lines follow.
            If Trim(tmpLeitura) = "" Then Exit Do
            'gravar a lotacao
            tmpLotacao = Trim(supTiraMascara(Mid(tmpLeitura, 2, 50), tmpReg))
            glbSQL = "Select * from " & locTabelaTemp
            glbSQL = glbSQL & " where cdOrganograma = 99"
            glbSQL = glbSQL & "and cdLotacao = """ & supDuplicaAspas(tmpLotacao) & """"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, glbPlataforma) Then Exit Function
            ' A code already in the temporary table is skipped, so only its first line is kept.
            If glbSnapShot.EOF Then
                glbSQL = "INSERT INTO " & locTabelaTemp & " ("

                glbSQL = glbSQL & "cdOrganograma, "
                glbSQL = glbSQL & "cdLotacao, "
                glbSQL = glbSQL & "nmLotacao, "
                glbSQL = glbSQL & "sgLotacao, "
                glbSQL = glbSQL & "NrNivel, "
                glbSQL = glbSQL & "cdLocal,"
                glbSQL = glbSQL & "cdLocalContabil)"
                glbSQL = glbSQL & " VALUES ("
                glbSQL = glbSQL & CStr(99) & ","
                glbSQL = glbSQL & """" & supDuplicaAspas(tmpLotacao) & """, "
                glbSQL = glbSQL & """" & supDuplicaAspas(Converte_TextoC(Mid(tmpLeitura, 52, 50))) & """, "

                ' When the abbreviation columns are blank, the first 40 characters of the name are
                ' used instead.
                If Trim(Mid(tmpLeitura, 108, 40)) <> "" Then
                    glbSQL = glbSQL & """" & supDuplicaAspas(Converte_TextoC(Mid(tmpLeitura, 108, 40))) & """, "
                Else
                    glbSQL = glbSQL & """" & supDuplicaAspas(Mid(Converte_TextoC(Mid(tmpLeitura, 52, 50)), 1, 40)) & """, "
                End If

                glbSQL = glbSQL & CStr(tmpReg) & ","

                glbSQL = glbSQL & "0, "
                glbSQL = glbSQL & "0 "
                glbSQL = glbSQL & ")"


                ' The masked code is checked against the recorded level widths before the row is
                ' written, so a width conflict stops the import without inserting the line.
                If Not VerificaOrganogramaLota(Val(Mid(tmpLeitura, 1, 1)), Trim(Mid(tmpLeitura, 2, 50))) Then
                    ProcessaArquivoLotacao = False
                    Exit Function
                End If

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Execute, glbPlataforma) Then
                    locMotivoCancela = "Erro na gravação da tabela auxiliar " &
                             CStr(Err.Number) & " " & ErrorToString
                    ProcessaArquivoLotacao = False
                    Exit Function
                End If
            End If
            glbSnapShot.Close()
        Loop

    End Function
    ''' <summary>
    ''' Splits the masked code at dots and records each segment's length per level, or compares it
    ''' with the length already recorded. E.g. "01.002.5" first records widths 2, 3 and 1; a later
    ''' "01.00" fails at level 2 because 2 differs from 3. A shorter code such as "01" checks only
    ''' the levels it has.
    ''' </summary>
    Public Function VerificaOrganogramaLota(ByVal POrganograma As Short, ByVal PFaixa As String) As Short

        Dim i As Short
        Dim tmpCampo As String
        Dim tmpNumero As Short
        Dim tmpCont As Short

        VerificaOrganogramaLota = False

        ' Digits above 10 would fall outside the array's first dimension.
        If POrganograma > 10 Then Exit Function
        locArrayfaixa(POrganograma, 0) = "S"
        i = 1
        Do
            tmpCampo = Trim(UCase(Mid(PFaixa, i, 1)))
            Select Case tmpCampo
                Case "."
                    tmpNumero = tmpNumero + 1
                    ' More than 50 levels returns False without setting a message.
                    If tmpNumero > 50 Then Exit Function
                    ' Empty slots of the Object array compare equal to "", so the first code seen
                    ' for a level sets its width.
                    If locArrayfaixa(POrganograma, tmpNumero) <> "" Then
                        If Val(locArrayfaixa(POrganograma, tmpNumero)) = tmpCont Then GoTo PROXIMO_Nivel
                        locMotivoCancela = "Erro de Organograma no nível " & CStr(tmpNumero) & " Organograma= " & CStr(POrganograma) & " Faixa= " & PFaixa
                        Exit Function
                    Else
                        locArrayfaixa(POrganograma, tmpNumero) = CStr(tmpCont)
                    End If
PROXIMO_Nivel:
                    tmpCont = 0
                ' A space, or a position past the end of the text, closes the last segment and
                ' ends the scan.
                Case ""
                    tmpNumero = tmpNumero + 1
                    If tmpNumero > 50 Then Exit Function
                    If locArrayfaixa(POrganograma, tmpNumero) <> "" Then
                        If Val(locArrayfaixa(POrganograma, tmpNumero)) = tmpCont Then GoTo PROXIMO_Nivel1
                        locMotivoCancela = "Erro de Organograma no nível " & CStr(tmpNumero) & " Organograma= " & CStr(POrganograma) & " Faixa= " & PFaixa
                        Exit Function
                    Else
                        locArrayfaixa(POrganograma, tmpNumero) = CStr(tmpCont)
                    End If
PROXIMO_Nivel1:
                    tmpCont = 0
                    Exit Do
                Case Else
                    tmpCont = tmpCont + 1
            End Select
            i = i + 1
        Loop While i <= 50

        VerificaOrganogramaLota = True

    End Function
End Module
