' Creates and removes the company database's AV_ tables by building DDL text in the shared glbSQL
' variable and running it through supCreateRecordset, against either glbDataBaseEmpresa or its
' ODBC counterpart depending on glbPlataforma. CriaTabelasAV is the entry point for creation: it
' calls each matching Cria_ routine only when AuditaBaseDados returns False for that table, and
' then calls InsereRelatorios. Each Cria_ routine first issues CREATE TABLE and then declares a
' primary key, using ALTER TABLE when glbPlataforma is 3 and CREATE INDEX ... WITH PRIMARY
' otherwise. DropaTabelasAV removes nine of the tables one at a time. Because glbSQL is
' overwritten before every statement, each string has to be executed before the next one is built.
Imports SULibrary

Partial Public Module modVersaoTempAposUnificacao

    ''' <summary>
    ''' Issues one DROP TABLE per table, with dbFailOnError as the option value. The return value of
    ''' each drop only decides whether TableDefs is refreshed. The next statement is built
    ''' regardless of that result.
    ''' </summary>
    Public Sub DropaTabelasAV()

        glbSQL = "DROP TABLE AV_Parametro"
        ' (Not ok) = False holds only when supCreateRecordset returns True. A False result gives
        ' Not False = True, and True = False is False, so the refresh is skipped. On platform 1
        ' the refresh brings the DAO TableDefs collection in line with the dropped table.
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

        glbSQL = "DROP TABLE AV_SituacaoContrato"
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

        glbSQL = "DROP TABLE AV_Avaliacao"
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

        glbSQL = "DROP TABLE AV_Fator"
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

        glbSQL = "DROP TABLE AV_Questao"
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

        glbSQL = "DROP TABLE AV_Alternativa"
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

        glbSQL = "DROP TABLE AV_Funcionario"
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

        glbSQL = "DROP TABLE AV_Resposta"
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

        glbSQL = "DROP TABLE AV_FatorCargo"
        If (Not supCreateRecordset(glbSQL, dbFailOnError, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh
        End If

    End Sub

    ''' <summary>
    ''' Can be called repeatedly, because a table that AuditaBaseDados reports as present is left
    ''' untouched and only missing tables get created. Each check passes the group code "GP" and the
    ''' table name.
    ''' </summary>
    Public Sub CriaTabelasAV()
        If Not AuditaBaseDados("GP", "AV_Parametro") Then Cria_AV_Parametro()
        If Not AuditaBaseDados("GP", "AV_SituacaoContrato") Then Cria_AV_SituacaoContrato()
        If Not AuditaBaseDados("GP", "AV_Avaliacao") Then Cria_AV_Avaliacao()
        If Not AuditaBaseDados("GP", "AV_Fator") Then Cria_AV_Fator()
        If Not AuditaBaseDados("GP", "AV_Questao") Then Cria_AV_Questao()
        If Not AuditaBaseDados("GP", "AV_Alternativa") Then Cria_AV_Alternativa()
        If Not AuditaBaseDados("GP", "AV_Funcionario") Then Cria_AV_Funcionario()
        If Not AuditaBaseDados("GP", "AV_Resposta") Then Cria_AV_Resposta()
        If Not AuditaBaseDados("GP", "AV_FatorCargo") Then Cria_AV_FatorCargo()
        'Permite null como true para se permitir tanto null quanto " "
        If Not AuditaBaseDados("GP", "AV_SituacaoAvaliacao", " ", " ") Then Cria_AV_SituacaoAvaliacao()

        ' Runs after all the table checks, whether or not any table was created.
        InsereRelatorios()

    End Sub

    ''' <summary>
    ''' Holds two triples of document type, number and sequence. Unlike the other Cria_ routines
    ''' here, it declares no primary key, so the database does not reject duplicate rows.
    ''' </summary>
    Public Sub Cria_AV_Parametro()
        glbSQL = "CREATE TABLE AV_Parametro ("
        glbSQL &= "cdTipoDocumentoReduzido1 INTEGER,"
        glbSQL &= "nrDocumento1 INTEGER,"
        glbSQL &= "nrSequencia1 INTEGER,"
        glbSQL &= "cdTipoDocumentoReduzido2 INTEGER,"
        glbSQL &= "nrDocumento2 INTEGER,"
        glbSQL &= "nrSequencia2 INTEGER"
        glbSQL &= ")"
        ' The option value here is 0, not the dbFailOnError used by the drops. The same return
        ' test controls the TableDefs refresh on platform 1.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
        End If

    End Sub

    ''' <summary>
    ''' Holds settings keyed by cdSituacaoContrato, including a cdAvaliacao column that has the same
    ''' name as AV_Avaliacao's key. Here that column is declared INTEGER, while AV_Avaliacao
    ''' declares it LONG.
    ''' </summary>
    Public Sub Cria_AV_SituacaoContrato()

        glbSQL = "CREATE TABLE AV_SituacaoContrato ("
        glbSQL &= "cdSituacaoContrato INTEGER,"
        glbSQL &= "nrDiasCiclo INTEGER,"
        glbSQL &= "nrCiclos INTEGER,"
        ' These flag columns are one-character TEXT, while AV_Avaliacao stores its in* flags as
        ' INTEGER. Code that reads both tables has to handle the two flag types differently.
        glbSQL &= "inSomaFaltas TEXT (1),"
        glbSQL &= "inEstagioProbatorio TEXT (1),"
        glbSQL &= "inAvalia TEXT (1),"
        glbSQL &= "nrDiasFaltasAnula INTEGER,"
        glbSQL &= "nrNotaMinima DOUBLE,"
        glbSQL &= "cdAvaliacao INTEGER,"
        glbSQL &= "nrDiasEPfinal INTEGER"
        glbSQL &= ")"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' The key is added only after CREATE TABLE, because both branches refer to the new table.
        ' Platform 3 uses ALTER TABLE ... ADD PRIMARY KEY, and every other platform value uses the
        ' Access-style CREATE INDEX ... WITH PRIMARY.
        If glbPlataforma = 3 Then
            glbSQL = "ALTER TABLE AV_SituacaoContrato ADD PRIMARY KEY (cdSituacaoContrato)"
            ' This call passes 512 as its option value instead of 0. Nothing is done with its
            ' result in either case, so the routine ends the same way whether or not the key was
            ' added.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            End If
        Else
            ' Every Cria_ routine here names its index PK_ followed by the table name.
            glbSQL = "CREATE INDEX PK_AV_SituacaoContrato ON AV_SituacaoContrato"
            glbSQL &= "(cdSituacaoContrato) WITH PRIMARY"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Master row of an evaluation, keyed by cdAvaliacao alone. nrDivisorPontos is DOUBLE, while
    ''' the count and maximum-score columns are INTEGER or LONG.
    ''' </summary>
    Public Sub Cria_AV_Avaliacao()

        glbSQL = "CREATE TABLE AV_Avaliacao ("
        glbSQL &= "cdAvaliacao LONG,"
        glbSQL &= "dsAvaliacao TEXT (100),"
        glbSQL &= "idTpAvaliacao LONG,"
        glbSQL &= "dtInicioValidade DATE,"
        glbSQL &= "dtFimValidade DATE,"
        glbSQL &= "nrTotalQuestoes INTEGER,"
        glbSQL &= "nrNotaMaxima LONG,"
        glbSQL &= "dtPublicacao DATE,"
        glbSQL &= "inTemasEmSequencia INTEGER,"
        glbSQL &= "inScore INTEGER,"
        glbSQL &= "inAnonima INTEGER,"
        glbSQL &= "inAgendaObrigatoria INTEGER,"
        glbSQL &= "inSemCorrecao INTEGER,"
        glbSQL &= "inSemPessoa INTEGER,"
        glbSQL &= "inUsaTemas INTEGER,"
        glbSQL &= "inObservacao INTEGER,"
        glbSQL &= "cdTipoDocumentoReduzido INTEGER,"
        glbSQL &= "nrDocumento INTEGER,"
        glbSQL &= "nrSequencia INTEGER,"
        glbSQL &= "nrDivisorPontos DOUBLE"
        glbSQL &= ")"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        ' Same platform split as AV_SituacaoContrato, with the key on the single column
        ' cdAvaliacao.
        If glbPlataforma = 3 Then
            glbSQL = "ALTER TABLE AV_Avaliacao ADD PRIMARY KEY (cdAvaliacao)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            End If
        Else
            glbSQL = "CREATE INDEX PK_AV_Avaliacao ON AV_Avaliacao"
            glbSQL &= "(cdAvaliacao) WITH PRIMARY"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Weight table keyed by cargo, function, evaluation and factor. It is declared Private, so it
    ''' can be called only from inside the module.
    ''' </summary>
    Private Sub Cria_AV_FatorCargo()

        glbSQL = "CREATE TABLE AV_FatorCargo ("
        glbSQL &= "cdCargo LONG,"
        glbSQL &= "cdFuncao TEXT (6),"
        glbSQL &= "cdAvaliacao LONG,"
        glbSQL &= "cdFator LONG,"
        glbSQL &= "nrPesoFator DOUBLE"
        glbSQL &= ")"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 3 Then
            ' The four-column key allows one nrPesoFator per combination. For example, cargo 10,
            ' function "A1", evaluation 5 and factor 2 may appear only once, while the same factor
            ' under function "A2" is a separate row.
            glbSQL = "ALTER TABLE AV_FatorCargo ADD PRIMARY KEY (cdCargo,cdFuncao,cdAvaliacao,cdFator)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            End If
        Else
            glbSQL = "CREATE INDEX PK_AV_FatorCargo ON AV_FatorCargo"
            glbSQL &= "(cdCargo,cdFuncao,cdAvaliacao,cdFator) WITH PRIMARY"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' One row per evaluation of an employee contract. Its cdSituacaoContrato and
    ''' cdSituacaoAvaliacao columns match the key names of the situation tables.
    ''' </summary>
    Private Sub Cria_AV_Funcionario()

        glbSQL = "CREATE TABLE AV_Funcionario ("
        glbSQL &= "cdMatricula DOUBLE,"
        glbSQL &= "sqContrato INTEGER,"
        glbSQL &= "dtAvaliacao DATE,"
        glbSQL &= "inRevisao INTEGER,"
        glbSQL &= "cdAvaliacao LONG,"
        glbSQL &= "nrPontos DOUBLE,"
        glbSQL &= "nrNotaFinal DOUBLE,"
        glbSQL &= "dtEmissao DATE,"
        glbSQL &= "dtRealizacao DATE,"
        glbSQL &= "dtDevolucao DATE,"
        glbSQL &= "dtDigitacao DATE,"
        glbSQL &= "dsObsAvaliador MEMO,"
        glbSQL &= "dsObsAvaliado MEMO,"
        glbSQL &= "inTreinamento INTEGER,"
        glbSQL &= "nrFaltas INTEGER,"
        glbSQL &= "cdSituacaoContrato INTEGER,"
        glbSQL &= "dtAviso DATE,"
        glbSQL &= "dtAvaliacaoSYS DATE,"
        glbSQL &= "cdSituacaoAvaliacao INTEGER"
        glbSQL &= ")"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 3 Then
            ' inRevisao is part of the key. So the same cdMatricula, sqContrato and dtAvaliacao
            ' may hold several rows that differ only by revision, for example revision 0 and
            ' revision 1.
            glbSQL = "ALTER TABLE AV_Funcionario ADD PRIMARY KEY (cdMatricula,sqContrato,dtAvaliacao,inRevisao)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            End If
        Else
            glbSQL = "CREATE INDEX PK_AV_Funcionario ON AV_Funcionario"
            glbSQL &= "(cdMatricula,sqContrato,dtAvaliacao,inRevisao) WITH PRIMARY"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub

    ''' <summary>
    ''' The first four columns repeat the AV_Funcionario key, so each answer row can be matched to
    ''' the evaluation row it belongs to. The copied weight columns are stored alongside each
    ''' answer.
    ''' </summary>
    Private Sub Cria_AV_Resposta()

        glbSQL = "CREATE TABLE AV_Resposta ("
        glbSQL &= "cdMatricula DOUBLE,"
        glbSQL &= "sqContrato INTEGER,"
        glbSQL &= "dtAvaliacao DATE,"
        glbSQL &= "inRevisao INTEGER,"
        glbSQL &= "cdAvaliacao LONG,"
        glbSQL &= "cdFator LONG,"
        glbSQL &= "cdQuestao LONG,"
        glbSQL &= "cdAlternativa LONG,"
        glbSQL &= "dsResposta TEXT (10),"
        glbSQL &= "nrPesoFator DOUBLE,"
        glbSQL &= "nrPesoQuestao DOUBLE,"
        glbSQL &= "nrPesoAlternativa DOUBLE"
        glbSQL &= ")"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 3 Then
            ' The eight-column key includes cdAlternativa. This allows one row per alternative
            ' under the same question, so a question with three alternatives marked produces three
            ' rows that differ only in that column.
            glbSQL = "ALTER TABLE AV_Resposta ADD PRIMARY KEY (cdMatricula,sqContrato,dtAvaliacao,inRevisao,cdAvaliacao,cdFator,cdQuestao,cdAlternativa)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            End If
        Else
            glbSQL = "CREATE INDEX PK_AV_Resposta ON AV_Resposta"
            glbSQL &= "(cdMatricula,sqContrato,dtAvaliacao,inRevisao,cdAvaliacao,cdFator,cdQuestao,cdAlternativa) WITH PRIMARY"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Factors are keyed within an evaluation. Because the key is (cdAvaliacao, cdFator), factor
    ''' numbers can restart per evaluation: factor 1 of evaluation 3 and factor 1 of evaluation 4
    ''' coexist.
    ''' </summary>
    Public Sub Cria_AV_Fator()

        glbSQL = "CREATE TABLE AV_Fator ("
        glbSQL &= "cdAvaliacao LONG,"
        glbSQL &= "cdFator LONG,"
        glbSQL &= "dsFator MEMO,"
        glbSQL &= "nrSequencia LONG,"
        glbSQL &= "nrPeso DOUBLE"
        glbSQL &= ")"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 3 Then
            ' On platform 3 the composite key is added with ALTER TABLE. Elsewhere the same two
            ' columns form the PK_AV_Fator primary index.
            glbSQL = "ALTER TABLE AV_Fator ADD PRIMARY KEY (cdAvaliacao,cdFator)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            End If
        Else
            glbSQL = "CREATE INDEX PK_AV_Fator ON AV_Fator"
            glbSQL &= "(cdAvaliacao,cdFator) WITH PRIMARY"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Questions sit under an evaluation and a factor, keyed by cdAvaliacao, cdFator and cdQuestao.
    ''' nrSequencia is a separate column from the key, so ordering by it need not follow cdQuestao.
    ''' </summary>
    Public Sub Cria_AV_Questao()

        glbSQL = "CREATE TABLE AV_Questao ("
        glbSQL &= "cdAvaliacao LONG,"
        glbSQL &= "cdFator LONG,"
        glbSQL &= "cdQuestao LONG,"
        glbSQL &= "dsQuestao MEMO,"
        glbSQL &= "nrTotalAlternativas INTEGER,"
        glbSQL &= "nrQtAlternativasOk INTEGER,"
        glbSQL &= "nrMaxAltAssinaladas INTEGER,"
        glbSQL &= "nrTpQuestao INTEGER,"
        glbSQL &= "dsObsCaption TEXT (255),"
        glbSQL &= "nrGabarito LONG,"
        glbSQL &= "nrPeso DOUBLE,"
        glbSQL &= "nrSequencia LONG,"
        glbSQL &= "InObsObrigatoria INTEGER,"
        glbSQL &= "inAcertoParcial INTEGER,"
        glbSQL &= "inCemPercetObrig INTEGER"
        glbSQL &= ")"
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
            If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
        End If

        If glbPlataforma = 3 Then
            ' Same platform split as the other tables. On any platform value other than 3, the
            ' index PK_AV_Questao becomes the primary key instead.
            glbSQL = "ALTER TABLE AV_Questao ADD PRIMARY KEY (cdAvaliacao,cdFator,cdQuestao)"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) Then

            End If
        Else
            glbSQL = "CREATE INDEX PK_AV_Questao ON AV_Questao"
            glbSQL &= "(cdAvaliacao,cdFator,cdQuestao) WITH PRIMARY"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma)) = False Then
                If glbPlataforma = 1 Then glbDataBaseEmpresa.TableDefs.Refresh()
            End If
        End If

    End Sub

End Module
