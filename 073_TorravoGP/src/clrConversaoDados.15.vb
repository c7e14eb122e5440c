' Loads generic reference tables from the fixed-width text file tabger2.fpg, found in the
' directory selected in dirArquivo, into the database. For each table whose checkbox is set, it
' first deletes the existing rows and inserts a few fixed rows. It then reads the file line by
' line and uses the two-character record type at the start of each line to pick an INSERT on the
' matching table. Every statement is built in the shared glbSQL and run through
' supCreateRecordset, and lookup results are read back through glbSnapShot. All the work happens
' inside one transaction that is begun before the deletes and committed after the last line. Type
' 43 lines depend on their order: a header line fixes the indicator code that the following
' quotation lines use.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class clrConversaoDados
    Inherits SUControlador


    ''' <summary>
    ''' Each checkbox controls both the clearing of its tables and the loading of their record
    ''' types, so an unchecked table keeps its current rows and its lines in the file are ignored.
    ''' Any supCreateRecordset call that returns False leaves the sub at once, so no later statement
    ''' runs and the commit is not reached.
    ''' </summary>
    Private Sub ConversaoTabelasGenericas()

        ' Indicator code set by the latest type 43 header line, and reused by every type 43
        ' quotation line after it until the next header.
        Dim locCdIndicador As Short
        Dim locAno As Short

        ' Current line of the file; columns are read from it by position with Mid.
        Dim locTexto As Object

        DoEvents6()

        ' locArquivotxt is class-level state; the path is the selected directory entry plus the
        ' fixed file name.
        locArquivotxt = dirArquivo.List(dirArquivo.ListIndex) & "\tabger2.fpg"
        ' File number 1 is used later by EOF6, FileLineInput6 and FileClose6, so all of them must
        ' keep the same number.
        FileOpen6(1, locArquivotxt, OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)

        ' When the file is empty, nothing is deleted or inserted and control goes straight to the
        ' elapsed-time message.
        If FileLen(locArquivotxt) > 0 Then
            ' The transaction is opened before the deletes so that the clearing and the reloading
            ' are committed together at the end.
            Call supBeginTrans()

            ' All clearing is done before any line is read, so rows loaded from the file never
            ' meet rows from an earlier run.
            If chkGrauDependencia.Value = 1 Then
                glbSQL = "DELETE FROM GrauDependencia "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' IndicadorEconomico and Cotacao are cleared together because both are refilled from
            ' the same record types, 03 and 43.
            If chkIndicadorEconomico.Value = 1 Then
                glbSQL = "DELETE FROM IndicadorEconomico "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
                glbSQL = "DELETE FROM Cotacao "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If chkGrupoCBOCargo.Value = 1 Then
                glbSQL = "DELETE FROM GrupoCBOCargo "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If chkCBOCargo.Value = 1 Then
                glbSQL = "DELETE FROM CBOCargo "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If chkNacionalidade.Value = 1 Then
                glbSQL = "DELETE FROM Nacionalidade "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If chkEstadoCivil.Value = 1 Then
                glbSQL = "DELETE FROM EstadoCivil "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If chkVinculoRais.Value = 1 Then
                glbSQL = "DELETE FROM VinculoRais "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            If chkPais.Value = 1 Then
                glbSQL = "DELETE FROM Pais "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' The grade-of-instruction option clears Evento and EventoOcorrencia, because its data
            ' is stored as event 1 with one occurrence per type 06 line.
            If chkGrauInstrucao.Value = 1 Then
                glbSQL = "DELETE FROM Evento "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
                glbSQL = "DELETE FROM EventoOcorrencia "
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' Country code 1 is inserted from constants rather than from the file. Its text values
            ' are wrapped in double quotes (Chr(34)) after passing through supDuplicaAspas.
            If chkPais.Value = 1 Then
                glbSQL = "INSERT INTO Pais ("
                glbSQL = glbSQL & "cdPais, "
                glbSQL = glbSQL & "nmPais, "
                glbSQL = glbSQL & "sgPais, "
                glbSQL = glbSQL & "dsNacionalidade) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & 1
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Brasil") & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Bras") & Chr(34)
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Brasileira") & Chr(34)
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' Creates parent event 1. The type 06 lines below insert their occurrences under
            ' cdEvento 1.
            If chkGrauInstrucao.Value = 1 Then
                glbSQL = "INSERT INTO Evento ("
                glbSQL = glbSQL & "cdEvento, "
                glbSQL = glbSQL & "dsEvento, "
                glbSQL = glbSQL & "inNaturezaEvento, "
                glbSQL = glbSQL & "InFichaRegistro) "
                glbSQL = glbSQL & "VALUES ("
                glbSQL = glbSQL & 1
                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas("Grau de Instrução") & Chr(34)
                glbSQL = glbSQL & ", " & "'P'"
                glbSQL = glbSQL & ", " & "'S'"
                glbSQL = glbSQL & ")"
                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                    Exit Sub
                End If
            End If

            ' LocX counts the lines read and is shown in txtSequencia as progress. The DoEvents6
            ' call on each pass keeps the form responsive during long files.
            LocX = 0
            While Not EOF6(1)
                locTexto = FileLineInput6(1)
                LocX = LocX + 1
                DoEvents6()
                txtSequencia.Text = Format6(LocX, "######", 0, 0)
                ' Layout shared by most record types: columns 1-2 hold the type, columns 3-4 hold
                ' the code and the description starts at column 13. The type tests are separate
                ' Ifs, but since the codes differ, a line matches at most one of them.
                If Mid(locTexto, 1, 2) = "06" Then
                    If chkGrauInstrucao.Value <> 0 Then
                        glbSQL = "INSERT INTO EventoOcorrencia ("
                        glbSQL = glbSQL & "cdEvento, "
                        glbSQL = glbSQL & "cdOcorrencia, "
                        glbSQL = glbSQL & "dsOcorrencia, "
                        glbSQL = glbSQL & "nrCiclo, "
                        glbSQL = glbSQL & "cdTexto) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & 1
                        ' The code goes through Val and then the "00" format, so a field "07" is
                        ' written as 07 and an all-blank field as 00.
                        glbSQL = glbSQL & ", " & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 20))) & Chr(34)
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ", " & 0
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If

                ' Type 05 lines fill EstadoCivil with a 20-character description.
                If Mid(locTexto, 1, 2) = "05" Then
                    If chkEstadoCivil.Value <> 0 Then
                        glbSQL = "INSERT INTO EstadoCivil ("
                        glbSQL = glbSQL & "CdEstadoCivil, "
                        glbSQL = glbSQL & "DsEstadoCivil) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 20))) & Chr(34)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If


                ' Type 08 lines fill Nacionalidade.
                If Mid(locTexto, 1, 2) = "08" Then
                    If chkNacionalidade.Value <> 0 Then
                        glbSQL = "INSERT INTO Nacionalidade ("
                        glbSQL = glbSQL & "CdNacionalidade, "
                        glbSQL = glbSQL & "dsNacionalidade, "
                        glbSQL = glbSQL & "InNacionalidadeBrasileira) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 20))) & Chr(34)
                        ' The flag is the single character in column 31. It is placed in single
                        ' quotes, with any single quote in it doubled by Replace.
                        glbSQL = glbSQL & ", '" & Replace(Mid(locTexto, 31, 1), "'", "''") & "'"
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If

                ' Type 10 lines carry a wider description of 30 characters.
                If Mid(locTexto, 1, 2) = "10" Then
                    If chkVinculoRais.Value <> 0 Then
                        glbSQL = "INSERT INTO VinculoRais ("
                        glbSQL = glbSQL & "CdVinculoRais, "
                        glbSQL = glbSQL & "DsVinculoRais) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 30))) & Chr(34)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If


                ' Type 20 lines fill GrauDependencia.
                If Mid(locTexto, 1, 2) = "20" Then
                    If chkGrauDependencia.Value <> 0 Then
                        glbSQL = "INSERT INTO GrauDependencia ("
                        glbSQL = glbSQL & "cdGrauDependencia, "
                        glbSQL = glbSQL & "DsGrauDependencia) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 20))) & Chr(34)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If

                ' Type 21 lines fill GrupoCBOCargo.
                If Mid(locTexto, 1, 2) = "21" Then
                    If chkGrupoCBOCargo.Value <> 0 Then
                        glbSQL = "INSERT INTO GrupoCBOCargo ("
                        glbSQL = glbSQL & "cdGrupoCboCargo, "
                        glbSQL = glbSQL & "DsGrupoCboCargo) "
                        glbSQL = glbSQL & "VALUES ("
                        ' The group code is kept as quoted 3-character text (columns 3-5) rather
                        ' than a number, so its leading zeros and exact characters are kept.
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(locTexto, 3, 3)) & Chr(34)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 38))) & Chr(34)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If

                ' Type 22 lines link a cargo to its group through the same 3-character text code
                ' in columns 3-5. The cargo code itself comes from columns 6-7.
                If Mid(locTexto, 1, 2) = "22" Then
                    If chkCBOCargo.Value <> 0 Then
                        glbSQL = "INSERT INTO CBOCargo ("
                        glbSQL = glbSQL & "cdGrupoCboCargo, "
                        glbSQL = glbSQL & "CdCboCargo, "
                        glbSQL = glbSQL & "DsCboCargo) "
                        glbSQL = glbSQL & "VALUES ("
                        glbSQL = glbSQL & Chr(34) & supDuplicaAspas(Mid(locTexto, 3, 3)) & Chr(34)
                        glbSQL = glbSQL & ", " & Format6(Val(Mid(locTexto, 6, 2)), "00", 0, 0)
                        glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 38))) & Chr(34)
                        glbSQL = glbSQL & ")"
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                            Exit Sub
                        End If
                    End If
                End If

                If Mid(locTexto, 1, 2) = "03" Then
                    If chkIndicadorEconomico.Value <> 0 Then
                        ' A type 03 line whose columns 5-10 are all zeros defines an indicator
                        ' with TpIndicador 'M'. Any other type 03 line is a quotation for year
                        ' columns 5-8 and month columns 9-10, under the indicator code in columns
                        ' 3-4.
                        If Mid(locTexto, 5, 4) = "0000" And Mid(locTexto, 9, 2) = "00" Then
                            locAno = Mid(locTexto, 3, 2)
                            glbSQL = "INSERT INTO IndicadorEconomico ("
                            glbSQL = glbSQL & "CdIndicador, "
                            glbSQL = glbSQL & "DsIndicador, "
                            glbSQL = glbSQL & "TpIndicador) "
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                            glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 10))) & Chr(34)
                            glbSQL = glbSQL & ", " & "'M'"
                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                                Exit Sub
                            End If
                        Else
                            glbSQL = "INSERT INTO Cotacao ("
                            glbSQL = glbSQL & "CdIndicador, "
                            glbSQL = glbSQL & "DtCotacao, "
                            glbSQL = glbSQL & "vlCotacao, "
                            glbSQL = glbSQL & "cdMotivo)"
                            glbSQL = glbSQL & "VALUES ("
                            glbSQL = glbSQL & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                            ' The date is set to the first day of the month. For example, month
                            ' "03" and year "2001" give "01032001", which the "00/00/0000" format
                            ' turns into "01/03/2001". DateValue reads that under the current
                            ' culture's date order, and the result is written as mm/dd/yyyy
                            ' between # signs.
                            glbSQL = glbSQL & ", " & Chr(35) & Format6(DateValue(Format6("01" & Mid(locTexto, 9, 2) & Mid(locTexto, 5, 4), "00/00/0000", 0, 0)), "mm/dd/yyyy", 0, 0) & Chr(35)
                            ' The value is made from an integer part in columns 23-30 and a
                            ' decimal part in columns 31-35, each zero-padded, joined by a comma.
                            ' For example, "1234" and "5" give "00001234,00005", which then goes
                            ' through supConverteNumeroFormatoAmericano before it is placed in the
                            ' SQL.
                            glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(Val(Mid(locTexto, 23, 8)), "00000000", 0, 0) & "," & Format6(Val(Mid(locTexto, 31, 5)), "00000", 0, 0))
                            glbSQL = glbSQL & ", " & 0
                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                                Exit Sub
                            End If
                        End If
                    End If
                End If

                ' A type 43 line with zeros in columns 5-12 is an indicator header with
                ' TpIndicador 'D'. Any other type 43 line is a dated quotation for the indicator
                ' set by the latest header.
                If Mid(locTexto, 1, 2) = "43" Then
                    If chkIndicadorEconomico.Value <> 0 Then
                        If Mid(locTexto, 5, 8) = "00000000" Then
                            ' The header's own code may already be taken, for example by a type 03
                            ' indicator loaded earlier in this run.
                            glbSQL = "Select * from IndicadorEconomico where CdIndicador =" & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
                                Exit Sub
                            End If
                            If Not glbSnapShot.EOF Then
                                locCdIndicador = 0
                                ' Searches upward from the taken code for a free one. If code 5
                                ' exists, code 6 is queried next; if 6 also exists, its row gives
                                ' 7, and so on until a query returns no row. locCdIndicador then
                                ' holds the first free code.
                                Do
                                    locCdIndicador = glbSnapShot!cdIndicador.Value + 1
                                    glbSQL = "Select * from IndicadorEconomico where CdIndicador =" & locCdIndicador
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
                                        Exit Sub
                                    End If
                                Loop Until glbSnapShot.EOF
                                glbSQL = "INSERT INTO IndicadorEconomico ("
                                glbSQL = glbSQL & "CdIndicador, "
                                glbSQL = glbSQL & "DsIndicador, "
                                glbSQL = glbSQL & "TpIndicador) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & locCdIndicador
                                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Converte_TextoC(Mid(locTexto, 13, 10))) & Chr(34)
                                glbSQL = glbSQL & ", " & "'D'"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                                    Exit Sub
                                End If
                            Else
                                ' The code is free, so the header keeps the code from columns 3-4,
                                ' converted to Short for the quotation lines that follow.
                                locCdIndicador = Mid(locTexto, 3, 2)
                                glbSQL = "INSERT INTO IndicadorEconomico ("
                                glbSQL = glbSQL & "CdIndicador, "
                                glbSQL = glbSQL & "DsIndicador, "
                                glbSQL = glbSQL & "TpIndicador) "
                                glbSQL = glbSQL & "VALUES ("
                                glbSQL = glbSQL & Format6(Val(Mid(locTexto, 3, 2)), "00", 0, 0)
                                glbSQL = glbSQL & ", " & Chr(34) & supDuplicaAspas(Mid(locTexto, 13, 10)) & Chr(34)
                                glbSQL = glbSQL & ", " & "'D'"
                                glbSQL = glbSQL & ")"
                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                                    Exit Sub
                                End If
                            End If
                            ' Closes the snapshot left by the last lookup in either branch.
                            glbSnapShot.Close()
                        Else
                            ' Only quotation lines whose columns 5-12 are accepted by IsDate6
                            ' after formatting are loaded; all others are passed over silently.
                            If IsDate6(Format6(Mid(locTexto, 5, 8), "yyyy/mm/dd", 0, 0)) = True Then
                                ' Looks for an existing quotation for the same indicator and date.
                                ' A line that repeats one already loaded does not add a second
                                ' row.
                                glbSQL = "Select * from Cotacao where CdIndicador = " & locCdIndicador & "and DtCotacao = #" & Format6(Mid(locTexto, 5, 8), "mm/dd/yyyy", 0, 0) & Chr(35)
                                If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenSnapshot, glbPlataforma) Then
                                    Exit Sub
                                End If
                                If glbSnapShot.EOF = True Then
                                    glbSQL = "INSERT INTO Cotacao ("
                                    glbSQL = glbSQL & "CdIndicador, "
                                    glbSQL = glbSQL & "DtCotacao, "
                                    glbSQL = glbSQL & "vlCotacao, "
                                    glbSQL = glbSQL & "cdMotivo)"
                                    glbSQL = glbSQL & "VALUES ("
                                    glbSQL = glbSQL & locCdIndicador
                                    ' The date from columns 5-12 is formatted as dd/mm/yyyy and
                                    ' then as mm/dd/yyyy before it is wrapped in # signs.
                                    glbSQL = glbSQL & ", " & Chr(35) & Format6(Format6(Mid(locTexto, 5, 8), "dd/mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & Chr(35)
                                    ' Built the same way as the type 03 quotation value: integer
                                    ' part from columns 23-30 and decimal part from columns 31-35.
                                    glbSQL = glbSQL & ", " & supConverteNumeroFormatoAmericano(Format6(Val(Mid(locTexto, 23, 8)), "00000000", 0, 0) & "," & Format6(Val(Mid(locTexto, 31, 5)), "00000", 0, 0))
                                    glbSQL = glbSQL & ", " & 0
                                    glbSQL = glbSQL & ")"
                                    If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, dbOpenDynaset, glbPlataforma) Then
                                        Exit Sub
                                    End If
                                End If
                            End If

                        End If
                    End If
                End If
            End While

            ' Reached only after every line has been handled, so the deletes and all inserts
            ' become permanent together. The input file is closed afterwards.
            Call supCommitTrans()
            FileClose6(1)
        End If

        ' Runs whether or not the file had content.
        Call MostraMensagemTempoExecucao()

    End Sub

End Class
