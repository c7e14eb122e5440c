' Creates and seeds the VerbasHomologanet lookup table in the company database, then adds the
' nrPercentual column to it and the operacaoVerba column to DeParaVerbasHomologanet. The one
' routine first asks AuditaBaseDados_AuditaDB whether the table exists. It creates the table with
' a clustered primary key on the code column. It then inserts a fixed list of 69 codes only when a
' one-row probe finds the table empty. Every statement is built in the shared glbSQL string and
' run through supCreateRecordset against glbDataBaseEmpresa. The steps run in a fixed order, so
' each one can rely on the table, and later the column, left by the step before it.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Each structural change is guarded by an AuditaBaseDados_AuditaDB check, and the seed is
    ''' guarded by an emptiness probe. So when those checks report the objects present, running the
    ''' routine again adds no rows and no columns. The result of supCreateRecordset is never used to
    ''' stop the flow. Each empty If...Then lets execution go on to the next statement, whatever the
    ''' call returned.
    ''' </summary>
    Private Sub VI_AtualizaVerbasHomologanet()

        ' Filled by the TOP 1 probe below and read only for EOF. It is closed after the seeding
        ' decision, inside the branch where the probe succeeded.
        Dim objVerbasHomologanet As DAORecordset

        ' Blank column arguments make this check about the table as a whole, unlike the
        ' nrPercentual and OperacaoVerba checks further down that name a column. A False result
        ' leads to creation. A database that already has the table skips this block and keeps its
        ' existing column types.
        If Not AuditaBaseDados_AuditaDB("GP", "VerbasHomologanet", " ", " ", 0) Then
            ' Each statement starts with = rather than &=, which clears whatever SQL glbSQL held
            ' from an earlier step. Appending to a stale value would send two statements joined
            ' together. CdVerbaHomologanet allows six characters, which fits the longest seeded
            ' codes such as '112.1' at five.
            glbSQL = "CREATE TABLE VerbasHomologanet  ("
            glbSQL &= "CdVerbaHomologanet  VARCHAR(6) not null,"
            glbSQL &= "DscVerbaHomologanet  VARCHAR(150),"
            glbSQL &= "InVerbaProvento   SMALLINT,"
            glbSQL &= "inOperacao VARCHAR(1),"
            ' The closing parenthesis ends the column list. TpLancamento is two characters wide,
            ' matching the 'VM' value that every seeded row uses. No column other than the code is
            ' declared not null.
            glbSQL &= "TpLancamento VARCHAR(2))"
            ' The outcome is not checked. The empty Then block means the key statement runs next
            ' even if this CREATE did not succeed.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
            End If

            ' The key is added in a second statement once the table exists. WITH NOCHECK skips
            ' validating existing rows, which costs nothing here because the table was just
            ' created and holds none. After this, the database rejects a second row with the same
            ' code.
            glbSQL = "ALTER TABLE VerbasHomologanet WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_VerbasHomologanet PRIMARY KEY CLUSTERED"
            glbSQL &= "(CdVerbaHomologanet)"
            ' Also ignored on failure. Without this key, duplicate codes could be inserted, so the
            ' seed's distinct codes are the only thing keeping codes unique on such a database.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
            End If
        End If

        ' TOP 1 limits the probe to at most one row, because the only question is whether the
        ' table has any rows at all. The probe runs on every call, whether or not the table was
        ' just created.
        glbSQL = "SELECT TOP 1 DscVerbaHomologanet FROM VerbasHomologanet"
        ' When supCreateRecordset returns True, Not gives False, which VB treats as equal to 0, so
        ' this branch is taken when the probe succeeds. Unlike the write calls, this read passes
        ' objVerbasHomologanet to receive the rows, and it uses a different TipoRecordset value.
        ' Everything after it, including the Close and both column changes, runs only inside this
        ' branch.
        If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_BLOQ, glbPlataforma, objVerbasHomologanet)) = 0 Then
            ' Seeding happens only when the probe reached EOF, that is, when the table has no
            ' rows. A single existing row, whatever its code, skips every insert below. So the
            ' list is never merged into a table that already has content, and a rerun adds
            ' nothing.
            If objVerbasHomologanet.EOF Then

                ' The column list names five columns and leaves out nrPercentual. On a fresh
                ' database that column does not exist yet, because it is added only after the
                ' seed. The backfill further down then gives these rows 0.
                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' The values follow the column order: code, description, InVerbaProvento,
                ' inOperacao, TpLancamento. The descriptions are single-quoted SQL literals, so an
                ' apostrophe added to one must be doubled, or the statement will not parse.
                glbSQL &= " values ('50','Saldo de /dias Salário (líquido de /faltas e DSR).',-1,'+','VM')"
                ' Each insert runs on its own with its result ignored, so one that fails does not
                ' stop those after it from running.
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' Codes 50 through 99 form one contiguous run, and each of them carries
                ' InVerbaProvento -1, the number VB uses for True.
                glbSQL &= " values ('51','Comissão',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('52','Gratificação',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('53','Adicional de Insalubridade',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('54','Adicional de Periculosidade',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('55','Adicional Noturno',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('56','Horas Extras',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('57','Gorjetas',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('58','Descanso Semanal Remunerado(DSR)',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('59','Reflexo do DSR sobre Salário Variável',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' Characters such as §, º, / and parentheses need no escaping inside a
                ' single-quoted literal. Only the quote character itself does.
                glbSQL &= " values ('60','Multa Art. 477, § 8º/CLT',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('61','Multa Art. 479/CLT',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('62','Salário Família',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('63','Décimo Terceiro Salário Proporcional',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('64','Décimo Terceiro Salário Exercícios Anteriores',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('65','Férias Proporcionais',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('66','Férias Vencidas',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('67','Férias Vencidas (Refl./Dobra)',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('68','Terço Constitucional de Férias',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' Code 69 has the same description as code 103. Only the code is the primary key,
                ' so both rows can exist side by side; they differ in InVerbaProvento, -1 here and
                ' 0 there.
                glbSQL &= " values ('69','Aviso Prévio Indenizado',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('70','Décimo Terceiro Salário (Aviso-Prévio Indenizado)',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('71','Férias(Aviso-Prévio Indenizado)',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('72','Percentagem',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('73','Prêmios',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('74','Viagens',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('75','Sobreaviso',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('76','Prontidão',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('77','Adicional por Tempo de Serviço',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('78','Adicional por Transferência de Localidade de Trabalho',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('79','Salário Família Excedente ao Valor Legal',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('80','Abono/Gratificação de Férias Excedente 20 Dias Salário',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' The % sign is taken literally here, because it sits in a VALUES list and not in
                ' a LIKE pattern.
                glbSQL &= " values ('81','Valor Global Diárias para Viagem - Excedente 50% Salário',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('82','Ajuda de Custo Art. 470/CLT',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('83','Etapas Marítimos',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('84','Licença Prêmio Indenizada',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('85','Quebra de Caixa',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('86','Participação nos Lucros ou Resultados',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('87','Indenização a Título de Incentivo à Demissão',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('88','Bolsa Aprendizagem',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('89','Abonos Desvinculados do Salário',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('90','Ganhos Eventuais Desvinculados do Salário',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('91','Reembolso Creche',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('92','Reembolso Babá',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('93','Gratificação Semestral',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('94','Salário do Mês Anterior à Rescisão',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('95','Outras Verbas',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('96','Indenização Art. 9º, Lei n.º 7.238/84',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('97','Indenização Férias Escolares',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('98','Multa do Art. 476-A, § 5º, da CLT',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' Code 99 closes the run of rows that carry -1. From the next code onward, the
                ' flag value changes.
                glbSQL &= " values ('99','Ajuste do saldo devedor',-1,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' From here to the end of the list, InVerbaProvento is 0, VB's False, for codes
                ' 100 through 116. inOperacao stays '+' and TpLancamento stays 'VM', as in every
                ' row above.
                glbSQL &= " values ('100','Pensão Alimentícia',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('101','Adiantamento Salarial',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('102','Adiantamento de 13º Salário',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' This is the duplicate description of code 69, stored under a separate key with
                ' flag 0. Lookups by description would find two rows, while lookups by code find
                ' one.
                glbSQL &= " values ('103','Aviso Prévio Indenizado',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('104','Indenização Art. 480 CLT',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('105','Empréstimo em Consignação',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('106','Vale Transporte',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('107','Reembolso do Vale Transporte',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('108','Vale Alimentação',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('109','Reembolso do Vale Alimentação',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('110','Contribuição para o FAPI',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('111','Contribuição Sindical Laboral',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' '112.1' and '112.2' are two distinct text keys, not numbers. The dotted suffix
                ' is why these codes are stored as strings in the VARCHAR(6) column.
                glbSQL &= " values ('112.1','Previdência Social',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('112.2','Previdência Social - 13º Salário',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' The clustered key orders rows by code as text, whatever the insert order. So
                ' '100' sorts before '50', and '113' falls between '112.2' and '114.1'.
                glbSQL &= " values ('113','Contribuição Previdência Complementar',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' Like 112, code 114 appears only as the dotted pair '114.1' and '114.2'. There is
                ' no plain '114' row.
                glbSQL &= " values ('114.1','IRRF',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('114.2','IRRF sobre 13º Salário',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                glbSQL &= " values ('115','Outros Descontos',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

                glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
                ' This is the last of the 69 seeded rows. At 60 characters its description is the
                ' longest in the list, well within the 150 that DscVerbaHomologanet allows.
                glbSQL &= " values ('116','Desconto de Valor Líquido de TRCT Quitado - Decisão Judicial',0,'+','VM')"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If

            End If
            ' The recordset is closed after the EOF test, whether or not rows were inserted. It
            ' sits inside the success branch because that is where the probe's result was
            ' confirmed.
            objVerbasHomologanet.Close()

            ' This check names the column, unlike the table check above. The column is added after
            ' the seed, which is why none of the inserts mention it.
            If Not AuditaBaseDados_AuditaDB("GP", "VerbasHomologanet", "nrPercentual", "", 0) Then
                ' FLOAT holds fractional values. The column is added without a default, so every
                ' row already in the table gets NULL until the update below runs.
                glbSQL = " ALTER TABLE VerbasHomologanet ADD COLUMN nrPercentual FLOAT"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If
            End If

            ' Runs on every call, not only after the column is added. It turns each NULL into 0,
            ' covering the freshly seeded rows and any row that reached this point without a
            ' value. A row that already holds a percentage such as 12.5 is left as it is.
            glbSQL = "UPDATE VerbasHomologanet SET nrPercentual = 0 WHERE nrPercentual IS NULL"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
            End If

            ' This alters a different table, yet it sits inside the branch that depends on the
            ' VerbasHomologanet probe succeeding. The column is added only when the check returns
            ' False.
            If Not AuditaBaseDados_AuditaDB("GP", "DeParaVerbasHomologanet", "OperacaoVerba", "", 0) Then
                ' VARCHAR(1) holds a single character, the same width as inOperacao in
                ' VerbasHomologanet, whose seeded value is '+' in every row.
                glbSQL = "ALTER TABLE DeParaVerbasHomologanet ADD operacaoVerba VARCHAR(1) "

                ' The result is ignored, as with every other statement here, and execution then
                ' reaches the end of the routine.
                If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SUS_LOC_CLI, glbPlataforma) Then
                End If
            End If
        End If
    End Sub


End Module
