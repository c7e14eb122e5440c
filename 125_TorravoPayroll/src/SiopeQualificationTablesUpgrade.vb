''' <summary>
''' Company-database upgrade step that adds three SIOPE professional-qualification tables and fills
''' the lookup one. It first creates the cargo and contract link tables, each with an IDENTITY key
''' and an integer column referring to a qualification type. Next it creates
''' SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL, keyed by a plain ID. Only after that does it insert that
''' table's seven fixed rows, IDs 1 to 7, whose text starts with the same number. No statement
''' checks whether a table or row already exists. No foreign key ties the link tables to the lookup
''' table. The GPG pass does nothing.
''' </summary>
Public Class SiopeQualificationTablesUpgrade
    Inherits clsVersaoBase

    Public Overrides Sub AtualizarGPG()

    End Sub
    Public Overrides Sub AtualizarBaseEmpresa()
        CriaTabela_SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL()
        CriaTabela_SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL()
        CriaTabela_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL()
        AlimentaTabela_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL()
    End Sub
    Private Sub CriaTabela_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL()
        funExecutaSQLEx(" CREATE TABLE SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL ( 
                      ID INT NOT NULL,
                      DS_TIPO_QUALIFICACAO_PROFISSIONAL TEXT
                    CONSTRAINT PK_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL PRIMARY KEY (ID))", 512, glbDatabaseEmpresaODBC)
    End Sub

    Private Sub AlimentaTabela_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL()

        funExecutaSQLEx("insert into SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL (ID,DS_TIPO_QUALIFICACAO_PROFISSIONAL) values (1,'1 - Professores habilitados em nível médio ou superior para a docência na educação infantil e nos ensinos fundamental e médio')", 512, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL  (ID,DS_TIPO_QUALIFICACAO_PROFISSIONAL) values (2,'2 - Trabalhadores em educação portadores de diploma de pedagogia, com habilitação em administração, planejamento, supervisão, inspeção e orientação educacional,bem como com títulos de mestrado ou doutorado nas mesmas áreas')", 512, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL  (ID,DS_TIPO_QUALIFICACAO_PROFISSIONAL ) values (3,'3 - Trabalhadores em educação, portadores de diploma de curso técnico ou superior em área pedagógica ou afim')", 512, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL  (ID,DS_TIPO_QUALIFICACAO_PROFISSIONAL) values (4,'4 - Profissionais com notório saber reconhecido pelos respectivos sistemas de ensino, para ministrar conteúdos de áreas afins à sua formação ou experiência profissional, atestados por titulação específica ou prática de ensino em unidades educacionais da rede pública ou privada ou das corporações privadas em que tenham atuado, exclusivamente para atender ao inciso V do caput do art. 36')", 512, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL  (ID,DS_TIPO_QUALIFICACAO_PROFISSIONAL) values (5,'5 - Profissionais graduados que tenham feito complementação pedagógica, conforme disposto pelo Conselho Nacional de Educação')", 512, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL  (ID, DS_TIPO_QUALIFICACAO_PROFISSIONAL) values (6,'6 -Prestação de serviços em psicologia')", 512, glbDatabaseEmpresaODBC)
        funExecutaSQLEx("insert into SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL  (ID, DS_TIPO_QUALIFICACAO_PROFISSIONAL) values (7,'7 -Prestação de serviços em serviço social')", 512, glbDatabaseEmpresaODBC)

    End Sub

    Private Sub CriaTabela_SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL()
        funExecutaSQLEx("CREATE TABLE SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL ( 
                      ID INT NOT NULL IDENTITY(1,1),
                      ID_SIOPE_CARGO_GP INT NOT NULL,
                      ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL INT NOT NULL
                   CONSTRAINT PK_SIOPE_CARGO_TIPO_QUALIFICACAO_PROFISSIONAL PRIMARY KEY (ID)) ", 512, glbDatabaseEmpresaODBC)
    End Sub
    Private Sub CriaTabela_SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL()
        funExecutaSQLEx("CREATE TABLE SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL ( 
                     ID INT NOT NULL IDENTITY(1,1),
                     ID_SIOPE_REGISTRO_CONTRATO INT Not NULL,
                     ID_SIOPE_TIPO_QUALIFICACAO_PROFISSIONAL INT Not NULL
                   Constraint PK_SIOPE_REGISTRO_CONTRATO_QUALIFICACAO_PROFISSIONAL PRIMARY KEY (ID))", 512, glbDatabaseEmpresaODBC)
    End Sub

End Class
