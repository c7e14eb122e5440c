' Creates and seeds the VerbasHomologanet table of pay item codes, then applies later column and
' data changes to it and to DeParaVerbasHomologanet, as one private step of the
' DatabaseSchemaUpgrades2 module. Every statement is built in the shared glbSQL string and sent
' through supCreateRecordset with the company database settings, so each step overwrites the text
' of the one before. Each stage has its own AuditaBaseDados or AuditaBaseDados_AuditaDB check, and
' a repeated call skips any stage whose check result says not to run it. The stages run in a fixed
' order: table, primary key, seed rows, nrPercentual column, operacaoVerba column, then the
' description update. A failed seed insert jumps to the err_ label at the end, which skips every
' later stage.
Imports SULibrary

Partial Module DatabaseSchemaUpgrades2
    ''' <summary>
    ''' Takes no arguments and returns nothing. Its only inputs are the glb connection settings, and
    ''' its only outputs are the database changes and the last statement left in glbSQL. Because it
    ''' is Private inside a Partial Module, any file of DatabaseSchemaUpgrades2 can call it. The
    ''' caller gets no sign that a stage failed, because err_ just ends the Sub.
    ''' </summary>
    Private Sub VI_AtualizaVerbasHomologanet()

        ' The create-and-seed stage runs only when this check returns False. Unlike the column
        ' checks further down, this call passes a blank column argument. A True result goes
        ' straight to the nrPercentual stage without touching any row.
        If Not AuditaBaseDados("GP", "VerbasHomologanet", " ", " ", 0) Then

            ' The CREATE is built one column per fragment. Every fragment ends with a comma except
            ' the last, which closes the parenthesis, so adding a column also means adding a comma
            ' to the fragment before it. nrPercentual is not declared here; its own stage below
            ' adds it.
            glbSQL = "CREATE TABLE VerbasHomologanet  ("
            ' CdVerbaHomologanet is the only NOT NULL column and becomes the primary key below.
            ' Every seed insert supplies it as a quoted string.
            glbSQL = glbSQL & "CdVerbaHomologanet  VARCHAR(6) not null,"
            glbSQL = glbSQL & "DscVerbaHomologanet  VARCHAR(150),"
            ' In the seed rows this column holds -1 for codes '50' through '99' and 0 for '100'
            ' through '116'. In VB, CInt(True) is -1 and CInt(False) is 0, so the value reads back
            ' as a Boolean-style flag.
            glbSQL = glbSQL & "InVerbaProvento   SMALLINT,"
            glbSQL = glbSQL & "inOperacao VARCHAR(1),"
            ' Both short columns match the seed data: inOperacao is one character for the '+'
            ' every row stores, and TpLancamento is two characters for the 'VM' every row stores.
            glbSQL = glbSQL & "TpLancamento VARCHAR(2))"

            ' The return value of this call is ignored, so a failed CREATE does not stop the
            ' method. The ALTER and the inserts that follow still run against whatever table state
            ' exists.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

            ' WITH NOCHECK ADD CONSTRAINT ... PRIMARY KEY CLUSTERED is SQL Server syntax. The key
            ' is added before any insert, so each seed row is checked for a unique
            ' CdVerbaHomologanet as it goes in, and a repeated code among the inserts would be
            ' rejected.
            glbSQL = "ALTER TABLE VerbasHomologanet WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_VerbasHomologanet PRIMARY KEY CLUSTERED"
            ' The key covers CdVerbaHomologanet alone, so two rows may share a description, as
            ' codes '69' and '103' do.
            glbSQL = glbSQL & "(CdVerbaHomologanet)"

            ' Like the CREATE, this result is not tested. If the key is not added, the seed
            ' inserts still run, and nothing in the table blocks a repeated code.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

            ' Each seed row is a single INSERT that names all five seeded columns and gives
            ' literal values. Codes are quoted strings, so any ordering by CdVerbaHomologanet
            ' compares text: '100' sorts before '50', and '112.1' falls between '111' and '113'.
            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            ' Every seed row shares inOperacao '+' and TpLancamento 'VM'. Only the code, the
            ' description and the InVerbaProvento flag differ from row to row.
            glbSQL = glbSQL & " values ('50','Saldo de Salário',-1,'+','VM')"

            ' From the first insert on, each result is tested, and a False return jumps to err_,
            ' which ends the Sub. Rows inserted before the failing one stay in the table. Every
            ' later insert, and the nrPercentual, operacaoVerba and description stages, are
            ' skipped on that call.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            ' The codes run as consecutive strings from '50' to '111', then '112.1', '112.2',
            ' '113', '114.1', '114.2', '115' and '116'. The two dotted pairs split one number into
            ' two rows, which a VARCHAR key allows.
            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('51','Comissão',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('52','Gratificação',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('53','Adicional de Insalubridade',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('54','Adicional de Periculosidade',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('55','Adicional Noturno',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('56','Horas Extras',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('57','Gorjetas',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('58','Descanso Semanal Remunerado(DSR)',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('59','Reflexo do DSR sobre Salário Variável',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            ' Descriptions are single-quoted SQL literals holding accented letters and signs such
            ' as § and º. A description containing an apostrophe would end the literal early
            ' unless the apostrophe were doubled.
            glbSQL = glbSQL & " values ('60','Multa Art. 477, § 8º/CLT',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('61','Multa Art. 479/CLT',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('62','Salário Família',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('63','Décimo Terceiro Salário Proporcional',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('64','Décimo Terceiro Salário Exercícios Anteriores',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('65','Férias Proporcionais',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('66','Férias Vencidas',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('67','Férias Vencidas (Reflexo/Dobra)',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('68','Terço Constitucional de Férias',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            ' 'Aviso Prévio Indenizado' is also the description of code '103', which carries
            ' InVerbaProvento 0 instead of -1. Only the code tells the two rows apart.
            glbSQL = glbSQL & " values ('69','Aviso Prévio Indenizado',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('70','Décimo Terceiro Salário (Aviso-Prévio Indenizado)',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('71','Férias(Aviso-Prévio Indenizado)',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('72','Percentagem',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('73','Prêmios',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('74','Viagens',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('75','Sobreaviso',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('76','Prontidão',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('77','Adicional por Tempo de Serviço',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('78','Adicional por Transferência de Localidade de Trabalho',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('79','Salário Família Excedente ao Valor Legal',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('80','Abono/Gratificação de Férias Excedente 20 Dias Salário',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('81','Valor Global Diárias para Viagem - Excedente 50% Salário',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('82','Ajuda de Custo Art. 470/CLT',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('83','Etapas Marítimos',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('84','Licença Prêmio Indenizada',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('85','Quebra de Caixa',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('86','Participação nos Lucros ou Resultados',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('87','Indenização a Título de Incentivo à Demissão',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('88','Bolsa Aprendizagem',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('89','Abonos Desvinculados do Salário',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('90','Ganhos Eventuais Desvinculados do Salário',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('91','Reembolso Creche',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('92','Reembolso Babá',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('93','Gratificação Semestral',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('94','Salário do Mês Anterior à Rescisão',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('95','Outras Verbas',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('96','Indenização Art. 9º, Lei n.º 7.238/84',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('97','Indenização Férias Escolares',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('98','Multa do Art. 476-A, § 5º, da CLT',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            ' '99' closes the group of fifty rows flagged -1 that began at '50'.
            glbSQL = glbSQL & " values ('99','Ajuste do saldo devedor',-1,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            ' From here on InVerbaProvento is 0 instead of -1. The 0 group runs from '100' to
            ' '116' and holds nineteen rows, counting the dotted codes, for sixty-nine seed rows
            ' in all.
            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('100','Pensão Alimentícia',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('101','Adiantamento Salarial',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('102','Adiantamento de 13º Salário',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            ' Same description as code '69' but with the 0 flag. The different keys keep the
            ' primary key satisfied.
            glbSQL = glbSQL & " values ('103','Aviso Prévio Indenizado',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('104','Indenização Art. 480 CLT',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('105','Empréstimo em Consignação',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('106','Vale Transporte',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('107','Reembolso do Vale Transporte',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('108','Vale Alimentação',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('109','Reembolso do Vale Alimentação',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('110','Contribuição para o FAPI',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('111','Contribuição Sindical Laboral',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            ' '112.1' and '112.2' are five characters long, the longest codes seeded, so
            ' VARCHAR(6) leaves one character to spare. A longer code would not fit the column.
            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('112.1','Previdência Social',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('112.2','Previdência Social - 13º Salário',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('113','Contribuição Previdência Complementar',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('114.1','IRRF',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('114.2','IRRF sobre 13º Salário',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('115','Outros Descontos',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

            ' Last seed row. After its insert succeeds, control leaves the If and reaches the
            ' nrPercentual stage. A new seed row belongs before the End If and needs its own
            ' tested call to keep the stop-on-first-failure behaviour.
            glbSQL = " INSERT INTO VerbasHomologanet (CdVerbaHomologanet, DscVerbaHomologanet,InVerbaProvento,inOperacao,TpLancamento)"
            glbSQL = glbSQL & " values ('116','Desconto de Valor Líquido de TRCT Quitado - Decisão Judicial',0,'+','VM')"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma) Then GoTo err_

        End If

        'nrPercentual
        If Not AuditaBaseDados("GP", "VerbasHomologanet", "nrPercentual", "", 0) Then
            ' The CREATE above has no nrPercentual, so every path, including a freshly created
            ' table, depends on this stage for the column. The result is not tested, so the UPDATE
            ' below runs even if the ALTER fails.
            glbSQL = " ALTER TABLE VerbasHomologanet ADD COLUMN nrPercentual FLOAT"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

            ' A new FLOAT column with no default starts NULL in every existing row, including all
            ' the seed rows, because no insert names it. This UPDATE turns those NULLs into 0, so
            ' it must follow the ALTER. The WHERE leaves rows that already have a value alone, so
            ' running it again changes nothing.
            glbSQL = "UPDATE VerbasHomologanet SET nrPercentual = 0 WHERE nrPercentual IS NULL"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
        End If

        ' This stage uses AuditaBaseDados_AuditaDB rather than AuditaBaseDados and acts on a True
        ' result. The outer call names DeParaVerbasHomologanet with no column, and only when it
        ' returns True is the column-level call made. This method neither creates nor seeds
        ' DeParaVerbasHomologanet.
        If (AuditaBaseDados_AuditaDB("GP", "DeParaVerbasHomologanet", "", "", 0)) Then
            If Not AuditaBaseDados_AuditaDB("GP", "DeParaVerbasHomologanet", "OperacaoVerba", "", 0) Then
                ' The VARCHAR(1) width matches inOperacao in VerbasHomologanet, whose seed rows
                ' hold the single character '+'. This ALTER uses plain ADD, without the COLUMN
                ' keyword used for nrPercentual.
                glbSQL = "ALTER TABLE DeParaVerbasHomologanet ADD operacaoVerba VARCHAR(1) "
                ' This call passes 640 where the other statements pass 128 or 0, and its result is
                ' not tested.
                supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)
            End If
        End If

        ' This check is separate from the seed stage. Unless a failed insert jumped to err_, this
        ' block runs on every call where the check returns True, so code '50' gets its description
        ' rewritten each time.
        If AuditaBaseDados_AuditaDB("GP", "VerbasHomologanet", "CdVerbaHomologanet", " ", 0) Then

            glbSQL = "UPDATE VerbasHomologanet "
            ' The new text replaces the seeded 'Saldo de Salário' and is stored exactly as
            ' written, slashes included. Because a fixed literal is set, running the update twice
            ' leaves the same value. If no row has code '50', the WHERE matches nothing and
            ' nothing changes.
            glbSQL = glbSQL & " SET DscVerbaHomologanet = 'Saldo de /dias Salário (líquido de /faltas e DSR).'"
            glbSQL = glbSQL & " WHERE CdVerbaHomologanet = '50'"

            ' This call passes 0 as the second argument, unlike the 128 used for the table and
            ' seed statements, and ignores the result.
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Padrao, glbPlataforma)

        End If

' Every failed seed insert jumps here. The label sits at the end of the method, so the jump
' returns to the caller with no error raised and no flag set. Normal flow also reaches it once the
' description update finishes.
err_:

    End Sub
End Module
