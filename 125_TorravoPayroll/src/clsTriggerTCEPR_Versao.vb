' Brings a company database schema up to date by creating missing tables, indexes and columns and
' seeding fixed lookup rows. AtualizaVersao is the entry point through the clsTriggerTCE_DB
' interface: it calls CriaTabelas and AtualizaTabelasTCE, adds a column, runs CriaBaixaLogica and
' its own table blocks, then finishes with three helper subs. Each step first asks
' modAUDITADB.AuditaBaseDados_AuditaDB whether the table or column is present and builds SQL only
' when it is not, so repeated runs skip what already exists. Every statement is assembled in the
' shared glbSQL and executed against the company database before the next one overwrites it.
Imports SULibrary

Partial Public Class clsTriggerTCEPR_Versao
    Implements clsTriggerTCE_DB

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Builds the layout lookup and the two tables that hang off it, in foreign-key order. A
    ''' failure jumps to TrataErro, which here is just the end of the sub with no error routine, so
    ''' the later tables are skipped silently and AtualizaVersao carries on with its next step.
    ''' </summary>
    Private Sub CriaBaixaLogica()
        ' TCPR_TIPO_LAYOUT has to come first because the foreign key on TCE_BAIXA_LOGICA
        ' references its ID.
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_TIPO_LAYOUT", "", "", 0) Then
            glbSQL = "CREATE TABLE TCPR_TIPO_LAYOUT ("
            glbSQL = glbSQL & " ID INT NOT NULL,"
            glbSQL = glbSQL & " NM_LAYOUT VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR_TIPO_LAYOUT PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            ' The unique index on NM_LAYOUT keeps each layout name tied to a single ID.
            glbSQL = "CREATE UNIQUE INDEX UX_TCPR_TIPO_LAYOUT ON TCPR_TIPO_LAYOUT (NM_LAYOUT)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            glbSQL = "Insert Into TCPR_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (1,'Movimentação')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
            glbSQL = "Insert Into TCPR_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (2,'Servidor')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
        Else
            ' When the table already exists, the two seed rows are inserted again and the results
            ' are ignored. If IDs 1 and 2 are present, the primary key rejects the duplicates and
            ' execution moves on. If either is missing, it gets filled in.
            glbSQL = "Insert Into TCPR_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (1,'Movimentação')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma)
            glbSQL = "Insert Into TCPR_TIPO_LAYOUT (ID,NM_LAYOUT) VALUES (2,'Servidor')"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma)
        End If

        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCE_BAIXA_LOGICA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCE_BAIXA_LOGICA ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " FK_TIPO_LAYOUT INTEGER NOT NULL,"
            glbSQL = glbSQL & " DT_COMPETENCIA DATE NOT NULL,"
            glbSQL = glbSQL & " IN_ENVIADO SMALLINT NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCE_BAIXA_LOGICA PRIMARY KEY (ID))"
            ' The CREATE and both ALTER TABLE statements go out as one T-SQL batch, so the foreign
            ' key from FK_TIPO_LAYOUT to TCPR_TIPO_LAYOUT.ID is added and enabled in the same
            ' call.
            glbSQL = glbSQL & " ALTER TABLE [dbo].[TCE_BAIXA_LOGICA]  WITH CHECK ADD  CONSTRAINT [FK_TCE_BAIXA_LOGICA_TCPR_TIPO_LAYOUT] FOREIGN KEY([FK_TIPO_LAYOUT])"
            glbSQL = glbSQL & "References [dbo].[TCPR_TIPO_LAYOUT]([id])"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA] CHECK CONSTRAINT [FK_TCE_BAIXA_LOGICA_TCPR_TIPO_LAYOUT]"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            ' Allows one row per layout and competence date. For example, layout 2 can be recorded
            ' for a given DT_COMPETENCIA only once.
            glbSQL = "CREATE UNIQUE INDEX UX_TCE_BAIXA_LOGICA ON TCE_BAIXA_LOGICA (FK_TIPO_LAYOUT, DT_COMPETENCIA)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

        End If

        ' Detail rows point to TCE_BAIXA_LOGICA, so this block must run after that table exists.
        ' If creating that table failed, the GoTo has already skipped this block.
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCE_BAIXA_LOGICA_DADOS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCE_BAIXA_LOGICA_DADOS ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " FK_BAIXA_LOGICA INTEGER NOT NULL,"
            glbSQL = glbSQL & " TP_DADO VARCHAR(2) NOT NULL,"
            glbSQL = glbSQL & " DS_CHAVE VARCHAR(50) NOT NULL,"
            glbSQL = glbSQL & " DS_CONTEUDO VARCHAR(MAX),"
            glbSQL = glbSQL & " DS_HASH VARCHAR(40),"
            glbSQL = glbSQL & " CONSTRAINT PK_TCE_BAIXA_LOGICA_DADOS PRIMARY KEY (ID))"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA_DADOS]  WITH CHECK ADD  CONSTRAINT [FK_TCE_BAIXA_LOGICA_DADOS_TCE_BAIXA_LOGICA] FOREIGN KEY([FK_BAIXA_LOGICA])"
            glbSQL = glbSQL & "References [dbo].[TCE_BAIXA_LOGICA]([id])"
            glbSQL = glbSQL & "ALTER TABLE [dbo].[TCE_BAIXA_LOGICA_DADOS] CHECK CONSTRAINT [FK_TCE_BAIXA_LOGICA_DADOS_TCE_BAIXA_LOGICA]"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            ' Within one parent row, each TP_DADO and DS_CHAVE pair may appear only once.
            glbSQL = "CREATE UNIQUE INDEX UX_TCE_BAIXA_LOGICA_DADOS ON TCE_BAIXA_LOGICA_DADOS (FK_BAIXA_LOGICA, TP_DADO, DS_CHAVE)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

        End If

TrataErro:

    End Sub

    ''' <summary>
    ''' Any failed statement in this sub jumps to TrataErro, which skips every later step, including
    ''' the three helper subs, and reports through subTrataErro. Failures inside CriaBaixaLogica and
    ''' the helpers are handled inside them and do not stop this sequence.
    ''' </summary>
    Public Sub AtualizaVersao() Implements clsTriggerTCE_DB.AtualizaVersao
        CriaTabelas()

        AtualizaTabelasTCE()

        ' Here the check names a column, IN_BENEFICIARIO_INDENIZACAO of TCPR2Cadastro, and the
        ' ALTER runs only when that column is absent.
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR2Cadastro", "IN_BENEFICIARIO_INDENIZACAO", " ", 0) Then
            glbSQL = "ALTER TABLE TCPR2Cadastro ADD IN_BENEFICIARIO_INDENIZACAO SMALLINT"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
        End If

        '################

        CriaBaixaLogica()

        '################

        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_TIPO_FOLHA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCPR_TIPO_FOLHA (  "
            glbSQL = glbSQL & "     ID INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,DS_TIPO_FOLHA VARCHAR(50) NULL "
            glbSQL = glbSQL & "     ,CD_CONTROLE_TIPO_FOLHA INTEGER NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR_TIPO_FOLHA PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            ' The four payroll types are seeded only on the run that creates the table. A table
            ' that already exists gets no rows added.
            glbSQL = "Insert into TCPR_TIPO_FOLHA (ID,DS_TIPO_FOLHA,CD_CONTROLE_TIPO_FOLHA) Values (1,'Folha Normal - Verbas Gerais',0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            glbSQL = "Insert into TCPR_TIPO_FOLHA (ID,DS_TIPO_FOLHA,CD_CONTROLE_TIPO_FOLHA) Values (2,'Folha Complementar - Verbas Gerais',0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            glbSQL = "Insert into TCPR_TIPO_FOLHA (ID,DS_TIPO_FOLHA,CD_CONTROLE_TIPO_FOLHA) Values (3,'Folha Normal - Verbas Específicas',0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            glbSQL = "Insert into TCPR_TIPO_FOLHA (ID,DS_TIPO_FOLHA,CD_CONTROLE_TIPO_FOLHA) Values (4,'Folha Complementar - Verbas Específicas',0)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
        End If

        '################

        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_FUNCAO_ESPECIAL", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCPR_FUNCAO_ESPECIAL (  "
            glbSQL = glbSQL & "     ID INTEGER NOT NULL  "
            glbSQL = glbSQL & "     ,DS_FUNCAO_ESPECIAL VARCHAR(50) NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR_FUNCAO_ESPECIAL PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            ' The seeded IDs count down from 2147483644, three below the INT maximum of
            ' 2147483647, one less per row.
            glbSQL = "Insert into TCPR_FUNCAO_ESPECIAL (ID,DS_FUNCAO_ESPECIAL) Values (2147483644,'Conselheiro Tutelar')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            glbSQL = "Insert into TCPR_FUNCAO_ESPECIAL (ID,DS_FUNCAO_ESPECIAL) Values (2147483643,'Estagiário')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            glbSQL = "Insert into TCPR_FUNCAO_ESPECIAL (ID,DS_FUNCAO_ESPECIAL) Values (2147483642,'Jovem Aprendiz')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro

            glbSQL = "Insert into TCPR_FUNCAO_ESPECIAL (ID,DS_FUNCAO_ESPECIAL) Values (2147483641,'Outro Tipo de Conselheiro')"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
        End If

        '################

        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_FUNDO_PREVIDENCIA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCPR_FUNDO_PREVIDENCIA (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CD_FUNDO_PREVIDENCIA SMALLINT NOT NULL  "
            glbSQL = glbSQL & "     ,CD_TIPO_FUNDO_SIAP INTEGER NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR_FUNDO_PREVIDENCIA PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
            ' ID is an identity surrogate, so this unique index is what keeps each
            ' CD_FUNDO_PREVIDENCIA to a single row.
            glbSQL = "CREATE UNIQUE INDEX UX_TCPR_FUNDO_PREVIDENCIA ON TCPR_FUNDO_PREVIDENCIA (CD_FUNDO_PREVIDENCIA)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
        End If

        '################

        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_VINCULO_EMPREGATICIO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCPR_VINCULO_EMPREGATICIO (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CD_VINCULO_EMPREGATICIO SMALLINT NOT NULL  "
            glbSQL = glbSQL & "     ,CD_TIPO_ATIVO_SIAP INTEGER NULL "
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR_VINCULO_EMPREGATICIO PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
            ' As with the pension fund table, uniqueness rests on the code column, here
            ' CD_VINCULO_EMPREGATICIO, not on ID.
            glbSQL = "CREATE UNIQUE INDEX UX_TCPR_VINCULO_EMPREGATICIO ON TCPR_VINCULO_EMPREGATICIO (CD_VINCULO_EMPREGATICIO)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
        End If

        '################

        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_CARGO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCPR_CARGO (  "
            glbSQL = glbSQL & "     ID INTEGER IDENTITY(1, 1) NOT NULL  "
            glbSQL = glbSQL & "     ,CD_CARGO SMALLINT NOT NULL  "
            glbSQL = glbSQL & "     ,CD_FUNCAO_ESPECIAL INTEGER NULL "
            glbSQL = glbSQL & "     ,CD_CARGO_ELETIVO SMALLINT NOT NULL DEFAULT (0) "
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR_CARGO PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
            ' Each CD_CARGO may occur once. CD_FUNCAO_ESPECIAL is a plain nullable INTEGER with no
            ' foreign key to TCPR_FUNCAO_ESPECIAL.
            glbSQL = "CREATE UNIQUE INDEX UX_TCPR_CARGO ON TCPR_CARGO (CD_CARGO)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then GoTo TrataErro
        End If

        'Campo adicionado para o GPD-601
        If modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_CARGO", " ", " ", 0) Then
            ' This check is also reached right after TCPR_CARGO is created, when the column
            ' already exists and nothing happens. For older tables, DEFAULT (0) lets a NOT NULL
            ' column be added over existing rows, and those rows receive 0.
            If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_CARGO", "CD_CARGO_ELETIVO", "N", 0) Then
                glbSQL = "ALTER TABLE TCPR_CARGO ADD CD_CARGO_ELETIVO SMALLINT NOT NULL DEFAULT (0)"
                If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then GoTo TrataErro
            End If
        End If
        '################

        CriaTCPR_TIPO_MOVIMENTACAO_SIAP()
        CriaTCPRHistoricoCedencia()

        CriaTCPREntidadeExterna()

        ' Exit Sub keeps the success path from falling into TrataErro and calling subTrataErro.
        Exit Sub
TrataErro:
        subTrataErro()

    End Sub

    ''' <summary>
    ''' Creates the table that pairs CODIGO_GP with CODIGO_TCE and TIPO_MOVIMENTO. It has no unique
    ''' index, so the schema does not block duplicate code pairs. An error is reported, and the
    ''' caller continues either way.
    ''' </summary>
    Private Sub CriaTCPR_TIPO_MOVIMENTACAO_SIAP()
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_TIPO_MOVIMENTACAO_SIAP", "", "", 0) Then

            glbSQL = "CREATE TABLE TCPR_TIPO_MOVIMENTACAO_SIAP ("
            glbSQL = glbSQL & " ID              INT IDENTITY(1,1) NOT NULL, "
            glbSQL = glbSQL & " CODIGO_GP       INT NOT NULL, "
            glbSQL = glbSQL & " CODIGO_TCE      INT NOT NULL, "
            glbSQL = glbSQL & " TIPO_MOVIMENTO  VARCHAR(50) NOT NULL, "
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR_TIPO_MOVIM_SIAP PRIMARY KEY (ID))"

            If Not supExecutaSQL(glbSQL, 512, glbDatabaseEmpresaODBC) Then
                subTrataErro()
            End If

        End If
    End Sub

    Private Sub CriaTCPRHistoricoCedencia()
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPRHistoricoCedencia", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCPRHistoricoCedencia ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " cdMatricula INT NOT NULL ,"
            glbSQL = glbSQL & " sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & " dtInicio DATE NOT NULL,"
            glbSQL = glbSQL & " cdEntidade LONG NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPRHistoricoCedencia PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                subTrataErro()
                ' Leaving here after a failed CREATE means no index is attempted on a table that
                ' does not exist.
                Exit Sub
            End If

            ' Allows one cession record per cdMatricula, sqContrato and dtInicio, so a contract
            ' can have several cessions only with different start dates.
            glbSQL = "CREATE UNIQUE INDEX UX_TCPRHistoricoCedencia ON TCPRHistoricoCedencia (cdMatricula,sqContrato,dtInicio)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                subTrataErro()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Follows the same shape as CriaTCPRHistoricoCedencia. The unique index on ID_ENTIDADEEXTERNA
    ''' lets each external entity ID appear in one row, which carries its cdEntidade.
    ''' </summary>
    Private Sub CriaTCPREntidadeExterna()
        If Not modAUDITADB.AuditaBaseDados_AuditaDB("GP", "TCPR_EntidadeExterna", " ", " ", 0) Then
            glbSQL = "CREATE TABLE TCPR_EntidadeExterna ("
            glbSQL = glbSQL & " ID INT IDENTITY (1,1) NOT NULL,"
            glbSQL = glbSQL & " ID_ENTIDADEEXTERNA INT NOT NULL ,"
            glbSQL = glbSQL & " cdEntidade LONG NOT NULL,"
            glbSQL = glbSQL & " CONSTRAINT PK_TCPR_EntidadeExterna PRIMARY KEY (ID))"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_TCPR_EntidadeExterna ON TCPR_EntidadeExterna (ID_EntidadeExterna)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dinamico, glbPlataforma) Then
                subTrataErro()
            End If
        End If

    End Sub
End Class
