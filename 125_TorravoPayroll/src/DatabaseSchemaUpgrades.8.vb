' Upgrades the company database schema. One step creates a beneficiary-history table, gives it a
' four-column primary key and seeds it from the BENEFICIARIO rows of each FUNCIONARIO contract.
' The other steps add integer columns to IncidenciaCalculo and Formula and fill their NULLs with a
' default. Each step runs only when AuditaBaseDados returns False, sends its SQL through
' supCreateRecordset and picks syntax by glbPlataforma. All share glbSQL as a scratch buffer. A
' True result from supCreateRecordset counts as failure: the statement and current Err go to
' locFile, glbRelatorioCancelado is set, and the step carries on.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Partial Module DatabaseSchemaUpgrades

    ''' <summary>
    ''' Builds HISTORICOBENEFICIARIOPENSAO and gives every existing beneficiary one open history row
    ''' that starts at its inclusion date.
    ''' </summary>
    Private Sub criaTabelaHistoricoBeneficario()
        Dim rsFunc As DAORecordset = Nothing
        Dim rsBene As DAORecordset = Nothing
        If Not AuditaBaseDados("GP", "HISTORICOBENEFICIARIOPENSAO", " ", " ", 0) Then
            ' Platform 2 gets explicit NULL/NOT NULL and VARCHAR types; every other platform gets
            ' LONG/TEXT types with no nullability clauses.
            Select Case glbPlataforma
                Case 2
                    glbSQL = "CREATE TABLE HISTORICOBENEFICIARIOPENSAO ("
                    glbSQL = glbSQL & "cdMatricula INT NOT NULL,"
                    glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "cdBeneficiario SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "nmBeneficiario VARCHAR (50) NULL,"
                    glbSQL = glbSQL & "dtInicio DATETIME NOT NULL, "
                    glbSQL = glbSQL & "dtFim DATETIME NULL, "
                    glbSQL = glbSQL & "cdVerbaFerias SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "cdVerba13Slr SMALLINT NOT NULL,"
                    glbSQL = glbSQL & "cdVerba SMALLINT NOT NULL"
                    glbSQL = glbSQL & ")"
                Case Else
                    glbSQL = "CREATE TABLE HISTORICOBENEFICIARIOPENSAO ("
                    glbSQL = glbSQL & "cdMatricula LONG,"
                    glbSQL = glbSQL & "sqContrato INTEGER,"
                    glbSQL = glbSQL & "cdBeneficiario INTEGER ,"
                    glbSQL = glbSQL & "nmBeneficiario TEXT (50),"
                    glbSQL = glbSQL & "dtInicio DATETIME, "
                    glbSQL = glbSQL & "dtFim DATETIME, "
                    glbSQL = glbSQL & "cdVerbaFerias INTEGER,"
                    glbSQL = glbSQL & "cdVerba13Slr INTEGER,"
                    glbSQL = glbSQL & "cdVerba INTEGER"
                    glbSQL = glbSQL & ")"
            End Select
            ' On platform 1 the DAO TableDefs collection is refreshed after a successful create so
            ' the new table is visible before the key is added.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Platform 1 uses the CREATE INDEX ... WITH PRIMARY form, platform 2 a clustered named
            ' constraint, and the rest a plain ADD PRIMARY KEY. All use the same four columns.
            Select Case glbPlataforma
                Case 1
                    glbSQL = "CREATE INDEX PrimaryKey ON HISTORICOBENEFICIARIOPENSAO"
                    glbSQL = glbSQL & "(cdMatricula, sqContrato, cdBeneficiario, dtInicio) WITH PRIMARY"
                Case 2
                    glbSQL = "ALTER TABLE HISTORICOBENEFICIARIOPENSAO WITH NOCHECK ADD"
                    glbSQL = glbSQL & " CONSTRAINT PK_HISTORICOBENEFICIARIOPENSAO PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL & "(cdMatricula, sqContrato, cdBeneficiario, dtInicio)"
                    glbSQL = glbSQL & " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE HistoricoBeneficiarioPensao ADD PRIMARY KEY (cdMatricula, sqContrato, cdBeneficiario, dtInicio)"
            End Select
            If supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Snapshot of every employee contract; its cdMatricula/sqContrato pair drives the
            ' per-contract beneficiary query below.
            glbSQL = "SELECT cdMatricula, sqContrato, dtAdmissao FROM FUNCIONARIO"
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma, rsFunc) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' Outer loop runs once per contract. The inner query fetches that contract's
            ' beneficiaries in cdBeneficiario order, so history rows are inserted in that order.
            While Not rsFunc.EOF
                glbSQL = "SELECT * FROM BENEFICIARIO"
                glbSQL = glbSQL & " WHERE "
                glbSQL = glbSQL & " cdMatricula = " & rsFunc("cdMatricula").Value
                glbSQL = glbSQL & " AND sqContrato = " & rsFunc("sqContrato").Value
                glbSQL = glbSQL & " ORDER BY cdBeneficiario"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supSnapShot, glbPlataforma, rsBene) Then
                    FilePrintLine6(locFile, glbSQL)
                    FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If
                While Not rsBene.EOF
                    glbSQL = "INSERT INTO HistoricoBeneficiarioPensao (cdMatricula, sqContrato, cdBeneficiario, nmBeneficiario, "
                    glbSQL = glbSQL & " dtInicio, dtFim, cdVerbaFerias, cdVerba13Slr, cdVerba) "
                    glbSQL = glbSQL & " VALUES("
                    ' Numeric keys and verba codes are concatenated unquoted, exactly as the
                    ' recordset returns them.
                    glbSQL = glbSQL & rsBene("cdMatricula").Value & ","
                    glbSQL = glbSQL & rsBene("sqContrato").Value & ","
                    glbSQL = glbSQL & rsBene("cdBeneficiario").Value & ","
                    ' The name is passed through supDuplicaAspas and then wrapped in double
                    ' quotes, so it is sent as a string literal.
                    glbSQL = glbSQL & Chr(34) & supDuplicaAspas(CStr(rsBene("nmBeneficiario").Value)) & Chr(34) & ","
                    ' dtInicio comes from the beneficiary's DtInclusao, written month-first inside
                    ' # delimiters. A DtInclusao of day 5, month 3 becomes #03/05/yyyy#, whatever
                    ' the locale.
                    glbSQL = glbSQL & "#" & Format6(rsBene("DtInclusao").Value, "mm/dd/yyyy", 0, 0) & "#,"
                    ' dtFim starts as Null, leaving every seeded history period open.
                    glbSQL = glbSQL & "Null,"
                    glbSQL = glbSQL & rsBene("cdVerbaFerias").Value & ","
                    glbSQL = glbSQL & rsBene("cdVerba13Slr").Value & ","
                    glbSQL = glbSQL & rsBene("cdverba").Value
                    glbSQL = glbSQL & ")"
                    ' An insert that fails, for example on a repeated key (cdMatricula,
                    ' sqContrato, cdBeneficiario, dtInicio), is logged. The loop then moves on to
                    ' the next beneficiary.
                    If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                        FilePrintLine6(locFile, glbSQL)
                        FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If
                    rsBene.MoveNext()
                End While
                ' rsBene is closed before the next contract, because the same variable is reopened
                ' by the next iteration's query.
                rsBene.Close()
                rsFunc.MoveNext()
            End While
            rsFunc.Close()
        End If
    End Sub

    ''' <summary>
    ''' Adds inRetificacaoMovtoCompl to IncidenciaCalculo and gives existing rows the value 0.
    ''' </summary>
    Private Sub AlterTabelaIncidenciaCalculo()
        If Not AuditaBaseDados("GP", "IncidenciaCalculo", "inRetificacaoMovtoCompl", " ", 0) Then
            glbSQL = "ALTER TABLE IncidenciaCalculo ADD inRetificacaoMovtoCompl INTEGER "
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' This refresh runs on platform 1 whether or not the ALTER succeeded, so a successful
            ' ALTER is followed by two refreshes.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Existing rows get NULL in the new column. This backfill sets them to 0, so later
            ' reads find a number instead of Null.
            glbSQL = "UPDATE IncidenciaCalculo set inRetificacaoMovtoCompl = 0 WHERE inRetificacaoMovtoCompl is Null "
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Adds two flag columns to Formula. Each column has its own guard, so one existing column does
    ''' not block adding the other.
    ''' </summary>
    Private Sub AlterTabelaFormula()
        If Not AuditaBaseDados("GP", "Formula", "inRetificacaoMovtoCompl", " ", 0) Then
            glbSQL = "ALTER TABLE Formula ADD inRetificacaoMovtoCompl INTEGER "
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Existing formulas get 0 in inRetificacaoMovtoCompl. Only rows still NULL are
            ' touched, so values already set survive a rerun.
            glbSQL = "UPDATE Formula set inRetificacaoMovtoCompl = 0 WHERE inRetificacaoMovtoCompl is Null "
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
        ' Checked separately from the column above, so a database that already has
        ' inRetificacaoMovtoCompl can still gain inRetificacaoMovto.
        If Not AuditaBaseDados("GP", "Formula", "inRetificacaoMovto", " ", 0) Then
            glbSQL = "ALTER TABLE Formula ADD inRetificacaoMovto INTEGER "
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            ElseIf glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Same unconditional platform-1 refresh as above, so the backfill below sees the new
            ' column.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Atualizando as formulas definidas nas classificacoes para -1 = incide
            glbSQL = "UPDATE Formula set inRetificacaoMovto = -1 WHERE inRetificacaoMovto is Null "
            ' Unlike the 0 default above, this backfill uses -1. A failure here is logged the same
            ' way, and the method then ends.
            If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.supDireto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

End Module
