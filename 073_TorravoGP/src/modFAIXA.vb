' Imports salary-band tables from the fixed-width text file tabsal.fpg into the company database.
' ImportaFaixaSalarial runs the steps in order: it opens the file and creates a temp copy of
' SalarioFaixa. It then loads each line into that copy while VerificaEstrutura records every
' structure's code segment lengths in locArrayfaixa. Last, InsereFaixa replaces the affected
' structures inside one transaction. The steps share module state (the file number, the temp table
' name, the level matrix and the cancel reason), so they must run in this order. Each step returns
' 0 for failure and True (-1) for success, which callers test with Not.
Imports SULibrary
Imports VBLibrary

Module modFAIXA
    ''' <summary>
    ''' File number from FreeFile6, opened by AbreArquivoFaixa and read line by line by
    ''' ProcessaArquivo.
    ''' </summary>
    Private locArquivo As Short
    Private locUltimoNivel As Short
    ''' <summary>
    ''' Matrix indexed by structure code (0–99) and level (0–50). Column 0 holds "S" once a
    ''' structure appears in the file. Each level column holds that level's segment length as text,
    ''' set on first sight and compared on every later line.
    ''' </summary>
    Private locArrayfaixa(,) As Object
    ''' <summary>
    ''' Name of the temp table built for one import and dropped after a successful commit.
    ''' </summary>
    Private locTabelaTemp As String = ""
    Private LocMascara As String = ""
    ''' <summary>
    ''' Failure reason set by any step and shown once by ImportaFaixaSalarial; an empty value means
    ''' no message.
    ''' </summary>
    Private locMotivoCancela As String = ""
    '-=========================================================================-'
    Public Function AbreArquivoFaixa(PPath) As Short
        ' Results are Short: 0 means failure and True (-1) means success. A result of 1 would
        ' break callers, because Not 1 is -2, which is still non-zero.
        AbreArquivoFaixa = 0

        locArquivo = FreeFile6(0)
        ' With Resume Next, a missing file or bad path raises nothing; the Err check below turns
        ' it into a 0 result, with no cancel reason set.
        On Error Resume Next

        FileOpen6(locArquivo, PPath & "\tabsal.fpg", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        If Err.Number Then
            Exit Function
        End If

        AbreArquivoFaixa = True

    End Function
    '-=========================================================================-'
    Public Function CriaTabelaTemp() As Short

        CriaTabelaTemp = 0

        locTabelaTemp = "TMP" & Format6(Timer6(), "000000", 0, 0)



        ' SELECT INTO copies the SalarioFaixa column layout but takes only rows with a negative
        ' cdEstruturaSalarial. The later Insert ... Select * in InsereFaixa relies on this same
        ' column order.
        glbSQL = "Select * into " & locTabelaTemp & _
                 " from SalarioFaixa where cdEstruturaSalarial < 0"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                   glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            locMotivoCancela = "Erro ao criar a tabela temporário! Erro= " & Err.Number & " - " & _
                    ErrorToString()
            Exit Function
        End If

        CriaTabelaTemp = True

    End Function
    ''' <summary>
    ''' Removes one structure's level rows, band rows and structure row, in that order, and stops at
    ''' the first failed statement with its reason in locMotivoCancela. It opens no transaction
    ''' itself; InsereFaixa wraps every call.
    ''' </summary>
    Public Function DeletaFaixa(PEstrutura As Short) As Short

        DeletaFaixa = 0

        'Deleta Estruntura Nivel 

        glbSQL = "DELETE FROM SalarioEstruturaNivel " & _
               "Where cdEstruturaSalarial = " & PEstrutura

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
             glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            locMotivoCancela = "Erro ao excluir SalarioEstruturaNivel Erro= " & Err.Number & " - " & _
                    ErrorToString()
            Exit Function
        End If

        'Deleta Faixa Salarial

        glbSQL = "DELETE FROM SalarioFaixa " & _
               "Where cdEstruturaSalarial = " & PEstrutura

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
             glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            locMotivoCancela = "Erro ao excluir SalarioFaixa Erro= " & Err.Number & " - " & _
                     ErrorToString()
            Exit Function
        End If

        'Deleta Estruntura

        glbSQL = "DELETE FROM SalarioEstrutura " & _
               "Where cdEstruturaSalarial = " & PEstrutura

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
             glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            locMotivoCancela = "Erro ao excluir SalarioEstrutura Erro= " & Err.Number & " - " & _
                 ErrorToString()
            Exit Function
        End If

        DeletaFaixa = True

    End Function
    '-=========================================================================-'
    '  FUNÇÃO: ImportaFaixaSalarial
    '-=========================================================================-'
    'Argumentos Recebidos: PPath
    '-=========================================================================-'
    '  Validar a importação das Faixas Salariais, passada pelo caminho (PPath)
    '-=========================================================================-'
    Public Function ImportaFaixaSalarial(PPath) As Short

        ' Bounds 0..99 and 0..50 match the limits checked in VerificaEstrutura and the loops in
        ' InsereFaixa; the ReDim also clears lengths left from an earlier import.
        ReDim locArrayfaixa(99, 50)

        ImportaFaixaSalarial = 0

        locMotivoCancela = ""

        If Not AbreArquivoFaixa(PPath) Then
            GoTo Finaliza
        End If

        If Not CriaTabelaTemp() Then
            GoTo Finaliza
        End If

        ' Must run before InsereFaixa, since it fills both the temp table and locArrayfaixa.
        If Not ProcessaArquivo(PPath) Then
            GoTo Finaliza
        End If

        If Not InsereFaixa() Then
            Exit Function
        End If

        FileClose6(locArquivo)

        ImportaFaixaSalarial = True

' Reached on both success and failure paths; the message appears only if some step set a reason.
Finaliza:
        If locMotivoCancela <> "" Then
            MsgBox6(locMotivoCancela, MsgBoxStyle.OkOnly, Nothing)
        End If

        FileClose6(locArquivo)

    End Function
    ''' <summary>
    ''' Runs as one transaction. It deletes every structure code present in the temp table, rebuilds
    ''' level and structure rows from locArrayfaixa, and zeroes the grouping fields on non-deepest
    ''' levels. It then copies all temp rows into SalarioFaixa. Any failed statement rolls back and
    ''' returns 0.
    ''' </summary>
    Public Function InsereFaixa() As Short
        Dim locQtdNiveis As Short
        Dim locEstrutura As Short
        Dim locNivel As Short
        Dim locMascaraEstrutura As String = ""

        InsereFaixa = 0

        '------------------------------------------------------------------

        supBeginTrans()

        'Deleta nivel salarial, estrutura salarial e faixa salarial

        glbSQL = "Select distinct cdEstruturaSalarial from " & locTabelaTemp

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                      glbDatabaseEmpresaODBC, dbOpenSnapshot, _
                      glbPlataforma) Then

            locMotivoCancela = "Erro leitura tabela auxiliar ! Erro = " & Err.Number & " - " & Err.Number
            supRollback()
            Exit Function
        End If

        ' Walks the distinct codes read into glbSnapShot. Each structure is deleted in full before
        ' reinsertion, so re-importing a structure replaces its data rather than duplicating it.
        Do Until glbSnapShot.EOF
            If Not DeletaFaixa(glbSnapShot("cdEstruturaSalarial").Value) Then

                glbSnapShot.Close()

                supRollback()
                Exit Function
            End If

            glbSnapShot.MoveNext()

        Loop

        glbSnapShot.Close()

        'Insere nivel salarial e estrutura salarial 

        For locEstrutura = 1 To UBound6(locArrayfaixa, 1)

            ' Only structures flagged "S" by VerificaEstrutura are rebuilt; other indexes are
            ' skipped.
            If locArrayfaixa(locEstrutura, 0) = "S" Then

                locMascaraEstrutura = ""

                For locNivel = 1 To UBound6(locArrayfaixa, 2)

                    ' Fresh cells hold Nothing, which compares equal to "" under late binding, so
                    ' levels never seen in the file are skipped.
                    If locArrayfaixa(locEstrutura, locNivel) <> "" Then

                        ' Each level adds one "X" per character plus a dot. For example, lengths
                        ' "2","3","1" build "XX.XXX.X.", and the trailing dot is cut below to give
                        ' "XX.XXX.X".
                        locMascaraEstrutura = locMascaraEstrutura & String6(Val(locArrayfaixa(locEstrutura, locNivel)), "X") & "."

                        glbSQL = "INSERT INTO SalarioEstruturaNivel ("
                        glbSQL = glbSQL & "cdEstruturaSalarial, "
                        glbSQL = glbSQL & "cdNivelSalarial, "
                        glbSQL = glbSQL & "dsNivelSalarial) VALUES ("

                        glbSQL = glbSQL & locEstrutura & ", "
                        glbSQL = glbSQL & locNivel & ", "
                        glbSQL = glbSQL & "'Nível " & locNivel & "')"

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                             glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                            locMotivoCancela = "Erro de Inclusão dos Níveis da Estrutura ! Erro = " & Err.Number & " - " & Err.Number
                            supRollback()
                            Exit Function
                        End If
                    End If

                Next locNivel

                If Mid(locMascaraEstrutura, Len6(locMascaraEstrutura), 1) = "." Then
                    locMascaraEstrutura = Mid(locMascaraEstrutura, 1, Len6(locMascaraEstrutura) - 1)
                End If

                glbSQL = "INSERT INTO SalarioEstrutura ("
                glbSQL = glbSQL & "cdEstruturaSalarial, "
                glbSQL = glbSQL & "dsEstruturaSalarial, "
                glbSQL = glbSQL & "dsMascara "
                glbSQL = glbSQL & ") VALUES ("

                glbSQL = glbSQL & locEstrutura & ", "
                glbSQL = glbSQL & "'Estrutura " & locEstrutura & "', "
                glbSQL = glbSQL & "'" & locMascaraEstrutura & "'"

                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                      glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                    locMotivoCancela = "Erro de Inclusão dos Níveis da Estrutura ! Erro = " & Err.Number & " - " & Err.Number
                    supRollback()
                    Exit Function
                End If

            End If

        Next locEstrutura


        '------------------------------------------------------------------

        'Insere faixa salárial

        glbSQL = "Select max(cdNivelSalarial) as MaiorNivel from SalarioEstruturaNivel"

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                 glbDatabaseEmpresaODBC, dbOpenSnapshot, glbPlataforma) Then
            locMotivoCancela = "Erro de Leitura dos Níveis da Estrutura ! Erro = " & Err.Number & " - " & Err.Number
            supRollback()
            Exit Function
        End If

        ' Takes the highest level across all rows in SalarioEstruturaNivel, not only the imported
        ' structures; an empty table yields Null, which becomes 0.
        glbParametro = If(IsNull(glbSnapShot("MaiorNivel").Value), 0, glbSnapShot("MaiorNivel").Value)

        glbSnapShot.Close()


        ' Example: if MaiorNivel is 3, bands on levels 1 and 2 get group, sequence and progression
        ' months set to 0, and only level-3 bands keep the values read from the file.
        glbSQL = "update " & locTabelaTemp & " set cdGrupoFaixaSalarial=0, nrSequenciaFaixa =0, nrMesesProgressao=0"
        glbSQL = glbSQL & " where nrNivelSalarial < " & Val(glbParametro)

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            locMotivoCancela = "Erro de Atualização(Zeramento Grupo/Seq./Meses Prog) dos Níveis Superiores! Erro = " & Err.Number & " - " & Err.Number
            supRollback()
            Exit Function
        End If


        ' Select * depends on the temp table having the same column order as SalarioFaixa, which
        ' the SELECT INTO in CriaTabelaTemp provides.
        glbSQL = "Insert into SalarioFaixa Select * from " & locTabelaTemp

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                         glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
            locMotivoCancela = "Erro de Inclusão das faixas ! Erro = " & Err.Number & " - " & Err.Number
            supRollback()
            Exit Function
        End If


        supCommitTrans()

        ' Runs after the commit, and its result is not checked, so a failed drop still returns
        ' True.
        glbSQL = "Drop Table " & locTabelaTemp

        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma)

        InsereFaixa = True

    End Function
    ''' <summary>
    ''' Reads the file and inserts one temp-table row per line. It stops at end of file or at the
    ''' first blank line, which still counts as success. Fields come from fixed column positions,
    ''' and each line's band code is checked by VerificaEstrutura before its insert runs. Returns
    ''' False when that check or an insert fails.
    ''' </summary>
    Public Function ProcessaArquivo(PPath) As Short
        Dim LocLinha As String = ""
        Dim locFaixa As String = ""
        Dim locNivel As Short

        ProcessaArquivo = True

        While Not EOF6(locArquivo)

            LocLinha = FileLineInput6(locArquivo)

            If Trim(LocLinha) = "" Then
                Exit While
            End If

            glbSQL = "INSERT INTO " & locTabelaTemp & " ("
            glbSQL = glbSQL & "cdEstruturaSalarial, "
            glbSQL = glbSQL & "cdFaixaSalarial, "
            glbSQL = glbSQL & "cdGrupoFaixaSalarial, "
            glbSQL = glbSQL & "nrSequenciaFaixa, "
            glbSQL = glbSQL & "nrNivelSalarial, "
            glbSQL = glbSQL & "dsFaixaSalarial, "
            glbSQL = glbSQL & "sgFaixaSalarial, "
            glbSQL = glbSQL & "vlFaixaSalarial, "
            glbSQL = glbSQL & "dtInicioValidade, "
            glbSQL = glbSQL & "vlSimulado, "
            glbSQL = glbSQL & "dtInicioSimulado, "
            glbSQL = glbSQL & "nrHorasReferencia, "
            glbSQL = glbSQL & "cdIndicadorEconomico,"
            glbSQL = glbSQL & "cdMotivoReajuste,"
            glbSQL = glbSQL & "nrMesesProgressao"

            glbSQL = glbSQL & " ) VALUES ("

            ' Columns 1–2 hold the structure code; Val turns non-numeric text into 0.
            glbSQL = glbSQL & Val(Mid(LocLinha, 1, 2)) & ", "

            ' Columns 3–52 hold the masked band code; locNivel is passed to supTiraMascara, and
            ' its value afterwards is written as nrNivelSalarial.
            locFaixa = supTiraMascara(Mid(LocLinha, 3, 50), locNivel)

            'Monta Faixa
            glbSQL = glbSQL & """" & supDuplicaAspas(locFaixa) & """" & ", "

            ' Columns 141–144 hold the group and 145–146 the sequence; non-numeric text is written
            ' as 0.
            If IsNumeric6(Mid(LocLinha, 141, 4)) Then
                glbSQL = glbSQL & Mid(LocLinha, 141, 4) & ", "
            Else
                glbSQL = glbSQL & "0, "
            End If

            If IsNumeric6(Mid(LocLinha, 145, 2)) Then
                glbSQL = glbSQL & Mid(LocLinha, 145, 2) & ", "
            Else
                glbSQL = glbSQL & "0, "
            End If

            glbSQL = glbSQL & locNivel & ", "

            ' Checked after the level is appended but before the insert runs, so a line with
            ' inconsistent segment lengths never reaches the temp table.
            If Not VerificaEstrutura(Val(Mid(LocLinha, 1, 2)), Trim(Mid(LocLinha, 3, 50))) Then
                ProcessaArquivo = False
                Exit While
            End If

            ' Columns 53–102 hold the description and 103–110 the short name; supDuplicaAspas runs
            ' on each before it is wrapped in double quotes.
            glbSQL = glbSQL & """" & supDuplicaAspas(Mid(LocLinha, 53, 50)) & """" & ", "
            glbSQL = glbSQL & """" & supDuplicaAspas(Mid(LocLinha, 103, 8)) & """" & ", "

            ' Columns 111–122 hold the integer part and 123–126 four decimals. They are joined
            ' with a comma, formatted as 0.0000, then passed through
            ' supConverteNumeroFormatoAmericano before going into the SQL.
            glbSQL = glbSQL & supConverteNumeroFormatoAmericano(Format6(Mid(LocLinha, 111, 12) & "," & Mid(LocLinha, 123, 4), "0.0000", 0, 0)) & ", "

            ' Columns 127–136 hold the start date. "00/00/0000" or a text that fails IsDate6
            ' becomes NULL; otherwise it is written as a #mm/dd/yyyy# literal.
            If Mid(LocLinha, 127, 10) = "00/00/0000" Then
                glbSQL = glbSQL & "NULL,"
            Else
                If Not IsDate6(Format6(Mid(LocLinha, 127, 10), "mm/dd/yyyy", 0, 0)) Then
                    glbSQL = glbSQL & "NULL,"
                Else
                    glbSQL = glbSQL & "#" & Format6(Mid(LocLinha, 127, 10), "mm/dd/yyyy", 0, 0) & "#" & ","
                End If
            End If

            ' Values fill the column list by position: vlSimulado 0, dtInicioSimulado NULL,
            ' nrHorasReferencia 0, then cdIndicadorEconomico from columns 137–140,
            ' cdMotivoReajuste 0, and nrMesesProgressao from columns 147–148 or 0.
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & "NULL,"
            glbSQL = glbSQL & "0, "
            glbSQL = glbSQL & Val(Mid(LocLinha, 137, 4)) & ", "
            glbSQL = glbSQL & "0, "

            If IsNumeric6(Mid(LocLinha, 147, 2)) Then
                glbSQL = glbSQL & Mid(LocLinha, 147, 2)
            Else
                glbSQL = glbSQL & "0 "
            End If

            glbSQL = glbSQL & ")"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                      glbDatabaseEmpresaODBC, dbOpenDynaset, glbPlataforma) Then
                locMotivoCancela = "Erro na gravação da tabela auxiliar " & Err.Number & " " & ErrorToString()
                ProcessaArquivo = False
                Exit While
            End If


        End While

    End Function
    ''' <summary>
    ''' Splits a band code on dots and checks each segment length against the lengths already stored
    ''' for that structure, so all codes of one structure share one mask. A structure above 99 or a
    ''' code past 50 segments returns 0 with no reason set.
    ''' </summary>
    Public Function VerificaEstrutura(PEstrutura As Short, PFaixa As String) As Short
        Dim locLetra As String
        Dim locConta As Short
        Dim locPosicao As Short
        Dim locConta_Aux As Short
        Dim locTamanhoIdent As Short


        VerificaEstrutura = 0

        If PEstrutura > 99 Then
            Return 0
        End If

        locArrayfaixa(PEstrutura, 0) = "S"

        locPosicao = 0
        locConta_Aux = 0
        For locConta = 1 To 50

            ' Mid past the end returns "", and Trim turns a space into "", so the code ends at its
            ' first blank or at its end.
            locLetra = Trim(UCase(Mid(PFaixa, locConta, 1)))

            Select Case locLetra

                ' Example "AB.CDE.F": the dots close segments of 2 and 3, and the end closes a
                ' segment of 1, storing "2","3","1" in levels 1–3. A later "XY.Z" matches at level
                ' 1 but fails at level 2, since 1 is not 3.
                Case "."
                    locPosicao = locPosicao + 1

                    If locPosicao > 50 Then
                        Exit Function
                    End If

                    If locArrayfaixa(PEstrutura, locPosicao) = "" Then
                        locArrayfaixa(PEstrutura, locPosicao) = CStr(locConta_Aux)
                    Else
                        If Val(locArrayfaixa(PEstrutura, locPosicao)) <> locConta_Aux Then
                            locMotivoCancela = "Erro de estrutura no nível " & locPosicao & " Estrutura= " & PEstrutura & " Faixa= " & PFaixa
                            Exit Function
                        End If
                    End If

                    locConta_Aux = 0

                ' Records the last segment the same way as a dot, then ends the scan. A trailing
                ' dot, as in "AB.", stores a final segment of length 0.
                Case ""
                    locPosicao = locPosicao + 1

                    If locPosicao > 50 Then
                        Exit Function
                    End If

                    If locArrayfaixa(PEstrutura, locPosicao) = "" Then
                        locArrayfaixa(PEstrutura, locPosicao) = CStr(locConta_Aux)
                    Else
                        If Val(locArrayfaixa(PEstrutura, locPosicao)) <> locConta_Aux Then
                            locMotivoCancela = "Erro de estrutura no nível " & locPosicao & " Estrutura= " & PEstrutura & " Faixa= " & PFaixa
                            Exit Function
                        End If
                    End If

                    locConta_Aux = 0

                    Exit For
                Case Else
                    ' Any other character counts toward the current segment.
                    locConta_Aux = locConta_Aux + 1
            End Select

        Next locConta

        VerificaEstrutura = True

    End Function


End Module
