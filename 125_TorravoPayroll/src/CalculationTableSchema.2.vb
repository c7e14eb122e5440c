' Gathers the SEFIP movement and history rows of each company listed in SEFIP_EMPRESA into the
' grouping company's database, then rebuilds the links from those rows to competence and
' company-competence tables. One function drives all of it. It loads the company list into the
' shared container glfEmpresasSEFIP and resolves each company's database name. It then sends a
' long fixed sequence of SQL statements, several repeated per company, each depending on keys
' written by the ones before. At the end the key columns used for matching are dropped, and the
' tables of the non-grouping companies are truncated.
Imports SULibrary
Imports VBLibrary.VB6FileMethods

Partial Module CalculationTableSchema

    ''' <summary>
    ''' Returns True only when every step below succeeds; each early Exit Function leaves the
    ''' Boolean result at its default False. The order of the steps matters. Later statements join
    ''' on link columns (Fk_sefip_historico_competencia, Fk_sefip_historico_competencia_empresa) and
    ''' on record type 30 rows that earlier statements fill. The date, layout, company and 13th-flag
    ''' columns those joins use are dropped only in the last loop.
    ''' </summary>
    Private Function funOrganizaRegistrosSEFIPEmpresas() As Boolean
        Dim locExiste As Boolean
        ' Recordset from the company query; it is closed once its rows are in the container, and
        ' all later steps work from the container alone.
        Dim locResultSet As VBLibrary.DAORecordset
        Dim locSql As String
        ' Holds the company's own database name, cut out of the empresa connection string. Each
        ' USE that puts that connection back after a statement has switched it to the grouping
        ' database uses this value.
        Dim locBancodeDAdosEmpresa As String
        ' Database name of the grouping company, taken from the container row whose idAgrupadora
        ' is -1. Most INSERT and UPDATE statements below target it, either through a USE prefix or
        ' by qualifying table names with it.
        Dim locBancoDadosSefipAgrupadora As String

        locSql = ""
        locBancoDadosSefipAgrupadora = ""
        locBancodeDAdosEmpresa = glbDatabaseEmpresaODBC.Connect
        ' Drops everything up to and including 'DATABASE='. InStr finds where that text starts,
        ' and adding 9, its length, lands on the first character of the name. For
        ' 'ODBC;DSN=X;DATABASE=Folha01;UID=u' this leaves 'Folha01;UID=u'.
        locBancodeDAdosEmpresa = Mid(locBancodeDAdosEmpresa, InStr(locBancodeDAdosEmpresa, "DATABASE=") + 9)

        'Picar o resto do string pq tem usuário, senha e name do banco
        If InStr(locBancodeDAdosEmpresa, ";") > 0 Then
            ' Keeps only the text before the first semicolon, so 'Folha01;UID=u' becomes
            ' 'Folha01'. When the database name is the last item in the connect string there is no
            ' semicolon, and the string is already just the name.
            locBancodeDAdosEmpresa = Mid(locBancodeDAdosEmpresa, 1, InStr(locBancodeDAdosEmpresa, ";") - 1)
        End If

        locExiste = False
        'Verificar se há mais de uma empresa....
        locSql = "SELECT CD_EMPRESA as cdEmpresa, space(1) AS nmBanco, fl_agrupadora as idAgrupadora FROM SEFIP_EMPRESA"

        ' space(1) reserves a string column named nmBanco in the result, so the container gets
        ' that field and the loop below can fill it. The comparison holds when the call yields
        ' True, because Not True is False and False compares equal to 0. When the call fails, the
        ' whole body is skipped and the function returns False after only releasing the container.
        If (Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBC, glbPlataforma, locResultSet)) = 0 Then
            ' The container is module-wide state shared by every step below. Each pass over the
            ' companies walks it from first row to EOF.
            glfEmpresasSEFIP = New clsContainer

            ' EOF right after opening means SEFIP_EMPRESA has no rows.
            If Not locResultSet.EOF Then
                glfEmpresasSEFIP.LoadFromRecordset(locResultSet, False)
                ' Puts the cursor on the first loaded row so the name-resolving loop below starts
                ' at the top.
                glfEmpresasSEFIP.MoveFirst()
            Else
                ' With no rows, the fields are declared by hand with the same names and types the
                ' SELECT would give, because every later FieldByName call expects them. DeleteAll
                ' leaves the container empty, so the Count test below adds the single default row.
                glfEmpresasSEFIP.AddField("cdEmpresa", enuContainerDataType.cdbInt32)
                glfEmpresasSEFIP.AddField("nmBanco", enuContainerDataType.cdbString)
                glfEmpresasSEFIP.AddField("idAgrupadora", enuContainerDataType.cdbInt32)
                glfEmpresasSEFIP.DeleteAll()
            End If
            ' Closed in both branches; from here on only the container is read.
            locResultSet.Close()

            ' With no company list, only the current company is processed. It is marked as the
            ' grouping one (-1), so its own database becomes the target of every grouped
            ' statement.
            If glfEmpresasSEFIP.Count = 0 Then
                glfEmpresasSEFIP.Insert()
                glfEmpresasSEFIP.FieldByName("cdEmpresa").AsInteger = glbCdEmpresa
                glfEmpresasSEFIP.FieldByName("nmBanco").AsString = TraduzBancoDadosINI(glbCdEmpresa, "")
                glfEmpresasSEFIP.FieldByName("idAgrupadora").AsInteger = -1
            Else
                Do While Not glfEmpresasSEFIP.EOF
                    ' Resolves each listed company's database name from its code through
                    ' TraduzBancoDadosINI. CShort turns the code text into a 16-bit number, so a
                    ' code outside the Short range raises an overflow here.
                    glfEmpresasSEFIP.FieldByName("nmBanco").AsString = TraduzBancoDadosINI(CShort(glfEmpresasSEFIP.FieldByName("cdEmpresa").AsString), "")
                    glfEmpresasSEFIP.MoveNext()
                Loop
            End If

            ' -1 marks the grouping company, and its database name becomes the target of the
            ' grouped statements. LocateWhere moves the container cursor, which is why MoveFirst
            ' follows before the first pass.
            If glfEmpresasSEFIP.LocateWhere("idAgrupadora=-1", True) Then
                locBancoDadosSefipAgrupadora = glfEmpresasSEFIP.FieldByName("nmBanco").AsString
            End If

            glfEmpresasSEFIP.MoveFirst()

            ' First pass, once for each company, the grouping one included. It trims the company's
            ' SEFIPMovimento and SEFIPHistorico to the competences already closed and restores
            ' history rows into movement. For rows whose idAgrupadora is 0, it also copies that
            ' movement into the grouping database.
            Do While Not glfEmpresasSEFIP.EOF

                'INCLUIR REGISTROS DAS EMPRESAS NOVAS NA EMPRESA AGRUPADORA

                'Apagar registros das empresas novas na Sefip Movimento da Empres Agrupadora
                'que foram afetados pelo cálculo da competência atual
                'e nas  competências posteriore ao atual

                locSql = "DELETE FROM " & glfEmpresasSEFIP.FieldByName("nmBanco").AsString & ".Dbo.Sefipmovimento "
                ' Keeps rows up to and including the latest competence in the grouping database's
                ' Habilitacaocalculo with calculation type 9, filter option 'T' and situation C or
                ' E; only strictly later competences are deleted. If no such row exists, the
                ' subquery gives NULL, the comparison is never true, and nothing is deleted.
                locSql = locSql & " WHERE Dtcompetencia > (SELECT"
                locSql = locSql & "                                          Max(Dtcompetencia) AS Dtcompetencia"
                locSql = locSql & "                                        FROM"
                locSql = locSql & "                                          " & locBancoDadosSefipAgrupadora & ".dbo.Habilitacaocalculo AS Habilitacaocalculo"
                locSql = locSql & "                                        WHERE  Habilitacaocalculo.Tpcalculo = 9 "
                locSql = locSql & "                                           AND Habilitacaocalculo.Inopcaofiltragem = 'T'"
                locSql = locSql & "                                           AND Habilitacaocalculo.Insituacao IN ('C', 'E')"
                locSql = locSql & "                                        )"

                ' The DELETE goes through glbDataBaseODBC with a fully qualified table name, so it
                ' does not depend on the current database of either connection. On failure, the
                ' SQL text and error go to locFile, glbRelatorioCancelado is raised for the
                ' caller, the container is released and the function returns False. The same
                ' handler follows most statements below.
                If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                'Apagar registros das empresas novas na Sefip Historico da Empres Agrupadora
                'que foram afetados pelo cálculo da competência atual
                'e nas competências posteriore ao atual
                locSql = "DELETE FROM " & glfEmpresasSEFIP.FieldByName("nmBanco").AsString & ".Dbo.SEFIPHistorico "
                ' Uses the same cut-off as for SEFIPMovimento, so both tables keep the same
                ' competences before history is copied back into movement.
                locSql = locSql & " WHERE  Dtcompetencia > (SELECT"
                locSql = locSql & "                                          Max(Dtcompetencia) AS Dtcompetencia"
                locSql = locSql & "                                        FROM"
                locSql = locSql & "                                          " & locBancoDadosSefipAgrupadora & ".dbo.Habilitacaocalculo AS Habilitacaocalculo"
                locSql = locSql & "                                        WHERE  Habilitacaocalculo.Tpcalculo = 9 "
                locSql = locSql & "                                           AND Habilitacaocalculo.Inopcaofiltragem = 'T'"
                locSql = locSql & "                                           AND Habilitacaocalculo.Insituacao IN ('C', 'E')"
                locSql = locSql & "                                        )"

                If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                'Copiar tabela historica para tabela central
                locSql = "USE " & glfEmpresasSEFIP.FieldByName("nmBanco").AsString
                ' The USE prefix in the same string makes the unqualified names refer to this
                ' company's database. A history row is restored into movement only when no
                ' movement row has the same nine-column key: competence, company, registration,
                ' contract, layout, record type, modality, key and 13th flag. Cdregistro is copied
                ' but not compared. Because of the NOT EXISTS test, a second run adds nothing.
                locSql = locSql & " INSERT INTO SEFIPMovimento"
                locSql = locSql & "             (Dtcompetencia,"
                locSql = locSql & "              Cdmatricula,"
                locSql = locSql & "              Sqcontrato,"
                locSql = locSql & "              Cdlayout,"
                locSql = locSql & "              Tpregistro,"
                locSql = locSql & "              Cdmodalidade,"
                locSql = locSql & "              Cdchave,"
                locSql = locSql & "              Incompetencia13,"
                locSql = locSql & "              Cdregistro,"
                locSql = locSql & "              Cdempresa)"
                locSql = locSql & " SELECT"
                locSql = locSql & "   SEFIPHistorico.Dtcompetencia   AS Dtcompetencia,"
                locSql = locSql & "   SEFIPHistorico.Cdmatricula     AS Cdmatricula,"
                locSql = locSql & "   SEFIPHistorico.Sqcontrato      AS Sqcontrato,"
                locSql = locSql & "   SEFIPHistorico.Cdlayout        AS Cdlayout,"
                locSql = locSql & "   SEFIPHistorico.Tpregistro      AS Tpregistro,"
                locSql = locSql & "   SEFIPHistorico.Cdmodalidade    AS Cdmodalidade,"
                locSql = locSql & "   SEFIPHistorico.Cdchave         AS Cdchave,"
                locSql = locSql & "   SEFIPHistorico.Incompetencia13 AS Incompetencia13,"
                locSql = locSql & "   SEFIPHistorico.Cdregistro      AS Cdregistro,"
                locSql = locSql & "   SEFIPHistorico.Cdempresa       AS Cdempresa"
                locSql = locSql & " FROM SEFIPHistorico "
                locSql = locSql & " WHERE  NOT EXISTS (SELECT TOP 1"
                locSql = locSql & "                      SEFIPMovimento.Dtcompetencia"
                locSql = locSql & "                    FROM SEFIPMovimento "
                locSql = locSql & "                    WHERE  SEFIPMovimento.Dtcompetencia = SEFIPHistorico.Dtcompetencia"
                locSql = locSql & "                       AND SEFIPMovimento.Cdempresa = SEFIPHistorico.Cdempresa"
                locSql = locSql & "                       AND SEFIPMovimento.Cdmatricula = SEFIPHistorico.Cdmatricula"
                locSql = locSql & "                       AND SEFIPMovimento.Sqcontrato = SEFIPHistorico.Sqcontrato"
                locSql = locSql & "                       AND SEFIPMovimento.Cdlayout = SEFIPHistorico.Cdlayout"
                locSql = locSql & "                       AND SEFIPMovimento.Tpregistro = SEFIPHistorico.Tpregistro"
                locSql = locSql & "                       AND SEFIPMovimento.Cdmodalidade = SEFIPHistorico.Cdmodalidade"
                locSql = locSql & "                       AND SEFIPMovimento.Cdchave = SEFIPHistorico.Cdchave"
                locSql = locSql & "                       AND SEFIPMovimento.Incompetencia13 = SEFIPHistorico.Incompetencia13)   "
                locSql = locSql & " ORDER BY dtCompetencia, cdEmpresa, cdMatricula, sqContrato, cdlayout, tpRegistro, cdModalidade, cdChave, inCompetencia13"

                If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If


                ' Puts the glbDatabaseEmpresaODBC connection back on the database parsed from its
                ' own connect string. The same USE follows each later statement that switches that
                ' connection to the grouping database.
                locSql = "USE " & locBancodeDAdosEmpresa
                locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0
                'Se a empresa é agrupadora, gravar as informações das empresas
                'na sefip movimento da própria empresa
                If glfEmpresasSEFIP.FieldByName("idAgrupadora").AsInteger = 0 Then

                    locSql = "USE " & locBancoDadosSefipAgrupadora
                    ' Adds this company's movement rows to the grouping Sefipmovimento unless a
                    ' row with the same key is already there. The key here includes Cdempresa, so
                    ' equal registrations and contracts from two companies remain separate rows,
                    ' and rerunning the pass adds nothing twice.
                    locSql = locSql & " INSERT INTO Sefipmovimento"
                    locSql = locSql & "             (Dtcompetencia,"
                    locSql = locSql & "              Cdmatricula,"
                    locSql = locSql & "              Sqcontrato,"
                    locSql = locSql & "              Cdlayout,"
                    locSql = locSql & "              Tpregistro,"
                    locSql = locSql & "              Cdmodalidade,"
                    locSql = locSql & "              Cdchave,"
                    locSql = locSql & "              Incompetencia13,"
                    locSql = locSql & "              Cdregistro,"
                    locSql = locSql & "              Cdempresa)"
                    locSql = locSql & " SELECT"
                    locSql = locSql & "   Dtcompetencia,"
                    locSql = locSql & "   Cdmatricula,"
                    locSql = locSql & "   Sqcontrato,"
                    locSql = locSql & "   Cdlayout,"
                    locSql = locSql & "   Tpregistro,"
                    locSql = locSql & "   Cdmodalidade,"
                    locSql = locSql & "   Cdchave,"
                    locSql = locSql & "   Incompetencia13,"
                    locSql = locSql & "   Cdregistro,"
                    locSql = locSql & "   Cdempresa"
                    locSql = locSql & " FROM"
                    ' The source is the looped company's movement, qualified by its database name
                    ' and aliased as the grouped side. The target and the NOT EXISTS table have no
                    ' prefix, so they resolve in the grouping database selected by the USE.
                    locSql = locSql & "   " & glfEmpresasSEFIP.FieldByName("nmBanco").AsString & ".Dbo.Sefipmovimento AS Sefipmovimentoagrupada"
                    locSql = locSql & " WHERE  NOT EXISTS (SELECT top 1 "
                    locSql = locSql & "                      Dtcompetencia"
                    locSql = locSql & "                    FROM"
                    locSql = locSql & "                      Sefipmovimento AS Sefipmovimentoagrupadora"
                    locSql = locSql & "                    WHERE  Sefipmovimentoagrupadora.Dtcompetencia = Sefipmovimentoagrupada.Dtcompetencia"
                    locSql = locSql & "                       AND Sefipmovimentoagrupadora.Cdmatricula = Sefipmovimentoagrupada.Cdmatricula"
                    locSql = locSql & "                       AND Sefipmovimentoagrupadora.Sqcontrato = Sefipmovimentoagrupada.Sqcontrato"
                    locSql = locSql & "                       AND Sefipmovimentoagrupadora.Cdlayout = Sefipmovimentoagrupada.Cdlayout"
                    locSql = locSql & "                       AND Sefipmovimentoagrupadora.Tpregistro = Sefipmovimentoagrupada.Tpregistro"
                    locSql = locSql & "                       AND Sefipmovimentoagrupadora.Cdmodalidade = Sefipmovimentoagrupada.Cdmodalidade"
                    locSql = locSql & "                       AND Sefipmovimentoagrupadora.Cdchave = Sefipmovimentoagrupada.Cdchave"
                    locSql = locSql & "                       AND Sefipmovimentoagrupadora.Incompetencia13 = Sefipmovimentoagrupada.Incompetencia13"
                    locSql = locSql & "                       AND Sefipmovimentoagrupadora.Cdempresa = Sefipmovimentoagrupada.Cdempresa) "
                    locSql = locSql & " ORDER BY dtCompetencia, cdEmpresa, cdMatricula, sqContrato, cdlayout, tpRegistro, cdModalidade, cdChave, inCompetencia13"

                    ' Sent on glbDatabaseEmpresaODBC, so the USE prefix switches that connection
                    ' to the grouping database, and the USE that follows switches it back.
                    If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                        FilePrintLine6(locFile, locSql)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                        glbRelatorioCancelado = True
                        glfEmpresasSEFIP = Nothing
                        Exit Function
                    End If

                    locSql = "USE " & locBancodeDAdosEmpresa
                    locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0
                End If

                glfEmpresasSEFIP.MoveNext()
            Loop

            'Copiar tabela historica para tabela central
            locSql = "USE " & locBancoDadosSefipAgrupadora
            ' After the first pass, the grouping database holds the movement of all copied
            ' companies. Movement rows not yet in history by the nine-column key are copied into
            ' SEFIPHistorico together with their Pkid as fk_sefipmovimento, so each new history
            ' row points back to the movement row it came from.
            locSql = locSql & " INSERT INTO SEFIPHistorico "
            locSql = locSql & "             (Dtcompetencia,"
            locSql = locSql & "              Cdmatricula,"
            locSql = locSql & "              Sqcontrato,"
            locSql = locSql & "              Cdlayout,"
            locSql = locSql & "              Tpregistro,"
            locSql = locSql & "              Cdmodalidade,"
            locSql = locSql & "              Cdchave,"
            locSql = locSql & "              Incompetencia13,"
            locSql = locSql & "              Cdregistro,"
            locSql = locSql & "              Cdempresa, "
            locSql = locSql & "              fk_sefipmovimento"
            locSql = locSql & "             )"
            locSql = locSql & " SELECT"
            locSql = locSql & "   Sefipmovimento.Dtcompetencia   AS Dtcompetencia,"
            locSql = locSql & "   Sefipmovimento.Cdmatricula     AS Cdmatricula,"
            locSql = locSql & "   Sefipmovimento.Sqcontrato      AS Sqcontrato,"
            locSql = locSql & "   Sefipmovimento.Cdlayout        AS Cdlayout,"
            locSql = locSql & "   Sefipmovimento.Tpregistro      AS Tpregistro,"
            locSql = locSql & "   Sefipmovimento.Cdmodalidade    AS Cdmodalidade,"
            locSql = locSql & "   Sefipmovimento.Cdchave         AS Cdchave,"
            locSql = locSql & "   Sefipmovimento.Incompetencia13 AS Incompetencia13,"
            locSql = locSql & "   Sefipmovimento.Cdregistro      AS Cdregistro,"
            locSql = locSql & "   Sefipmovimento.Cdempresa       AS Cdempresa,"
            locSql = locSql & "   sefipmovimento.pkid            as fk_sefipmovimento "
            locSql = locSql & " FROM"

            'Esta por causa do cara do banco que não cria os registros com a rotina
            'do cálculo de contribuição.
            locSql = locSql & "   (SELECT SefipmovimentoSelecao.* FROM Sefipmovimento  as SefipmovimentoSelecao "
            ' Only movement dated before the dtFolha read from the first Empresa row goes to
            ' history, so the competence of that payroll date and any later one stay in movement
            ' only.
            locSql = locSql & "    WHERE SefipmovimentoSelecao.Dtcompetencia < (SELECT TOP 1 dtFolha FROM Empresa)) as Sefipmovimento "

            locSql = locSql & " "
            locSql = locSql & " WHERE  NOT EXISTS (SELECT TOP 1"
            locSql = locSql & "                      Sefiphistorico.Dtcompetencia"
            locSql = locSql & "                    FROM"
            locSql = locSql & "                      Sefiphistorico as Sefiphistorico "
            locSql = locSql & "                    WHERE  Sefiphistorico.Dtcompetencia = Sefipmovimento.Dtcompetencia"
            locSql = locSql & "                       AND Sefiphistorico.Cdempresa = Sefipmovimento.Cdempresa"
            locSql = locSql & "                       AND Sefiphistorico.Cdmatricula = Sefipmovimento.Cdmatricula"
            locSql = locSql & "                       AND Sefiphistorico.Sqcontrato = Sefipmovimento.Sqcontrato"
            locSql = locSql & "                       AND Sefiphistorico.Cdlayout = Sefipmovimento.Cdlayout"
            locSql = locSql & "                       AND Sefiphistorico.Tpregistro = Sefipmovimento.Tpregistro"
            locSql = locSql & "                       AND Sefiphistorico.Cdmodalidade = Sefipmovimento.Cdmodalidade"
            locSql = locSql & "                       AND Sefiphistorico.Cdchave = Sefipmovimento.Cdchave"
            locSql = locSql & "                       AND Sefiphistorico.Incompetencia13 = Sefipmovimento.Incompetencia13)   "
            locSql = locSql & " ORDER BY dtCompetencia, cdEmpresa, cdMatricula, sqContrato, cdlayout, tpRegistro, cdModalidade, cdChave, inCompetencia13"


            If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                glfEmpresasSEFIP = Nothing
                Exit Function
            End If

            'Voltar para o banco de dados lógico
            locSql = "USE " & locBancodeDAdosEmpresa
            locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0

            'Atualiza as colunas FK_SEFIPMovimento da tabela SEFIPHistorico
            locSql = "USE " & locBancoDadosSefipAgrupadora
            ' Rows inserted just above already carry their movement Pkid. This update catches
            ' history rows whose link is NULL or 0 and matches them to movement on the nine key
            ' columns; rows with a nonzero link are left untouched.
            locSql = locSql & " UPDATE Sefiphistorico"
            locSql = locSql & " SET    Sefiphistorico.Fk_sefipmovimento = Sefipmovimento.Pkid"
            locSql = locSql & " FROM  Sefipmovimento"
            locSql = locSql & "        INNER JOIN Sefiphistorico"
            locSql = locSql & "          ON Sefiphistorico.Dtcompetencia = Sefipmovimento.Dtcompetencia"
            locSql = locSql & "             AND Sefiphistorico.Cdempresa = Sefipmovimento.Cdempresa"
            locSql = locSql & "             AND Sefiphistorico.Cdmatricula = Sefipmovimento.Cdmatricula"
            locSql = locSql & "             AND Sefiphistorico.Sqcontrato = Sefipmovimento.Sqcontrato"
            locSql = locSql & "             AND Sefiphistorico.Cdlayout = Sefipmovimento.Cdlayout"
            locSql = locSql & "             AND Sefiphistorico.Tpregistro = Sefipmovimento.Tpregistro"
            locSql = locSql & "             AND Sefiphistorico.Cdmodalidade = Sefipmovimento.Cdmodalidade"
            locSql = locSql & "             AND Sefiphistorico.Cdchave = Sefipmovimento.Cdchave"
            locSql = locSql & "             AND Sefiphistorico.Incompetencia13 = Sefipmovimento.Incompetencia13"
            locSql = locSql & " WHERE  Sefiphistorico.Fk_sefipmovimento IS NULL"
            locSql = locSql & "     OR Sefiphistorico.Fk_sefipmovimento = 0 "

            If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                glfEmpresasSEFIP = Nothing
                Exit Function
            End If

            locSql = "USE " & locBancodeDAdosEmpresa
            locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0

            'Atualiza a tabela de competêcia da empresa agrupadora
            locSql = "USE " & locBancoDadosSefipAgrupadora
            ' Inserts one competence row per distinct year, month, 13th-salary flag and layout
            ' found in the grouping movement. Each is an original filing (Nr_retificadora 0) with
            ' filter option 'T' and situation 0; the link tables below join to these rows.
            locSql = locSql & " INSERT INTO Sefip_historico_competencia "
            locSql = locSql & "             (Nr_ano_competencia,"
            locSql = locSql & "              Nr_mes_competencia,"
            locSql = locSql & "              Fl_competencia_13,"
            locSql = locSql & "              Nr_retificadora,"
            locSql = locSql & "              Cd_layout,"
            locSql = locSql & "              Dt_geracao,"
            locSql = locSql & "              Dt_atualizacao, "
            locSql = locSql & "              FL_OPCAO_FILTRAGEM, "
            locSql = locSql & "              FL_SITUACAO "
            locSql = locSql & ")"
            locSql = locSql & " SELECT"
            locSql = locSql & "   Tbcompetencias.Nr_ano_competencia,"
            locSql = locSql & "   Tbcompetencias.Nr_mes_competencia,"
            locSql = locSql & "   Tbcompetencias.Fl_competencia13                                                                                                                        AS Fl_competencia_13,"
            locSql = locSql & "   0                                                                                                                                                      AS Nr_retificadora,"
            locSql = locSql & "   Cd_layout                                                                                                                                              AS Cd_layout,"
            ' Dt_geracao is the last day of the competence month. The text month/01/year is cast
            ' to a date, one month is added and one day subtracted. For month 4 this gives the
            ' 30th; for month 12, the first of the next January minus one day gives the 31st.
            locSql = locSql & "   DateAdd (DAY, -1, DateAdd (MONTH, 1, Cast (Cast (Nr_mes_competencia AS VARCHAR (2)) + '/01/' + Cast (Nr_ano_competencia AS VARCHAR (4)) AS DATETIME))) AS Dt_geracao,"
            locSql = locSql & "   CASE WHEN "
            ' The competence whose year and month match the first Empresa row's dtFolha is still
            ' open and gets a NULL Dt_atualizacao. Every other competence gets the same last-day
            ' date as Dt_geracao.
            locSql = locSql & "          Tbcompetencias.Nr_ano_competencia = (SELECT TOP 1 year(dtFolha) FROM  Empresa) "
            locSql = locSql & "      AND Tbcompetencias.Nr_MES_competencia = (SELECT TOP 1 month(dtFolha) FROM Empresa) "
            locSql = locSql & "   THEN"
            locSql = locSql & "       NULL"
            locSql = locSql & "   ELSE "
            locSql = locSql & "       DateAdd (DAY, -1, DateAdd (MONTH, 1, Cast (Cast (Nr_mes_competencia AS VARCHAR (2)) + '/01/' + Cast (Nr_ano_competencia AS VARCHAR (4)) AS DATETIME))) "
            locSql = locSql & "   END AS Dt_atualizacao, "
            locSql = locSql & "   'T' as FL_OPCAO_FILTRAGEM, "
            locSql = locSql & "   0 as FL_SITUACAO "
            locSql = locSql & " FROM"
            locSql = locSql & "   (SELECT"
            locSql = locSql & "      Year (Dtcompetencia)  AS Nr_ano_competencia,"
            locSql = locSql & "      Month (Dtcompetencia) AS Nr_mes_competencia,"
            locSql = locSql & "      Incompetencia13       AS Fl_competencia13,"
            locSql = locSql & "      Cdlayout              AS Cd_layout"
            locSql = locSql & "    FROM"
            locSql = locSql & "      Sefipmovimento"
            ' Because Cdlayout is grouped as well, a month seen with two layouts yields two
            ' competence rows with the same year, month and flag. The joins below on year, month
            ' and flag then match both.
            locSql = locSql & "    GROUP  BY"
            locSql = locSql & "     Year (Dtcompetencia),"
            locSql = locSql & "     Month (Dtcompetencia),"
            locSql = locSql & "     Incompetencia13,"
            locSql = locSql & "     Cdlayout"
            locSql = locSql & "   ) AS Tbcompetencias "
            locSql = locSql & " ORDER BY Nr_ano_competencia, Nr_mes_competencia,Tbcompetencias.Fl_competencia13"

            If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                Exit Function
            End If

            locSql = "USE " & locBancodeDAdosEmpresa
            locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0

            'amarrar as competências à tabela historica de cada empresa
            locSql = "USE " & locBancoDadosSefipAgrupadora
            ' Links each competence row to each company that has movement in it, one row per pair.
            ' SQ_HABILITACAO_FOLHA_COMPLEMENTAR starts at 0 and is set near the end from the
            ' complementary-sheet table.
            locSql = locSql & " INSERT INTO SEFIP_HISTORICO_COMPETENCIA_EMPRESA ("
            locSql = locSql & "Fk_sefip_historico_competencia, cd_empresa, SQ_HABILITACAO_FOLHA_COMPLEMENTAR) "
            locSql = locSql & " SELECT"
            locSql = locSql & "   Sefip_historico_competencia.Pkid AS Fk_sefip_historico_competencia,"
            locSql = locSql & "   Tbcompetencias.Cdempresa         AS Cd_empresa, "
            locSql = locSql & "   0                                as SQ_HABILITACAO_FOLHA_COMPLEMENTAR "
            locSql = locSql & " FROM"
            locSql = locSql & "   (SELECT"
            locSql = locSql & "      Dtcompetencia,"
            locSql = locSql & "      Incompetencia13,"
            locSql = locSql & "      Cdempresa"
            locSql = locSql & "    FROM"
            locSql = locSql & "      Sefipmovimento "
            locSql = locSql & "    GROUP  BY"
            locSql = locSql & "      Dtcompetencia,"
            locSql = locSql & "      Incompetencia13,"
            locSql = locSql & "      Cdempresa"
            locSql = locSql & "   ) Tbcompetencias "
            locSql = locSql & "   INNER JOIN Sefip_historico_competencia as Sefip_historico_competencia "
            locSql = locSql & "     ON Sefip_historico_competencia.Nr_ano_competencia = Year(Tbcompetencias.Dtcompetencia) "
            locSql = locSql & "        AND Sefip_historico_competencia.Nr_mes_competencia = Month(Tbcompetencias.Dtcompetencia) "
            locSql = locSql & "        AND Sefip_historico_competencia.Fl_competencia_13 = Tbcompetencias.Incompetencia13 "
            locSql = locSql & "  ORDER BY Fk_sefip_historico_competencia, Cd_empresa, SQ_HABILITACAO_FOLHA_COMPLEMENTAR"

            If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                Exit Function
            End If

            locSql = "USE " & locBancodeDAdosEmpresa
            locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0

            'amarrar o banco historico de competencia ao de movimento
            locSql = "USE " & locBancoDadosSefipAgrupadora

            locSql = "UPDATE SEFIPMovimento "
            ' Sets each movement row's competence link to the Pkid of a non-rectifying competence
            ' row with the same year, month and 13th flag. With no WHERE clause, every row is
            ' updated, and a row with no matching competence gets NULL.
            locSql = locSql & " SET    Fk_sefip_historico_competencia = (SELECT TOP 1"
            locSql = locSql & "                                           Sefip_historico_competencia.Pkid"
            locSql = locSql & "                                         FROM"
            locSql = locSql & "                                           (SELECT"
            locSql = locSql & "                                              *"
            locSql = locSql & "                                            FROM"
            locSql = locSql & "                                              Sefip_historico_competencia"
            locSql = locSql & "                                            WHERE  Nr_retificadora = 0) AS Sefip_historico_competencia"
            locSql = locSql & "                                         WHERE  Sefip_historico_competencia.Nr_ano_competencia = Year(Sefipmovimento.Dtcompetencia)"
            locSql = locSql & "                                            AND Sefip_historico_competencia.Nr_mes_competencia = Month(Sefipmovimento.Dtcompetencia)"
            locSql = locSql & "                                            AND Sefip_historico_competencia.Fl_competencia_13 = Sefipmovimento.Incompetencia13)"

            If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                Exit Function
            End If

            'Voltar para o banco de dados lógico
            locSql = "USE " & locBancodeDAdosEmpresa
            locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0


            'amarrar o banco historico de competencia ao de movimento
            locSql = "USE " & locBancoDadosSefipAgrupadora
            locSql = " UPDATE SEFIPMovimento "
            ' Fills the company-competence link on movement by matching year, month and 13th flag
            ' to a competence row, and the company code to a link row of that competence.
            locSql = locSql & " SET   Sefipmovimento.Fk_sefip_historico_competencia_empresa = Sefip_historico_competencia_empresa.Pkid"
            locSql = locSql & " FROM  Sefip_historico_competencia as Sefip_historico_competencia "
            locSql = locSql & "        INNER JOIN Sefip_historico_competencia_empresa as Sefip_historico_competencia_empresa "
            locSql = locSql & "          ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
            locSql = locSql & "          "
            locSql = locSql & " WHERE  Sefip_historico_competencia.Nr_ano_competencia = Year(Sefipmovimento.Dtcompetencia) "
            locSql = locSql & "    AND Sefip_historico_competencia.Nr_mes_competencia = month(Sefipmovimento.Dtcompetencia)  "
            locSql = locSql & "    AND Sefip_historico_competencia.Fl_competencia_13 =  Sefipmovimento.Incompetencia13 "
            locSql = locSql & "    AND Sefip_historico_competencia_empresa.Cd_empresa = Sefipmovimento.Cdempresa "

            If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                Exit Function
            End If

            locSql = "USE " & locBancodeDAdosEmpresa
            locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0

            'amarrar o banco historico de competencia empresa ao de historico
            locSql = "UPDATE  " & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico "
            ' The same competence link, applied to history. Every name is qualified with the
            ' grouping database because this statement goes through glbDataBaseODBC, which no USE
            ' here switches.
            locSql = locSql & " SET   " & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Fk_sefip_historico_competencia = (SELECT TOP 1"
            locSql = locSql & "                                           Sefip_historico_competencia.Pkid"
            locSql = locSql & "                                         FROM"
            locSql = locSql & "                                           (SELECT"
            locSql = locSql & "                                              *"
            locSql = locSql & "                                            FROM"
            locSql = locSql & "                                              " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia AS Sefip_historico_competencia "
            locSql = locSql & "                                            WHERE  Nr_retificadora = 0) AS Sefip_historico_competencia"
            locSql = locSql & "                                         WHERE  Sefip_historico_competencia.Nr_ano_competencia = Year(" & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Dtcompetencia)"
            locSql = locSql & "                                            AND Sefip_historico_competencia.Nr_mes_competencia = Month(" & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Dtcompetencia)"
            locSql = locSql & "                                            AND Sefip_historico_competencia.Fl_competencia_13 = " & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Incompetencia13)"
            locSql = locSql & "      "

            If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                Exit Function
            End If

            'amarrar o banco historico de competencia empresa ao de historico
            locSql = "UPDATE " & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico "
            ' The company-competence link for history rows, using the same join as for movement.
            locSql = locSql & " SET    " & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Fk_sefip_historico_competencia_empresa = Sefip_historico_competencia_empresa.Pkid"
            locSql = locSql & " FROM   " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia AS Sefip_historico_competencia "
            locSql = locSql & "        INNER JOIN  " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia_empresa AS Sefip_historico_competencia_empresa "
            locSql = locSql & "          ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
            locSql = locSql & "          "
            locSql = locSql & " WHERE  Sefip_historico_competencia.Nr_ano_competencia = Year(" & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Dtcompetencia)"
            locSql = locSql & "    AND Sefip_historico_competencia.Nr_mes_competencia = month(" & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Dtcompetencia)  "
            locSql = locSql & "    AND Sefip_historico_competencia.Fl_competencia_13 = " & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Incompetencia13"
            locSql = locSql & "    AND Sefip_historico_competencia_empresa.Cd_empresa = " & locBancoDadosSefipAgrupadora & ".dbo.sefiphistorico.Cdempresa "

            If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                Exit Function
            End If

            ' Each pass over the container starts with MoveFirst because the previous pass left
            ' the cursor at EOF.
            glfEmpresasSEFIP.MoveFirst()

            ' Second pass: in each company database, both tables get their primary key rebuilt on
            ' PKID, and CDLAYOUT becomes nullable. When funRemovePKTabela returns False, the
            ' function exits with the container released and nothing written to locFile here.
            Do While Not glfEmpresasSEFIP.EOF
                'Amarrar a PK de historico com a de movimento
                If Not funRemovePKTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPMovimento") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                If Not funRemovePKTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPHistorico") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                ' The key is recreated under a fixed name on PKID. The old one has to be dropped
                ' first because a table can hold only one primary key, and ADD CONSTRAINT would
                ' otherwise fail.
                locSql = "ALTER TABLE " & glfEmpresasSEFIP.FieldByName("nmbanco").AsString & ".dbo.SEFIPMovimento ADD " &
                    "CONSTRAINT PK_SEFIPMOVIMENTO PRIMARY KEY (PKID)"

                If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    Exit Function
                End If

                locSql = "ALTER TABLE " & glfEmpresasSEFIP.FieldByName("nmbanco").AsString & ".dbo.SEFIPHistorico ADD " &
                    "CONSTRAINT PK_SEFIPHISTORICO PRIMARY KEY (PKID)"

                If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    Exit Function
                End If

                ' CDLAYOUT becomes a nullable SMALLINT. The record type 30 rows inserted in the
                ' next pass list no Cdlayout, so the column must accept NULL for that insert to
                ' succeed.
                locSql = "ALTER TABLE " & glfEmpresasSEFIP.FieldByName("nmbanco").AsString & ".dbo.SEFIPMovimento alter COLUMN CDLAYOUT SMALLINT NULL"

                If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    Exit Function
                End If

                ' Does the same for history, so both tables keep matching layout columns until
                ' both are dropped in the last pass.
                locSql = "ALTER TABLE " & glfEmpresasSEFIP.FieldByName("nmbanco").AsString & ".dbo.SEFIPHistorico alter COLUMN CDLAYOUT SMALLINT NULL"

                If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    Exit Function
                End If

                glfEmpresasSEFIP.MoveNext()
            Loop

            glfEmpresasSEFIP.MoveFirst()

            ' Third pass, per company: adds one record type 30 movement row for each complementary
            ' payroll sheet in that company's Fichafinanceira. It then links the company to any
            ' competence it is not yet linked to.
            Do While Not glfEmpresasSEFIP.EOF
                'Copiar tabela historica para tabela central
                'Separar as fichas complementares da sefip movimento
                locSql = "USE " & locBancoDadosSefipAgrupadora
                locSql = locSql & " INSERT INTO SEFIPMovimento "
                locSql = locSql & "             (Cdmatricula,"   '1
                locSql = locSql & "              Sqcontrato,"
                locSql = locSql & "              Tpregistro,"
                locSql = locSql & "              Cdmodalidade,"
                locSql = locSql & "              Cdchave,"
                locSql = locSql & "              Cdregistro,"     '6
                locSql = locSql & "              Fk_sefip_historico_competencia,"
                locSql = locSql & "              Fk_sefip_historico_competencia_empresa, "
                locSql = locSql & "              dtcompetencia, "
                locSql = locSql & "              inCompetencia13, "
                locSql = locSql & "              cdempresa "
                locSql = locSql & " )"
                locSql = locSql & " SELECT"
                locSql = locSql & "   Folhascomplementares.Cdmatricula                            AS Cdmatricula,"
                locSql = locSql & "   Folhascomplementares.Sqcontrato                             AS Sqcontrato,"
                ' Record type 30 marks these rows. Cdchave and Cdregistro are filled with 30 and
                ' 360 spaces and the modality with 0, so only registration, contract, competence,
                ' 13th flag (always 0), company and the two links carry information.
                locSql = locSql & "   30                                                          AS Tpregistro,"
                locSql = locSql & "   0                                                           AS Cdmodalidade,"
                locSql = locSql & "   Space(30)                                                   AS Cdchave,"
                locSql = locSql & "   Space(360)                                                  AS Cdregistro,"
                locSql = locSql & "   Folhascomplementares.Fk_sefip_historico_competencia         AS Fk_sefip_historico_competencia,"
                locSql = locSql & "   Folhascomplementares.Fk_sefip_historico_competencia_empresa AS Fk_sefip_historico_competencia_empresa, "
                locSql = locSql & "   Folhascomplementares.dtCompetencia                          as dtCompetencia, "
                locSql = locSql & "   Folhascomplementares.inCompetencia13                        as inCompetencia13, "
                ' The company code is spliced in as a literal from the container, so every row
                ' inserted in one iteration belongs to the company the loop is on.
                locSql = locSql & "   " & glfEmpresasSEFIP.FieldByName("cdEmpresa").AsString & "       AS cdEmpresa "
                locSql = locSql & " FROM"
                locSql = locSql & "   (SELECT"
                locSql = locSql & "      Fichafinanceira.Cdmatricula      AS Cdmatricula,"
                locSql = locSql & "      Fichafinanceira.Sqcontrato       AS Sqcontrato,"
                locSql = locSql & "      Fichafinanceira.Dtcompetencia    AS Dtcompetencia,"
                locSql = locSql & "       0 as inCompetencia13,"
                locSql = locSql & "      Sefip_historico_competencia.Pkid AS Fk_sefip_historico_competencia,"
                ' When the company has no link row for the competence, the LEFT JOIN yields NULL
                ' and 0 is stored. The update over all movement rows after this pass then sets the
                ' real link, once the missing link row has been added.
                locSql = locSql & "      CASE"
                locSql = locSql & "        WHEN Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia IS NULL"
                locSql = locSql & "          THEN 0"
                locSql = locSql & "        ELSE Sefip_historico_competencia_empresa.PKID"
                locSql = locSql & "      END                              AS Fk_sefip_historico_competencia_empresa,"
                locSql = locSql & "      Sefipmovimento.Pkid              AS Fk_sefipmovimento,"
                locSql = locSql & "      Fichafinanceira.Tpcalculo        AS Tp_calculo,"
                locSql = locSql & "      CASE"
                ' Calculation type 2 is mapped to sequence 1; other types keep their
                ' Sqhabilitacao. Example: sheets (type 10, seq 3), (type 10, seq 3) and (type 2,
                ' seq 5) for one employee and month form two groups, (10, 3) and (2, 1). Each
                ' group inserts one row, so that employee gets two type 30 rows.
                locSql = locSql & "        WHEN Fichafinanceira.Tpcalculo = 2"
                locSql = locSql & "          THEN 1"
                locSql = locSql & "        ELSE Fichafinanceira.Sqhabilitacao"
                locSql = locSql & "      END                              AS Sq_habilitacao"
                locSql = locSql & "    FROM"
                locSql = locSql & "      (SELECT"
                locSql = locSql & "         *"
                locSql = locSql & "       FROM"
                ' Sheets are read from the looped company's database by qualified name. Every
                ' other table resolves in the grouping database selected by the USE prefix.
                locSql = locSql & "          " & glfEmpresasSEFIP.FieldByName("nmBanco").AsString & ".dbo.Fichafinanceira"
                ' Only sheets with a positive enabling sequence and calculation type 2 or 10 count
                ' as complementary.
                locSql = locSql & "       WHERE  Sqhabilitacao > 0"
                locSql = locSql & "          AND Tpcalculo IN (2, 10)"
                locSql = locSql & "      ) AS Fichafinanceira"
                locSql = locSql & "      INNER JOIN Sefip_historico_competencia AS Sefip_historico_competencia"
                ' The competence join uses year and month only, so each competence row of that
                ' month, whatever its 13th flag or layout, produces its own group and its own
                ' inserted row.
                locSql = locSql & "        ON Sefip_historico_competencia.Nr_ano_competencia = Year(Fichafinanceira.Dtcompetencia)"
                locSql = locSql & "           AND Sefip_historico_competencia.Nr_mes_competencia = Month(Fichafinanceira.Dtcompetencia)"
                ' This LEFT JOIN to existing type 30 rows, together with the IS NULL filter on
                ' Fk_sefipmovimento, skips employee and contract pairs that already have a
                ' complementary row for that competence. A rerun therefore does not add them
                ' again.
                locSql = locSql & "      LEFT JOIN (SELECT"
                locSql = locSql & "                   *"
                locSql = locSql & "                 FROM"
                locSql = locSql & "                   Sefipmovimento"
                locSql = locSql & "                 WHERE  Tpregistro = 30"
                locSql = locSql & "                 ) AS Sefipmovimento"
                locSql = locSql & "        ON Sefipmovimento.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
                locSql = locSql & "           AND Sefipmovimento.Cdmatricula = Fichafinanceira.Cdmatricula"
                locSql = locSql & "           AND Sefipmovimento.Sqcontrato = Fichafinanceira.Sqcontrato"
                locSql = locSql & "      LEFT JOIN (SELECT"
                locSql = locSql & "                   *"
                locSql = locSql & "                 FROM"
                locSql = locSql & "                   Sefip_historico_competencia_empresa"
                locSql = locSql & "                 WHERE  Cd_empresa = " & glfEmpresasSEFIP.FieldByName("cdEmpresa").AsString
                locSql = locSql & "                 ) AS Sefip_historico_competencia_empresa"
                locSql = locSql & "        ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
                locSql = locSql & "    GROUP  BY"
                locSql = locSql & "     Fichafinanceira.Cdmatricula,"
                locSql = locSql & "     Fichafinanceira.Sqcontrato,"
                locSql = locSql & "     Fichafinanceira.Dtcompetencia,"
                locSql = locSql & "     Sefip_historico_competencia.Pkid,"
                locSql = locSql & "     CASE"
                locSql = locSql & "       WHEN Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia IS NULL"
                locSql = locSql & "         THEN 0"
                locSql = locSql & "       ELSE Sefip_historico_competencia_empresa.PKID"
                locSql = locSql & "     END,"
                locSql = locSql & "     Sefipmovimento.Pkid,"
                locSql = locSql & "     Fichafinanceira.Tpcalculo,"
                locSql = locSql & "     CASE"
                locSql = locSql & "       WHEN Fichafinanceira.Tpcalculo = 2"
                locSql = locSql & "         THEN 1"
                locSql = locSql & "       ELSE Fichafinanceira.Sqhabilitacao"
                locSql = locSql & "     END"
                locSql = locSql & "   ) Folhascomplementares "
                locSql = locSql & " WHERE Folhascomplementares.Fk_sefipmovimento IS NULL"
                locSql = locSql & " ORDER  BY"
                locSql = locSql & "   Fk_sefip_historico_competencia,"
                locSql = locSql & "   Cdmatricula,"
                locSql = locSql & "   Sqcontrato,"
                locSql = locSql & "   Tp_calculo,"
                locSql = locSql & "   Sq_habilitacao "

                If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    Exit Function
                End If

                locSql = "USE " & locBancodeDAdosEmpresa
                locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0

                'amarrar as empresas com as competencias do grupo
                locSql = "USE " & locBancoDadosSefipAgrupadora
                ' Adds company-competence link rows only for pairs that do not exist yet, such as
                ' pairs introduced by the type 30 rows just inserted. The NOT EXISTS test keeps
                ' repeated iterations from duplicating links.
                locSql = locSql & " INSERT INTO SEFIP_HISTORICO_COMPETENCIA_EMPRESA ("
                locSql = locSql & "Fk_sefip_historico_competencia, cd_empresa, SQ_HABILITACAO_FOLHA_COMPLEMENTAR) "
                locSql = locSql & " SELECT"
                locSql = locSql & "   Sefip_historico_competencia.Pkid AS Fk_sefip_historico_competencia,"
                locSql = locSql & "   Tbcompetencias.Cdempresa         AS Cd_empresa, "
                locSql = locSql & "   0                                as SQ_HABILITACAO_FOLHA_COMPLEMENTAR "
                locSql = locSql & " FROM"
                locSql = locSql & "   (SELECT"
                locSql = locSql & "      Dtcompetencia,"
                locSql = locSql & "      Incompetencia13,"
                locSql = locSql & "      Cdempresa"
                locSql = locSql & "    FROM"
                locSql = locSql & "      dbo.Sefipmovimento "
                locSql = locSql & "    GROUP  BY"
                locSql = locSql & "      Dtcompetencia,"
                locSql = locSql & "      Incompetencia13,"
                locSql = locSql & "      Cdempresa"
                locSql = locSql & "   ) Tbcompetencias "
                locSql = locSql & "   INNER JOIN Sefip_historico_competencia as Sefip_historico_competencia "
                locSql = locSql & "     ON Sefip_historico_competencia.Nr_ano_competencia = Year(Tbcompetencias.Dtcompetencia) "
                locSql = locSql & "        AND Sefip_historico_competencia.Nr_mes_competencia = Month(Tbcompetencias.Dtcompetencia) "
                locSql = locSql & "        AND Sefip_historico_competencia.Fl_competencia_13 = Tbcompetencias.Incompetencia13 "
                locSql = locSql & "   WHERE NOT EXISTS (SELECT TOP 1 Sefip_historico_competencia_empresa.* FROM Sefip_historico_competencia_empresa AS Sefip_historico_competencia_empresa "
                locSql = locSql & "                     WHERE Sefip_historico_competencia_empresa.FK_Sefip_historico_competencia = Sefip_historico_competencia.PKID "
                locSql = locSql & "                     AND Sefip_historico_competencia_empresa.CD_EMPRESA = Tbcompetencias.CDEMPRESA) "
                locSql = locSql & " ORDER BY Fk_sefip_historico_competencia, Cd_empresa, SQ_HABILITACAO_FOLHA_COMPLEMENTAR"

                If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    Exit Function
                End If

                locSql = "USE " & locBancodeDAdosEmpresa
                locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0
                glfEmpresasSEFIP.MoveNext()
            Loop

            ' With all link rows now present, the company link is refreshed on every grouping
            ' movement row. This replaces the 0 stored on type 30 rows whose link did not exist
            ' when they were inserted.
            locSql = "UPDATE " & locBancoDadosSefipAgrupadora & ".dbo.Sefipmovimento "
            locSql = locSql & " SET   " & locBancoDadosSefipAgrupadora & ".dbo.Sefipmovimento.Fk_sefip_historico_competencia_empresa = Sefip_historico_competencia_empresa.Pkid"
            locSql = locSql & " FROM   " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia as Sefip_historico_competencia "
            locSql = locSql & "        INNER JOIN " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia_empresa as Sefip_historico_competencia_empresa "
            locSql = locSql & "          ON Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
            locSql = locSql & "          "
            locSql = locSql & " WHERE  Sefip_historico_competencia.Nr_ano_competencia = Year(" & locBancoDadosSefipAgrupadora & ".dbo.Sefipmovimento.Dtcompetencia) "
            locSql = locSql & "    AND Sefip_historico_competencia.Nr_mes_competencia = month(" & locBancoDadosSefipAgrupadora & ".dbo.Sefipmovimento.Dtcompetencia)  "
            locSql = locSql & "    AND Sefip_historico_competencia.Fl_competencia_13 =  " & locBancoDadosSefipAgrupadora & ".dbo.Sefipmovimento.Incompetencia13 "
            locSql = locSql & "    AND Sefip_historico_competencia_empresa.Cd_empresa =  " & locBancoDadosSefipAgrupadora & ".dbo.Sefipmovimento.Cdempresa "

            If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                Exit Function
            End If

            'AMARRAR A FICHA FINANCEIRA COM AS COMPETENCIAS!!!! (TABELA DE FICHAS COMPLEMENTARES)
            glfEmpresasSEFIP.MoveFirst()

            ' Fourth pass: for each type 30 movement row of the company, records the distinct
            ' calculation type and enabling sequence pairs of its sheets in
            ' SEFIP_HISTORICO_COMPETENCIA_FICHA_COMP. Only original competences (Nr_retificadora
            ' 0) are included.
            Do While Not glfEmpresasSEFIP.EOF
                locSql = ""
                locSql = locSql & " USE " & locBancoDadosSefipAgrupadora
                locSql = "INSERT INTO SEFIP_HISTORICO_COMPETENCIA_FICHA_COMP "
                locSql = locSql & " (FK_SEFIPMOVIMENTO, TP_CALCULO, SQ_HABILITACAO) "
                locSql = locSql & " SELECT"
                locSql = locSql & "   SEFIPMovimento.Pkid           AS FK_SEFIPMOVIMENTO,"
                locSql = locSql & "   Fichafinanceira.Tpcalculo     AS TP_CALCULO,"
                locSql = locSql & "   Fichafinanceira.Sqhabilitacao AS SQ_HABILITACAO"
                locSql = locSql & " FROM SEFIPMovimento AS SEFIPMovimento"
                locSql = locSql & "   INNER JOIN Sefip_historico_competencia AS Sefip_historico_competencia"
                ' Joining through the row's own company link, restricted to this company's code,
                ' keeps each company's sheets attached only to its own type 30 rows.
                locSql = locSql & "           ON Sefip_historico_competencia.Pkid = SEFIPMovimento.Fk_sefip_historico_competencia AND Sefip_historico_competencia.Nr_retificadora = 0"
                locSql = locSql & "   INNER JOIN Sefip_historico_competencia_empresa AS Sefip_historico_competencia_empresa"
                locSql = locSql & "           ON Sefip_historico_competencia_empresa.Pkid = SEFIPMovimento.Fk_sefip_historico_competencia_empresa AND Sefip_historico_competencia_empresa.Cd_empresa = " & glfEmpresasSEFIP.FieldByName("cdEmpresa").AsString  'precisa ser usado diretamente da folha empresa
                ' When the company is the grouping one, its Fichafinanceira is named without a
                ' database prefix; any other company's is qualified with its database name.
                If locBancoDadosSefipAgrupadora = glfEmpresasSEFIP.FieldByName("nmBanco").AsString Then
                    locSql = locSql & "   INNER JOIN Fichafinanceira AS Fichafinanceira"
                Else
                    locSql = locSql & "   INNER JOIN " & glfEmpresasSEFIP.FieldByName("nmBanco").AsString & ".dbo.Fichafinanceira AS Fichafinanceira"
                End If
                locSql = locSql & "           ON Year(Fichafinanceira.Dtcompetencia) = Sefip_historico_competencia.Nr_ano_competencia "
                locSql = locSql & "           AND Month(Fichafinanceira.Dtcompetencia) = Sefip_historico_competencia.Nr_mes_competencia "
                locSql = locSql & "           AND Fichafinanceira.Cdmatricula = SEFIPMovimento.Cdmatricula "
                locSql = locSql & "           AND Fichafinanceira.Sqcontrato = SEFIPMovimento.Sqcontrato "
                locSql = locSql & "           AND Fichafinanceira.Sqhabilitacao > 0"
                locSql = locSql & "           AND Fichafinanceira.Tpcalculo IN (2, 10)"
                locSql = locSql & " WHERE SEFIPMovimento.Tpregistro = 30"
                ' Grouping keeps one entry per movement row, calculation type and sequence, so
                ' repeated sheet lines add no duplicates. Unlike the movement insert, type 2 keeps
                ' its own sequence here.
                locSql = locSql & " GROUP  BY"
                locSql = locSql & "   SEFIPMovimento.Pkid,"
                locSql = locSql & "   Fichafinanceira.Tpcalculo,"
                locSql = locSql & "   Fichafinanceira.Sqhabilitacao  "
                locSql = locSql & " ORDER BY FK_SEFIPMOVIMENTO, TP_CALCULO, SQ_HABILITACAO"

                If Not supCreateRecordset(locSql, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                    FilePrintLine6(locFile, locSql)
                    FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                    glbRelatorioCancelado = True
                    Exit Function
                End If

                glfEmpresasSEFIP.MoveNext()
            Loop

            locSql = "USE " & locBancodeDAdosEmpresa
            locExiste = supCreateRecordset(locSql, 640, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.rsODBCDirect, glbPlataforma) <> 0

            ' Writes into each company-competence link the enabling sequence of a type 10
            ' complementary sheet. The sheet is found through the type 30 movement row carrying
            ' the same competence and link. Links with no type 10 sheet keep the 0 they were
            ' inserted with.
            locSql = "UPDATE " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia_empresa"
            locSql = locSql & " SET    " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia_empresa.Sq_habilitacao_folha_complementar = Sefip_historico_competencia_ficha_comp.Sq_habilitacao"
            locSql = locSql & " FROM   " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia_empresa as Sefip_historico_competencia_empresa"
            locSql = locSql & "        INNER JOIN " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia as Sefip_historico_competencia"
            locSql = locSql & "          ON Sefip_historico_competencia.Pkid = Sefip_historico_competencia_empresa.Fk_sefip_historico_competencia"
            locSql = locSql & "        INNER JOIN (SELECT"
            locSql = locSql & "                      *"
            locSql = locSql & "                    FROM"
            locSql = locSql & "                      " & locBancoDadosSefipAgrupadora & ".dbo.Sefipmovimento "
            locSql = locSql & "                    WHERE  Tpregistro = 30"
            locSql = locSql & "                    ) AS Sefipmovimento"
            locSql = locSql & "          ON Sefipmovimento.Fk_sefip_historico_competencia = Sefip_historico_competencia.Pkid"
            locSql = locSql & "             AND Sefipmovimento.Fk_sefip_historico_competencia_empresa = Sefip_historico_competencia_empresa.Pkid"
            locSql = locSql & "        INNER JOIN (SELECT"
            locSql = locSql & "                      *"
            locSql = locSql & "                    FROM"
            locSql = locSql & "                      " & locBancoDadosSefipAgrupadora & ".dbo.Sefip_historico_competencia_ficha_comp"
            locSql = locSql & "                    WHERE  Tp_calculo = 10"
            locSql = locSql & "                    ) AS Sefip_historico_competencia_ficha_comp"
            locSql = locSql & "          ON Sefip_historico_competencia_ficha_comp.Fk_sefipmovimento = Sefipmovimento.Pkid   "   'aqui busca a competencia que foi calculada


            If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                FilePrintLine6(locFile, locSql)
                FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                glbRelatorioCancelado = True
                Exit Function
            End If

            'Apagar os campos de CDLayout, CDEmpresa e inCompetencia13, dtCOmpetencia das tabelas de sefipmovimento e das Sefiphistorico
            glfEmpresasSEFIP.MoveFirst()

            ' Last pass: with the links in place, the columns they stand in for are dropped from
            ' both tables in each company database. A False result from funRemoveCampoTabela ends
            ' the run with the container released.
            Do While Not glfEmpresasSEFIP.EOF
                If Not funRemoveCampoTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPMovimento", "cdlayout") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                If Not funRemoveCampoTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPHistorico", "cdlayout") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                If Not funRemoveCampoTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPMovimento", "cdEmpresa") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                If Not funRemoveCampoTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPHistorico", "cdEmpresa") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                If Not funRemoveCampoTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPMovimento", "inCompetencia13") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                If Not funRemoveCampoTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPHistorico", "inCompetencia13") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                If Not funRemoveCampoTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPMovimento", "dtCompetencia") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                If Not funRemoveCampoTabela(glfEmpresasSEFIP.FieldByName("nmbanco").AsString, "SEFIPHistorico", "dtCompetencia") Then
                    glfEmpresasSEFIP = Nothing
                    Exit Function
                End If

                'Limpar as tabelas se a empresa for não-agrupadora
                If Not glfEmpresasSEFIP.FieldByName("idAgrupadora").AsInteger Then
                    ' Not acts bitwise on the Integer: Not 0 is -1 (true) and Not -1 is 0 (false).
                    ' So a company's tables are truncated for any idAgrupadora other than -1 and
                    ' kept only for the grouping company. TRUNCATE empties them completely.
                    locSql = "TRUNCATE TABLE " & glfEmpresasSEFIP.FieldByName("nmBanco").AsString & ".dbo.SEFIPMovimento"

                    If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                        FilePrintLine6(locFile, locSql)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                        glbRelatorioCancelado = True
                        Exit Function
                    End If

                    locSql = "TRUNCATE TABLE " & glfEmpresasSEFIP.FieldByName("nmBanco").AsString & ".dbo.SEFIPHistorico"

                    If Not supCreateRecordset(locSql, 0, Nothing, glbDataBaseODBC, TipoRecordset.rsODBCDirect, glbPlataforma) Then
                        FilePrintLine6(locFile, locSql)
                        FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString) 'Code of most recent VBError
                        glbRelatorioCancelado = True
                        Exit Function
                    End If
                End If
                glfEmpresasSEFIP.MoveNext()
            Loop
            ' Reached only when no step has failed.
            funOrganizaRegistrosSEFIPEmpresas = True
        End If
        ' The container is released both after success and when the initial company query fails.
        glfEmpresasSEFIP = Nothing
    End Function

End Module
