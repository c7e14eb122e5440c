' Brings the company database up to the schema the rest of the class expects and loads its fixed
' lookup codes. Each Criar method asks AuditaBaseDados whether a table or column already exists.
' Only when it does not, the method builds SQL text in the shared glbSQL buffer and runs it
' through funExecutaSQLEx on glbDatabaseEmpresaODBC, so reruns leave existing objects alone. New
' tables get a clustered primary key in a second statement, and the tables with fixed code lists
' are seeded right after that, only on the run that creates them. Order matters:
' CriarTabeleDORVOLIXVerbas must precede CriarTabelaDORVOLIXVerbas, and CarregaTabelas reads the
' inControle column that CriarNovoscamposDORVOLIXCadastro adds.
Imports SULibrary

Partial Public Class clsTriggerFENRETEC_Versao
    Implements clsTriggerTCE_DB

    ''' <summary>
    ''' A result of 0 from AuditaBaseDados leads to creation, and any other value skips both
    ''' statements. An existing table therefore keeps its current shape even if its columns differ
    ''' from the ones below.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXOrigemTempoServico()
        If AuditaBaseDados("GP", "DORVOLIXOrigemTempoServico", "", " ", (0)) = 0 Then
            ' The key column is NOT NULL because the primary key added next cannot be built over a
            ' nullable column; the description column stays nullable.
            glbSQL = "CREATE TABLE DORVOLIXOrigemTempoServico ("
            glbSQL = glbSQL & "cdOrigemTempoServico SMALLINT Not NULL,"
            glbSQL = glbSQL & "dsOrigemTempoServico VARCHAR(100))"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            ' WITH NOCHECK skips validating existing rows, which costs nothing here because the
            ' table was just created and is empty. The key still rejects a repeated
            ' cdOrigemTempoServico on every later insert.
            glbSQL = "ALTER TABLE DORVOLIXOrigemTempoServico WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXOrigemTempoServico PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdOrigemTempoServico)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If
    End Sub

    ''' <summary>
    ''' Holds pairs of codes with no description column. The two-column key lets one CdTipoEmpresa
    ''' appear with several cdOrigemTempoServico values and the reverse, but a repeated pair such as
    ''' (2,5) is rejected the second time.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXOrigemTempoServicoTC()
        If AuditaBaseDados("GP", "DORVOLIXOrigemTempoServicoTC", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXOrigemTempoServicoTC ("
            glbSQL = glbSQL & "CdTipoEmpresa SMALLINT Not NULL,"
            glbSQL = glbSQL & "cdOrigemTempoServico SMALLINT Not NULL)"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "ALTER TABLE DORVOLIXOrigemTempoServicoTC WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXOrigemTempoServicoTC PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(CdTipoEmpresa,cdOrigemTempoServico)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If
    End Sub

    ''' <summary>
    ''' This creates the table with cdVerba only. The inSalario column is added separately by
    ''' CriarTabelaDORVOLIXVerbas.
    ''' </summary>
    Private Sub CriarTabeleDORVOLIXVerbas()
        If AuditaBaseDados("GP", "DORVOLIXVerbas", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXVerbas ("
            glbSQL = glbSQL & "cdVerba SMALLINT Not NULL)"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            ' With cdVerba as the only column and also the key, each code can be stored at most
            ' once, so the table acts as a set of codes until inSalario is added.
            glbSQL = "ALTER TABLE DORVOLIXVerbas WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXVerbas PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdVerba)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If
    End Sub

    Private Sub CriarTabelaDORVOLIXMeioComunicacao()
        If AuditaBaseDados("GP", "DORVOLIXMeioComunicacao", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXMeioComunicacao ("
            glbSQL = glbSQL & "cdMeioComunicacao SMALLINT Not NULL,"
            glbSQL = glbSQL & "dsMeioComunicacao VARCHAR(50))"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "ALTER TABLE DORVOLIXMeioComunicacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXMeioComunicacao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMeioComunicacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If
    End Sub

    ''' <summary>
    ''' The composite key lets one cdTipoPublicacao be stored with several cdMeioComunicacao values,
    ''' e.g. (1,1) and (1,2), while a repeated pair is rejected. No foreign key to
    ''' DORVOLIXMeioComunicacao is declared here.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXTipoPublicacao()
        If AuditaBaseDados("GP", "DORVOLIXTipoPublicacao", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXTipoPublicacao ("
            glbSQL = glbSQL & "cdTipoPublicacao SMALLINT Not NULL,"
            glbSQL = glbSQL & "cdMeioComunicacao SMALLINT Not NULL)"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "ALTER TABLE DORVOLIXTipoPublicacao WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoPublicacao PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdTipoPublicacao,cdMeioComunicacao)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If
    End Sub

    ''' <summary>
    ''' Each block adds one column only when AuditaBaseDados reports it missing, then sets a
    ''' starting value on the rows already present. The blocks are independent, so a database
    ''' lacking only some columns receives just those.
    ''' </summary>
    Private Sub CriarNovoscamposDORVOLIXCadastro()

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "inParecerInternoFavoravel", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro "
            glbSQL = glbSQL & " ADD inParecerInternoFavoravel SMALLINT"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            ' Without this backfill, rows that existed before the ALTER would hold NULL in the new
            ' flag instead of 0.
            glbSQL = "UPDATE DORVOLIXCadastro SET"
            glbSQL = glbSQL & " inParecerInternoFavoravel = 0"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "inControle", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN inControle SMALLINT"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXCadastro set inControle = 0"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            ' The drop runs only on the pass that adds inControle, so it happens once per
            ' database. After that, CarregaTabelas empties dorvolixTipoAposentadoria with a DELETE
            ' when the inControle it reads is 0.
            glbSQL = "Drop Table dorvolixTipoAposentadoria"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "dtLaudoSaude", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN dtLaudoSaude DATETIME"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            ' The date columns start as NULL for existing rows, unlike the SMALLINT flags, which
            ' are set to 0.
            glbSQL = "update DORVOLIXCadastro set dtLaudoSaude = null"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "dtDeclaracaoBens", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN dtDeclaracaoBens DATETIME"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXCadastro set dtDeclaracaoBens = null"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "inAptidao", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN inAptidao SMALLINT"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXCadastro set inAptidao = 0"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "inEleitoral", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN inEleitoral SMALLINT"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXCadastro set inEleitoral = 0"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        ' This column holds the codes seeded into DORVOLIXCausaInvalidez, where 0 has no row. A 0
        ' here therefore matches no cause.
        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "cdInvalidez", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN cdInvalidez SMALLINT"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXCadastro set cdInvalidez = 0"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "dsDispositivoLegal", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN dsDispositivoLegal VARCHAR(100)"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            ' Text columns start as an empty string rather than NULL, so existing rows match a
            ' comparison with '' but not IS NULL.
            glbSQL = "update DORVOLIXCadastro set dsDispositivoLegal = ''"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "dsNexoCausal", " ", (0)) Then
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN dsNexoCausal VARCHAR(100)"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXCadastro set dsNexoCausal = ''"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If


        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "dsNrProcesso", " ", (0)) Then
            ' VARCHAR(16) limits any stored value to 16 characters.
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN dsNrProcesso VARCHAR(16)"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXCadastro set dsNrProcesso = ''"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If

        If Not AuditaBaseDados("GP", "DORVOLIXCadastro", "inIncapacidade", " ", (0)) Then
            ' This flag is a one-character text column rather than a SMALLINT like the other in-
            ' columns, so its starting value is '' instead of 0.
            glbSQL = "ALTER TABLE DORVOLIXCadastro ADD COLUMN inIncapacidade VARCHAR(1)"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXCadastro set inIncapacidade = ''"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If


    End Sub

    Private Sub CriarTabelaDORVOLIXCausaInvalidez()
        ' Seeding is called inside this If, so codes 1 to 3 are inserted only on the run that
        ' creates the table; later runs find the table and insert nothing.
        If AuditaBaseDados("GP", "DORVOLIXCausaInvalidez", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXCausaInvalidez ("
            glbSQL = glbSQL & "cdInvalidez SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsInvalidez VARCHAR(70))"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "ALTER TABLE DORVOLIXCausaInvalidez WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXCausaInvalidez PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdInvalidez)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
            Call PopularTabelaDORVOLIXCausaInvalidez()
        End If
    End Sub


    ''' <summary>
    ''' Expects an empty table carrying the key just added; a second call on the same table would
    ''' collide on cdInvalidez 1, 2 and 3.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXCausaInvalidez()
        glbSQL = " INSERT INTO DORVOLIXCausaInvalidez (cdInvalidez, dsInvalidez)"
        glbSQL = glbSQL & " values (1,'Acidente em Serviço')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXCausaInvalidez (cdInvalidez, dsInvalidez)"
        glbSQL = glbSQL & " values (2,'Moléstia Profissional')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXCausaInvalidez (cdInvalidez, dsInvalidez)"
        glbSQL = glbSQL & " values (3,'Doença Grava,  Contagiosa ou Incurável')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

    End Sub

    ''' <summary>
    ''' This only adds inSalario to DORVOLIXVerbas and assumes the table exists. It must run after
    ''' CriarTabeleDORVOLIXVerbas.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXVerbas()

        ' Unlike the column checks in CriarNovoscamposDORVOLIXCadastro, this one compares the
        ' result with 0 instead of using Not.
        If AuditaBaseDados("GP", "DORVOLIXVerbas", "inSalario", " ", (0)) = 0 Then
            glbSQL = "ALTER TABLE DORVOLIXVerbas ADD COLUMN inSalario SMALLINT"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "update DORVOLIXVerbas set inSalario = 0"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If
    End Sub

    ''' <summary>
    ''' The key added below allows one row per combination of cdMatricula, sqContrato and CdPessoa.
    ''' Every other column is nullable, so an insert needs only those three values.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXResponsavel()

        If AuditaBaseDados("GP", "DORVOLIXResponsavel", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXResponsavel ("
            glbSQL = glbSQL & "cdMatricula int NOT NULL ,"
            glbSQL = glbSQL & "sqContrato SMALLINT NOT NULL ,"
            glbSQL = glbSQL & "CdPessoa FLOAT NOT NULL,"
            glbSQL = glbSQL & "nmResponsavel VARCHAR (50),"
            glbSQL = glbSQL & "nrCPF FLOAT,"
            glbSQL = glbSQL & "cdPais SMALLINT,"
            glbSQL = glbSQL & "cdUF SMALLINT,"
            glbSQL = glbSQL & "cdMunicipio FLOAT,"
            glbSQL = glbSQL & "dsEndereco VARCHAR (70),"
            glbSQL = glbSQL & "dsComplemento VARCHAR (20),"
            glbSQL = glbSQL & "cdLogradouro int,"
            glbSQL = glbSQL & "nrSegmento SMALLINT,"
            glbSQL = glbSQL & "cdCEP int,"
            glbSQL = glbSQL & "cdBairro SMALLINT,"
            glbSQL = glbSQL & "nrEndereco FLOAT"
            glbSQL = glbSQL & ")"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "ALTER TABLE DORVOLIXResponsavel WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXResponsavel PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdMatricula, sqContrato, cdPessoa)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
        End If
    End Sub

    Private Sub CriarTabelaDORVOLIXEsfera()

        ' Like the other lookup tables, this one is seeded only on the run that creates it.
        If AuditaBaseDados("GP", "DORVOLIXEsfera", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXEsfera ("
            glbSQL = glbSQL & "cdEsfera SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsEsfera VARCHAR(70))"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "ALTER TABLE DORVOLIXEsfera WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXEsfera PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdEsfera)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            ' The CREATE above passes 128, while this key statement and the seed inserts pass 640
            ' to funExecutaSQLEx.
            Call funExecutaSQLEx(glbSQL, 640, (glbDatabaseEmpresaODBC))

            Call PopularTabelaDORVOLIXEsfera()
        End If
    End Sub

    ''' <summary>
    ''' Inserts codes 1 to 4; calling it again on the same table would collide on the cdEsfera key.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXEsfera()
        glbSQL = " INSERT INTO DORVOLIXEsfera (cdEsfera, dsEsfera)"
        glbSQL = glbSQL & " values (1,'Estadual')"
        Call funExecutaSQLEx(glbSQL, 640, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXEsfera (cdEsfera, dsEsfera)"
        glbSQL = glbSQL & " values (2,'Municipal')"
        Call funExecutaSQLEx(glbSQL, 640, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXEsfera (cdEsfera, dsEsfera)"
        glbSQL = glbSQL & " values (3,'Federal')"
        Call funExecutaSQLEx(glbSQL, 640, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXEsfera (cdEsfera, dsEsfera)"
        glbSQL = glbSQL & " values (4,'Distrital')"
        Call funExecutaSQLEx(glbSQL, 640, (glbDatabaseEmpresaODBC))

    End Sub

    Private Sub CriarTabelaDORVOLIXTipoDependencia()
        If AuditaBaseDados("GP", "DORVOLIXTipoDependencia", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXTipoDependencia ("
            glbSQL = glbSQL & "cdDependencia SMALLINT NOT NULL,"
            glbSQL = glbSQL & "dsDependencia VARCHAR(70))"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

            glbSQL = "ALTER TABLE DORVOLIXTipoDependencia WITH NOCHECK ADD"
            glbSQL = glbSQL & " CONSTRAINT PK_DORVOLIXTipoDependencia PRIMARY KEY CLUSTERED"
            glbSQL = glbSQL & "(cdDependencia)"
            glbSQL = glbSQL & " ON [PRIMARY]"
            Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))
            ' Seeding happens only here, right after the key exists, so the ten rows are inserted
            ' once per database.
            Call PopularTabelaDORVOLIXTipoDependencia()
        End If
    End Sub

    ''' <summary>
    ''' Codes run from 1 to 9 and then jump to 99, leaving 10 to 98 unused; any range check over
    ''' these codes must allow for the 99 entry.
    ''' </summary>
    Private Sub PopularTabelaDORVOLIXTipoDependencia()
        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (1,'Filho solteiro menor')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (2,'Filho maior, solteiro, inválido em caráter permanente')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (3,'Cônjuge')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (4,'Companheiro')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (5,'Ex-conjuge ou ex-companheiro que receba pensão alimentícia')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (6,'Enteado')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (7,'Tutelado, menor de 18 anos que não receba pensão alimentícia')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (8,'Pais que vivam sob dependência econômica do segurado')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (9,'Irmão solteiro que viva sob a dependência econômica do segurado')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

        glbSQL = " INSERT INTO DORVOLIXTipoDependencia (cdDependencia, dsDependencia)"
        glbSQL = glbSQL & " values (99,'Outros')"
        Call funExecutaSQLEx(glbSQL, 128, (glbDatabaseEmpresaODBC))

    End Sub

    ''' <summary>
    ''' Neither column is NOT NULL and no key is added, so the same (cdRelacao, cdTipo) pair can be
    ''' stored more than once and either value may be NULL.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXRelacaoTipo()
        If AuditaBaseDados("GP", "DORVOLIXRelacaoTipo", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXRelacaoTipo ("
            glbSQL = glbSQL & "cdRelacao SMALLINT,"
            glbSQL = glbSQL & "cdTipo SMALLINT)"
            Call funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' No key is added, so one cdCargo can be stored with several DtReferencia values, and exact
    ''' duplicates are also accepted.
    ''' </summary>
    Private Sub CriarTabelaDORVOLIXCargosAlterados()
        If AuditaBaseDados("GP", "DORVOLIXCargosAlterados", "", " ", (0)) = 0 Then
            glbSQL = "CREATE TABLE DORVOLIXCargosAlterados ("
            glbSQL = glbSQL & "cdCargo SMALLINT,"
            glbSQL = glbSQL & "DtReferencia DATETIME)"
            Call funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
        End If
    End Sub

    ''' <summary>
    ''' Uses inControle from DORVOLIXCadastro to decide whether to reload the lookup tables, then
    ''' calls each Popular method in a fixed order and AtualizarControleDORVOLIXCadastro last. There
    ''' is no Catch: an exception skips the remaining steps and reaches the caller after Finally
    ''' runs.
    ''' </summary>
    Private Sub CarregaTabelas()
        Dim rsTabela As VBLibrary.DAORecordset
        Try
            ' This reads inControle by name, so CriarNovoscamposDORVOLIXCadastro must have added
            ' that column before this runs.
            glbSQL = "SELECT * FROM DORVOLIXCadastro"
            ' Opens a snapshot recordset. Only the row it is first positioned on is read, so when
            ' several rows exist, the inControle values of the others are ignored.
            Call funCreateRecordsetEx(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, rsTabela)
            ' An empty DORVOLIXCadastro skips both checks and always runs the full reload.
            If Not rsTabela.EOF Then
                ' With inControle 100, the method returns with nothing reloaded. With 0, it first
                ' empties dorvolixTipoAposentadoria and then reloads. Any other value, e.g. 5,
                ' reloads without that DELETE.
                If rsTabela("inControle").Value = 100 Then
                    ' Leaving from inside Try still runs the Finally block, so the recordset is
                    ' closed on this path too.
                    Exit Sub
                ElseIf rsTabela("inControle").Value = 0 Then
                    ' Runs before PopularTabelaDORVOLIXTipoAposentadoria is called below, so that
                    ' call starts from an empty table.
                    glbSQL = "Delete From dorvolixTipoAposentadoria"
                    Call funExecutaSQLEx(glbSQL, 128, glbDatabaseEmpresaODBC)
                End If
            End If
            Call PopularTabelaDORVOLIXTipoTextoJuridico()
            Call PopularTabelaDORVOLIXTpCargo()
            Call PopularTabelaDORVOLIXAtualizacaoCargo()
            Call PopularTabelaDORVOLIXTipoQuadro()
            Call PopularTabelaDORVOLIXTipoNaturezaTextoJuridico()
            Call PopularTabelaDORVOLIXTipoLicenca()
            Call PopularTabelaDORVOLIXTipoAposentadoria()
            Call PopularTabelaDORVOLIXEstadoCivil()
            Call PopularTabelaDORVOLIXMotivoDesligamento()
            Call PopularTabelaDORVOLIXTipoDesligamento()
            Call PopularTabelaDORVOLIXOrigemTempoServico()
            Call PopularTabelaDORVOLIXMeioComunicacao()
            ' Placed last so that it runs only when every Popular call above has returned without
            ' an exception.
            Call AtualizarControleDORVOLIXCadastro()
        Finally
            ' Runs on the early exit, on normal completion and when an exception is passed on.
            rsTabela.Close()
        End Try
    End Sub

End Class
