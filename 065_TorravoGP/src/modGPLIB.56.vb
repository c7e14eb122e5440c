' Records a job and role history snapshot in HistoricoCargoLOG, keeping one log row per
' registration number, contract sequence and history date. The routine looks that row up first.
' When the row exists, it compares the snapshot column by column and updates only the columns that
' changed; when the row is missing, it inserts a full row. The origin code decides which column
' groups take part: codes below 200 cover the competition and legal-document fields, and codes
' above 199 cover the description columns and the status. The statement is built in the shared
' glbSQL and run through supCreateRecordset against the company database.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.FileDirectory
Imports VBLibrary.modSUEventLog
Imports VBLibrary.modSUIniFile

Partial Public Module modGPLIB
    ''' <summary>
    ''' pSnapshot must be positioned on a history record that has every column read below.
    ''' parOrigemLog is stored as inOrigemLog and picks the column groups: for example, 150 compares
    ''' the competition fields, while 250 compares the descriptions instead.
    ''' </summary>
    Sub GravaHistoricoCargoFuncaoLOG(pSnapshot As DAORecordset, parOrigemLog As Short)

        Dim sSQL As String
        Dim RdoLog As DAORecordset


        ' Any column that differs sets this flag; if it stays False on an existing row, nothing is
        ' written.
        Dim achouDiferença As Boolean = False

        ' The log row's key is cdMatricula plus sqContrato plus dtHistorico. The date goes in as a
        ' #mm/dd/yyyy# literal, so any time part of dtHistorico plays no part in the match.
        sSQL = "Select * from HistoricoCargoLOG"
        sSQL = sSQL & " where cdMatricula =" & pSnapshot("cdMatricula").Value
        sSQL = sSQL & " and sqContrato =" & pSnapshot("Sqcontrato").Value
        sSQL = sSQL & " and dtHistorico = #" & Format6(pSnapshot("dtHistorico").Value, "mm/dd/yyyy") & "#"
        ' If the lookup cannot be opened, the routine ends without writing anything.
        If supCreateRecordset(sSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Instantâneo, glbPlataforma, RdoLog) Then

            ' An existing row leads to an UPDATE of only the changed columns; otherwise the Else
            ' branch builds an INSERT.
            If Not (RdoLog.EOF) Then
                ' sSQL is reused to collect the SET fragments. Each fragment ends with ", " so
                ' that the user columns appended later close the list.
                sSQL = ""
                If RdoLog("cdFuncaoCargo").Value <> pSnapshot("cdFuncaoCargo").Value Then
                    sSQL = sSQL & " cdFuncaoCargo = """ & supDuplicaAspas(pSnapshot("cdFuncaoCargo").Value) & """, "
                    achouDiferença = True
                End If
                If RdoLog("CdMotivo").Value <> pSnapshot("CdMotivo").Value Then
                    sSQL = sSQL & " CdMotivo = " & pSnapshot("CdMotivo").Value & ", "
                    achouDiferença = True
                End If
                If RdoLog("cdCargo").Value <> pSnapshot("cdCargo").Value Then
                    sSQL = sSQL & " cdCargo = " & pSnapshot("cdCargo").Value & ", "
                    achouDiferença = True
                End If

                If RdoLog("dtValidade").Value <> pSnapshot("dtValidade").Value Then
                    ' A snapshot value that is not a date is written as null; for example, an
                    ' empty dtValidade becomes "dtValidade = null, ".
                    sSQL = sSQL & " dtValidade = " & If(IsDate6(pSnapshot("dtValidade").Value), "#" & Format6(pSnapshot("dtValidade").Value, "mm/dd/yyyy") & "#", "null") & ", "
                    achouDiferença = True
                End If

                ' The test is a strict < 200, so an origin of exactly 200 skips these comparisons.
                ' Text values go in single quotes after any embedded quote is doubled.
                If parOrigemLog < 200 Then
                    If RDOLog("nrConcurso").Value <> pSnapshot("nrConcurso").Value Then
                        sSQL = sSQL & " nrConcurso = '" & Replace("" & pSnapshot("nrConcurso").Value, "'", "''") & "', "
                        achouDiferença = True
                    End If


                    ' These four columns are compared only when the snapshot holds a value, so a
                    ' Null in the snapshot never overwrites the value already logged.
                    If Not IsNull(pSnapshot("cdAtoPessoal").Value) Then
                        If RDOLog("cdAtoPessoal").Value <> pSnapshot("cdAtoPessoal").Value Then
                            sSQL = sSQL & " cdAtoPessoal = '" & Replace("" & pSnapshot("cdAtoPessoal").Value, "'", "''") & "', "
                            achouDiferença = True
                        End If
                    End If

                    If Not IsNull(pSnapshot("cdTipoDocumentoLegal").Value) Then
                        If RDOLog("cdTipoDocumentoLegal").Value <> pSnapshot("cdTipoDocumentoLegal").Value Then
                            sSQL = sSQL & " cdTipoDocumentoLegal = '" & Replace("" & pSnapshot("cdTipoDocumentoLegal").Value, "'", "''") & "', "
                            achouDiferença = True
                        End If
                    End If

                    If Not IsNull(pSnapshot("dtAnoDocumentoLegal").Value) Then
                        If RDOLog("dtAnoDocumentoLegal").Value <> pSnapshot("dtAnoDocumentoLegal").Value Then
                            sSQL = sSQL & " DtAnoDocumentoLegal = '" & Replace("" & pSnapshot("dtAnoDocumentoLegal").Value, "'", "''") & "', "
                            achouDiferença = True
                        End If
                    End If

                    If Not IsNull(pSnapshot("nrInscricaoConcurso").Value) Then
                        If RDOLog("nrInscricaoConcurso").Value <> pSnapshot("nrInscricaoConcurso").Value Then
                            sSQL = sSQL & " nrInscricaoConcurso = '" & Replace("" & pSnapshot("nrInscricaoConcurso").Value, "'", "''") & "', "
                            achouDiferença = True
                        End If
                    End If

                    If RDOLog("nrDocumentoLegal").Value <> pSnapshot("nrDocumentoLegal").Value Then
                        sSQL = sSQL & " nrDocumentoLegal = '" & Replace("" & pSnapshot("nrDocumentoLegal").Value, "'", "''") & "', "
                        achouDiferença = True
                    End If

                End If

                ' These two columns are compared for every origin code.
                If RDOLog("cdAgenteNocivo").Value <> pSnapshot("cdAgenteNocivo").Value Then
                    sSQL = sSQL & " cdAgenteNocivo = " & pSnapshot("cdAgenteNocivo").Value & ", "
                    achouDiferença = True
                End If

                If RdoLog("nrNivelCargo").Value <> pSnapshot("nrNivelCargo").Value Then
                    sSQL = sSQL & " nrNivelCargo = " & pSnapshot("nrNivelCargo").Value & ", "
                    achouDiferença = True
                End If


                ' Origins of 200 and above compare the description columns and the status, the
                ' group that the < 200 block leaves out.
                If parOrigemLog > 199 Then
                    If RDOLog("dsMotivo").Value <> pSnapshot("dsMotivo").Value Then
                        sSQL = sSQL & " dsMotivo = '" & Replace("" & pSnapshot("dsMotivo").Value, "'", "''") & "', "
                        achouDiferença = True
                    End If
                    If RDOLog("dsCargo").Value <> pSnapshot("dsCargo").Value Then
                        sSQL = sSQL & " dsCargo = '" & Replace("" & pSnapshot("dsCargo").Value, "'", "''") & "', "
                        achouDiferença = True
                    End If

                    If RDOLog("dsNivelCargo").Value <> pSnapshot("dsNivelCargo").Value Then
                        sSQL = sSQL & " dsNivelCargo = '" & Replace("" & pSnapshot("dsNivelCargo").Value, "'", "''") & "', "
                        achouDiferença = True
                    End If
                    If RDOLog("dsFuncaoCargo").Value <> pSnapshot("dsFuncaoCargo").Value Then
                        sSQL = sSQL & " dsFuncaoCargo = '" & Replace("" & pSnapshot("dsFuncaoCargo").Value, "'", "''") & "', "
                        achouDiferença = True
                    End If
                    If RDOLog("dsAgenteNocivo").Value <> pSnapshot("dsAgenteNocivo").Value Then
                        sSQL = sSQL & " dsAgenteNocivo = '" & Replace("" & pSnapshot("dsAgenteNocivo").Value, "'", "''") & "', "
                        achouDiferença = True
                    End If

                    If RDOLog("inStatus").Value <> pSnapshot("inStatus").Value Then
                        sSQL = sSQL & " inStatus = '" & Replace("" & pSnapshot("inStatus").Value, "'", "''") & "', "
                        achouDiferença = True
                    End If
                End If

                If achouDiferença Then


                    glbSQL = "UPDATE HistoricoCargoLOG SET "
                    glbSQL = glbSQL & sSQL


                    ' Every update also stamps the current user code, the user's name looked up in
                    ' the Usuario table, and the origin code. inOrigemLog comes last, so the where
                    ' clause follows it without a comma.
                    glbSQL = glbSQL & " CdUsuario = " & glbCdUsuario & ", "
                    glbSQL = glbSQL & " nmCompletoUsuario = '" & BuscaDescricao("Usuario", glbCdUsuario, "cdUsuario", "nmUsuario", "") & "', "
                    glbSQL = glbSQL & " inOrigemLog = " & parOrigemLog


                    glbSQL = glbSQL & " where cdMatricula =" & pSnapshot("cdMatricula").Value
                    glbSQL = glbSQL & " and sqContrato =" & pSnapshot("Sqcontrato").Value
                    glbSQL = glbSQL & " and dtHistorico = #" & Format6(pSnapshot("dtHistorico").Value, "mm/dd/yyyy") & "#"

                Else
                    ' When no column differs, the log row is left as it is and the routine returns
                    ' here without running any statement.
                    Exit Sub
                End If

            Else
                ' The column list has 20 fixed columns, plus six description columns when the
                ' origin is above 199. The VALUES list below must keep the same order and count.
                glbSQL = "INSERT INTO HistoricoCargoLOG ("

                glbSQL = glbSQL & " CdUsuario,"
                glbSQL = glbSQL & " dtLog, "
                glbSQL = glbSQL & " nmCompletoUsuario, "
                glbSQL = glbSQL & " inOrigemLog,"
                glbSQL = glbSQL & " cdFuncaoCargo,"
                glbSQL = glbSQL & " sqVaga,"
                glbSQL = glbSQL & " cdMatricula,"
                glbSQL = glbSQL & " sqContrato,"
                glbSQL = glbSQL & " dtHistorico,"

                glbSQL = glbSQL & " CdMotivo,"

                glbSQL = glbSQL & " cdCargo,"
                glbSQL = glbSQL & " dtValidade,"
                glbSQL = glbSQL & " nrConcurso,"
                glbSQL = glbSQL & " cdAtoPessoal,"
                glbSQL = glbSQL & " cdTipoDocumentoLegal,"
                glbSQL = glbSQL & " DtAnoDocumentoLegal,"
                glbSQL = glbSQL & " nrInscricaoConcurso,"
                glbSQL = glbSQL & " cdAgenteNocivo,"

                glbSQL = glbSQL & " nrNivelCargo,"
                glbSQL = glbSQL & " nrDocumentoLegal "


                ' The leading comma continues the list after nrDocumentoLegal, which was written
                ' without a trailing comma.
                If parOrigemLog > 199 Then
                    glbSQL = glbSQL & ", dsMotivo ,"

                    glbSQL = glbSQL & " dsCargo ,"
                    glbSQL = glbSQL & " dsNivelCargo ,"
                    glbSQL = glbSQL & " dsFuncaoCargo , "
                    glbSQL = glbSQL & " dsAgenteNocivo ,"
                    glbSQL = glbSQL & " inStatus "
                End If

                glbSQL = glbSQL & " )"

                glbSQL = glbSQL & " VALUES ("

                glbSQL = glbSQL & glbCdUsuario

                ' Spins until Now returns a value different from the one just captured, then reads
                ' the clock again, so the dtLog written is taken after a clock change.
                Dim atualiza As Date = Now()
                Do Until atualiza <> Now()
                Loop
                atualiza = Now()


                ' dtLog is written with both its date and time parts, unlike dtHistorico, which
                ' carries only the date.
                glbSQL = glbSQL & ", #" & Format6(atualiza, "mm/dd/yyyy HH:MM:SS") & "#"

                glbSQL = glbSQL & ", '" & BuscaDescricao("Usuario", glbCdUsuario, "cdUsuario", "nmUsuario", "") & "'"
                glbSQL = glbSQL & ", " & parOrigemLog
                glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot("cdFuncaoCargo").Value) & """"
                glbSQL = glbSQL & ", " & pSnapshot("sqVaga").Value
                glbSQL = glbSQL & ", " & pSnapshot("cdMatricula").Value
                glbSQL = glbSQL & ", " & pSnapshot("Sqcontrato").Value
                glbSQL = glbSQL & ", #" & Format6(pSnapshot("dtHistorico").Value, "mm/dd/yyyy") & "#"
                glbSQL = glbSQL & ", " & pSnapshot("CdMotivo").Value
                glbSQL = glbSQL & ", " & pSnapshot("cdCargo").Value
                glbSQL = glbSQL & ", " & If(IsDate6(pSnapshot("dtValidade").Value), "#" & Format6(pSnapshot("dtValidade").Value, "mm/dd/yyyy") & "#", "null")

                ' For inserts the test is <> 200 rather than < 200. So origin 150 and origin 250
                ' both store the five competition fields, while exactly 200 stores empty strings
                ' in their place.
                If parOrigemLog <> 200 Then
                    glbSQL = glbSQL & ", '" & Replace("" & pSnapshot("nrConcurso").Value, "'", "''") & "'"
                    glbSQL = glbSQL & ", '" & Replace("" & pSnapshot("cdAtoPessoal").Value, "'", "''") & "'"
                    glbSQL = glbSQL & ", '" & Replace("" & pSnapshot("cdTipoDocumentoLegal").Value, "'", "''") & "'"
                    glbSQL = glbSQL & ", '" & Replace("" & pSnapshot("dtAnoDocumentoLegal").Value, "'", "''") & "'"
                    glbSQL = glbSQL & ", '" & Replace("" & pSnapshot("nrInscricaoConcurso").Value, "'", "''") & "'"
                Else
                    glbSQL = glbSQL & ", ''"
                    glbSQL = glbSQL & ", ''"
                    glbSQL = glbSQL & ", ''"
                    glbSQL = glbSQL & ", ''"
                    glbSQL = glbSQL & ", ''"
                End If

                ' A Null agent code is stored as 0 on insert.
                glbSQL = glbSQL & ", " & If(IsNull(pSnapshot("cdAgenteNocivo").Value), 0, pSnapshot("cdAgenteNocivo").Value)
                glbSQL = glbSQL & ", " & pSnapshot("nrNivelCargo").Value
                ' nrDocumentoLegal follows the same rule as above: it is blank only for origin
                ' 200.
                If parOrigemLog <> 200 Then
                    glbSQL = glbSQL & ", '" & Replace("" & pSnapshot("nrDocumentoLegal").Value, "'", "''") & "'"
                Else
                    glbSQL = glbSQL & ", ''"
                End If

                ' The descriptions use double-quoted literals escaped by supDuplicaAspas, matching
                ' the six column names added for origins above 199.
                If parOrigemLog > 199 Then

                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot("dsMotivo").Value) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot("dsCargo").Value) & """"
                    ' dsNivelCargo is cut to its first 20 characters after escaping.
                    glbSQL = glbSQL & ", """ & Left(supDuplicaAspas(pSnapshot("dsNivelCargo").Value), 20) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot("dsFuncaoCargo").Value) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot("dsAgenteNocivo").Value) & """"
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(pSnapshot("inStatus").Value) & """"
                End If

                glbSQL = glbSQL & ")"
            End If
            ' Runs whichever statement was built, UPDATE or INSERT, on the same company database
            ' used for the lookup. Its return value is not checked.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.EdiçãoEmLote, glbPlataforma)

            ' Closes the lookup recordset opened above once the write has been issued.
            RdoLog.Close()


        End If


    End Sub

End Module
