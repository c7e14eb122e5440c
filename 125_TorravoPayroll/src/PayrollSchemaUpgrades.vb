' Moves a company payroll database forward one schema version. AtualizaVersao5090101 reads the
' reference date, runs the steps below in a fixed order, then records the version through
' supAtualizaVersao and AtualizaVersaoEmpresa. Most steps first ask AuditaBaseDados about a table
' or column and act on its answer, sending SQL through supCreateRecordset in the dialect that
' glbPlataforma selects. The steps share glbSQL, glbSnapShot, locFile and glbRelatorioCancelado: a
' logged failure writes the statement and the current error to locFile and sets
' glbRelatorioCancelado, and the step usually goes on with its next statement. On platform 1, DDL
' is followed by a DAO TableDefs.Refresh.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' The module keeps no fields of its own. Each step builds its statement in the shared glbSQL, so a
''' statement must be executed before the next assignment overwrites that string. Query results
''' arrive either in the shared glbSnapShot or in a recordset passed as the last argument of
''' supCreateRecordset.
''' </summary>
Module PayrollSchemaUpgrades

    ''' <summary>
    ''' Adds the inPensaoCLT column to Empresa and zeroes it. Nothing happens when AuditaBaseDados
    ''' returns True for that column. The Sub is declared without Private, so code outside the
    ''' module can reach it. AtualizaVersao5090101 calls it as the last table step.
    ''' </summary>
    Sub AtualizaTabelaEmpresa5090100()

        If Not AuditaBaseDados("GP", "Empresa", "inPensaoCLT", " ", 0) Then
            ' Platform 1 takes the ADD COLUMN form. The other platforms use ADD with an explicit
            ' NULL, so on those platforms every existing row starts without a value until the
            ' UPDATE below fills it.
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE Empresa ADD COLUMN inPensaoCLT SMALLINT"
            Else
                glbSQL = "ALTER TABLE Empresa ADD inPensaoCLT SMALLINT NULL"
            End If

            ' On failure, the statement and the Err number and text go to locFile and
            ' glbRelatorioCancelado is set. Control still reaches the UPDATE below, and that
            ' UPDATE is logged separately if it also fails.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBase.TableDefs.Refresh()
                End If
            End If
            ' No WHERE clause is needed because the column was created just above, so every row
            ' holds NULL and all of them become 0. For example, a table with three Empresa rows
            ' ends with inPensaoCLT at 0 on all three.
            glbSQL = "UPDATE Empresa SET inPensaoCLT = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Adds inRemocao to HistoricoTempoServicoContr and fills its empty values with 0. The type is
    ''' INTEGER on platform 1 and SMALLINT elsewhere. The whole step is skipped when AuditaBaseDados
    ''' returns True for the column.
    ''' </summary>
    Private Sub AtualizaTabelaTempoAnterior5090101()
        If Not AuditaBaseDados("GP", "HistoricoTempoServicoContr", "inRemocao", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE HistoricoTempoServicoContr ADD COLUMN inRemocao INTEGER"
            Else
                glbSQL = "ALTER TABLE HistoricoTempoServicoContr ADD inRemocao SMALLINT"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBase.TableDefs.Refresh()
                End If
            End If
            ' Filtering on NULL limits the write to rows that have no value yet. Running the
            ' statement again therefore leaves any value already stored untouched.
            glbSQL = "UPDATE HistoricoTempoServicoContr SET inRemocao = 0 WHERE inRemocao is Null"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                'OK
            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds inApuracaoINSS to TipoEfetividade and replaces its NULLs with 0. The ALTER text is the
    ''' same on every platform and uses ADD without the COLUMN keyword.
    ''' </summary>
    Private Sub AtualizaTabelaTipoEfetividade901()

        If Not AuditaBaseDados("GP", "TipoEfetividade", "inApuracaoINSS", " ", 0) Then
            glbSQL = "ALTER TABLE TipoEfetividade ADD inApuracaoINSS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            ' On platform 1 this refresh runs whether or not the ALTER succeeded. After a success,
            ' the TableDefs collection is therefore refreshed twice before the UPDATE.
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Only NULL rows are touched. In a table where two rows are NULL and one already holds
            ' 1, the two NULL rows become 0 and the third keeps 1.
            glbSQL = "UPDATE TipoEfetividade" & _
            " set inApuracaoINSS = 0 WHERE inApuracaoINSS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Creates the CTCparametro table when AuditaBaseDados, given a blank column name, returns
    ''' False for it. The table gets a Double nrCTC and seven INTEGER code columns. No key or index
    ''' is created for it.
    ''' </summary>
    Private Sub CriaTabelaCTC()
        If Not AuditaBaseDados("GP", "CTCparametro", " ", " ", 0) Then
            'Cria a tabela CTCparametro
            glbSQL = "CREATE TABLE CTCparametro ("
            glbSQL = glbSQL & "nrCTC " & "Double" & ","
            glbSQL = glbSQL & "cdVerbaFundo " & "INTEGER" & ","
            glbSQL = glbSQL & "cdGFTfaltas " & "INTEGER" & ","
            glbSQL = glbSQL & "cdGFTlicenca " & "INTEGER" & ","
            glbSQL = glbSQL & "cdGFTlicencasemvcto " & "INTEGER" & ","
            glbSQL = glbSQL & "cdGFTsuspensoes " & "INTEGER" & ","
            glbSQL = glbSQL & "cdGFTdisponibilidade " & "INTEGER" & ","
            glbSQL = glbSQL & "cdGFToutros " & "INTEGER" & ")"
            ' This is the one step in the module that leaves at once after logging a failure. The
            ' Exit Sub below also skips the platform 1 refresh.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Removes the two verba codes listed in the IN clause from VerbaTipoProcesso, then from
    ''' FichaFinanceira rows dated before the cutoff in the query. There is no AuditaBaseDados
    ''' guard, so the statements are issued on every call. Failures here are neither logged nor
    ''' flagged.
    ''' </summary>
    Sub ExcluiVerbasnaFicha5090101()
        'Exclui tipos de verbas não usadas do parametro e da ficha.
        glbSQL = "Delete * from VerbaTipoProcesso"
        glbSQL = glbSQL & " where cdVerba in(1227,1306)"
        ' The FichaFinanceira part runs only when this delete reports success. If it fails, the
        ' method ends without any further statement.
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        Else

            ' A one-row probe decides whether the FichaFinanceira delete is needed. When no row
            ' before the cutoff carries either code, the delete is not sent.
            glbSQL = "select top 1 dtCompetencia from FichaFinanceira where dtCompetencia < #01/01/2005#"
            glbSQL = glbSQL & " and cdVerba in(1227,1306)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                  glbDatabaseEmpresaODBC, TipoRecordset.dblOpenSnapshot, glbPlataforma) Then
            Else
                ' glbSnapShot is closed in both branches before anything else happens, so the
                ' delete never runs while the probe result is still open.
                If Not glbSnapShot.EOF Then
                    glbSnapShot.Close()
                    glbSQL = "delete * from FichaFinanceira"
                    glbSQL = glbSQL & " where dtCompetencia < #01/01/2005#"
                    glbSQL = glbSQL & " and cdVerba in(1227,1306)"
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then

                    End If
                Else
                    glbSnapShot.Close()

                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Adds PcSubsidio and VlSubsidio to MovimentoAtoLegalTabela. Each column is checked on its
    ''' own, so a table that already holds one of them still gets the other. Platform 1 uses DOUBLE
    ''' with the ADD COLUMN form; the other platforms use FLOAT.
    ''' </summary>
    Private Sub AtualizaTabelaMovimentoAtoLegalTabela901()


        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "PcSubsidio", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN PcSubsidio DOUBLE "
            Else
                glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD PcSubsidio FLOAT "
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Existing rows get 0 in place of NULL. Only rows present at this moment are affected,
            ' because the statement is filtered on NULL rather than setting a column default.
            glbSQL = "UPDATE MovimentoAtoLegalTabela" & _
            " set PcSubsidio = 0 WHERE PcSubsidio is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If


        ' This block repeats the pattern above for VlSubsidio. Both blocks can run in one call
        ' when neither column exists yet.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "VlSubsidio", " ", 0) Then
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN VlSubsidio DOUBLE "
            Else
                glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD VlSubsidio FLOAT "
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegalTabela" & _
            " set VlSubsidio = 0 WHERE VlSubsidio is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If


    End Sub
    ''' <summary>
    ''' Updates MovimentoAtoLegal in three phases. First, eight INTEGER columns are added one by one
    ''' if missing and their NULLs set to 0. Second, NrDias and NrOcorrencia in this table, and
    ''' NrOcorrencia in MovimentoAtoLegalTabela, are rebuilt as INTEGER through a Work column.
    ''' Third, rows without cdFundamentacaoLegal receive default values.
    ''' </summary>
    Private Sub AtualizaTabelaMovtoAtoLegal901()

        ' Every ALTER in this first phase uses ADD without COLUMN on all platforms, unlike the
        ' per-platform branches in other steps.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "inApuracaoINSS", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD inApuracaoINSS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegal" & _
            " set inApuracaoINSS = 0 WHERE inApuracaoINSS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'NrDiasSIS
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrDiasSIS", " ", 0) Then
            ' The SIS day, month and year counters are added as three separately checked blocks. A
            ' table that already has some of them receives only the missing ones.
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD nrDiasSIS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegal" & _
            " set nrDiasSIS = 0 WHERE nrDiasSIS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'nrMesesSIS
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrMesesSIS", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD nrMesesSIS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegal" & _
            " set nrMesesSIS = 0 WHERE nrMesesSIS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'nrAnosSIS
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrAnosSIS", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD nrAnosSIS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegal" & _
            " set nrAnosSIS = 0 WHERE nrAnosSIS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'NrDiasINSS
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrDiasINSS", " ", 0) Then
            ' The INSS day, month and year counters follow the same one-column-per-block pattern
            ' as the SIS counters above.
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD nrDiasINSS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegal" & _
            " set nrDiasINSS = 0 WHERE nrDiasINSS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'nrMesesINSS
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrMesesINSS", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD nrMesesINSS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegal" & _
            " set nrMesesINSS = 0 WHERE nrMesesINSS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'nrAnosINSS
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrAnosINSS", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD nrAnosINSS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegal" & _
            " set nrAnosINSS = 0 WHERE nrAnosINSS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        ' nrOcorrenciaINSS is the last of the eight new counters. Its NULLs are set to 0 in the
        ' same way as the others.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "nrOcorrenciaINSS", " ", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD nrOcorrenciaINSS INTEGER "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            glbSQL = "UPDATE MovimentoAtoLegal" & _
            " set nrOcorrenciaINSS = 0 WHERE nrOcorrenciaINSS is Null "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

        'AlteraNrDiasAtoLegal
        'AlteraNrOcorrenciasAtoLegal
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "NrDias", "L", 0) Then
            ' Work is a fixed column name, so it must not exist when this runs. The drop at the
            ' end of this block is what allows the next rebuild to add Work again.
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN Work INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            'Copiar para coluna work
            glbSQL = "UPDATE MovimentoAtoLegal set Work = NrDias"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' Dependencies on NrDias are removed before the DROP COLUMN below.
            ' supTrataDependenciaTabela is called with 2 here, and a False result is logged with a
            ' dedicated message naming the column and table.
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    glbPlataforma, "MovimentoAtoLegal", "NrDias", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo NrDias tabela MovimentoAtoLegal")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'apaga coluna
            glbSQL = "ALTER TABLE MovimentoAtoLegal Drop COLUMN NrDias"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            'cria coluna
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN NrDias INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            ' Values survive the rebuild by way of Work. For example, a row with NrDias 30 holds
            ' 30 in Work, then NULL in NrDias after the re-add, then 30 again after this UPDATE.
            glbSQL = "UPDATE MovimentoAtoLegal set NrDias = Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Work has to be dropped here, before the NrOcorrencia rebuild below adds its own Work
            ' column to the same table.
            glbSQL = "ALTER TABLE MovimentoAtoLegal DROP COLUMN Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If
        ' Applies the same six-statement rebuild used for NrDias to NrOcorrencia in
        ' MovimentoAtoLegal.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "NrOcorrencia", "L", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN Work INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            'Copiar para coluna work
            glbSQL = "UPDATE MovimentoAtoLegal set Work = NrOcorrencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                    glbPlataforma, "MovimentoAtoLegal", "NrOcorrencia", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo NrOcorrencia tabela MovimentoAtoLegal")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'apaga coluna
            glbSQL = "ALTER TABLE MovimentoAtoLegal Drop COLUMN NrOcorrencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            'cria coluna
            glbSQL = "ALTER TABLE MovimentoAtoLegal ADD COLUMN NrOcorrencia INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE MovimentoAtoLegal set NrOcorrencia = Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE MovimentoAtoLegal DROP COLUMN Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
        End If

        ' Applies the same rebuild to NrOcorrencia in MovimentoAtoLegalTabela, so this time the
        ' Work column is created in that table.
        If Not AuditaBaseDados("GP", "MovimentoAtoLegalTabela", "NrOcorrencia", "L", 0) Then
            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN Work INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            'Copiar para coluna work
            glbSQL = "UPDATE MovimentoAtoLegalTabela set Work = NrOcorrencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If Not supTrataDependenciaTabela(glbDataBaseEmpresa, glbDatabaseEmpresaODBC, _
                glbPlataforma, "MovimentoAtoLegalTabela", "NrOcorrencia", 2) Then
                VB6FileMethods.FilePrintLine6(locFile, "Erro exclusão índice campo NrOcorrencia tabela MovimentoAtoLegalTabela")
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            'apaga coluna
            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela Drop COLUMN NrOcorrencia"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            'cria coluna
            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela ADD COLUMN NrOcorrencia INTEGER"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

            glbSQL = "UPDATE MovimentoAtoLegalTabela set NrOcorrencia = Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            glbSQL = "ALTER TABLE MovimentoAtoLegalTabela DROP COLUMN Work"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

        End If
        'Atualiza bases
        glbSQL = "UPDATE MovimentoAtoLegal set NrDias = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoAtoLegal set NrOcorrencia = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        'INSS
        glbSQL = "UPDATE MovimentoAtoLegal set inApuracaoINSS = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoAtoLegal set nrDiasINSS = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoAtoLegal set nrMesesINSS = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoAtoLegal set nrAnosINSS = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoAtoLegal set nrOcorrenciaINSS = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        'SIS
        glbSQL = "UPDATE MovimentoAtoLegal set nrDiasSIS = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoAtoLegal set nrMesesSIS = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoAtoLegal set nrAnosSIS = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If

        ' Order matters here. This statement removes the NULLs that every UPDATE above uses as its
        ' filter, so it must come last. If it ran earlier, the remaining statements would match no
        ' rows.
        glbSQL = "UPDATE MovimentoAtoLegal set cdFundamentacaoLegal = 0"
        glbSQL = glbSQL & " where cdFundamentacaoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        ' The two description columns get a single space, not an empty string, in place of NULL.
        ' Unlike the statements above, each filters on its own column.
        glbSQL = "UPDATE MovimentoAtoLegal set dsObservacao = ' '"
        glbSQL = glbSQL & " where dsObservacao is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
        glbSQL = "UPDATE MovimentoAtoLegal set dsMovimentoAtoLegal = ' '"
        glbSQL = glbSQL & " where dsMovimentoAtoLegal is null"
        If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
        End If
    End Sub
    ''' <summary>
    ''' Adds tpPensao and cdBeneficiario to HistoricoBancario, replaces the table's primary key with
    ''' one that includes both, then inserts one row for each Beneficiario record. All of this
    ''' happens only when AuditaBaseDados returns False for tpPensao; cdBeneficiario is not checked
    ''' separately.
    ''' </summary>
    Private Sub AtualizaTabelaHistoricoBancario()

        Dim lr As DAORecordset

        If Not AuditaBaseDados("GP", "HistoricoBancario", "tpPensao", " ", 0) Then

            ' The hourglass pointer is set inside the guard. The reset to the default pointer at
            ' the end of the method runs on every call.
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE HistoricoBancario ADD COLUMN tpPensao SMALLINT"
            Else
                ' Outside platform 1 the column is declared NOT NULL with default 0, so the
                ' database supplies 0 for existing rows before the UPDATE below runs.
                glbSQL = "ALTER TABLE HistoricoBancario ADD tpPensao SMALLINT not NULL Default 0"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBase.TableDefs.Refresh()
                End If
            End If
            ' Both new columns are filled before the key is rebuilt below, since both become part
            ' of that key.
            glbSQL = "UPDATE HistoricoBancario SET tpPensao = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE HistoricoBancario ADD COLUMN cdBeneficiario SMALLINT"
            Else
                glbSQL = "ALTER TABLE HistoricoBancario ADD cdBeneficiario SMALLINT not NULL Default 0"
            End If
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBase.TableDefs.Refresh()
                End If
            End If
            glbSQL = "UPDATE HistoricoBancario SET cdBeneficiario = 0"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' Platform 2 removes the current key through its catalog tables. The first query lists
            ' every sysobjects row whose parent is HistoricoBancario. If it finds none, the
            ' sysindexes rows for the table are listed instead.
            If glbPlataforma = 2 Then
                glbSQL = "SELECT *"
                glbSQL = glbSQL & " from sysobjects"
                glbSQL = glbSQL & " WHERE parent_obj in"
                glbSQL = glbSQL & " (Select sysindexes.id"
                glbSQL = glbSQL & " from sysindexes, sysobjects"
                glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                glbSQL = glbSQL & " and sysobjects.name = 'HistoricoBancario')"

                If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.dblOpenSnapshot, glbPlataforma) Then
                    ' The fallback path closes the empty first result, then reuses glbSnapShot for
                    ' the sysindexes query.
                    If glbSnapShot.EOF Then
                        glbSnapShot.Close()
                        glbSQL = "Select sysindexes.*"
                        glbSQL = glbSQL & " from sysindexes, sysobjects"
                        glbSQL = glbSQL & " where sysobjects.id = sysindexes.id"
                        glbSQL = glbSQL & " and sysobjects.name = 'HistoricoBancario'"
                        If supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenSnapshot, glbPlataforma) Then
                            Do While Not glbSnapShot.EOF
                                ' Rows with a NULL Name are skipped because there is no name to
                                ' place in the DROP statement.
                                If Not IsNull(glbSnapShot!Name.Value) Then
                                    glbSQL = "ALTER TABLE HistoricoBancario"
                                    glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot!Name.Value
                                    ' Each name is first dropped as a constraint. If that fails,
                                    ' the same name is tried with DROP INDEX table.name, and a
                                    ' failure of that second attempt is neither logged nor
                                    ' flagged.
                                    If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                                            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                                        'Tentar outra maneira de excluir a Primary Key Não Clustered
                                        glbSQL = "DROP INDEX HistoricoBancario." & glbSnapShot!Name.Value
                                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                                                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then

                                        End If
                                    Else
                                        If glbPlataforma = 1 Then
                                            glbDataBaseEmpresa.TableDefs.Refresh()
                                        End If
                                    End If
                                End If
                                glbSnapShot.MoveNext()
                            Loop
                        End If
                    Else
                        ' Uses the same two-attempt drop as the fallback loop for each object
                        ' found by the first query, but without the NULL name check.
                        Do While Not glbSnapShot.EOF
                            glbSQL = "ALTER TABLE HistoricoBancario"
                            glbSQL = glbSQL & " DROP CONSTRAINT " & glbSnapShot!Name.Value
                            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                                'Tentar outra maneira de excluir a Primary Key Não Clustered
                                glbSQL = "DROP INDEX HistoricoBancario." & glbSnapShot!Name.Value
                                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                                        glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then

                                End If
                            End If
                            glbSnapShot.MoveNext()
                        Loop
                    End If
                    ' Closes whichever result glbSnapShot holds at this point: either the first
                    ' query's result or the sysindexes result.
                    glbSnapShot.Close()
                End If
            ElseIf glbPlataforma = 3 Then
                ' Platform 3 reads its dictionary views for UNIQUE indexes on the table. The table
                ' name is compared through upper() against an upper-case literal.
                glbSQL = "Select user_indexes.index_name, user_ind_columns.COLUMN_NAME"
                glbSQL = glbSQL & " from user_indexes, user_ind_columns"
                glbSQL = glbSQL & "  where upper(user_indexes.table_name) = 'HISTORICOBANCARIO'"
                glbSQL = glbSQL & "  and UNIQUENESS = 'UNIQUE'"
                glbSQL = glbSQL & "  and user_indexes.index_name = user_ind_columns.index_name"
                If supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.dblOpenSnapshot, glbPlataforma) Then
                    ' Only the first returned row is acted on, so a single constraint is dropped
                    ' even when several unique index rows are listed.
                    If Not glbSnapShot.EOF Then
                        ' The index name is copied into glbSQL before the snapshot is closed,
                        ' because fields cannot be read from a closed recordset.
                        glbSQL = "ALTER TABLE HistoricoBancario DROP CONSTRAINT " & glbSnapShot!index_name.Value
                        glbSnapShot.Close()
                        If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                        End If
                    End If
                End If
            Else
                ' The remaining platforms drop the index named PrimaryKey. A failure here is
                ' ignored, and the new key is still attempted.
                glbSQL = "Drop INDEX PrimaryKey ON HistoricoBancario"
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                        glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                Else
                    If glbPlataforma = 1 Then
                        glbDataBaseEmpresa.TableDefs.Refresh()
                    End If
                End If
            End If
            ' The new key spans cdMatricula, sqContrato, cdBeneficiario, tpPensao and dtHistorico.
            ' Two rows may therefore share matricula, contract and date as long as cdBeneficiario
            ' or tpPensao differs.
            If glbPlataforma = 2 Then
                glbSQL = "ALTER TABLE HistoricoBancario WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoBancario PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula,sqContrato,cdBeneficiario,tpPensao,dtHistorico)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            ElseIf glbPlataforma = 3 Then
                glbSQL = "ALTER TABLE HistoricoBancario ADD Primary Key (cdMatricula,sqContrato,cdBeneficiario,tpPensao,dtHistorico)"
            Else
                glbSQL = "CREATE INDEX PrimaryKey ON HistoricoBancario"
                glbSQL = glbSQL & "(cdMatricula,sqContrato,cdBeneficiario,tpPensao,dtHistorico) WITH PRIMARY"
            End If
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If
            ' Each Beneficiario row becomes one HistoricoBancario row with tpPensao 1, carrying
            ' its bank, agency, account, digit and account type. The source rows are read through
            ' the local lr rather than glbSnapShot.
            glbSQL = "Select * from Beneficiario "
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenSnapshot, glbPlataforma, lr) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                Do While Not lr.EOF
                    glbSQL = "INSERT INTO HistoricoBancario ("
                    glbSQL = glbSQL & "CdMatricula, "
                    glbSQL = glbSQL & "SqContrato, "
                    glbSQL = glbSQL & "DtHistorico, "
                    glbSQL = glbSQL & "cdBeneficiario, "
                    glbSQL = glbSQL & "tpPensao, "
                    glbSQL = glbSQL & "NrBancoCC, "
                    glbSQL = glbSQL & "NrAgenciaCC, "
                    glbSQL = glbSQL & "NrContaCorrente, "
                    glbSQL = glbSQL & "DgContaCorrente, "
                    glbSQL = glbSQL & "TpContaCC"
                    glbSQL = glbSQL & ")"
                    glbSQL = glbSQL & " VALUES ("
                    glbSQL = glbSQL & lr!cdMatricula.Value
                    glbSQL = glbSQL & ", " & lr!sqContrato.Value
                    ' dtHistorico is chosen by comparing yyyy/mm strings, which sort by year then
                    ' month because both parts are zero-padded. An inclusion on day 20 of a month
                    ' later than glbDtRef's month is stored as day 1 of that month. An inclusion
                    ' in or before glbDtRef's month takes glbDtRef itself.
                    If VB6Methods.Format6(lr!DtInclusao.Value, "yyyy/mm", 0, 0) > _
                            VB6Methods.Format6(glbDtRef, "yyyy/mm", 0, 0) Then
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6("01/" & VB6Methods.Format6(lr!DtInclusao.Value, "mm/yyyy", 0, 0), "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & ", #" & VB6Methods.Format6(glbDtRef, "mm/dd/yyyy", 0, 0) & "#"
                    End If
                    glbSQL = glbSQL & ", " & lr!cdBeneficiario.Value
                    ' tpPensao is written as 1 for these rows, while rows already in the table
                    ' were set to 0 above, so copied rows and old rows differ in a key column.
                    glbSQL = glbSQL & ",1 "
                    glbSQL = glbSQL & ", " & lr!NrBanco.Value
                    glbSQL = glbSQL & ", " & lr!NrAgencia.Value
                    ' The account number is passed through TrataNulo, trimmed, passed through
                    ' supDuplicaAspas, and then placed between double quotes.
                    glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(TrataNulo(lr!nrConta.Value, "S"))) & """"
                    ' A NULL or blank digit is stored as a single space. Any other digit is
                    ' trimmed and quoted the same way as the account number.
                    If IsNull(lr!NrDigito.Value) Or (Trim(lr!NrDigito.Value) = "") Then
                        glbSQL = glbSQL & ", ' '"
                    Else
                        glbSQL = glbSQL & ", """ & supDuplicaAspas(Trim(TrataNulo(lr!NrDigito.Value, "S"))) & """"
                    End If
                    glbSQL = glbSQL & ", " & lr!TpConta.Value
                    glbSQL = glbSQL & ")"
                    ' A failed insert is logged and flagged, and the loop then moves on to the
                    ' next Beneficiario row.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                        lr.Clone()
                        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                        glbRelatorioCancelado = True
                    End If
                    lr.MoveNext()
                Loop
                lr.Close()
            End If
        End If
        ' This reset runs on every call, including calls where the guard skipped the whole body.
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
    End Sub

    ''' <summary>
    ''' Runs this version's upgrade: each step is called in turn, then the version is recorded in
    ''' two places. Any error raised after the On Error line, in this method or inside a step, jumps
    ''' to the message at the end.
    ''' </summary>
    Sub AtualizaVersao5090101()

        ' glbDtRef must be set before AtualizaTabelaHistoricoBancario runs, because that step uses
        ' it for dtHistorico. This read happens before the error handler is installed.
        glbDtRef = LeDataReferencia()

        On Error GoTo Erro_AtualizaVersao5090101

        ' The steps run in this order. Logged failures inside a step do not raise an error, so one
        ' failed statement does not stop the later steps.
        AtualizaTabelaMovimentoAtoLegalTabela901()
        AtualizaTabelaHistoricoBancario()
        ExcluiCampoinDeduzDiasInterrupcao()
        ExcluiVerbasnaFicha5090101()
        CriaTabelaCTC()
        IncluiTabelaPPPEPI()
        AtualizaTabelaTipoEfetividade901()
        AtualizaTabelaMovtoAtoLegal901()
        AtualizaTabelaTempoAnterior5090101()
        AtualizaTabelaEmpresa5090100()

        ' Exit Sub is reached only when both version calls return True. If either returns False,
        ' control falls into the error label and the message box is shown.
        If supAtualizaVersao(5090101, 5090101) Then
            If AtualizaVersaoEmpresa(5090101, 5090101) Then
                'OK
                Exit Sub
            End If
        End If

' The label is reached both by a raised error and by a False result above. supRetornaErroTraduzido
' receives the current Err in either case.
Erro_AtualizaVersao5090101:

        VB6Methods.MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub
    ''' <summary>
    ''' Adds inProtecaoEPI and nrCertificado to PPPLTCAT and creates PppEPIQuestionario with its
    ''' key. When that table was just created and PPPLTCAT has rows, PPPLTCAT is rebuilt from a
    ''' temporary copy, and the two new values are taken from matching PPPEPI rows.
    ''' </summary>
    Private Sub IncluiTabelaPPPEPI()
        Dim spOrigem As DAORecordset
        Dim spDestino As DAORecordset
        Dim lNomeTMP As String
        Dim li As Integer
        Dim li1 As Short
        ' Each PPPLTCAT column is checked separately. No UPDATE fills them here; the rebuild
        ' further down, when it runs, writes both columns on every row it inserts.
        If Not AuditaBaseDados("GP", "PPPLTCAT", "inProtecaoEPI", " ", 0) Then

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE PPPLTCAT ADD COLUMN inProtecaoEPI INTEGER "
            Else
                glbSQL = "ALTER TABLE PPPLTCAT ADD inProtecaoEPI SMALLINT "
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If
        If Not AuditaBaseDados("GP", "PPPLTCAT", "nrCertificado", " ", 0) Then

            If glbPlataforma = 1 Then
                glbSQL = "ALTER TABLE PPPLTCAT ADD COLUMN nrCertificado DOUBLE "
            Else
                glbSQL = "ALTER TABLE PPPLTCAT ADD nrCertificado FLOAT"
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If
            If glbPlataforma = 1 Then
                glbDataBaseEmpresa.TableDefs.Refresh()
            End If

        End If

        ' lNomeTMP starts empty and receives a name only when there are rows to copy.
        lNomeTMP = ""
        ' Everything below, including the PPPLTCAT rebuild, runs only when AuditaBaseDados returns
        ' False for PppEPIQuestionario.
        If Not AuditaBaseDados("GP", "PppEPIQuestionario", " ", " ", 0) Then

            ' Platform 2 declares the key columns NOT NULL using int and SMALLINT. The other
            ' platforms use LONG, INTEGER and TEXT types. The five question columns hold 70
            ' characters each.
            If glbPlataforma = 2 Then
                glbSQL = "CREATE TABLE PppEPIQuestionario ("
                glbSQL = glbSQL + "cdMatricula " & "int NOT NULL" & ","
                glbSQL = glbSQL + "sqContrato " & "SMALLINT NOT NULL" & ","
                glbSQL = glbSQL + "nrSequencia " & "SMALLINT NOT NULL" & " ,"
                glbSQL = glbSQL + "dsPergunta1 " & "VARCHAR (70)," & " "
                glbSQL = glbSQL + "dsPergunta2 " & "VARCHAR (70)," & " "
                glbSQL = glbSQL + "dsPergunta3 " & "VARCHAR (70)," & " "
                glbSQL = glbSQL + "dsPergunta4 " & "VARCHAR (70)," & " "
                glbSQL = glbSQL + "dsPergunta5 " & "VARCHAR (70)"
                glbSQL = glbSQL + ")"
            Else
                glbSQL = "CREATE TABLE PppEPIQuestionario ("
                glbSQL = glbSQL + "cdMatricula " & "LONG,"
                glbSQL = glbSQL + "sqContrato " & "INTEGER,"
                glbSQL = glbSQL + "nrSequencia " & "INTEGER" & "  ,"
                glbSQL = glbSQL + "dsPergunta1 " & "TEXT (70)," & " "
                glbSQL = glbSQL + "dsPergunta2 " & "TEXT (70)," & " "
                glbSQL = glbSQL + "dsPergunta3 " & "TEXT (70)," & " "
                glbSQL = glbSQL + "dsPergunta4 " & "TEXT (70)," & " "
                glbSQL = glbSQL + "dsPergunta5 " & "TEXT (70)"
                glbSQL = glbSQL + ")"
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If

            End If
            ' The key on cdMatricula, sqContrato and nrSequencia is created as a PRIMARY index on
            ' platform 1, a clustered constraint on platform 2, and a plain PRIMARY KEY clause on
            ' the other platforms.
            Select Case glbPlataforma
                Case 1
                    glbSQL = "CREATE INDEX PrimaryKey ON PppEPIQuestionario"
                    glbSQL = glbSQL & "(cdMatricula,sqContrato, nrSequencia ) WITH PRIMARY"
                Case 2
                    glbSQL = "ALTER TABLE PppEPIQuestionario WITH NOCHECK ADD"
                    glbSQL = glbSQL + " CONSTRAINT PK_PppEPIQuestionario PRIMARY KEY CLUSTERED"
                    glbSQL = glbSQL + "(cdMatricula,sqContrato, nrSequencia)"
                    glbSQL = glbSQL + " ON [PRIMARY]"
                Case Else
                    glbSQL = "ALTER TABLE PppEPIQuestionario ADD PRIMARY KEY (cdMatricula,sqContrato, nrSequencia)"

            End Select

            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            Else
                If glbPlataforma = 1 Then
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Copiar base Tabela PPPLTCAT
            glbSQL = "SELECT * FROM PPPLTCAT"
            ' spOrigem is opened only to learn whether PPPLTCAT has rows; none of its fields are
            ' read.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                glbDatabaseEmpresaODBC, TipoRecordset.dblOpenSnapshot, glbPlataforma, spOrigem) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            ' When PPPLTCAT is empty, no temporary table is created and nothing is deleted or
            ' inserted.
            If Not spOrigem.EOF Then

                ' The temporary table name is TMP followed by VB6Methods.Timer6() formatted with
                ' the 000000 pattern. For example, a value of 3725 gives TMP003725.
                lNomeTMP = "TMP" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                li = 0
                ' Platform 3 copies with CREATE TABLE AS SELECT; the other platforms use SELECT
                ' INTO.
                If glbPlataforma = 3 Then
                    glbSQL = "Create Table " & lNomeTMP & " as Select * from PPPLTCAT "
                Else
                    glbSQL = "Select * into " & lNomeTMP & " from PPPLTCAT "
                End If
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True

                End If

                ' PPPLTCAT is emptied after the copy so the loop below can insert renumbered rows.
                ' The loop reads only from the temporary table, which is why the copy must come
                ' first.
                glbSQL = "DELETE from PPPLTCAT"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True

                End If

                ' Ordering by cdMatricula then nrSequencia groups each cdMatricula's rows
                ' together, which the renumbering below depends on. snpWork is a shared recordset,
                ' not a local one.
                glbSQL = "SELECT * FROM " & lNomeTMP
                glbSQL = glbSQL + " ORDER BY cdmatricula, " & " nrSequencia"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenSnapshot, glbPlataforma, snpWork) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True

                Else
                    Do While Not snpWork.EOF
                        ' li holds the previous row's cdMatricula, so the counter li1 restarts at
                        ' 0 whenever a new cdMatricula begins. Rows with different sqContrato
                        ' under the same cdMatricula share one sequence.
                        If li <> snpWork!cdMatricula.Value Then
                            li1 = 0
                        End If
                        ' Looks up PPPEPI rows with the same cdMatricula, sqContrato and
                        ' nrSequencia. The number of rows found decides how many PPPLTCAT rows
                        ' this source row becomes.
                        glbSQL = "SELECT * FROM PPPEPI"
                        glbSQL = glbSQL + " WHERE "
                        glbSQL = glbSQL + " cdMatricula = " & snpWork!cdMatricula.Value
                        glbSQL = glbSQL + " AND sqContrato = " & snpWork!sqContrato.Value
                        glbSQL = glbSQL + " AND nrSequencia = " & snpWork!nrSequencia.Value
                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.dblOpenSnapshot, glbPlataforma, spDestino) Then
                            VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                            VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                            glbRelatorioCancelado = True
                        End If
                        ' With no match, the source row becomes one new row with inProtecaoEPI and
                        ' nrCertificado set to 0. For example, a cdMatricula whose source row 1
                        ' matches two PPPEPI rows and whose source row 2 matches none ends with
                        ' sequences 1, 2 and 3.
                        If spDestino.EOF Then
                            ' li1 is a Short, so more than 32767 new rows under one cdMatricula
                            ' would raise an overflow error, which reaches the handler in
                            ' AtualizaVersao5090101.
                            li1 = li1 + 1
                            glbSQL = "INSERT INTO PPPLTCAT (" &
                                    "cdTipoExposicao,nrSequencia,cdMatricula, sqContrato, DtInicio, dtFim, " &
                                     " dsAgente, DsIntensidade, dsTecnica, InProtecaoEPC, inProtecaoEPI, nrCertificado) "
                            glbSQL = glbSQL + " VALUES(" & snpWork!cdTipoExposicao.Value & ","
                            glbSQL = glbSQL & CStr(li1) & ","
                            glbSQL = glbSQL & snpWork!cdMatricula.Value & ","
                            glbSQL = glbSQL & snpWork!sqContrato.Value & ","
                            glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork!dtinicio.Value, "mm/dd/yyyy", 0, 0) & "#" & ","
                            glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork!dtFim.Value, "mm/dd/yyyy", 0, 0) & "#" & ","
                            glbSQL = glbSQL & """" & supDuplicaAspas(snpWork!dsAgente.Value) & ""","
                            glbSQL = glbSQL & """" & supDuplicaAspas(snpWork!DsIntensidade.Value) & ""","
                            glbSQL = glbSQL & """" & supDuplicaAspas(snpWork!dsTecnica.Value) & ""","
                            glbSQL = glbSQL & snpWork!InProtecaoEPC.Value & ","
                            glbSQL = glbSQL & CStr(0) & ","
                            glbSQL = glbSQL & CStr(0)
                            glbSQL = glbSQL & ")"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                 glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                                glbRelatorioCancelado = True
                            End If
                        Else
                            ' Each PPPEPI match produces one copy of the source row, taking
                            ' inProtecaoEPI and nrCertificado from that match and the next li1
                            ' value.
                            Do While Not spDestino.EOF
                                li1 = li1 + 1

                                glbSQL = "INSERT INTO PPPLTCAT (" &
                                    "cdTipoExposicao,nrSequencia,cdMatricula, sqContrato, DtInicio, dtFim, " &
                                     " dsAgente, DsIntensidade, dsTecnica, InProtecaoEPC, inProtecaoEPI, nrCertificado) "
                                glbSQL = glbSQL + " VALUES(" & snpWork!cdTipoExposicao.Value & ","
                                glbSQL = glbSQL & CStr(li1) & ","
                                glbSQL = glbSQL & snpWork!cdMatricula.Value & ","
                                glbSQL = glbSQL & snpWork!sqContrato.Value & ","
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork!dtinicio.Value, "mm/dd/yyyy", 0, 0) & "#" & ","
                                glbSQL = glbSQL & "#" & VB6Methods.Format6(snpWork!dtFim.Value, "mm/dd/yyyy", 0, 0) & "#" & ","
                                glbSQL = glbSQL & """" & supDuplicaAspas(snpWork!dsAgente.Value) & ""","
                                glbSQL = glbSQL & """" & supDuplicaAspas(snpWork!DsIntensidade.Value) & ""","
                                glbSQL = glbSQL & """" & supDuplicaAspas(snpWork!dsTecnica.Value) & ""","
                                glbSQL = glbSQL & snpWork!InProtecaoEPC.Value & ","
                                glbSQL = glbSQL & spDestino!inProtecaoEPI.Value & ","
                                glbSQL = glbSQL & spDestino!nrCertificado.Value
                                glbSQL = glbSQL & ")"

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa,
                                     glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                                    glbRelatorioCancelado = True
                                End If
                                spDestino.MoveNext()

                            Loop
                        End If
                        ' li is updated after the inserts, so the next row's comparison sees this
                        ' row's cdMatricula.
                        li = snpWork!cdMatricula.Value
                        snpWork.MoveNext()
                    Loop
                    snpWork.Close()
                End If
                ' The temporary table is dropped once the loop ends, and it is also dropped when
                ' reading it failed.
                glbSQL = "Drop table " & lNomeTMP
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa,
                        glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                End If

            End If

            ' spOrigem is closed whether or not PPPLTCAT had rows.
            spOrigem.Close()
        End If

    End Sub
    ''' <summary>
    ''' Drops inDeduzDiasInterrupcao from PeriodoConcessao. Unlike the other guarded steps, it acts
    ''' when AuditaBaseDados returns True. It is declared Public.
    ''' </summary>
    Public Sub ExcluiCampoinDeduzDiasInterrupcao()

        If AuditaBaseDados("GP", "PeriodoConcessao", "inDeduzDiasInterrupcao", " ", 0) Then
            'Drop constraint
            VerificaRelacionamentoCampo("PeriodoConcessao", "inDeduzDiasInterrupcao", "GP")
            'drop column
            glbSQL = "Alter Table PeriodoConcessao Drop Column inDeduzDiasInterrupcao"
            ' The column drop follows VerificaRelacionamentoCampo, whose outcome is not checked.
            ' Only a failure of this ALTER is logged and flagged.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, _
                    glbDatabaseEmpresaODBC, TipoRecordset.dblOpenDynaset, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If

    End Sub
End Module
