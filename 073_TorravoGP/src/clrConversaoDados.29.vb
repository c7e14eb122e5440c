' Imports employees' service-time history from a fixed-width text file and loads a country/state
' lookup array. ConverteTempoServico reads TpoServ.txt from the selected directory one line at a
' time and checks each field by its position against lookup tables. It finds the employee by
' registration and contract, then writes one row to HistoricoTempoServico and one to
' HistoricoTempoServicoContr. Rejected lines go to the report ErrTpoS.Rel, which is shown at the
' end only when it has content. Queries that pass no recordset argument are read back through the
' shared glbSnapShot, so each such query must be consumed before the next one runs. ConverteUF
' rebuilds ArrayUF from the Pais/UnidadeFederacao join.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUPRINT
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6VariantMethods
Imports VBLibrary.VB6ArrayMethods
Imports VBLibrary.VBRUN

Partial Public Class clrConversaoDados
    Inherits SULibrary.SUControlador

#Region "Variaveis Da Classe"

    '*************************
    '**Variaveis Da Classe  **
    '*************************

#End Region

    ''' <summary>
    ''' Record layout by position: 1-7 registration, 8-9 contract sequence, 10-12 employment bond
    ''' code, 13-15 harmful agent code, 16-25 start date, 26-35 end date, 36-65 company name, 66-95
    ''' job title, 96-97 company type, 98 time band flag, 99 service time flag.
    ''' </summary>
    Private Sub ConverteTempoServico()
        Dim nrSequencia As Integer
        Dim locRegistroRec As Object
        Dim locdtDe, locdtAte As String
        Dim locrset As DAORecordset
        Dim locnrDias As Short
        ' Sequence number for the inserted row, made unique among rows with the same person and
        ' start date; it stays 0 when no such row exists yet.
        Dim lochistorico As Short

        Screen6.MousePointer = MousePointerConstants.vbHourglass

        nrSequencia = 0
        locRegistroRec = Nothing
        locdtDe = ""
        locdtAte = ""

        ' The input file is taken from whichever entry is selected in the dirArquivo list.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\TpoServ.txt"

        ''Rotinas para abrir e ler arquivo
        FileOpen6(1, locArquivotxt, OpenMode.Input)

        'Rotina gera Log erros de Aviso
        FileOpen6(2, LocPathDataBase & "ErrTpoS.Rel", OpenMode.Output)

        ' An empty input file skips all processing, but the files are still closed and the run
        ' message is still shown.
        If FileLen(locArquivotxt) > 0 Then
            ''Exclusão tabela temporária para reexecução
            If supFMsgBox("Exclui tabela tempo de serviço anterior?", vbYesNo + vbQuestion, 0) = vbYes Then
                ' Clearing both tables lets a rerun start fresh. Answering No keeps the existing
                ' rows, and later inserts continue their sequence numbers from those rows.
                glbSQL = "DELETE FROM HistoricoTempoServico "
                ' Any failed statement ends the whole import at once.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If
                glbSQL = "DELETE FROM HistoricoTempoServicoContr"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If
            End If
            Do While Not EOF6(1)

                DoEvents6()
                ' Every line read is counted, rejected or not, so the "seq." value in each error
                ' message is the line's position in the file.
                nrSequencia = nrSequencia + 1
                txtSequencia.Text = nrSequencia
                locRegistroRec = FileLineInput6(1)

                ' Checks run in a fixed order, and the first one that fails writes a single
                ' message and jumps to ProximoRegistro, so a bad record gets only one report line.
                If Not IsNumeric6(Mid$(locRegistroRec, 1, 7)) Then
                    FilePrintLine6(2, "Erro - Matrícula Inválida = " & Mid$(locRegistroRec, 1, 7) & " seq. = " & CStr(nrSequencia))
                    GoTo ProximoRegistro
                End If
                If Not IsNumeric6(Mid$(locRegistroRec, 8, 2)) Then
                    FilePrintLine6(2, "Erro - Seq. Contrato Inválida = " & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia))
                    GoTo ProximoRegistro
                End If

                If Not IsDate6(Mid$(locRegistroRec, 16, 10)) Then
                    FilePrintLine6(2, "Erro - Data Início Inválida = " & Mid$(locRegistroRec, 1, 7) & "/" & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia) & " => " & Mid$(locRegistroRec, 16, 10))
                    GoTo ProximoRegistro
                End If
                locdtDe = Mid$(locRegistroRec, 16, 10)

                If Not IsDate6(Mid$(locRegistroRec, 26, 10)) Then
                    FilePrintLine6(2, "Erro - Data Fim Inválida = " & Mid$(locRegistroRec, 1, 7) & "/" & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia) & " => " & Mid$(locRegistroRec, 26, 10))
                    GoTo ProximoRegistro
                End If
                locdtAte = Mid$(locRegistroRec, 26, 10)
                ' The count includes both ends: a start and end on the same day give 0 + 1 = 1
                ' day, and an end one day after the start gives 2.
                locnrDias = DateDiff6("d", CDate6(locdtDe), CDate6(locdtAte)) + 1

                'validação cdVinculoEmpregaticio
                If Trim(Mid$(locRegistroRec, 10, 3)) <> "" Then
                    ' A blank code is allowed and skips validation; a code that evaluates to zero
                    ' also passes without a table lookup.
                    If Not IsNumeric6(Mid$(locRegistroRec, 10, 3)) Then
                        FilePrintLine6(2, "Erro - Cód. Vínculo Empreg. não numérico = " & Mid$(locRegistroRec, 1, 7) & "/" & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia))
                        GoTo ProximoRegistro
                    End If
                    If Val(Mid$(locRegistroRec, 10, 3)) > 0 Then
                        glbSQL = "Select * from VinculoEmpregaticio"
                        glbSQL = glbSQL & " where cdVinculoEmpregaticio =" & Mid$(locRegistroRec, 10, 3)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            Exit Sub
                        End If
                        ' No row for the code means it is unknown, so the record is rejected.
                        If glbSnapShot.EOF = True Then
                            FilePrintLine6(2, "Erro - Cód. Vínculo Empreg. Inválido = " & Mid$(locRegistroRec, 1, 7) & "/" & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia))
                            GoTo ProximoRegistro
                        End If
                        glbSnapShot.Close()
                    End If
                End If

                'validação cdAgenteNocivo
                If Trim(Mid$(locRegistroRec, 13, 3)) <> "" Then
                    If Not IsNumeric6(Mid$(locRegistroRec, 13, 3)) Then
                        FilePrintLine6(2, "Erro - Cód. Agente Nocivo não numérico = " & Mid$(locRegistroRec, 1, 7) & "/" & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia))
                        GoTo ProximoRegistro
                    End If
                    If Val(Mid$(locRegistroRec, 13, 3)) > 0 Then
                        glbSQL = "Select * from AgenteNocivo"
                        glbSQL = glbSQL & " where cdAgenteNocivo =" & Mid$(locRegistroRec, 13, 3)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                            Exit Sub
                        End If
                        If glbSnapShot.EOF = True Then
                            FilePrintLine6(2, "Erro - Cód. Agente Nocivo Inválido = " & Mid$(locRegistroRec, 1, 7) & "/" & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia))
                            GoTo ProximoRegistro
                        End If
                        glbSnapShot.Close()
                    End If
                End If

                'validação de cdTipoEmpresa
                If Trim(Mid$(locRegistroRec, 96, 2)) <> "" Then
                    ' An empty description from BuscaDescricao is taken to mean the company type
                    ' code does not exist.
                    If BuscaDescricao("TipoEmpresa", Trim(Mid$(locRegistroRec, 96, 2)), "cdTipoEmpresa", "DsTipoEmpresa", "") = "" Then
                        FilePrintLine6(2, "Erro - Tipo de Empresa Inválido = " & Mid$(locRegistroRec, 1, 7) & "/" & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia))
                        GoTo ProximoRegistro
                    End If
                End If

                glbSQL = "Select * from Funcionario"
                ' Val turns the zero-padded text into a number, e.g. "0001234" becomes 1234.
                glbSQL = glbSQL & " where cdMatricula =" & Val(Mid$(locRegistroRec, 1, 7))
                glbSQL = glbSQL & " and   sqContrato  =" & Val(Mid$(locRegistroRec, 8, 2))
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, locrset) Then
                    Exit Sub
                End If
                ' The employee row must exist, because its cdPessoa keys both inserts below.
                If locrset.EOF = True Then
                    FilePrintLine6(2, "Erro - Matrícula não Cadastrada = " & Format6(Mid$(locRegistroRec, 1, 7), "0000000") & "/" & Mid$(locRegistroRec, 8, 2) & " seq. = " & CStr(nrSequencia))
                    locrset.Close()
                    GoTo ProximoRegistro
                End If

                lochistorico = 0
                ' Sorting descending puts the highest existing sequence for this person and start
                ' date first. With existing rows 0 and 1, the new row gets 2.
                glbSQL = "Select * from HistoricoTempoServico"
                glbSQL = glbSQL & " where cdPessoa =" & locrset![cdPessoa]
                glbSQL = glbSQL & "   and dtDe =#" & Format6(locdtDe, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & " order by nrSequencia desc"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
                    Exit Sub
                End If
                If glbSnapShot.EOF = False Then
                    lochistorico = CShort(glbSnapShot![nrSequencia] + 1)
                End If
                glbSnapShot.Close()

                ''cdPessoa, dtDe, lochistorico, dtAte
                glbSQL = "INSERT INTO HistoricoTempoServico "
                ' This table gets 0 for registration and contract and blank flags; the real
                ' registration and contract go into HistoricoTempoServicoContr. Both rows share
                ' tpMovimento 2.
                glbSQL = glbSQL & "(cdPessoa, dtDe, nrSequencia, dtAte, cdMatricula, sqContrato, CdVinculoEmpregaticio, cdAgenteNocivo, nmCargo, cdTipoEmpresa, nmEmpresa,"
                glbSQL = glbSQL & " nrDias, NrInscricao, tpInscricao, inMagisterio, inSalaAula, inRegimeINSS, inServicoPublico, inImprimeSeparado, tpMovimento) VALUES ("
                glbSQL = glbSQL & locrset![cdPessoa] & ", "
                ' Dates are rewritten as mm/dd/yyyy inside # delimiters, the date literal form
                ' Access SQL expects.
                glbSQL = glbSQL & "#" & Format6(locdtDe, "mm/dd/yyyy") & "#, "
                glbSQL = glbSQL & lochistorico & ", "
                glbSQL = glbSQL & "#" & Format6(locdtAte, "mm/dd/yyyy") & "#, "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & 0 & ", "
                glbSQL = glbSQL & TrataCampoNulo(Mid$(locRegistroRec, 10, 3), "V") & ", " 'cdVinculoEmpregaticio
                glbSQL = glbSQL & TrataCampoNulo(Mid$(locRegistroRec, 13, 3), "V") & ", " 'cdAgenteNocivo
                ' Text fields are wrapped in double quotes after passing through supDuplicaAspas,
                ' so the name can be embedded as a quoted literal.
                glbSQL = glbSQL & """" & supDuplicaAspas(TrataCampoNulo(Mid$(locRegistroRec, 66, 30), "S")) & """, "       'nmCargo
                glbSQL = glbSQL & TrataCampoNulo(Mid$(locRegistroRec, 96, 2), "V") & ", " 'cdTipoEmpresa
                glbSQL = glbSQL & """" & supDuplicaAspas(TrataCampoNulo(Mid$(locRegistroRec, 36, 30), "S")) & """, "       'nmEmpresa
                glbSQL = glbSQL & locnrDias & ", "
                glbSQL = glbSQL & 0 & ", "                                              'NrInscricao
                glbSQL = glbSQL & 0 & ", "                                              'tpInscricao
                glbSQL = glbSQL & """" & " " & """, "                                   'inMagisterio
                glbSQL = glbSQL & """" & " " & """, "                                   'inSalaAula
                glbSQL = glbSQL & """" & " " & """, "                                   'inRegimeINSS
                glbSQL = glbSQL & """" & " " & """, "                                   'inServicoPublico
                glbSQL = glbSQL & 0 & ", "                                              'inImprimeSeparado
                glbSQL = glbSQL & 2                                                     'tpMovimento
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If

                ' The contract row repeats the key values (cdPessoa, start date, sequence) used in
                ' the first insert, which ties the two rows together.
                glbSQL = "INSERT INTO HistoricoTempoServicoContr "
                glbSQL = glbSQL & "(CdPessoa, CdMatricula, SqContrato, DtDe, nrSequencia, DtAte, inFaixaTempo, inTempoServico, nrDias, inRemocao, tpMovimento) VALUES ("
                glbSQL = glbSQL & locrset![cdPessoa] & ", "
                glbSQL = glbSQL & Mid$(locRegistroRec, 1, 7) & ", "
                glbSQL = glbSQL & Mid$(locRegistroRec, 8, 2) & ", "
                glbSQL = glbSQL & "#" & Format6(locdtDe, "mm/dd/yyyy") & "#, "
                glbSQL = glbSQL & lochistorico & ", "
                glbSQL = glbSQL & "#" & Format6(locdtAte, "mm/dd/yyyy") & "#, "
                ' Single-character flags come from the last two positions of the record.
                glbSQL = glbSQL & TrataCampoNulo(Mid$(locRegistroRec, 98, 1), "T") & ", "       'inFaixaTempo
                glbSQL = glbSQL & TrataCampoNulo(Mid$(locRegistroRec, 99, 1), "T") & ", "       'inTempoServico
                glbSQL = glbSQL & locnrDias & ", "
                glbSQL = glbSQL & 0 & ","                                                       'inRemocao
                glbSQL = glbSQL & 2                                                             'tpMovimento
                glbSQL = glbSQL & ")"

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 4, glbPlataforma) Then
                    Exit Sub
                End If

                'controle competencia maior
                If Format6(locdtDe, "YYYYMM") > Format6(locdtCompetencia_Maior, "YYYYMM") Then
                    locdtCompetencia_Maior = Format6(locdtDe, "dd/mm/yyyy")
                End If

                ' The employee recordset stays open until both inserts have read cdPessoa from it.
                locrset.Close()

' Each rejection jumps here and continues with the next line.
ProximoRegistro:

            Loop
        End If

        ' The files are closed before the report's length is checked, so its size is final.
        FileClose6(1)
        FileClose6(2)

        MostraMensagemTempoExecucao()

        ' A non-empty report means at least one line was rejected, so the user is told and the
        ' report is opened.
        If FileLen(LocPathDataBase & "ErrTpoS.Rel") > 0 Then
            supSMsgBox("Verifique críticas no arquivo " & LocPathDataBase & "ErrTpoS.Rel.", 16)
            supVisualizacaoRelatorio(True, "ErrTpoS.Rel")
        End If

    End Sub

    ''' <summary>
    ''' Rebuilds ArrayUF with one entry per state, holding the country name, state abbreviation,
    ''' country code and state code.
    ''' </summary>
    Private Sub ConverteUF()
        '01 - Carrega UF

        Redim6(ArrayUF, 0, 0)

        locSQL = "Select UnidadeFederacao.cdPais,nmPais,UnidadeFederacao.cdUf,SgUf from Pais, UnidadeFederacao"
        locSQL = locSQL & " where UnidadeFederacao.cdPais = Pais.cdPais"
        If Not supCreateRecordset(locSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then
            Exit Sub
        End If
        Do While Not glbSnapShot.EOF
            ' Resizing to 0..0 leaves element 0 empty. Each row then grows the array by one while
            ' keeping the existing entries, so data starts at index 1.
            RedimPreserve6(ArrayUF, 0, UBound6(ArrayUF, 1) + 1)
            ' The text fields are set through .Value, while the two codes are assigned directly as
            ' Short.
            ArrayUF(UBound6(ArrayUF, 1)).campo1.Value = CStr(glbSnapShot![nmPais])
            ArrayUF(UBound6(ArrayUF, 1)).campo2.Value = CStr(glbSnapShot![sgUF])
            ArrayUF(UBound6(ArrayUF, 1)).campo3 = CShort(glbSnapShot![cdPais])
            ArrayUF(UBound6(ArrayUF, 1)).campo4 = CShort(glbSnapShot![cdUF])
            glbSnapShot.MoveNext()
        Loop
        glbSnapShot.Close()

    End Sub

End Class
