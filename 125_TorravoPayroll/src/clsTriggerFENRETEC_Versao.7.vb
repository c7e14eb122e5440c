' Creates and seeds the company database tables that hold fixed lookup codes and that record
' events before they are sent, running every statement through funExecutaSQLEx on
' glbDatabaseEmpresaODBC. The Popular methods that begin with DELETE reload a lookup table in full
' each time they run. The Criar methods create a table only when AuditaBaseDados returns 0, and
' any seed rows go in inside that same branch. The event store is DORVOLIX_EVENTOS, with one row
' per event, typed and status-coded through foreign keys. Per-type detail tables remove their rows
' with the event by cascade, and batches in DORVOLIX_EVENTOLOTE link to events through
' DORVOLIX_EVENTOLOTEEVENTOS. Because of these keys, DORVOLIX_TIPOEVENTO and DORVOLIX_SITUACAO
' must be created first, then DORVOLIX_EVENTOS, and only then the batch and detail tables.
Imports SULibrary

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' Deletes every row and then inserts codes 1 to 10. When every statement succeeds, the table
    ''' holds exactly these ten origins whatever it held before, and any row added by other means is
    ''' lost. Each statement is built in glbSQL and sent by its own funExecutaSQLEx call, so glbSQL
    ''' is overwritten each time and is left holding the last insert.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXOrigemTempoServico()
        glbSQL = " DELETE FROM DORVOLIXOrigemTempoServico "
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The codes pair each sphere with a regime: 1 and 2 are state, 3 and 4 municipal, 5 and 6
        ' federal, and 7 and 8 district. Odd codes are RPPS and even codes are INSS. Code 9 is
        ' private CLT service and 10 covers other records.
        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (1,'Tempo de Serviço Estadual - Regime Próprio de Previdência Social(RPPS)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (2,'Tempo de Serviço Estadual - Regime Geral de Previdência Social(INSS)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (3,'Tempo de Serviço Municipal - Regime Próprio de Previdência Social(RPPS)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (4,'Tempo de Serviço Municipal - Regime Geral de Previdência Social(INSS)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (5,'Tempo de Serviço Federal - Regime Próprio de Previdência Social(RPPS)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (6,'Tempo de Serviço Federal - Regime Geral de Previdência Social(INSS)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (7,'Tempo de Serviço Distrital - Regime Próprio de Previdência Social(RPPS)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (8,'Tempo de Serviço Distrital - Regime Geral de Previdência Social(INSS)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (9,'Tempo de Serviço Privado (CLT)')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXOrigemTempoServico (cdOrigemTempoServico,dsOrigemTempoServico)"
        glbSQL &= " values (10,'Outras Averbações')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Uses the same delete-then-insert reload as the service-time origins, so the table ends with
    ''' codes 1 to 10 only. Codes 1 to 4 are newspapers ordered from national to municipal
    ''' circulation, 5 to 7 and 10 are official gazettes, 8 is a public notice board and 9 is the
    ''' internet.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXMeioComunicacao()
        glbSQL = " DELETE FROM DORVOLIXMeioComunicacao"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (1,'Jornal de Circulação Nacional')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (2,'Jornal de Circulação Estadual')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (3,'Jornal de Circulação Regional')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (4,'Jornal de Circulação Municipal')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (5,'Diário Oficial da União')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (6,'Diário Oficial do Estado')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (7,'Diário da Justiça')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (8,'Mural Público')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (9,'Internet')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO DORVOLIXMeioComunicacao (cdMeioComunicacao,dsMeioComunicacao)"
        glbSQL &= " values (10,'Diário da Assembléia')"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

    ''' <summary>
    ''' There is no WHERE clause, so every row of DORVOLIXCadastro gets inControle = 100.
    ''' </summary>
    Private Sub AtualizarControleDORVOLIXCadastro()
        glbSQL = "update DORVOLIXCadastro set inControle = 100"
        funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Seeding happens only inside the creation branch. If the table already exists, nothing is
    ''' inserted or refreshed, so a change to the seed descriptions reaches only databases where the
    ''' table is created from now on.
    ''' </summary>
    Private Sub CriarEPolularTabelaDORVOLIXTipoAlteracaoPosse()
        If AuditaBaseDados("GP", "DORVOLIXTipoAlteracaoPosse", "", " ", 0) = 0 Then
            ' Id is a generated identity and is the primary key. Codigo is a separate business
            ' code with no unique constraint, so nothing in the table stops two rows from sharing
            ' a code.
            funExecutaSQLEx("CREATE TABLE DORVOLIXTipoAlteracaoPosse (
    Id Integer IDENTITY(1, 1) Not NULL,
    Codigo  Integer Not NULL,
    Descricao VARCHAR(255) Not NULL,
    Constraint PK_DORVOLIX_TIPO_ALTERACAO_POSSE PRIMARY KEY (ID)
)", 128, glbDatabaseEmpresaODBC)
            ' This must follow the CREATE, because the inserts target the table just built.
            PopularTabelaDORVOLIXTipoAlteracaoPosse()
        End If
    End Sub

    ''' <summary>
    ''' The inserts give no column list. SQL Server skips the identity column in that case, so each
    ''' pair of values fills Codigo and Descricao, for example 1 and 'Desistente'. On a freshly
    ''' created table with all seven inserts succeeding, the generated Id runs 1 to 7 alongside
    ''' Codigo. Calling this again would add a second set of seven rows with new Ids, since Codigo
    ''' is not unique.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTipoAlteracaoPosse()
        funExecutaSQLEx("insert into DORVOLIXTipoAlteracaoPosse values (1, 'Desistente')", 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into DORVOLIXTipoAlteracaoPosse values (2, 'Final de fila (se houver previsão no edital)')", 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into DORVOLIXTipoAlteracaoPosse values (3, 'Não atendeu a convocação')", 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into DORVOLIXTipoAlteracaoPosse values (4, 'Falecimento antes da Posse')", 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into DORVOLIXTipoAlteracaoPosse values (5, 'Desclassificado')", 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into DORVOLIXTipoAlteracaoPosse values (6, 'Excluído por Sindicância')", 128, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into DORVOLIXTipoAlteracaoPosse values (7, 'Prorrogação por motivo de saúde')", 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Both referenced tables must already exist when this runs: CONC_Classificacao, and
    ''' DORVOLIXTipoAlteracaoPosse from CriarEPolularTabelaDORVOLIXTipoAlteracaoPosse. Otherwise the CREATE
    ''' fails on its foreign keys.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXTipoAlteracaoPosseConcursoClassificacao()
        ' Each row links one CONC_Classificacao record to a change type by that table's generated
        ' Id, not by its Codigo, with a required DataAlteracao. No unique constraint covers the
        ' pair, so one classification can hold several changes.
        If AuditaBaseDados("GP", "DORVOLIXTipoAlteracaoPosseConcursoClassificacao", "", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIXTipoAlteracaoPosseConcursoClassificacao (
    Id int IDENTITY(1,1) not null,
    IdCONC_Classificacao int not null,
    IdDORVOLIXTipoAlteracaoPosse int not null,
    DataAlteracao DATETIME NOT NULL,
    Constraint PK_DORVOLIX_Tipo_Alteracao_Posse_Concurso_Classificacao PRIMARY KEY (ID),
    FOREIGN KEY (idCONC_Classificacao) REFERENCES CONC_Classificacao(ID),
    FOREIGN KEY (idDORVOLIXTipoAlteracaoPosse) REFERENCES DORVOLIXTipoAlteracaoPosse(ID),
)", 128, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' UId values are set explicitly, not generated, because DORVOLIX_EVENTOS and DORVOLIX_EVENTOLOTE store
    ''' these numbers. Changing a number breaks the events that use it. TabelaEvento names the table
    ''' that holds the event's detail rows. For example, type 5 uses
    ''' DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE.
    ''' </summary>
    Private Sub CriarTabelaTipoEventoTCE()
        ' The fourteen types are inserted only in this creation branch. Once the table exists the
        ' branch is skipped, so a new event type added to the list below will not reach existing
        ' databases through this method.
        If AuditaBaseDados("GP", "DORVOLIX_TIPOEVENTO", "", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_TIPOEVENTO(
    UId INT NOT NULL,
	Descricao VARCHAR(100) NOT NULL,
    TabelaEvento VARCHAR(50) NOT NULL,
	UtilizaEnvioPorPacote BIT DEFAULT 0,
	CONSTRAINT PK_DORVOLIX_TIPOEVENTO PRIMARY KEY (UId),
)
", 128, glbDatabaseEmpresaODBC)

            ' All fourteen INSERTs go to the server as one batch in a single call.
            ' UtilizaEnvioPorPacote is 1 for types 6, 10, 11, 12 and 14 and 0 for the rest. It is
            ' given explicitly on every row, so the column default of 0 only matters for rows
            ' inserted elsewhere without it.
            funExecutaSQLEx("
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (1, 'Atualização do Cargo ou Função', 'DORVOLIX_EVENTOCARGOLOTE', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (2, 'Quadro de Vagas', 'DORVOLIX_EVENTOQUADROVAGAS', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (3, 'Concurso/Processo Seletivo', 'DORVOLIX_EVENTOCONCURSO', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (4, 'Prorrogação do Concurso', 'DORVOLIX_EVENTOCONCURSO_PRORROGACAO', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (5, 'Alteração da Posse', 'DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (6, 'Identificação de Agente Público Ativo/Inativo e Pensionista', 'DORVOLIX_EVENTOFUNCIONARIO', 1)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (7, 'Ingresso Estatutário', 'DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (8, 'Ingresso Emprego Público – CLT/Contratação por tempo determinado/Estagiário/ Emprego em Comissão', 'DORVOLIX_EVENTOFUNCIONARIO_INGRESSO', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (9, 'Parecer do Controle Interno', 'DORVOLIX_EVENTOFUNCIONARIO_PARECER', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (10, 'Dados Funcionais do Agente Público Ativo', 'DORVOLIX_EVENTOFUNCIONARIO_ATIVO', 1)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (11, 'Dados do Vínculo de Inativo', 'DORVOLIX_EVENTOFUNCIONARIO_INATIVO', 1)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (12, 'Dados do Vínculo de Pensionista', 'DORVOLIX_EVENTOFUNCIONARIO_PENSIONISTA', 1)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (13, 'Componentes da Folha de Pagamento', 'DORVOLIX_EVENTOVERBA', 0)
insert into DORVOLIX_TIPOEVENTO (UId, Descricao, TabelaEvento, UtilizaEnvioPorPacote) values (14, 'Folha de Pagamento', 'DORVOLIX_EVENTOFOLHAPAGTO', 1)
", 128, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' This must exist before DORVOLIX_EVENTOS and DORVOLIX_EVENTOLOTE, because both reference its UId.
    ''' Codes 1 to 6 are loaded only when the table is created.
    ''' </summary>
    Private Sub CriarTabelaSituacaoEnvioTCE()
        ' Descricao is limited to 40 characters. The longest seeded text, 'Pronto para envio (Sem
        ' críticas)', is 32 characters.
        If AuditaBaseDados("GP", "DORVOLIX_SITUACAO", "", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_SITUACAO(
	UId int NOT NULL,
	Descricao VARCHAR(40) NOT NULL
	CONSTRAINT PK_DORVOLIX_SITUACAO PRIMARY KEY (UId),
)", 128, glbDatabaseEmpresaODBC)

            ' These codes are the values that SituacaoUId in DORVOLIX_EVENTOS and
            ' DORVOLIX_EVENTOLOTE must match. In DORVOLIX_EVENTOLOTE,
            ' SituacaoProcessamentoPacoteUId must also match one of them whenever it is not null.
            InserirSituacaoEnvioTCE(1, "Pronto para envio")
            InserirSituacaoEnvioTCE(2, "Pronto para envio (Sem críticas)")
            InserirSituacaoEnvioTCE(3, "Com críticas")
            InserirSituacaoEnvioTCE(4, "Aguardando processamento no TCE")
            InserirSituacaoEnvioTCE(5, "Processado com erro")
            InserirSituacaoEnvioTCE(6, "Processado com sucesso")
        End If
    End Sub

    ''' <summary>
    ''' Builds a literal INSERT without a column list, so the values fill UId and Descricao in table
    ''' order.
    ''' </summary>
    Private Sub InserirSituacaoEnvioTCE(codigo As Int32, descricao As String)
        ' Single quotes in descricao are doubled so the text stays inside its SQL literal. For
        ' example, codigo 3 and "Com críticas" produce INSERT INTO DORVOLIX_SITUACAO VALUES(3,
        ' 'Com críticas'), and a text such as "D'x" would be sent as 'D''x'. codigo is an integer,
        ' so it is formatted without quotes.
        funExecutaSQLEx(String.Format("INSERT INTO DORVOLIX_SITUACAO VALUES({0}, '{1}')", codigo, Replace(descricao, "'", "''")), 128, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' This needs DORVOLIX_TIPOEVENTO and DORVOLIX_SITUACAO, and also DORVOLIX_EVENTOS for the link table, so
    ''' those must be created first. The link table is created only together with DORVOLIX_EVENTOLOTE.
    ''' If DORVOLIX_EVENTOLOTE already exists, the link table is not created here.
    ''' </summary>
    Private Sub CriarTabelaLoteEnvio()
        ' UId and Data have defaults, so an insert can omit them and still get a new GUID and the
        ' current time. IdRetorno, ChavePacote, SituacaoProcessamentoPacoteUId and both JSON
        ' columns may be null when a batch is first written. JSonPacoteEnviado and
        ' PacoteFinalizado start at 0 unless given.
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOLOTE", "", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOLOTE(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_CONC_CONCURSO_FENRETEC_UID DEFAULT NEWID(),
	Data DATETIME NOT NULL CONSTRAINT DF_CONC_CONCURSO_FENRETEC_DATA DEFAULT CURRENT_TIMESTAMP,
    TipoEventoUId INT NOT NULL,
    UnidadeGestora VARCHAR(5) NOT NULL,
    SituacaoUId INT NOT NULL,
	Usuario INT NOT NULL,
    JsonEnvio IMAGE,
    IdRetorno UNIQUEIDENTIFIER,
	ChavePacote VARCHAR(MAX),
	JSonPacoteEnviado BIT DEFAULT 0,
	PacoteFinalizado BIT DEFAULT 0,
	SituacaoProcessamentoPacoteUId INT,
	JsonRetorno IMAGE,
	CONSTRAINT PK_DORVOLIX_EVENTOLOTE PRIMARY KEY (UId),
    CONSTRAINT FK_DORVOLIX_EVENTOLOTE_TipoEventoUId FOREIGN KEY (TipoEventoUId) REFERENCES DORVOLIX_TIPOEVENTO(UId),
    CONSTRAINT FK_DORVOLIX_EVENTOSLOTE_SituacaoUId FOREIGN KEY (SituacaoUId) REFERENCES DORVOLIX_SITUACAO(UId),
	CONSTRAINT FK_DORVOLIX_EVENTOSLOTE_SituacaoProcessamentoPacoteUId FOREIGN KEY (SituacaoProcessamentoPacoteUId) REFERENCES DORVOLIX_SITUACAO(UId)
)", 640, glbDatabaseEmpresaODBC)

            ' The composite key (LoteUId, EventoUId) lets an event appear at most once in a given
            ' batch while still belonging to several batches. Both columns must point at existing
            ' rows. Neither key cascades, so a batch or event cannot be deleted while link rows
            ' still point at it.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOLOTEEVENTOS(
	LoteUId UNIQUEIDENTIFIER NOT NULL,
    EventoUId UNIQUEIDENTIFIER NOT NULL
	CONSTRAINT PK_DORVOLIX_EVENTOLOTEEVENTOS PRIMARY KEY (LoteUId, EventoUId),
    CONSTRAINT FK_DORVOLIX_EVENTOLOTEEVENTOS_LoteUId FOREIGN KEY (LoteUId) REFERENCES DORVOLIX_EVENTOLOTE(UId),
    CONSTRAINT FK_DORVOLIX_EVENTOLOTEEVENTOS_EventoUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId),
)", 128, glbDatabaseEmpresaODBC)
        End If
    End Sub


    ''' <summary>
    ''' Keeps one row per UnidadeGestora, because that column is the whole primary key. A second
    ''' insert for the same unit fails, so changing its date needs an update. Data is a DATE, so any
    ''' time of day is dropped. UnidadeGestora is VARCHAR(5), the same width used in the event and
    ''' batch tables.
    ''' </summary>
    Private Sub CriarTabelaCargaInicial()
        If AuditaBaseDados("GP", "DORVOLIX_CARGAINICIAL", "", " ", 0) = 0 Then
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_CARGAINICIAL(
	UnidadeGestora VARCHAR(5) NOT NULL,
	Data DATE NOT NULL,
	CONSTRAINT PK_DORVOLIX_CARGAINICIAL PRIMARY KEY (UnidadeGestora))", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' This needs DORVOLIX_TIPOEVENTO and DORVOLIX_SITUACAO first. UIdCancelar points to another row of
    ''' this same table, so the event being cancelled must already be stored here.
    ''' </summary>
    Private Sub CriarTabelaEventos()
        ' UId and Data default to a new GUID and the current time. JaEnviado starts at 0. Operacao
        ' must be exactly one character.
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOS", "", " ", 0) = 0 Then
            ' Hash and CodigoRegistroInformacao are nullable and hold at most 40 characters.
            ' UIdCancelar is null for an event that cancels nothing, and Criticas may also be
            ' null. Because the UIdCancelar key has no cascade, an event that another row cancels
            ' cannot be deleted while that reference remains.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOS(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOS_UID DEFAULT NEWID(),
    TipoEventoUId INT NOT NULL,
	Data DATETIME NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOS_DATA DEFAULT CURRENT_TIMESTAMP,
    UnidadeGestora VARCHAR(5) NOT NULL,
	Operacao CHAR(1) NOT NULL,
	Hash VARCHAR(40),
	SituacaoUId INT NOT NULL,
    JaEnviado BIT DEFAULT 0,
	CodigoRegistroInformacao VARCHAR(40),
    UIdCancelar UNIQUEIDENTIFIER,
    Criticas IMAGE,
	CONSTRAINT PK_DORVOLIX_EVENTOS PRIMARY KEY (UId),
    CONSTRAINT FK_DORVOLIX_EVENTOS_TipoEventoUId FOREIGN KEY (TipoEventoUId) REFERENCES DORVOLIX_TIPOEVENTO(UId),
	CONSTRAINT FK_DORVOLIX_EVENTOS_SituacaoUId FOREIGN KEY (SituacaoUId) REFERENCES DORVOLIX_SITUACAO(UId),    
    CONSTRAINT FK_DORVOLIX_EVENTOS_UIdCancelar FOREIGN KEY (UIdCancelar) REFERENCES DORVOLIX_EVENTOS(UId)
)", 512, glbDatabaseEmpresaODBC)

        End If
    End Sub

    ''' <summary>
    ''' ON DELETE CASCADE removes these detail rows when their event is deleted.
    ''' DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId has no foreign key, so nothing here checks
    ''' that the referenced row exists.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoAlteracaoPosse()
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE", "", " ", 0) = 0 Then
            ' EventoUId is not unique here, so one event may carry several change rows. All of
            ' them go when the event is deleted.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE_UID DEFAULT NEWID(),
    EventoUId UNIQUEIDENTIFIER NOT NULL,
	DORVOLIXTipoAlteracaoPosseConcursoClassificacaoId INT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE PRIMARY KEY (UId),
    CONSTRAINT FK_DORVOLIX_EVENTOCONCURSO_ALTERACAOPOSSE_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' This holds detail rows for event type 3, whose TabelaEvento in DORVOLIX_TIPOEVENTO names
    ''' this table.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoConcursoPublico()
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOCONCURSO", "", " ", 0) = 0 Then
            ' IdConcConcurso is required but has no foreign key, so its value is not checked
            ' against any other table. EventoUId is not unique, so one event can list several
            ' rows, and they are removed with it by the cascade.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOCONCURSO(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOCONCURSO_UID DEFAULT NEWID(),
    EventoUId UNIQUEIDENTIFIER NOT NULL,
	IdConcConcurso INT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOCONCURSO PRIMARY KEY (UId),
    CONSTRAINT FK_DORVOLIX_EVENTOCONCURSO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' This holds detail rows for event type 6, the type named DORVOLIX_EVENTOFUNCIONARIO in
    ''' DORVOLIX_TIPOEVENTO.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoFuncionario()
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO", "", " ", 0) = 0 Then
            ' Each row identifies a person by the pair cdMatricula and sqContrato, both required
            ' and neither backed by a foreign key. Several rows may share one EventoUId, which
            ' lets one event carry more than one pair. sqContrato is a SMALLINT, so it accepts
            ' values only up to 32767.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOFUNCIONARIO(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOFUNCIONARIO_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	cdMatricula INT NOT NULL,
	sqContrato SMALLINT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOFUNCIONARIO PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOFUNCIONARIO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' This has the same shape and cascade rule as DORVOLIX_EVENTOFUNCIONARIO, and is used for event
    ''' type 8.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoIngressoEmpregoPublico()
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO_INGRESSO", "", " ", 0) = 0 Then
            ' Only the table and constraint names differ from DORVOLIX_EVENTOFUNCIONARIO. A column
            ' change made to one of these per-person tables would have to be repeated in the
            ' others to keep them the same shape.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOFUNCIONARIO_INGRESSO(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOFUNCIONARIO_INGRESSO_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	cdMatricula INT NOT NULL,
	sqContrato SMALLINT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOFUNCIONARIO_INGRESSO PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOFUNCIONARIO_INGRESSO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' This has the same shape and cascade rule as DORVOLIX_EVENTOFUNCIONARIO, and is used for event
    ''' type 7.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoEstatutario()
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO", "", " ", 0) = 0 Then
            ' Rows here are deleted together with their DORVOLIX_EVENTOS row through the cascade
            ' on EventoUId.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	cdMatricula INT NOT NULL,
	sqContrato SMALLINT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOFUNCIONARIO_ESTATUTARIO_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' This has the same shape and cascade rule as DORVOLIX_EVENTOFUNCIONARIO, and is used for event
    ''' type 9.
    ''' </summary>
    Private Sub CriarTabelaEspelhamentoParecerControleInterno()
        If AuditaBaseDados("GP", "DORVOLIX_EVENTOFUNCIONARIO_PARECER", "", " ", 0) = 0 Then
            ' As in the other per-person tables, the pair cdMatricula and sqContrato is not unique
            ' per event, so duplicates are accepted.
            funExecutaSQLEx("
CREATE TABLE DORVOLIX_EVENTOFUNCIONARIO_PARECER(
	UId UNIQUEIDENTIFIER NOT NULL CONSTRAINT DF_DORVOLIX_EVENTOFUNCIONARIO_PARECER_UID DEFAULT NEWID(),
	EventoUId UNIQUEIDENTIFIER NOT NULL,
	cdMatricula INT NOT NULL,
	sqContrato SMALLINT NOT NULL,
	CONSTRAINT PK_DORVOLIX_EVENTOFUNCIONARIO_PARECER PRIMARY KEY (UId),
	CONSTRAINT FK_DORVOLIX_EVENTOFUNCIONARIO_PARECER_EventouUId FOREIGN KEY (EventoUId) REFERENCES DORVOLIX_EVENTOS(UId) ON DELETE CASCADE
)", 512, glbDatabaseEmpresaODBC)
        End If
    End Sub


End Class
