' Applies schema upgrade 5110301 to the company database. It creates the
' HistoricoLocalContraCheque table with a composite key, adds and backfills a cdTipoVerba
' classification column on GrpmVerbas, and adds and backfills two columns used by legal-act
' movements. AtualizaVersao5110301 is the entry point: it runs the three steps in that order, then
' records the version through supAtualizaVersao and AtualizaVersaoEmpresa. Each step is guarded by
' an AuditaBaseDados check, so its DDL and backfill run only when that check returns False. All
' SQL runs through supCreateRecordset, and failures are written to locFile with
' glbRelatorioCancelado set to True.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VB6Methods

Module PayrollSchemaUpgrade7

    ''' <summary>
    ''' Creates the table and then, in a second statement, its primary key on (cdMatricula,
    ''' SqContrato, DtCompetencia), because the key syntax differs for each glbPlataforma value.
    ''' </summary>
    Public Sub CriaTabelaHistoricoLocalContraCheque()

        ' The table name is passed with blank column arguments. When the check returns True, the
        ' whole block is skipped, key step included.
        If Not AuditaBaseDados("GP", "HistoricoLocalContraCheque", " ", " ", 0) Then

            glbSQL = "CREATE TABLE HistoricoLocalContraCheque ("
            glbSQL = glbSQL & "cdMatricula INTEGER NOT NULL ,"
            glbSQL = glbSQL & "SqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "DtCompetencia DateTime NOT NULL ,"
            glbSQL = glbSQL & "CdLocalAnt INT NOT NULL)"

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then

                ' The failing statement and the Err number and text go to locFile. This branch has
                ' no Exit Sub, so execution continues to the key step below.
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True

            Else
                If glbPlataforma = 1 Then
                    ' On platform 1, the DAO TableDefs collection is refreshed so that it lists
                    ' the table that was just created through SQL.
                    glbDataBaseEmpresa.TableDefs.Refresh()
                End If
            End If

            ' Platform 1 declares the key as an index WITH PRIMARY. Platform 2 adds a named
            ' clustered constraint WITH NOCHECK. Any other value uses the plain ALTER TABLE ADD
            ' PRIMARY KEY form. All three forms cover the same three columns.
            If glbPlataforma = 1 Then

                glbSQL = "CREATE INDEX PrimaryKey ON HistoricoLocalContraCheque"
                glbSQL = glbSQL & "(cdMatricula,sqContrato,DtCompetencia) WITH PRIMARY"
            ElseIf glbPlataforma = 2 Then
                'SqlServer
                glbSQL = "ALTER TABLE HistoricoLocalContraCheque WITH NOCHECK ADD"
                glbSQL = glbSQL & " CONSTRAINT PK_HistoricoLocalContraCheque PRIMARY KEY CLUSTERED"
                glbSQL = glbSQL & "(cdMatricula,sqContrato,DtCompetencia)"
                glbSQL = glbSQL & " ON [PRIMARY]"
            Else
                glbSQL = "ALTER TABLE HistoricoLocalContraCheque " &
                         "ADD PRIMARY KEY (cdMatricula,sqContrato,DtCompetencia)"

            End If


            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then

                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub


            Else

                If glbPlataforma = 1 Then

                    glbDataBaseEmpresa.TableDefs.Refresh()

                End If

            End If

        End If

    End Sub

    ''' <summary>
    ''' Adds cdTipoVerba to GrpmVerbas and fills it for rows with cdTipo 1, 2 and 3. For each row,
    ''' it looks up the verba in the TipoFundoPrevidencia columns of that row's fund. Rows are
    ''' visited in cdFundo, cdVerba order, and each gets its own UPDATE. A failed query or update
    ''' leaves through Exit Sub; rows already updated keep their values.
    ''' </summary>
    Private Sub subCriaTipoVerba_GrpmVerbas()
        Dim rsVerba As DAORecordset
        Dim rsTipoFundoPrevidecia As DAORecordset
        Dim cdTipoVerba As Short

        ' Here the audit result is compared with 0 rather than negated. The column is added only
        ' when the check yields 0/False.
        If AuditaBaseDados("GP",
                               "GrpmVerbas",
                               "cdTipoVerba",
                               "",
                               0) = 0 Then

            glbSQL = "ALTER TABLE GrpmVerbas ADD cdTipoVerba SMALLINT "

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then

                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub

            End If


            'sql para preencher os dados do TipoVerba fundos de previdencia
            glbSQL = "SELECT * FROM GrpmVerbas"
            glbSQL = glbSQL & " Where cdTipo = 1 "
            glbSQL = glbSQL & " ORDER BY cdFundo, cdVerba "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsVerba) Then Exit Sub
            ' Classification for cdTipo 1: a match on cdVerbaBaseFolha gives 1, otherwise
            ' cdVerbaBaseFerias gives 2, otherwise cdVerbaBase13Slr gives 3, and no match at all
            ' falls back to 1. For example, if fund 5 lists verba 120 only as its
            ' cdVerbaBaseFerias, the row is stored as 2.
            Do While rsVerba.EOF = False
                cdTipoVerba = 0

                glbSQL = "SELECT TOP 1 cdVerbaBaseFolha FROM TipoFundoPrevidencia "
                glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & rsVerba("cdFundo").Value
                glbSQL = glbSQL & " AND cdVerbaBaseFolha = " & rsVerba("cdverba").Value

                ' Each lookup reopens rsTipoFundoPrevidecia, so every branch closes the previous
                ' result before the next query or the UPDATE. TOP 1 only tests whether any
                ' matching row exists; the selected column is never read.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsTipoFundoPrevidecia) Then Exit Sub

                If rsTipoFundoPrevidecia.EOF Then
                    rsTipoFundoPrevidecia.Close()
                    glbSQL = "SELECT TOP 1 cdVerbaBaseFerias FROM TipoFundoPrevidencia "
                    glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & rsVerba("cdFundo").Value
                    glbSQL = glbSQL & " AND cdVerbaBaseFerias = " & rsVerba("cdverba").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsTipoFundoPrevidecia) Then Exit Sub

                    If rsTipoFundoPrevidecia.EOF Then
                        rsTipoFundoPrevidecia.Close()

                        glbSQL = "SELECT TOP 1 cdVerbaBase13Slr FROM TipoFundoPrevidencia "
                        glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & rsVerba("cdFundo").Value
                        glbSQL = glbSQL & " AND cdVerbaBase13Slr = " & rsVerba("cdverba").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsTipoFundoPrevidecia) Then Exit Sub

                        If rsTipoFundoPrevidecia.EOF Then
                            cdTipoVerba = 1
                        Else
                            cdTipoVerba = 3
                        End If
                        rsTipoFundoPrevidecia.Close()
                    Else
                        rsTipoFundoPrevidecia.Close()
                        cdTipoVerba = 2
                    End If
                Else
                    cdTipoVerba = 1
                    rsTipoFundoPrevidecia.Close()
                End If

                ' The UPDATE selects rows by cdTipo, cdFundo and cdVerba, so duplicate (cdFundo,
                ' cdVerba) rows under cdTipo 1 all receive the same code.
                glbSQL = "UPDATE GrpmVerbas SET cdTipoVerba = " & cdTipoVerba
                glbSQL = glbSQL & " WHERE cdTipo = 1 "
                glbSQL = glbSQL & " AND cdFundo = " & rsVerba("cdFundo").Value
                glbSQL = glbSQL & " AND cdVerba = " & rsVerba("cdverba").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then Exit Sub

                rsVerba.MoveNext()
            Loop
            rsVerba.Close()

            'sql para preencher os dados do TipoVerba fundos de assistencia medica
            glbSQL = "SELECT * FROM GrpmVerbas"
            glbSQL = glbSQL & " Where cdTipo = 2 "
            glbSQL = glbSQL & " ORDER BY cdFundo, cdVerba "


            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsVerba) Then Exit Sub
            ' For cdTipo 2 only two checks run: a match on cdVerbaDescEmpFolFer gives 1, otherwise
            ' cdverbaDescEmp13Slr gives 3, otherwise 1. This group therefore never receives 2.
            Do While rsVerba.EOF = False


                cdTipoVerba = 0

                glbSQL = "SELECT TOP 1 cdVerbaBaseFolha FROM TipoFundoPrevidencia "
                glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & rsVerba("cdFundo").Value
                glbSQL = glbSQL & " AND cdVerbaDescEmpFolFer = " & rsVerba("cdverba").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsTipoFundoPrevidecia) Then Exit Sub

                If rsTipoFundoPrevidecia.EOF Then
                    rsTipoFundoPrevidecia.Close()

                    glbSQL = "SELECT TOP 1 cdVerbaBaseFerias FROM TipoFundoPrevidencia "
                    glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & rsVerba("cdFundo").Value
                    glbSQL = glbSQL & " AND cdverbaDescEmp13Slr = " & rsVerba("cdverba").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsTipoFundoPrevidecia) Then Exit Sub

                    If rsTipoFundoPrevidecia.EOF Then
                        cdTipoVerba = 1
                    Else
                        cdTipoVerba = 3
                    End If
                    rsTipoFundoPrevidecia.Close()
                Else
                    cdTipoVerba = 1
                    rsTipoFundoPrevidecia.Close()
                End If

                glbSQL = "UPDATE GrpmVerbas SET cdTipoVerba = " & cdTipoVerba
                glbSQL = glbSQL & " Where cdTipo = 2 "
                glbSQL = glbSQL & " AND cdFundo = " & rsVerba("cdFundo").Value
                glbSQL = glbSQL & " AND cdVerba = " & rsVerba("cdverba").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then Exit Sub

                rsVerba.MoveNext()
            Loop
            rsVerba.Close()

            'sql para preencher os dados do TipoVerba fundos de pensao

            'atualizar as verbas tipo 3
            'verbas de desconto deve-se atualizar o tipo baseado nos dados da vinculo emprego
            glbSQL = "SELECT "
            ' For cdTipo 3, the verba checked is not the row's own. The join maps each GrpmVerbas
            ' verba (cdVerbaDestino) back to its cdVerbaOrigem for cdVinculoEmpregaticio 0, and
            ' that origin is matched against the deduction columns. Rows without such a mapping
            ' are excluded by the inner join, so their new column stays null.
            glbSQL = glbSQL & "GrpmVerbas.CdFundo as cdFundo, "
            glbSQL = glbSQL & "VINCULOEMPREGATICIOVERBA.cdVerbaOrigem as CdVerba, "
            glbSQL = glbSQL & "GrpmVerbas.cdVerba as cdVerbaAtualizar "
            glbSQL = glbSQL & "From GrpmVerbas "
            glbSQL = glbSQL & "INNER JOIN VINCULOEMPREGATICIOVERBA ON VINCULOEMPREGATICIOVERBA.cdVerbaDestino = GrpmVerbas.cdVerba " &
                              "AND cdVinculoEmpregaticio=0 "
            glbSQL = glbSQL & "Where GrpmVerbas.cdTipo = 3 "
            glbSQL = glbSQL & "ORDER BY cdFundo, cdVerba "

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsVerba) Then Exit Sub

            Do While rsVerba.EOF = False

                cdTipoVerba = 0

                ' Uses the same ladder as cdTipo 1, but on cdVerbaDescFolha (1), cdVerbaDescFerias
                ' (2) and cdVerbaDesc13Slr (3), with 1 when none matches.
                glbSQL = "SELECT TOP 1 cdVerbaDescFolha FROM TipoFundoPrevidencia "
                glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & rsVerba("cdFundo").Value
                glbSQL = glbSQL & " AND cdVerbaDescFolha = " & rsVerba("cdverba").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsTipoFundoPrevidecia) Then Exit Sub

                If rsTipoFundoPrevidecia.EOF Then

                    rsTipoFundoPrevidecia.Close()

                    glbSQL = "SELECT TOP 1 cdVerbaDescFerias FROM TipoFundoPrevidencia "
                    glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & rsVerba("cdFundo").Value
                    glbSQL = glbSQL & " AND cdVerbaDescFerias = " & rsVerba("cdverba").Value

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsTipoFundoPrevidecia) Then Exit Sub

                    If rsTipoFundoPrevidecia.EOF Then

                        rsTipoFundoPrevidecia.Close()
                        glbSQL = "SELECT TOP 1 cdVerbaDesc13Slr FROM TipoFundoPrevidencia "
                        glbSQL = glbSQL & " WHERE cdFundoPrevidencia = " & rsVerba("cdFundo").Value
                        glbSQL = glbSQL & " AND cdVerbaDesc13Slr = " & rsVerba("cdverba").Value

                        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdOpen, glbPlataforma, rsTipoFundoPrevidecia) Then Exit Sub

                        If rsTipoFundoPrevidecia.EOF Then

                            rsTipoFundoPrevidecia.Close()
                            cdTipoVerba = 1

                        Else
                            rsTipoFundoPrevidecia.Close()
                            cdTipoVerba = 3

                        End If

                    Else
                        rsTipoFundoPrevidecia.Close()
                        cdTipoVerba = 2
                    End If

                Else

                    rsTipoFundoPrevidecia.Close()
                    cdTipoVerba = 1

                End If

                glbSQL = "UPDATE GrpmVerbas SET cdTipoVerba = " & cdTipoVerba
                glbSQL = glbSQL & " Where cdTipo = 3 "
                glbSQL = glbSQL & " AND cdFundo = " & rsVerba("cdFundo").Value
                ' The update writes to cdVerbaAtualizar, the destination verba, not the origin
                ' used in the lookups. If one destination has several origins, each writes in
                ' turn, and the last in cdFundo, cdVerba order determines the stored value.
                glbSQL = glbSQL & " AND cdVerba = " & rsVerba("cdverbaAtualizar").Value

                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then Exit Sub
                rsVerba.MoveNext()

            Loop
            rsVerba.Close()

        End If

    End Sub

    ''' <summary>
    ''' Adds InReenquadramentoCargo to AtoTipoMovimento and adds cdCargo to MovimentoAtoLegal,
    ''' backfilling cdCargo from job history. Each part has its own AuditaBaseDados guard, so one
    ''' part can run without the other. Any failure is logged and ends the method.
    ''' </summary>
    Public Sub subCriaCamposAtoLegal()
        Dim sql As String = ""
        If Not AuditaBaseDados("GP", "AtoTipoMovimento", "InReenquadramentoCargo", "", 0) Then
            sql = "ALTER TABLE AtoTipoMovimento ADD InReenquadramentoCargo SMALLINT "
            If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
            ' Existing rows are set to 0, so the new column holds no nulls after the upgrade.
            sql = "UPDATE AtoTipoMovimento SET InReenquadramentoCargo = 0"
            If Not supCreateRecordset(sql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If
        End If

        If Not AuditaBaseDados("GP", "MovimentoAtoLegal", "cdCargo", "", 0) Then
            sql = "ALTER TABLE MovimentoAtoLegal ADD cdCargo SMALLINT "
            If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Atualiza o cargo baseado no historico de cargo
            sql = "Update MovimentoAtoLegal"
            ' First pass: for each movement, take the cdCargo of the latest HISTORICOCARGO row for
            ' the same contract dated on or before DtInicioValidade. For example, with history
            ' rows in months 3 and 7 and validity starting in month 5, the month 3 row is used. If
            ' all history is later, the subquery yields null.
            sql = sql & " SET cdCargo = (SELECT TOP 1 cdCargo FROM HISTORICOCARGO H"
            sql = sql & "                Where MovimentoAtoLegal.cdMatricula = H.cdMatricula"
            sql = sql & "                  AND MovimentoAtoLegal.sqContrato = H.SqContrato"
            sql = sql & "                  AND H.DtHistorico <= MovimentoAtoLegal.DtInicioValidade"
            sql = sql & "                  ORDER BY H.DtHistorico DESC)"

            If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            'Atualiza o cargo para matriculas q não têm histórico de cargo
            sql = "Update MovimentoAtoLegal"
            ' This second pass must run after the first. It touches only rows the history pass
            ' left null, and takes the cargo from FUNCIONARIO for the same cdMatricula and
            ' SqContrato. Rows with no FUNCIONARIO match stay null.
            sql = sql & "  SET cdCargo = (SELECT TOP 1 cdCargo FROM FUNCIONARIO F"
            sql = sql & "                  Where MovimentoAtoLegal.cdMatricula = F.cdMatricula"
            sql = sql & "                    AND MovimentoAtoLegal.sqContrato = F.SqContrato)"
            sql = sql & " Where cdCargo Is Null"

            If Not supCreateRecordset(sql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.rdGeneric, glbPlataforma) Then
                FilePrintLine6(locFile, sql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs the three upgrade steps in order, then records version 5110301 through
    ''' supAtualizaVersao and AtualizaVersaoEmpresa. It returns normally only when both calls report
    ''' success.
    ''' </summary>
    Public Sub AtualizaVersao5110301()

        On Error GoTo TrataErro

        Call CriaTabelaHistoricoLocalContraCheque()

        Call subCriaTipoVerba_GrpmVerbas()

        Call subCriaCamposAtoLegal()


        If supAtualizaVersao(5110301, 5110301) Then
            If AtualizaVersaoEmpresa(5110301, 5110301) Then
                Exit Sub
            End If
        End If

' Reached on a runtime error in any step, and also by falling through when either version call
' returns False. In both cases the translated Err is shown in a critical message box.
TrataErro:
        MsgBox6(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical, Nothing)

    End Sub

End Module
