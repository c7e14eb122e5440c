' Brings the company database up to a schema that holds contest tables and a project-to-event
' table, creating each object only when an audit call reports it absent. Every routine follows the
' same pattern: check with AuditaBaseDados, build a statement in the shared glbSQL, run it through
' supCreateRecordset, and on failure write the statement and the current VB error to locFile and
' set glbRelatorioCancelado. CriaTabelasConcursoPublico runs the contest routines in sequence.
' CriaTabelaProjetoEvento is public and stands apart from that sequence. Because glbSQL is reused,
' each statement overwrites the previous one before it runs, so the log always shows the statement
' that failed.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary.modSUPRINT
Imports SULibrary.modSUTFPC
Imports SULibrary.modSUMSG
Imports SULibrary.modSUTexto
Imports VBLibrary
Imports VBLibrary.VB6FileMethods
Imports GP.Global
Imports GP.Comum


Partial Module AbsenceIntervalMigration
    ''' <summary>
    ''' Adds dsConteudoInformado to ImportacaoOrigemCampo when the audit reports it absent; unlike
    ''' the table routines there is no key step, so a failed ALTER gives a single log entry.
    ''' </summary>
    Private Sub Altera_Tabela_ImportacaoOrigemCampo()
        ' The third argument carries a column name here, whereas the table routines pass a blank
        ' there, so this check is on the column rather than on the table.
        If Not AuditaBaseDados("GP", "ImportacaoOrigemCampo", "dsConteudoInformado", " ", 0) Then
            ' TEXT(20) holds up to 20 characters; no default is given, so rows already in the
            ' table get no value in the new column.
            glbSQL = "ALTER TABLE ImportacaoOrigemCampo ADD COLUMN dsConteudoInformado  TEXT(20)"
            ' The log lines read Err.Number and ErrorToString right after this call, so they
            ' report whatever error state the failed call left behind; nothing placed in between
            ' may clear Err.
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                ' glbRelatorioCancelado is only ever set to True in this module and never reset,
                ' so one failure stays visible to the caller even when later steps succeed.
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates ProjetoEvento, whose composite key (cdProjeto, cdEvento, dtInicioValidade) allows
    ''' one row per project and event for each validity start: project 3 with event 10 may have rows
    ''' with two different start dates, but not two rows with the same one.
    ''' </summary>
    Public Sub CriaTabelaProjetoEvento()
        If Not AuditaBaseDados("GP", "ProjetoEvento", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ProjetoEvento ("
            glbSQL &= "cdProjeto SMALLINT NOT NULL,"
            glbSQL &= "cdEvento SMALLINT NOT NULL,"
            glbSQL &= "dtInicioValidade DATETIME NOT NULL)"
            ' This CREATE passes 128 as the second argument, where the contest tables pass 0; the
            ' key ALTER below passes 512 like the others.
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Cria Chave Primária na Tabela
            glbSQL = "ALTER TABLE  ProjetoEvento WITH NOCHECK ADD"
            ' The key step runs whether or not the CREATE succeeded, so a failed CREATE can be
            ' followed by a second logged failure from this ALTER.
            glbSQL &= " CONSTRAINT PK_ProjetoEvento PRIMARY KEY CLUSTERED "
            glbSQL &= "(cdProjeto,cdEvento,dtInicioValidade)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Runs the contest routines in a fixed order: the lookup tables CONC_LocalPublicacao,
    ''' CONC_TipoProva and TipoDeficiencia first, then CONC_Concurso, CONC_Cargo, CONC_Classificacao
    ''' and CONC_ConcursoFuncionario, and finally the column addition on ImportacaoOrigemCampo. None
    ''' of the statements declare foreign keys, so this order places lookups before the tables that
    ''' store their codes, but the database does not enforce it. Each routine is gated by its own
    ''' audit check, so a rerun only creates what is still reported absent.
    ''' </summary>
    Private Sub CriaTabelasConcursoPublico()
        Cria_CONC_LocalPublicacao()
        Cria_CONC_TipoProva()
        Cria_CONC_TipoDeficiencia()
        Cria_CONC_Concurso()
        Cria_CONC_Cargo()
        Cria_CONC_Classificacao()
        Cria_CONC_ConcursoFuncionario()
        ' Runs after all the contest tables and is gated by its own column check.
        Altera_Tabela_ImportacaoOrigemCampo()
    End Sub

    ''' <summary>
    ''' CONC_TipoProva is a code lookup keyed by cdTipoProva alone; CONC_Cargo stores that code in
    ''' its own cdTipoProva column.
    ''' </summary>
    Private Sub Cria_CONC_TipoProva()
        If Not AuditaBaseDados("GP", "CONC_TipoProva", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_TipoProva ("
            glbSQL &= "cdTipoProva SMALLINT NOT NULL,"
            glbSQL &= "dsTipoProva VARCHAR (50)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Cria Chave Primária na Tabela
            glbSQL = "ALTER TABLE CONC_TipoProva WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_CONC_TipoProva PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdTipoProva)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' CONC_Cargo extends the contest key (cdTipoConcurso, cdNroAno) with cdCargo, so one contest
    ''' can hold many cdCargo values, but each value only once.
    ''' </summary>
    Private Sub Cria_CONC_Cargo()
        If Not AuditaBaseDados("GP", "CONC_Cargo", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_Cargo ("
            glbSQL &= "cdTipoConcurso SMALLINT NOT NULL,"
            ' cdNroAno is Double in all four contest tables that carry it, so the shared key
            ' columns have the same type across them.
            glbSQL &= "cdNroAno Double NOT NULL,"
            glbSQL &= "cdCargo SMALLINT NOT NULL,"
            glbSQL &= "cdVinculoEmpregaticio SMALLINT,"
            glbSQL &= "cdEstruturaSalarial SMALLINT,"
            glbSQL &= "cdGrupoFaixaSalarial SMALLINT,"
            glbSQL &= "nrSequenciaFaixa SMALLINT,"
            glbSQL &= "cdTipoProva SMALLINT,"
            glbSQL &= "nrVagas Double,"
            glbSQL &= "dtHomologacao DateTime,"
            glbSQL &= "cdLeiDecreto Double,"
            glbSQL &= "dtResultado DateTime,"
            glbSQL &= "dsObs MEMO"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Cria Chave Primária na Tabela
            glbSQL = "ALTER TABLE CONC_Cargo WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_CONC_Cargo PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdTipoConcurso,cdNroAno,cdCargo)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' CONC_Classificacao keys one row per cdInscricao within a contest and cdCargo; the same
    ''' inscription number under two different cdCargo values gives two rows. cdTipoDeficiencia
    ''' holds a code from TipoDeficiencia.
    ''' </summary>
    Private Sub Cria_CONC_Classificacao()
        If Not AuditaBaseDados("GP", "CONC_Classificacao", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_Classificacao ("
            glbSQL &= "cdTipoConcurso SMALLINT NOT NULL,"
            glbSQL &= "cdNroAno Double NOT NULL,"
            glbSQL &= "cdCargo SMALLINT NOT NULL,"
            glbSQL &= "cdInscricao DOUBLE NOT NULL,"
            glbSQL &= "nrClassificacao DOUBLE,"
            glbSQL &= "nrNota DOUBLE,"
            glbSQL &= "dsNome TEXT(100),"
            glbSQL &= "cdTipoDeficiencia SMALLINT,"
            glbSQL &= "dsObs MEMO"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Cria Chave Primária na Tabela
            glbSQL = "ALTER TABLE CONC_Classificacao WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_CONC_Classificacao PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdTipoConcurso,cdNroAno,cdCargo,cdInscricao)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' The key of CONC_Concurso, (cdTipoConcurso, cdNroAno), is the leading part of the keys of
    ''' CONC_Cargo, CONC_Classificacao and CONC_ConcursoFuncionario; cdLocalPublicacao holds a code
    ''' from CONC_LocalPublicacao.
    ''' </summary>
    Private Sub Cria_CONC_Concurso()
        If Not AuditaBaseDados("GP", "CONC_Concurso", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_Concurso ("
            glbSQL &= "cdTipoConcurso SMALLINT NOT NULL,"
            glbSQL &= "cdNroAno Double NOT NULL,"
            glbSQL &= "cdLeiDecreto Double,"
            glbSQL &= "dtPublicacao DateTime,"
            glbSQL &= "cdLocalPublicacao SMALLINT,"
            glbSQL &= "dtHomologacao DateTime,"
            glbSQL &= "dtValidade DateTime,"
            glbSQL &= "dtProrrogacao DateTime,"
            glbSQL &= "qtDiasVigencia SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Cria Chave Primária na Tabela
            glbSQL = "ALTER TABLE CONC_Concurso WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_CONC_Concurso PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdTipoConcurso,cdNroAno)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' CONC_ConcursoFuncionario links an inscription under a contest and cdCargo to a cdMatricula
    ''' and sqContrato; because all six columns form the key, the same inscription linked to
    ''' matricula 4321 with sqContrato 1 and again with 2 gives two distinct rows.
    ''' </summary>
    Private Sub Cria_CONC_ConcursoFuncionario()
        If Not AuditaBaseDados("GP", "CONC_ConcursoFuncionario", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_ConcursoFuncionario ("
            glbSQL &= "cdTipoConcurso SMALLINT NOT NULL,"
            glbSQL &= "cdNroAno Double NOT NULL,"
            glbSQL &= "cdCargo SMALLINT NOT NULL,"
            glbSQL &= "cdInscricao DOUBLE NOT NULL,"
            glbSQL &= "cdMatricula DOUBLE NOT NULL,"
            glbSQL &= "sqContrato SMALLINT NOT NULL,"
            glbSQL &= "dtInclusao DATETIME"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Cria Chave Primária na Tabela
            glbSQL = "ALTER TABLE CONC_ConcursoFuncionario WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_CONC_ConcursoFuncionario PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdTipoConcurso,cdNroAno,cdCargo,cdInscricao,cdMatricula,sqContrato)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Unlike the other contest tables, TipoDeficiencia has no CONC_ prefix, is audited under "GPG"
    ''' rather than "GP", and is created through glbDatabase and glbDataBaseODBC instead of the
    ''' company database handles; its key constraint is still named PK_CONC_TipoDeficiencia.
    ''' </summary>
    Private Sub Cria_CONC_TipoDeficiencia()
        ' The blank third argument makes this a table-level check, as in the other creation
        ' routines.
        If Not AuditaBaseDados("GPG", "TipoDeficiencia", " ", " ", 0) Then

            glbSQL = "CREATE TABLE TipoDeficiencia ("
            glbSQL &= "cdTipoDeficiencia SMALLINT NOT NULL,"
            glbSQL &= "dsTipoDeficiencia VARCHAR (30)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Cria Chave Primária na Tabela
            glbSQL = "ALTER TABLE TipoDeficiencia WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_CONC_TipoDeficiencia PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdTipoDeficiencia)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Inserindo os tipos padrões de Deficiência
            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (0,'Sem Deficiência');"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then

            End If
            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (1,'Visual');"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then

            End If
            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (2,'Auditivo');"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then

            End If
            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (3,'Físico');"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then

            End If
            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (4,'Mental');"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then

            End If
            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (5,'Outros');"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then

            End If
            glbSQL = "Insert into TipoDeficiencia (cdTipoDeficiencia, dsTipoDeficiencia) values (6,'Reabilitado');"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, glbRecordsetAberto, glbPlataforma) Then

            End If
        End If
    End Sub

    ''' <summary>
    ''' CONC_LocalPublicacao is a code lookup keyed by cdLocalPublicacao alone; CONC_Concurso stores
    ''' that code.
    ''' </summary>
    Private Sub Cria_CONC_LocalPublicacao()
        If Not AuditaBaseDados("GP", "CONC_LocalPublicacao", " ", " ", 0) Then
            glbSQL = "CREATE TABLE CONC_LocalPublicacao ("
            glbSQL &= "cdLocalPublicacao SMALLINT NOT NULL,"
            glbSQL &= "dsLocalPublicacao VARCHAR (80)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
            'Cria Chave Primária na Tabela
            glbSQL = "ALTER TABLE CONC_LocalPublicacao WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_CONC_LocalPublicacao PRIMARY KEY CLUSTERED"
            glbSQL &= "(cdLocalPublicacao)"
            glbSQL &= " ON [PRIMARY]"
            ' Every primary-key ALTER in this module passes 512. Table creation passes 0, except
            ' in CriaTabelaProjetoEvento, which passes 128.
            If Not supCreateRecordset(glbSQL, 512, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, glbRecordsetAberto, glbPlataforma) Then
                FilePrintLine6(locFile, glbSQL)
                FilePrintLine6(locFile, "Erro: " & CStr(Err.Number) & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

End Module
