' Creates and seeds the portal tables, then records version 5150502. Each private routine asks
' AuditaBaseDados whether a table exists. Only when it is missing does the routine build CREATE
' TABLE, index or key SQL in the shared glbSQL string and run it through supCreateRecordset.
' AtualizaVersao5150502 is the only entry point, and its call order matters because later steps
' need tables or rows made by earlier ones. Besides tables, the module seeds field metadata, a
' grouped layout for the registration-update screen, login security questions, and default payslip
' and income-statement templates. Failures are written with their SQL to locFile and set
' glbRelatorioCancelado instead of raising.
Imports SULibrary
Imports VBLibrary

Module PortalDatabaseSetup

    ''' <summary>
    ''' Runs every portal step, then records the version. Each step handles its own failures: it
    ''' logs them, sets glbRelatorioCancelado and returns normally, so the steps after it still run.
    ''' </summary>
    Public Sub AtualizaVersao5150502()
        ' A runtime error raised here, or in a step that has no handler of its own, jumps to L0.
        ' The sub then ends with no log line and without reaching the version calls.
        On Error GoTo L0
        PortalServidor_ContraChequeLibera()
        ' The Boolean result is ignored. A failed drop, for example when the view is already gone,
        ' is neither logged nor flagged.
        supCreateRecordset("DROP VIEW GPview_eSocial_EmpresaPessoa", 640, glbDataBase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma)

        ' The steps whose existence check uses alias GPG work through glbDatabase and
        ' glbDataBaseODBC. The payslip, release and income-statement steps, checked with alias GP,
        ' use glbDataBaseEmpresa and glbDatabaseEmpresaODBC.
        PortalServidor_Parametros()
        PortalServidor_ContrachequeValida()
        PortalServidor_AtualizacaoCadastral()
        PortalServidor_AtualizacaoCadastralParametros()
        PortalServidor_ParametrosContracheque()
        ' ModelosContracheque must run before ModelosContrachequePadrao. The default step does
        ' nothing unless PORTAL_CONTRACHEQUE_MODELOS exists, and it then writes model 0 into that
        ' table.
        PortalServidor_ModelosContracheque()
        PortalServidor_ModelosContrachequePadrao()
        ' COMPROVANTERENDIMENTOS_MODELOS is created before its default row is added and before
        ' ComprovanteRendimentos runs. The table that step creates has a foreign key to
        ' COMPROVANTERENDIMENTOS_MODELOS(ID), so the CREATE would fail without it.
        PortalServidor_ModelosComprovanteRendimentos()
        PortalServidor_ModelosComprovanteRendimentosPadrao()
        PortalServidor_ComprovanteRendimentos()
        PortalServidor_Perguntas_Login()
        PortalServidor_Senha()
        Portal_Recuperacao_Acesso()
        ' The same number is passed as both arguments. AtualizaVersaoEmpresa is called with that
        ' number only when supAtualizaVersao returns True.
        If supAtualizaVersao(5150502, 5150502) Then
            AtualizaVersaoEmpresa(5150502, 5150502)
        End If
L0:
    End Sub

    ''' <summary>
    ''' Creates the two GPG tables for registration updates: PORTAL_PESSOA, one row of person fields
    ''' per employer registration and CPF, and PORTAL_PESSOA_ARQUIVO for files attached to those
    ''' people. Each table is built only when AuditaBaseDados reports it missing, so a rerun leaves
    ''' existing tables and their rows untouched.
    ''' </summary>
    Private Sub PortalServidor_AtualizacaoCadastral()
        If Not AuditaBaseDados("GPG", "PORTAL_PESSOA", " ", " ", 0) Then
            ' The mixed-case columns match the Pessoa column names registered in CampoBaseDados
            ' (dsApelido, nmCartorio, nrCelular and so on). The uppercase block below holds codes
            ' and descriptions for the PortaldoServidor fields 2000 to 2051.
            glbSQL = "CREATE TABLE PORTAL_PESSOA("
            glbSQL &= "CdPessoa float NOT NULL,"
            glbSQL &= "NrCpf float NULL,"
            glbSQL &= "nmPessoa varchar(50) NULL,"
            glbSQL &= "Nmfuncionario varchar(30) NULL,"
            glbSQL &= "nmMae varchar(50) NULL,"
            glbSQL &= "nmPai varchar(50) NULL,"
            glbSQL &= "cdCidadeCartReservista float NULL,"
            glbSQL &= "cdCidadeEleitoral float NULL,"
            glbSQL &= "CdMunicipio float NULL,"
            glbSQL &= "cdPaisCartEleitor int NULL,"
            glbSQL &= "cdPaisCartReservista int NULL,"
            glbSQL &= "cdUFCartEleitor int NULL,"
            glbSQL &= "cdUFCartReservista int NULL,"
            glbSQL &= "dsApelido varchar(15) NULL,"
            glbSQL &= "dsCategoriaHabilitacao varchar(5) NULL,"
            glbSQL &= "DsComplLogradouro varchar(50) NULL,"
            glbSQL &= "dtEmissaoCartHabilitacao datetime NULL,"
            glbSQL &= "dtEmissaoCartReservista datetime NULL,"
            glbSQL &= "dtEmissaoEleitoral datetime NULL,"
            glbSQL &= "dtRegistro datetime NULL,"
            glbSQL &= "nmCartorio varchar(50) NULL,"
            glbSQL &= "NrCarteiraReservista varchar(30) NULL,"
            glbSQL &= "nrCelular varchar(15) NULL,"
            glbSQL &= "nrLivro varchar(15) NULL,"
            glbSQL &= "nrRegistro varchar(32) NULL,"
            glbSQL &= "NrSerieCarteiraProf varchar(5) NULL,"
            glbSQL &= "nrSerieCartReservista varchar(7) NULL,"
            glbSQL &= "NrIdentidade varchar(14) NULL,"
            glbSQL &= "cdPais smallint NULL,"
            glbSQL &= "cdUF smallint NULL,"
            glbSQL &= "CdLogradouro int NULL,"
            glbSQL &= "NrSegmento smallint NULL,"
            glbSQL &= "NrEndereco int NULL,"
            glbSQL &= "NrCarteiraProf varchar(10) NULL,"
            glbSQL &= "cdPaisCarteira smallint NULL,"
            glbSQL &= "SgEstadoCarteira varchar(2) NULL,"
            glbSQL &= "DtExpedicaoCartProf datetime NULL,"
            glbSQL &= "NrPis float NULL,"
            glbSQL &= "DtCadastroPisPasep datetime NULL,"
            glbSQL &= "CdEstadoCivil smallint NULL,"
            glbSQL &= "NrTituloEleitoral float NULL,"
            glbSQL &= "NrZonaEleitoral smallint NULL,"
            glbSQL &= "NrSecaoEleitoral smallint NULL,"
            glbSQL &= "cdPaisNascimento smallint NULL,"
            glbSQL &= "SgEstadoNascimento varchar(2) NULL,"
            glbSQL &= "CdCidadeNascimento float NULL,"
            glbSQL &= "NmOrgaoIdentidade varchar(15) NULL,"
            glbSQL &= "cdPaisIdentidade smallint NULL,"
            glbSQL &= "SgEstadoIdentidade varchar(2) NULL,"
            glbSQL &= "DtExpedicaoIdentidade datetime NULL,"
            glbSQL &= "CategoriaReservista varchar(20) NULL,"
            glbSQL &= "NrCarteiraHabilitacao float NULL,"
            glbSQL &= "DtValidadeHabilitacao datetime NULL,"
            glbSQL &= "TipoSanguineo varchar(2) NULL,"
            glbSQL &= "FatorRh varchar(1) NULL,"
            glbSQL &= "EMail varchar(50) NULL,"
            glbSQL &= "EmailPessoal varchar(50) NULL,"
            glbSQL &= "nrTelefoneRecado varchar(15) NULL,"
            glbSQL &= "nrFolha varchar(20) NULL,"
            glbSQL &= "cdRegimeCasamento smallint NULL,"
            glbSQL &= "NrFone varchar(11) NULL,"
            glbSQL &= "NrDDD varchar(5) NULL,"
            glbSQL &= "inCertidao int NULL,"
            glbSQL &= "TpSexo varchar(1) NULL,"
            glbSQL &= "cdClone varchar(30) NULL,"

            'Todos os novos campos serão criados à partir de agora
            glbSQL &= "CD_GRAUINSTRUCAO smallint  NULL,"
            glbSQL &= "DS_GRAUINSTRUCAO varchar(50) NULL,"
            glbSQL &= "CD_CURSOINSTRUCAO smallint NULL,"
            glbSQL &= "DS_CURSOINSTRUCAO varchar(50) NULL,"
            glbSQL &= "DT_CONCLUSAO_INSTRUCAO datetime NULL,"
            glbSQL &= "CD_ESTADO_CIVIL smallint NULL,"
            glbSQL &= "DS_ESTADO_CIVIL varchar(30) NULL,"
            glbSQL &= "CD_PAIS smallint NULL,"
            glbSQL &= "NM_PAIS varchar(40) NULL,"
            glbSQL &= "CD_UF smallint NULL,"
            glbSQL &= "NM_UF varchar(30) NULL,"
            glbSQL &= "SG_UF varchar(2) NULL,"
            glbSQL &= "CD_MUNICIPIO int NULL,"
            glbSQL &= "NM_MUNICIPIO varchar(40) NULL,"
            glbSQL &= "CD_BAIRRO smallint NULL,"
            glbSQL &= "NM_BAIRRO varchar(30) NULL,"
            glbSQL &= "CD_TIPOLOGRADOURO float NULL,"
            glbSQL &= "DS_TIPOLOGRADOURO varchar(5) NULL,"
            glbSQL &= "NM_TIPOLOGRADOURO varchar(50) NULL,"
            glbSQL &= "CD_LOGRADOURO smallint NULL,"
            glbSQL &= "NR_SEGMENTO smallint  NULL,"
            glbSQL &= "NM_LOGRADOURO varchar(50) NULL," 'PortaldoServidor.CD_LOGRADOURO
            glbSQL &= "NR_ENDERECO float NULL,"
            glbSQL &= "DS_COMPLEMENTO varchar(50) NULL,"
            glbSQL &= "NR_CEP int NULL,"
            glbSQL &= "SG_UF_ELEITOR varchar(2) NULL,"
            glbSQL &= "NM_MUNICIPIO_ELEITOR varchar(50) NULL,"
            glbSQL &= "SG_UF_RESERVISTA varchar(2) NULL,"
            glbSQL &= "NM_MUNICIPIO_RESERVISTA varchar(50) NULL,"
            glbSQL &= "CD_CIDADE_NASCIMENTO smallint NULL,"
            glbSQL &= "DS_CIDADE_NASCIMENTO varchar(50) NULL,"
            glbSQL &= "CD_REGIME_CASAMENTO smallint NULL,"
            glbSQL &= "DS_REGIME_CASAMENTO varchar(50) NULL,"
            glbSQL &= "IN_STATUS smallint NULL,"
            glbSQL &= "DS_OBSERVACAO varchar(500) NULL,"
            glbSQL &= "DT_AVALIACAO datetime NULL,"
            glbSQL &= "DT_ATUALIZACAO datetime NULL,"
            glbSQL &= "DT_GRAVACAO datetime NULL,"
            ' Rows inserted without this column get 1.
            glbSQL &= "IN_EXIBE_AVISO_STATUS smallint NULL DEFAULT 1,"
            glbSQL &= "CD_USUARIO smallint NULL,"
            glbSQL &= "NM_USUARIO varchar(30) NULL,"
            ' Apart from CdPessoa, these three are the only NOT NULL columns, and together they
            ' form the unique key added below.
            glbSQL &= "TP_INSCRICAO smallint NOT NULL,"
            glbSQL &= "NR_INSCRICAO float NOT NULL,"
            glbSQL &= "NR_CPF float NOT NULL"
            glbSQL &= ")"
            ' On failure the whole sub returns here, so neither the index nor
            ' PORTAL_PESSOA_ARQUIVO is attempted in this run.
            If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            'Indices
            glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_PESSOA ON PORTAL_PESSOA (TP_INSCRICAO,NR_INSCRICAO,NR_CPF)"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

        End If

        ' Files are keyed by the identity ID. They are tied to a person only through the same
        ' three columns as PORTAL_PESSOA's unique index, and no foreign key enforces that link.
        ' SB_ARQUIVO holds the bytes as IMAGE, with name, extension, size, date and a compression
        ' flag beside it.
        If Not AuditaBaseDados("GPG", "PORTAL_PESSOA_ARQUIVO", " ", " ", 0) Then
            glbSQL = "CREATE TABLE PORTAL_PESSOA_ARQUIVO ("
            glbSQL &= " ID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= " TP_INSCRICAO SMALLINT NOT NULL, "
            glbSQL &= " NR_INSCRICAO FLOAT NOT NULL,"
            glbSQL &= " NR_CPF FLOAT NOT NULL,"
            glbSQL &= " TP_ARQUIVO SMALLINT NOT NULL,"
            glbSQL &= " NM_ARQUIVO VARCHAR(500),"
            glbSQL &= " DS_EXTENSAO VARCHAR(5),"
            glbSQL &= " NR_SIZE FLOAT,"
            glbSQL &= " DT_ARQUIVO DATETIME,"
            glbSQL &= " DS_ARQUIVO VARCHAR(100),"
            glbSQL &= " IN_COMPACTADO SMALLINT,"
            glbSQL &= " SB_ARQUIVO IMAGE,"
            glbSQL &= " DT_GRAVACAO DATETIME,"
            glbSQL &= " PRIMARY KEY(ID)"
            glbSQL &= ")"
            ' Unlike the statements above, this result is ignored, so a failed create here leaves
            ' glbRelatorioCancelado unchanged.
            supCreateRecordset(glbSQL, 512, glbDataBase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma)
        End If
    End Sub

    ''' <summary>
    ''' Adds one row to PORTAL_CAMPOBASEDADOS_CAMPO, the layout table that places editable fields
    ''' into groups and subgroups. Numbers are concatenated as text and NM_CAMPO is wrapped in
    ''' single quotes. For example, Insere_ACP(1, 1, 338, 1, "Nome Completo") builds VALUES
    ''' (1,1,338,1,'Nome Completo',0 ,0 ). On failure it logs through subTrataErro and returns
    ''' False, and callers stop their seeding at the first False.
    ''' </summary>
    Private Function Insere_ACP(ByVal cd_grupo As Int16,
                                ByVal cd_subgrupo As Int16,
                                ByVal cd_campo As Int16,
                                ByVal nr_ordem As Int16,
                                ByVal NM_CAMPO As String,
                                Optional ByVal in_obrigatorio As Int16 = 0,
                                Optional ByVal in_exige_anexo As Int16 = 0) As Boolean
        Dim X As Boolean = True

        glbSQL = "Insert into PORTAL_CAMPOBASEDADOS_CAMPO ("
        glbSQL &= "CD_GRUPO,CD_SUBGRUPO,CD_CAMPO,NR_ORDEM,NM_CAMPO,IN_OBRIGATORIO,IN_EXIGE_ANEXO"
        glbSQL &= ") VALUES ("
        glbSQL &= cd_grupo & ","
        glbSQL &= cd_subgrupo & ","
        glbSQL &= cd_campo & ","
        glbSQL &= nr_ordem & ","
        glbSQL &= "'" & NM_CAMPO & "',"
        glbSQL &= in_obrigatorio & " ," & in_exige_anexo & " )"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            X = False
        End If
        Return X
    End Function

    ''' <summary>
    ''' Registers one field in CampoBaseDados: code, label, database alias, table, column, type code
    ''' and width. nrDecimais is always 0, and the last five columns are fixed at '', '', 'N', 0, 0.
    ''' Traced for (317, "Apelido", "GP", "Pessoa", "dsApelido", "A", 15), the values list becomes
    ''' (317,'Apelido','GP','Pessoa','dsApelido','A',15, 0,0, '', '', 'N', 0, 0). Returns False
    ''' after subTrataErro when the insert fails.
    ''' </summary>
    Private Function Insere_CampoBasedados(ByVal cdCampo As Int16,
                                           ByVal dsCampo As String,
                                           ByVal NmBanco As String,
                                           ByVal nmTabela As String,
                                           ByVal nmCampo As String,
                                           ByVal tpCampo As String,
                                           ByVal nrTamanho As Int16,
                                           Optional ByVal cdChaveEstrangeira As Int16 = 0) As Boolean

        Dim X As Boolean = True

        glbSQL = "INSERT INTO CampoBaseDados ("
        glbSQL &= " cdCampo, dsCampo, nmBanco,nmTabela,nmCampo,"
        glbSQL &= " tpCampo, nrTamanho, nrDecimais, cdChaveEstrangeira, dsArgumento,"
        glbSQL &= " dsCamposSql, idRepeticao, cdVariavelTipo, nrVariavelCampo"
        glbSQL &= " ) values ("
        glbSQL &= cdCampo & ",'" & dsCampo & "','" & NmBanco & "','" & nmTabela & "','" & nmCampo & "','"
        glbSQL &= tpCampo & "'," & nrTamanho
        ' cdChaveEstrangeira stays 0 unless passed. The calls below pass the cdCampo of a related
        ' code field, so description 2001 points to code 2000 and NM_UF 2011 points to CD_UF 2010.
        glbSQL &= ", 0," & cdChaveEstrangeira
        glbSQL &= ", '', '', 'N', 0, 0)"

        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            X = False
        End If

        Return X
    End Function

    ''' <summary>
    ''' Reads one description column from any table by key and returns it as a String. It returns ""
    ''' when Val(parCodigo) is 0 (which includes non-numeric text), when the table or description
    ''' name is empty, when the query fails, or when no row matches. Called with ("CAMPOBASEDADOS",
    ''' "317", "cdCampo", "dsCampo"), it runs select dsCampo from CAMPOBASEDADOS where cdCampo =
    ''' 317. Only the first row is read. The key is placed without quotes, so it suits numeric keys.
    ''' </summary>
    Public Function BuscaCampoGPG(ByVal parTabela As Object,
                              ByVal parCodigo As Object,
                              ByVal parCampoChave As Object,
                              ByVal parCampoDescricao As Object) As String
        Dim rs As DAORecordset
        Dim X As String = ""

        If Val(parCodigo) <> 0 AndAlso parTabela <> "" AndAlso parCampoDescricao <> "" Then
            ' (Not ok) = False is true exactly when supCreateRecordset succeeded, so rs is touched
            ' only after a successful open.
            If (Not supCreateRecordset("select " & parCampoDescricao & " from " & parTabela & " where " & parCampoChave & " = " & parCodigo, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.RecordsetRO, glbPlataforma, rs)) = False Then
                If Not rs.EOF Then
                    X = rs(parCampoDescricao).Value
                End If
                ' Each opened recordset is closed here, whether or not a row was found.
                rs.Close()
            End If
        End If

        Return X
    End Function

    ''' <summary>
    ''' Seeds everything the registration-update feature reads from metadata: report type 11 and its
    ''' field list, the new Pessoa and PortaldoServidor fields, width and type corrections, and the
    ''' PORTAL_CAMPOBASEDADOS_CAMPO layout. Each part has its own guard (a row lookup, the label of
    ''' field 317, or table existence). Parts already applied are skipped on a rerun while missing
    ''' ones still run. A failure logs through subTrataErro and returns, skipping every part after
    ''' it.
    ''' </summary>
    Private Sub PortalServidor_AtualizacaoCadastralParametros()
        Dim rs As DAORecordset

        'Novamente tipo do relatório
        glbSQL = "Select * from TIPORELATORIO WHERE cdTipoRelatorio = 11"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.RecordsetRO, glbPlataforma, rs) Then
            subTrataErro()
            Exit Sub
        End If
        If rs.EOF Then
            glbSQL = "INSERT INTO TIPORELATORIO (cdTipoRelatorio, dstipoRelatorio) VALUES (11, 'Atualização Cadastral')"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
        ' rs is reused for the next lookup, so it is closed before being reopened.
        rs.Close()

        'Novamente tipo do relatório x campo
        glbSQL = "Select * from TIPORELATORIOXCAMPO WHERE cdTipoRelatorio = 11"
        If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.RecordsetRO, glbPlataforma, rs) Then
            subTrataErro()
            Exit Sub
        End If
        If rs.EOF Then
            ' Links type 11 to every CAMPOBASEDADOS row whose nmTabela is EnderecoPessoa or
            ' Pessoa, and the server converts the '11' literal to the column's type. Only rows
            ' present at this moment are copied; the Pessoa fields registered further down in this
            ' sub are inserted after this statement.
            glbSQL = "INSERT INTO TIPORELATORIOXCAMPO SELECT '11' as cdTipoRelatorio, cdCampo FROM CAMPOBASEDADOS WHERE nmTabela = 'EnderecoPessoa' or nmTabela = 'Pessoa'"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
        rs.Close()


        'Campos novos
        If BuscaCampoGPG("CAMPOBASEDADOS", "317", "cdCampo", "dsCampo") <> "Apelido" Then
            'Pessoa.
            If Not Insere_CampoBasedados(317, "Apelido", "GP", "Pessoa", "dsApelido", "A", 15) Then Exit Sub
            ' Codes 317 to 338 belong to table Pessoa under alias GP. In these calls 'A' goes with
            ' character columns, 'N' with code columns and 'D' with dates, and every 'D' field
            ' gets width 10.
            If Not Insere_CampoBasedados(318, "Nome do Cartório", "GP", "Pessoa", "nmCartorio", "A", 50) Then Exit Sub
            If Not Insere_CampoBasedados(319, "Número do Registro", "GP", "Pessoa", "nrRegistro", "A", 32) Then Exit Sub
            If Not Insere_CampoBasedados(320, "Numero do Livro", "GP", "Pessoa", "nrLivro", "A", 10) Then Exit Sub
            If Not Insere_CampoBasedados(321, "Numero da Folha", "GP", "Pessoa", "nrFolha", "A", 15) Then Exit Sub
            If Not Insere_CampoBasedados(322, "Regime de Casamento", "GP", "Pessoa", "cdRegimeCasamento", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(323, "Data da Certidão de Casamento", "GP", "Pessoa", "dtRegistro", "D", 10) Then Exit Sub
            If Not Insere_CampoBasedados(324, "Numero de Celular", "GP", "Pessoa", "nrCelular", "A", 15) Then Exit Sub
            If Not Insere_CampoBasedados(325, "Telefone de Recados", "GP", "Pessoa", "nrTelefoneRecado", "A", 15) Then Exit Sub
            If Not Insere_CampoBasedados(326, "Email Pessoal", "GP", "Pessoa", "EmailPessoal", "A", 50) Then Exit Sub
            If Not Insere_CampoBasedados(327, "Data de Titulo Eleitoral", "GP", "Pessoa", "dtEmissaoEleitoral", "D", 10) Then Exit Sub
            If Not Insere_CampoBasedados(328, "Cidade do Titulo Eleitoral", "GP", "Pessoa", "cdCidadeEleitoral", "N", 5) Then Exit Sub
            If Not Insere_CampoBasedados(329, "Estado do Titulo Eleitoral", "GP", "Pessoa", "cdUFCartEleitor", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(330, "Serie da Carteira Reservista", "GP", "Pessoa", "nrSerieCartReservista", "A", 7) Then Exit Sub
            If Not Insere_CampoBasedados(331, "Data de Carteira Reservista", "GP", "Pessoa", "dtEmissaoCartreservista", "D", 10) Then Exit Sub
            If Not Insere_CampoBasedados(332, "Cidade da Carteira Reservista", "GP", "Pessoa", "cdCidadeCartReservista", "N", 5) Then Exit Sub
            If Not Insere_CampoBasedados(333, "Estado da Carteira Reservista", "GP", "Pessoa", "cdUFCartReservista", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(334, "Categoria de Habilitação", "GP", "Pessoa", "dsCategoriaHabilitacao", "A", 5) Then Exit Sub
            If Not Insere_CampoBasedados(335, "Data de Emissão da Habilitação", "GP", "Pessoa", "dtEmissaoCartHabilitacao", "D", 10) Then Exit Sub
            If Not Insere_CampoBasedados(336, "Código do País do Endereço", "GP", "Pessoa", "cdPais", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(337, "Código da UF do Endereço", "GP", "Pessoa", "cdUF", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(338, "Nome da Pessoa", "GP", "Pessoa", "nmPessoa", "A", 50) Then Exit Sub


            'PortaldoServidor.
            If Not Insere_CampoBasedados(2000, "Código do Grau de Instrução", "GP", "PortaldoServidor", "CD_GRAUINSTRUCAO", "N", 4) Then Exit Sub
            ' From here the fields belong to PortaldoServidor and use codes from 2000 up. Each
            ' description field names its code field, as 2001 points to 2000 and 2003 to 2002.
            If Not Insere_CampoBasedados(2001, "Grau de Instrução", "GP", "PortaldoServidor", "DS_GRAUINSTRUCAO", "A", 50, 2000) Then Exit Sub
            If Not Insere_CampoBasedados(2002, "Código do Curso", "GP", "PortaldoServidor", "CD_CURSOINSTRUCAO", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(2003, "Descrição do Curso", "GP", "PortaldoServidor", "DS_CURSOINSTRUCAO", "A", 50, 2002) Then Exit Sub
            If Not Insere_CampoBasedados(2004, "Data Conclusão de Instrução", "GP", "PortaldoServidor", "DT_CONCLUSAO_INSTRUCAO", "D", 10) Then Exit Sub
            If Not Insere_CampoBasedados(2005, "Código do Estado Civil", "GP", "PortaldoServidor", "CD_ESTADO_CIVIL", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(2006, "Descrição do Estado Civil", "GP", "PortaldoServidor", "DS_ESTADO_CIVIL", "A", 30, 2005) Then Exit Sub
            ' 2007 and 2008 both point to field 24, and 2020 points to field 4. These targets come
            ' from the existing CampoBaseDados rows, not from this block.
            If Not Insere_CampoBasedados(2007, "Código do Cidade de Nascimento", "GP", "PortaldoServidor", "CD_CIDADE_NASCIMENTO", "N", 4, 24) Then Exit Sub
            If Not Insere_CampoBasedados(2008, "Nome da Cidade de Nascimento", "GP", "PortaldoServidor", "DS_CIDADE_NASCIMENTO", "A", 40, 24) Then Exit Sub
            If Not Insere_CampoBasedados(2010, "Código da UF", "GP", "PortaldoServidor", "CD_UF", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(2011, "Nome da UF", "GP", "PortaldoServidor", "NM_UF", "A", 30, 2010) Then Exit Sub
            If Not Insere_CampoBasedados(2012, "Sigla da UF", "GP", "PortaldoServidor", "SG_UF", "A", 2, 2010) Then Exit Sub
            If Not Insere_CampoBasedados(2013, "Código do Município", "GP", "PortaldoServidor", "CD_MUNICIPIO", "N", 5) Then Exit Sub
            If Not Insere_CampoBasedados(2014, "Nome do Município", "GP", "PortaldoServidor", "NM_MUNICIPIO", "A", 40, 2013) Then Exit Sub
            If Not Insere_CampoBasedados(2015, "Código do Bairro", "GP", "PortaldoServidor", "CD_BAIRRO", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(2016, "Nome do Bairro", "GP", "PortaldoServidor", "NM_BAIRRO", "A", 30, 2015) Then Exit Sub
            ' The three tipo-de-logradouro fields, 2017 to 2019, use alias GPG; every other field
            ' in this block uses GP.
            If Not Insere_CampoBasedados(2017, "Tipo de Logradouro", "GPG", "PortaldoServidor", "CD_TIPOLOGRADOURO", "N", 15) Then Exit Sub
            If Not Insere_CampoBasedados(2018, "Sigla do Tipo de Logradouro", "GPG", "PortaldoServidor", "DS_TIPOLOGRADOURO", "A", 5, 2017) Then Exit Sub
            If Not Insere_CampoBasedados(2019, "Nome do Tipo de Logradouro", "GPG", "PortaldoServidor", "NM_TIPOLOGRADOURO", "A", 50, 2017) Then Exit Sub
            If Not Insere_CampoBasedados(2020, "Código do Logradouro", "GP", "PortaldoServidor", "CD_LOGRADOURO", "N", 4, 4) Then Exit Sub
            If Not Insere_CampoBasedados(2021, "Número Segmento", "GP", "PortaldoServidor", "NR_SEGMENTO", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(2022, "Nome do Logradouro", "GP", "PortaldoServidor", "NM_LOGRADOURO", "A", 50) Then Exit Sub
            If Not Insere_CampoBasedados(2023, "Número", "GP", "PortaldoServidor", "NR_ENDERECO", "N", 9) Then Exit Sub
            If Not Insere_CampoBasedados(2024, "Complemento", "GP", "PortaldoServidor", "DS_COMPLEMENTO", "A", 50) Then Exit Sub
            If Not Insere_CampoBasedados(2025, "CEP", "GP", "PortaldoServidor", "NR_CEP", "N", 8) Then Exit Sub
            If Not Insere_CampoBasedados(2026, "Código do País", "GP", "PortaldoServidor", "CD_PAIS", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(2027, "Nome do País", "GP", "PortaldoServidor", "NM_PAIS", "A", 40, 2026) Then Exit Sub
            ' The eleitor and reservista names link to the Pessoa codes added above: 2030 to city
            ' 328, 2031 to state 329, 2040 to city 332 and 2041 to state 333.
            If Not Insere_CampoBasedados(2030, "Município Eleitor", "GP", "PortaldoServidor", "NM_MUNICIPIO_ELEITOR", "A", 40, 328) Then Exit Sub
            If Not Insere_CampoBasedados(2031, "UF Eleitor", "GP", "PortaldoServidor", "SG_UF_ELEITOR", "A", 2, 329) Then Exit Sub
            If Not Insere_CampoBasedados(2040, "Município Reservista", "GP", "PortaldoServidor", "NM_MUNICIPIO_RESERVISTA", "A", 40, 332) Then Exit Sub
            If Not Insere_CampoBasedados(2041, "UF Reservista", "GP", "PortaldoServidor", "SG_UF_RESERVISTA", "A", 2, 333) Then Exit Sub
            If Not Insere_CampoBasedados(2050, "Código do Regime de Casamento", "GP", "PortaldoServidor", "CD_REGIME_CASAMENTO", "N", 4) Then Exit Sub
            If Not Insere_CampoBasedados(2051, "Regimen de Casamento", "GP", "PortaldoServidor", "DS_REGIME_CASAMENTO", "A", 50, 2050) Then Exit Sub

            'Alterando tamanhos e tipos de campos
            glbSQL = "Update CampoBaseDadosGerador set nrTamanho = 50 where cdCampo = 22"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
            glbSQL = "Update CampoBaseDadosGerador set nrTamanho = 50 where cdCampo = 23"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
            glbSQL = "Update CampoBaseDados set nrTamanho = 50 where cdCampo = 22"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
            glbSQL = "Update CampoBaseDados set nrTamanho = 50 where cdCampo = 23"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
            ' Field 9, the work-card number in the layout, becomes character with width 8. Field
            ' 43, the reservista number, becomes character with width 15.
            glbSQL = "Update CampoBaseDados set tpCampo = 'A', nrTamanho = 8 where cdCampo = 9"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
            glbSQL = "Update CampoBaseDados set tpCampo = 'A', nrTamanho = 15 where cdCampo = 43"
            If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

        ' Campos alteraveis 
        If Not AuditaBaseDados("GPG", "PORTAL_CAMPOBASEDADOS_CAMPO", " ", " ", 0) Then
            ' The layout table is created and filled in the same branch, so the seed rows below
            ' are written only in the run that creates the table. CD_CAMPO 0 marks a heading:
            ' (group, 0, 0) names a group and carries its position in NR_ORDEM, and (group,
            ' subgroup, 0) names a subgroup. Rows with a field code list CampoBaseDados fields
            ' inside that subgroup, sorted by NR_ORDEM.
            glbSQL = "CREATE TABLE PORTAL_CAMPOBASEDADOS_CAMPO ("
            glbSQL &= " CD_GRUPO SMALLINT NOT NULL,"
            glbSQL &= " CD_SUBGRUPO SMALLINT NOT NULL,"
            glbSQL &= " CD_CAMPO SMALLINT NOT NULL,"
            glbSQL &= " NR_ORDEM SMALLINT,"
            glbSQL &= " NM_CAMPO VARCHAR(50),"
            glbSQL &= " IN_OBRIGATORIO SMALLINT,"
            glbSQL &= " IN_EXIGE_ANEXO SMALLINT"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            'Indice
            glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_CAMPOBASEDADOS_CAMPO ON PORTAL_CAMPOBASEDADOS_CAMPO (CD_GRUPO, CD_SUBGRUPO, CD_CAMPO)"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' Group 1 heading. The four group headings carry NR_ORDEM 1 to 4, which puts them in
            ' that order.
            If Not Insere_ACP(1, 0, 0, 1, "Informações Pessoais") Then Exit Sub
            ' A group whose fields sit in a single unnamed subgroup labels subgroup 1
            ' SEM_SUBGRUPO, as here and in group 4.
            If Not Insere_ACP(1, 1, 0, 1, "SEM_SUBGRUPO") Then Exit Sub
            If Not Insere_ACP(1, 1, 338, 1, "Nome Completo") Then Exit Sub
            If Not Insere_ACP(1, 1, 317, 2, "Apelido") Then Exit Sub
            If Not Insere_ACP(1, 1, 22, 3, "Nome do Pai") Then Exit Sub
            If Not Insere_ACP(1, 1, 23, 4, "Nome da Mae") Then Exit Sub
            If Not Insere_ACP(1, 1, 47, 5, "Tipo Sanguíneo") Then Exit Sub
            If Not Insere_ACP(1, 1, 48, 6, "Fator Rh") Then Exit Sub
            ' Estado Civil, Regime de Casamento and Cidade de Nascimento use the description
            ' fields 2006, 2051 and 2008 rather than their code fields 2005, 2050 and 2007.
            If Not Insere_ACP(1, 1, 2006, 7, "Estado Civil") Then Exit Sub

            If Not Insere_ACP(1, 2, 0, 1, "Certidão de Nascimento/Casamento") Then Exit Sub
            If Not Insere_ACP(1, 2, 318, 1, "Nome do Cartório") Then Exit Sub
            If Not Insere_ACP(1, 2, 319, 2, "Número do Registro") Then Exit Sub
            If Not Insere_ACP(1, 2, 320, 3, "Identificação do Livro") Then Exit Sub
            If Not Insere_ACP(1, 2, 321, 4, "Número da Folha") Then Exit Sub
            If Not Insere_ACP(1, 2, 2051, 5, "Regime de Casamento") Then Exit Sub
            If Not Insere_ACP(1, 2, 323, 6, "Data de Entrada da Certidão") Then Exit Sub
            If Not Insere_ACP(1, 2, 2008, 7, "Cidade de Nascimento") Then Exit Sub

            '=======================DADOS PARA CONTATOS======================
            If Not Insere_ACP(2, 0, 0, 2, "Dados para Contato") Then Exit Sub

            'Endereço.
            If Not Insere_ACP(2, 1, 0, 1, "Endereço Residencial") Then Exit Sub
            ' The address subgroup lists name and sigla fields (2014 município, 2012 UF sigla,
            ' 2027 país, 2018 tipo sigla, 2016 bairro) so names are shown. 2020 is the only
            ' "Código" field in it.
            If Not Insere_ACP(2, 1, 2014, 1, "Cidade") Then Exit Sub
            If Not Insere_ACP(2, 1, 2012, 2, "Estado") Then Exit Sub
            If Not Insere_ACP(2, 1, 2027, 3, "País") Then Exit Sub
            If Not Insere_ACP(2, 1, 2020, 4, "Código do Logradouro") Then Exit Sub
            If Not Insere_ACP(2, 1, 2018, 5, "Tipo de Logradouro") Then Exit Sub
            If Not Insere_ACP(2, 1, 2022, 6, "Endereço") Then Exit Sub
            If Not Insere_ACP(2, 1, 2023, 7, "Número") Then Exit Sub
            If Not Insere_ACP(2, 1, 2016, 8, "Bairro") Then Exit Sub
            If Not Insere_ACP(2, 1, 2024, 9, "Complemento") Then Exit Sub
            If Not Insere_ACP(2, 1, 2025, 10, "CEP") Then Exit Sub

            'Telefones.
            If Not Insere_ACP(2, 2, 0, 1, "Telefones Para Contato") Then Exit Sub
            ' Fields 41 and 49 come from the existing CampoBaseDados rows, while 324, 325 and 326
            ' are the Pessoa fields registered above.
            If Not Insere_ACP(2, 2, 41, 1, "Telefone Residencial") Then Exit Sub
            If Not Insere_ACP(2, 2, 324, 2, "Telefone Celular") Then Exit Sub
            If Not Insere_ACP(2, 2, 325, 3, "Telefone para Recados") Then Exit Sub

            'Emails
            If Not Insere_ACP(2, 3, 0, 1, "E-mails") Then Exit Sub
            If Not Insere_ACP(2, 3, 49, 1, "E-Mail Comercial") Then Exit Sub
            If Not Insere_ACP(2, 3, 326, 2, "E-Mail Pessoal") Then Exit Sub


            '===============DOCUMENTOS DE IDENTIFICAÇÃO=================
            If Not Insere_ACP(3, 0, 0, 3, "Documento de Identificação") Then Exit Sub

            'Carteira.
            If Not Insere_ACP(3, 1, 0, 1, "Carteira de Trabalho e Previdência Social") Then Exit Sub
            ' The document subgroups mix existing field codes with the Pessoa codes added above.
            ' They use the name and sigla fields 2030, 2031, 2040 and 2041 for the eleitor and
            ' reservista city and state.
            If Not Insere_ACP(3, 1, 9, 1, "Número") Then Exit Sub
            If Not Insere_ACP(3, 1, 10, 2, "Série") Then Exit Sub
            If Not Insere_ACP(3, 1, 11, 3, "UF") Then Exit Sub
            If Not Insere_ACP(3, 1, 29, 4, "Data de Expedição") Then Exit Sub


            'Pis/PASEP.
            If Not Insere_ACP(3, 2, 0, 1, "Pis/PASEP") Then Exit Sub
            If Not Insere_ACP(3, 2, 12, 1, "Número") Then Exit Sub
            If Not Insere_ACP(3, 2, 37, 2, "Data de Cadastro") Then Exit Sub


            'RG.
            If Not Insere_ACP(3, 3, 0, 1, "Registro Geral (RG)") Then Exit Sub
            If Not Insere_ACP(3, 3, 18, 1, "Número") Then Exit Sub
            If Not Insere_ACP(3, 3, 26, 2, "Orgão") Then Exit Sub
            If Not Insere_ACP(3, 3, 27, 3, "UF") Then Exit Sub
            If Not Insere_ACP(3, 3, 28, 4, "Data de Expedição") Then Exit Sub

            'Titulo Eleitor.
            If Not Insere_ACP(3, 4, 0, 1, "Título de Eleitor") Then Exit Sub
            If Not Insere_ACP(3, 4, 19, 1, "Número") Then Exit Sub
            If Not Insere_ACP(3, 4, 20, 2, "Zona") Then Exit Sub
            If Not Insere_ACP(3, 4, 21, 3, "Seção") Then Exit Sub
            If Not Insere_ACP(3, 4, 327, 4, "Data de Emissão") Then Exit Sub
            If Not Insere_ACP(3, 4, 2031, 5, "UF") Then Exit Sub
            If Not Insere_ACP(3, 4, 2030, 6, "Cidade") Then Exit Sub

            'Carteira de Reservista.
            If Not Insere_ACP(3, 5, 0, 1, "Certificado de Reservista") Then Exit Sub
            If Not Insere_ACP(3, 5, 43, 1, "Número") Then Exit Sub
            If Not Insere_ACP(3, 5, 330, 2, "Série") Then Exit Sub
            If Not Insere_ACP(3, 5, 44, 3, "Categoria") Then Exit Sub
            If Not Insere_ACP(3, 5, 331, 4, "Data de Emissão") Then Exit Sub
            If Not Insere_ACP(3, 5, 2041, 5, "UF") Then Exit Sub
            If Not Insere_ACP(3, 5, 2040, 6, "Cidade") Then Exit Sub


            'Habilitação.
            If Not Insere_ACP(3, 6, 0, 1, "Carteira Nacional de Habilitação") Then Exit Sub
            If Not Insere_ACP(3, 6, 45, 1, "Número") Then Exit Sub
            If Not Insere_ACP(3, 6, 334, 2, "Categoria(s)") Then Exit Sub
            If Not Insere_ACP(3, 6, 46, 3, "Data de Validade") Then Exit Sub
            If Not Insere_ACP(3, 6, 335, 4, "Data de Emissão") Then Exit Sub

            '=================FORMAÇÃO===============
            If Not Insere_ACP(4, 0, 0, 4, "Formação") Then Exit Sub

            ' Group 4 also uses SEM_SUBGRUPO. Its fields are the grau de instrução and curso
            ' descriptions 2001 and 2003 and the completion date 2004.
            If Not Insere_ACP(4, 1, 0, 1, "SEM_SUBGRUPO") Then Exit Sub
            'Formação.
            If Not Insere_ACP(4, 1, 2001, 1, "Grau de Instrução") Then Exit Sub
            If Not Insere_ACP(4, 1, 2003, 2, "Curso") Then Exit Sub
            If Not Insere_ACP(4, 1, 2004, 3, "Data de Conclusão") Then Exit Sub

        End If
    End Sub

    ''' <summary>
    ''' Creates PORTAL_CONTRACHEQUE_PARAMETROS in the company database: cdVerba codes listed per
    ''' competence date, calculation type, sqHabilitacao and item. Errors are logged with the same
    ''' two lines subTrataErro writes. The sub does not return after a failed CREATE, so the
    ''' primary-key statement is still attempted afterwards.
    ''' </summary>
    Private Sub PortalServidor_ParametrosContracheque()
        If Not AuditaBaseDados("GP", "PORTAL_CONTRACHEQUE_PARAMETROS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE PORTAL_CONTRACHEQUE_PARAMETROS ("
            glbSQL &= "dtCompetencia DATETIME NOT NULL,"
            glbSQL &= "tpCalculo SMALLINT NOT NULL,"
            glbSQL &= "sqHabilitacao SMALLINT NOT NULL,"
            glbSQL &= "nrItem SMALLINT NOT NULL,"
            glbSQL &= "cdVerba SMALLINT NOT NULL"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

            ' The key spans all five columns, so a verba may appear once per item of a given
            ' competence, calculation and habilitação. WITH NOCHECK skips validating existing
            ' rows, and a table created just above has none.
            glbSQL = "ALTER TABLE PORTAL_Contracheque_PARAMETROS WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_PORTAL_Contracheque_PARAMETROS PRIMARY KEY CLUSTERED"
            glbSQL &= "(dtCompetencia, tpCalculo, sqHabilitacao, nrItem, cdVerba)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Creates the payslip template table in the company database, with an identity ID as primary
    ''' key, a model code, a description and the template bytes. A failed CREATE returns before the
    ''' index is built.
    ''' </summary>
    Private Sub PortalServidor_ModelosContracheque()
        If Not AuditaBaseDados("GP", "PORTAL_CONTRACHEQUE_MODELOS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE PORTAL_CONTRACHEQUE_MODELOS ( "
            glbSQL &= "ID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= "CD_MODELO_CONTRACHEQUE SMALLINT NOT NULL, "
            glbSQL &= "DS_MODELO_CONTRACHEQUE VARCHAR (200) NOT NULL, "
            glbSQL &= "MD_MODELO_CONTRACHEQUE IMAGE, "
            glbSQL &= " PRIMARY KEY(ID)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Makes the model code unique, which is why the default-template step deletes code 0
            ' before inserting it again.
            glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_CONTRACHEQUE_MODELOS ON PORTAL_CONTRACHEQUE_MODELOS (CD_MODELO_CONTRACHEQUE)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Refreshes the default payslip template, model code 0, on every run in which the table
    ''' exists. The row is deleted and reinserted with description CCMODELOPADRAO, then reopened
    ''' read-write so the file from resource Modelo_ContraCheque can be stored in
    ''' MD_MODELO_CONTRACHEQUE. Without the delete, the insert would be rejected by the unique index
    ''' on CD_MODELO_CONTRACHEQUE.
    ''' </summary>
    Private Sub PortalServidor_ModelosContrachequePadrao()
        Dim rs As DAORecordset, locArquivo As String = ""


        If AuditaBaseDados("GP", "PORTAL_CONTRACHEQUE_MODELOS", " ", " ", 0) Then
            glbSQL = "DELETE FROM PORTAL_CONTRACHEQUE_MODELOS WHERE CD_MODELO_CONTRACHEQUE = 0"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "INSERT INTO PORTAL_CONTRACHEQUE_MODELOS (CD_MODELO_CONTRACHEQUE, DS_MODELO_CONTRACHEQUE) VALUES (0, 'CCMODELOPADRAO')"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            locArquivo = DiretorioTemp()
            glbSQL = "SELECT DS_MODELO_CONTRACHEQUE, MD_MODELO_CONTRACHEQUE FROM PORTAL_CONTRACHEQUE_MODELOS " & _
                     "WHERE CD_MODELO_CONTRACHEQUE = " & 0
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetRW, glbPlataforma, rs)) = False Then
                If Not rs.EOF Then
                    ' The stored description, CCMODELOPADRAO, is passed to ExtrairArquivoRes with
                    ' the resource name. Dir6 then checks that a file named by locArquivo exists
                    ' before anything is written.
                    locArquivo = rs("DS_MODELO_CONTRACHEQUE").Value
                    If ExtrairArquivoRes(locArquivo, "Modelo_ContraCheque") Then
                        ' An empty Dir6 result means no file; the sub returns and the row keeps no
                        ' template bytes.
                        If VB6Methods.Dir6(locArquivo, FileAttribute.Normal) = "" Then
                            Exit Sub
                        Else
                            ' Edit, supGravaArquivoBanco and Update must run in this order,
                            ' because a DAO field is writable only between Edit and Update.
                            rs.Edit()
                            supGravaArquivoBanco(locArquivo, rs("MD_MODELO_CONTRACHEQUE"))
                            rs.Update(1, False)
                            ' From here to the end of the sub errors are ignored, so a file that
                            ' cannot be deleted, or a failing Close, does not reach the caller's
                            ' handler.
                            On Error Resume Next
                            Kill(locArquivo)
                        End If
                    End If
                End If
                rs.Close()
            End If
        End If
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Creates the income-statement template table in the company database, one row per template
    ''' with base year, description and bytes. It has no unique index, so several rows may share a
    ''' year.
    ''' </summary>
    Private Sub PortalServidor_ModelosComprovanteRendimentos()
        If Not AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_MODELOS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE COMPROVANTERENDIMENTOS_MODELOS ( "
            glbSQL &= "ID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= "NR_ANO_COMPROVANTERENDIMENTOS SMALLINT NOT NULL, "
            glbSQL &= "DS_MODELO_COMPROVANTERENDIMENTOS VARCHAR (200) NOT NULL, "
            glbSQL &= "MD_MODELO_COMPROVANTERENDIMENTOS IMAGE, "
            glbSQL &= " PRIMARY KEY(ID)"
            glbSQL &= ")"

            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
            End If

        End If
    End Sub

    ''' <summary>
    ''' Adds a 2014 template row named CRMODELOPADRAO and fills its bytes from resource CR2014. No
    ''' delete comes before the insert, so each run in which the table exists adds one more row.
    ''' </summary>
    Private Sub PortalServidor_ModelosComprovanteRendimentosPadrao()
        Dim rs As DAORecordset, locArquivo As String = ""


        If AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_MODELOS", " ", " ", 0) Then
            glbSQL = "INSERT INTO COMPROVANTERENDIMENTOS_MODELOS (NR_ANO_COMPROVANTERENDIMENTOS, DS_MODELO_COMPROVANTERENDIMENTOS) VALUES (2014, 'CRMODELOPADRAO')"
            If Not supCreateRecordset(glbSQL, 0, Nothing, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            locArquivo = DiretorioTemp()
            ' Picks the newest row by MAX(ID) and also requires year 2014. If earlier runs left
            ' IDs 1 and 2, the insert above gets ID 3, and only row 3 is opened for writing.
            glbSQL = "SELECT DS_MODELO_COMPROVANTERENDIMENTOS, MD_MODELO_COMPROVANTERENDIMENTOS FROM COMPROVANTERENDIMENTOS_MODELOS " & _
                     "WHERE (ID = (SELECT MAX(PCR2.ID) FROM COMPROVANTERENDIMENTOS_MODELOS PCR2)) AND NR_ANO_COMPROVANTERENDIMENTOS = 2014"
            If (Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.RecordsetRW, glbPlataforma, rs)) = False Then
                If Not rs.EOF Then
                    locArquivo = rs("DS_MODELO_COMPROVANTERENDIMENTOS").Value
                    If ExtrairArquivoRes(locArquivo, "CR2014") Then
                        If VB6Methods.Dir6(locArquivo, FileAttribute.Normal) = "" Then
                            Exit Sub
                        Else
                            ' Same Edit, write, Update and delete sequence as the payslip
                            ' template, with errors ignored after Kill.
                            rs.Edit()
                            supGravaArquivoBanco(locArquivo, rs("MD_MODELO_COMPROVANTERENDIMENTOS"))
                            rs.Update(1, False)
                            On Error Resume Next
                            Kill(locArquivo)
                        End If
                    End If
                End If
                rs.Close()
            End If
        End If
        rs = Nothing
    End Sub

    ''' <summary>
    ''' Builds three company-database tables in dependency order: COMPROVANTERENDIMENTOS, then its
    ''' topics, then its subtopics. Each later table is attempted only when AuditaBaseDados finds
    ''' the one before it, so a failed CREATE leaves the later tables for a later run.
    ''' </summary>
    Private Sub PortalServidor_ComprovanteRendimentos()

        If Not AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE COMPROVANTERENDIMENTOS ( "
            glbSQL &= "ID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= "CD_EMPRESA SMALLINT NOT NULL, "
            glbSQL &= "CD_PESSOA SMALLINT NOT NULL, "
            glbSQL &= "NR_CPF VARCHAR(20) NOT NULL, "
            glbSQL &= "NR_ANOBASE SMALLINT NOT NULL, "
            glbSQL &= "CD_MODELO_COMPROVANTERENDIMENTOS BIGINT NOT NULL, "
            glbSQL &= "NR_ANOEXERCICIO SMALLINT NOT NULL, "
            glbSQL &= "NR_ANOCALENDARIO SMALLINT NOT NULL, "
            glbSQL &= "PRIMARY KEY(ID), "
            ' CD_MODELO_COMPROVANTERENDIMENTOS holds a template row's ID, not its year, and the
            ' foreign key needs COMPROVANTERENDIMENTOS_MODELOS to exist already.
            glbSQL &= "CONSTRAINT FK_COMPROVANTERENDIMENTOS_MODELOS FOREIGN KEY (CD_MODELO_COMPROVANTERENDIMENTOS) "
            glbSQL &= "REFERENCES COMPROVANTERENDIMENTOS_MODELOS (ID)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

            ' Allows one statement per company, person and base year; a second row with the same
            ' three values is rejected.
            glbSQL = "CREATE UNIQUE INDEX UX_COMPROVANTERENDIMENTOS ON COMPROVANTERENDIMENTOS (CD_EMPRESA, CD_PESSOA, NR_ANOBASE)"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                glbRelatorioCancelado = True
                Exit Sub
            End If

        End If

        ' This check comes after the create block rather than inside it, so topics are also added
        ' to databases where COMPROVANTERENDIMENTOS already existed.
        If AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS", " ", " ", 0) Then
            ' TOPICO
            If Not AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_TOPICOS", " ", " ", 0) Then
                glbSQL = "CREATE TABLE COMPROVANTERENDIMENTOS_TOPICOS ( "
                glbSQL &= "ID BIGINT IDENTITY (1,1) NOT NULL, "
                glbSQL &= "CD_COMPROVANTERENDIMENTOS BIGINT NOT NULL, "
                glbSQL &= "NR_TOPICO_COMPROVANTERENDIMENTOS BIGINT NOT NULL, "
                glbSQL &= "DS_TOPICO_COMPROVANTERENDIMENTOS VARCHAR (200) NOT NULL, "
                glbSQL &= "VL_TOPICO1_COMPROVANTERENDIMENTOS VARCHAR (200) NULL, "
                glbSQL &= "VL_TOPICO2_COMPROVANTERENDIMENTOS VARCHAR (200) NULL, "
                glbSQL &= "VL_TOPICO3_COMPROVANTERENDIMENTOS VARCHAR (200) NULL, "
                glbSQL &= "VL_TOPICO4_COMPROVANTERENDIMENTOS VARCHAR (200) NULL, "
                ' Both this primary key and the unique index below include the identity ID. Since
                ' ID alone is already unique, neither limits how often a topic number repeats
                ' within one statement.
                glbSQL &= "PRIMARY KEY(ID, NR_TOPICO_COMPROVANTERENDIMENTOS), "
                glbSQL &= "CONSTRAINT FK_COMPROVANTERENDIMENTOS FOREIGN KEY (CD_COMPROVANTERENDIMENTOS) "
                glbSQL &= "REFERENCES COMPROVANTERENDIMENTOS (ID)"
                glbSQL &= ")"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                glbSQL = "CREATE UNIQUE INDEX UX_COMPROVANTERENDIMENTOS_TOPICOS ON COMPROVANTERENDIMENTOS_TOPICOS (ID, CD_COMPROVANTERENDIMENTOS, NR_TOPICO_COMPROVANTERENDIMENTOS)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If

        ' Subtopics are created only when the topics table is present, whether it was made now or
        ' earlier.
        If AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_TOPICOS", " ", " ", 0) Then
            ' SUBTOPICO
            If Not AuditaBaseDados("GP", "COMPROVANTERENDIMENTOS_SUBTOPICOS", " ", " ", 0) Then
                glbSQL = "CREATE TABLE COMPROVANTERENDIMENTOS_SUBTOPICOS ( "
                glbSQL &= "ID BIGINT IDENTITY (1,1) NOT NULL, "
                glbSQL &= "CD_COMPROVANTERENDIMENTOS BIGINT NOT NULL, "
                glbSQL &= "NR_TOPICO_COMPROVANTERENDIMENTOS BIGINT NOT NULL, "
                glbSQL &= "NR_SUBTOPICO_COMPROVANTERENDIMENTOS SMALLINT NOT NULL, "
                glbSQL &= "DS_SUBTOPICO_COMPROVANTERENDIMENTOS VARCHAR (200) NOT NULL, "
                glbSQL &= "VL_SUBTOPICO1_COMPROVANTERENDIMENTOS VARCHAR (200) NULL, "
                glbSQL &= "VL_SUBTOPICO2_COMPROVANTERENDIMENTOS VARCHAR (200) NULL, "
                glbSQL &= "VL_SUBTOPICO3_COMPROVANTERENDIMENTOS VARCHAR (200) NULL, "
                glbSQL &= "VL_SUBTOPICO4_COMPROVANTERENDIMENTOS VARCHAR (200) NULL, "
                glbSQL &= "PRIMARY KEY(ID), "
                ' The foreign key points at COMPROVANTERENDIMENTOS(ID), not at the topics table;
                ' the topic is named only by NR_TOPICO_COMPROVANTERENDIMENTOS.
                glbSQL &= "CONSTRAINT FK_COMPROVANTERENDIMENTOS_TOPICOS FOREIGN KEY (CD_COMPROVANTERENDIMENTOS) "
                glbSQL &= "REFERENCES COMPROVANTERENDIMENTOS (ID), "
                glbSQL &= ")"
                If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If

                ' Each subtopic number may appear once per topic of one statement. With statement
                ' 5 and topic 2, subtopics 1 and 2 can coexist, but a second subtopic 1 is
                ' rejected.
                glbSQL = "CREATE UNIQUE INDEX UX_COMPROVANTERENDIMENTOS_SUBTOPICOS ON COMPROVANTERENDIMENTOS_SUBTOPICOS (CD_COMPROVANTERENDIMENTOS, NR_TOPICO_COMPROVANTERENDIMENTOS, NR_SUBTOPICO_COMPROVANTERENDIMENTOS)"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                    VB6FileMethods.FilePrintLine6(locFile, glbSQL)
                    VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
                    glbRelatorioCancelado = True
                    Exit Sub
                End If
            End If
        End If


    End Sub

    ''' <summary>
    ''' Creates PORTAL_RECUPERACAO_ACESSO through glbDatabase: rows with a uniqueidentifier key,
    ''' e-mail, expiry date, pending flag, CPF, CNPJ and request date, clustered on the identity
    ''' PKID. Only the creation is checked, and nothing is seeded.
    ''' </summary>
    Private Sub Portal_Recuperacao_Acesso()
        If Not modComum.AuditaBaseDados("GPG", "PORTAL_RECUPERACAO_ACESSO", " ", " ", 0) Then

            glbSQL = " CREATE TABLE PORTAL_RECUPERACAO_ACESSO( "
            glbSQL &= "  PKID int IDENTITY(1,1) NOT NULL,"
            glbSQL &= "  CD_CHAVE uniqueidentifier NULL, "
            glbSQL &= "  DS_EMAIL varchar(50) NULL, "
            glbSQL &= "  DT_EXPIRACAO date NULL, "
            glbSQL &= "  IN_PENDENTE smallint NULL,"
            glbSQL &= "  NR_CPF varchar(20) NULL, "
            glbSQL &= "  NR_CNPJ varchar(20) NULL, "
            glbSQL &= "  DT_PEDIDO_ALTERACAO date NULL, "
            glbSQL &= " CONSTRAINT PK_RecuperacaoAcesso PRIMARY KEY CLUSTERED "
            glbSQL &= "( "
            glbSQL &= "  PKID ASC "
            glbSQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)) "

            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Seeds the four source fields that login questions draw on, codes 1 to 4 over table Pessoa,
    ''' with PKID assigned by the identity column. It is called only right after
    ''' PORTAL_PERGUNTA_CAMPO is created and stops at the first failed insert. The rule seeds look
    ''' these rows up by CD_CAMPO, so each code must appear once.
    ''' </summary>
    Private Sub Insert_PORTAL_PERGUNTA_CAMPO()
        glbSQL = " INSERT INTO PORTAL_PERGUNTA_CAMPO (CD_CAMPO ,NM_CAMPO ,NM_TABELA) VALUES (1,'Data Nascimento', 'Pessoa')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO PORTAL_PERGUNTA_CAMPO (CD_CAMPO ,NM_CAMPO ,NM_TABELA) VALUES (2,'RG', 'Pessoa')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO PORTAL_PERGUNTA_CAMPO (CD_CAMPO ,NM_CAMPO ,NM_TABELA) VALUES (3,'Nome da Mãe', 'Pessoa') "
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = "INSERT INTO PORTAL_PERGUNTA_CAMPO (CD_CAMPO ,NM_CAMPO ,NM_TABELA) VALUES (4,'Nome Funcionário', 'Pessoa')"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Seeds six question rules, each tied to its source field by a subquery on CD_CAMPO. The 0/1
    ''' flags mark which part of the value is asked, TM_MIN_CAMPO and TM_CAMPO bound the answer
    ''' length, and TP_CAMPO gives its input type. If the lookup finds no row, the subquery yields
    ''' NULL and the NOT NULL FK_PORTAL_PERGUNTA_CAMPO column rejects the insert.
    ''' </summary>
    Private Sub Insert_PORTAL_PERGUNTA_CAMPO_REGRA()
        glbSQL = "INSERT INTO PORTAL_PERGUNTA_CAMPO_REGRA (FK_PORTAL_PERGUNTA_CAMPO, FL_PRIMEIRO_NOME,FL_DIA_DATA,FL_MES_DATA,FL_ANO_DATA,FL_TRES_PRIMEIROS_DIGITOS,FL_TRES_ULTIMOS_DIGITOS,DS_PERGUNTA,FL_NM_COMPLETO,TM_CAMPO,TP_CAMPO, TM_MIN_CAMPO)"
        glbSQL &= "  VALUES ((SELECT PKID "
        glbSQL &= "             FROM PORTAL_PERGUNTA_CAMPO"
        ' Day of birth: FL_DIA_DATA is set and answers are integers of one or two characters, from
        ' TM_MIN_CAMPO 1 and TM_CAMPO 2.
        glbSQL &= "          WHERE CD_CAMPO = 1),0,1,0,0,0,0,'Dia do seu Nascimento',0,2,'integer', 1)"
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = "INSERT INTO PORTAL_PERGUNTA_CAMPO_REGRA (FK_PORTAL_PERGUNTA_CAMPO,FL_PRIMEIRO_NOME,FL_DIA_DATA ,FL_MES_DATA,FL_ANO_DATA,FL_TRES_PRIMEIROS_DIGITOS,FL_TRES_ULTIMOS_DIGITOS ,DS_PERGUNTA,FL_NM_COMPLETO,TM_CAMPO,TP_CAMPO, TM_MIN_CAMPO)"
        glbSQL &= "  VALUES((SELECT PKID "
        glbSQL &= "              FROM PORTAL_PERGUNTA_CAMPO "
        glbSQL &= "           WHERE CD_CAMPO = 1),0,0,1,0,0 ,0,'Mês do seu Nascimento',0,2,'integer', 1) "
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO PORTAL_PERGUNTA_CAMPO_REGRA (FK_PORTAL_PERGUNTA_CAMPO,FL_PRIMEIRO_NOME,FL_DIA_DATA ,FL_MES_DATA,FL_ANO_DATA,FL_TRES_PRIMEIROS_DIGITOS,FL_TRES_ULTIMOS_DIGITOS ,DS_PERGUNTA,FL_NM_COMPLETO,TM_CAMPO,TP_CAMPO, TM_MIN_CAMPO) "
        glbSQL &= " VALUES((SELECT PKID "
        glbSQL &= "              FROM PORTAL_PERGUNTA_CAMPO "
        ' Year of birth requires exactly four characters, since both bounds are 4.
        glbSQL &= "           WHERE CD_CAMPO = 1),0,0,0,1,0 ,0,'Ano do seu Nascimento',0,4,'integer', 4) "
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = "  INSERT INTO PORTAL_PERGUNTA_CAMPO_REGRA (FK_PORTAL_PERGUNTA_CAMPO,FL_PRIMEIRO_NOME,FL_DIA_DATA ,FL_MES_DATA,FL_ANO_DATA,FL_TRES_PRIMEIROS_DIGITOS,FL_TRES_ULTIMOS_DIGITOS ,DS_PERGUNTA,FL_NM_COMPLETO,TM_CAMPO,TP_CAMPO, TM_MIN_CAMPO) "
        glbSQL &= "  VALUES((SELECT PKID "
        glbSQL &= "              FROM PORTAL_PERGUNTA_CAMPO "
        ' RG digits use FL_TRES_PRIMEIROS_DIGITOS here and FL_TRES_ULTIMOS_DIGITOS in the next
        ' row, each fixed at three characters.
        glbSQL &= "           WHERE CD_CAMPO = 2),0,0,0,0,1,0,'3 primeiros dígitos do seu RG',0,3,'integer', 3) "
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO PORTAL_PERGUNTA_CAMPO_REGRA (FK_PORTAL_PERGUNTA_CAMPO,FL_PRIMEIRO_NOME,FL_DIA_DATA ,FL_MES_DATA,FL_ANO_DATA,FL_TRES_PRIMEIROS_DIGITOS,FL_TRES_ULTIMOS_DIGITOS ,DS_PERGUNTA,FL_NM_COMPLETO,TM_CAMPO,TP_CAMPO, TM_MIN_CAMPO)"
        glbSQL &= " VALUES((SELECT PKID "
        glbSQL &= "             FROM PORTAL_PERGUNTA_CAMPO "
        glbSQL &= "          WHERE CD_CAMPO = 2),0,0,0,0,0,1,'3 últimos dígitos do seu RG',0,3,'integer', 3) "
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO PORTAL_PERGUNTA_CAMPO_REGRA (FK_PORTAL_PERGUNTA_CAMPO,FL_PRIMEIRO_NOME,FL_DIA_DATA ,FL_MES_DATA,FL_ANO_DATA,FL_TRES_PRIMEIROS_DIGITOS,FL_TRES_ULTIMOS_DIGITOS ,DS_PERGUNTA,FL_NM_COMPLETO,TM_CAMPO,TP_CAMPO, TM_MIN_CAMPO)"
        glbSQL &= " VALUES((SELECT PKID "
        glbSQL &= "             FROM PORTAL_PERGUNTA_CAMPO "
        ' Mother's name: text of up to 100 characters, with FL_NM_COMPLETO set and none of the
        ' partial flags.
        glbSQL &= "          WHERE CD_CAMPO = 3),0,0,0,0,0,0,'Nome completo da sua mãe',1,100,'text', 1)  "
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If

        glbSQL = " INSERT INTO PORTAL_PERGUNTA_CAMPO_REGRA (FK_PORTAL_PERGUNTA_CAMPO,FL_PRIMEIRO_NOME,FL_DIA_DATA ,FL_MES_DATA,FL_ANO_DATA,FL_TRES_PRIMEIROS_DIGITOS,FL_TRES_ULTIMOS_DIGITOS ,DS_PERGUNTA,FL_NM_COMPLETO,TM_CAMPO,TP_CAMPO, TM_MIN_CAMPO)"
        glbSQL &= " VALUES((SELECT PKID "
        glbSQL &= "             FROM PORTAL_PERGUNTA_CAMPO "
        ' Field 4 sets both FL_PRIMEIRO_NOME and FL_NM_COMPLETO, with the same text bounds as the
        ' mother's name.
        glbSQL &= "          WHERE CD_CAMPO = 4),1,0,0,0,0,0,'Nome completo',1,100,'text', 1) "
        If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
            subTrataErro()
            Exit Sub
        End If
    End Sub

    ''' <summary>
    ''' Creates PORTAL_USUARIO_SENHA through glbDatabase. Each row holds a user name in nchar(15),
    ''' which the server pads with spaces, a password value in nvarchar(max), inscription type and
    ''' CNPJ, and IN_EXIBE_TERMO defaulting to 1. The only key is the identity PKID.
    ''' </summary>
    Private Sub PortalServidor_Senha()
        If Not modComum.AuditaBaseDados("GPG", "PORTAL_USUARIO_SENHA", " ", " ", 0) Then
            glbSQL = " CREATE TABLE PORTAL_USUARIO_SENHA("
            glbSQL &= "  PKID bigint IDENTITY(1,1) NOT NULL,"
            glbSQL &= "  NM_USUARIO nchar(15) NULL,"
            glbSQL &= "  SN_SENHA nvarchar(max) NULL,"
            glbSQL &= "  TP_INSCRICAO int NULL,"
            glbSQL &= "  NR_CNPJ nchar(20) NULL,"
            glbSQL &= "  IN_EXIBE_TERMO SMALLINT NULL DEFAULT 1"
            glbSQL &= " CONSTRAINT PK_PORTAL_USUARIO_SENHA PRIMARY KEY CLUSTERED "
            glbSQL &= "("
            glbSQL &= "  PKID ASC"
            glbSQL &= ")WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)"
            glbSQL &= " ) "
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates PORTAL_PERGUNTA_CAMPO first, because PORTAL_PERGUNTA_CAMPO_REGRA has a foreign key
    ''' to its PKID and its seed rows look up codes there. Each table is seeded only in the run that
    ''' creates it. A failed CREATE of the first table returns before the second is tried.
    ''' </summary>
    Private Sub PortalServidor_Perguntas_Login()
        If Not modComum.AuditaBaseDados("GPG", "PORTAL_PERGUNTA_CAMPO", " ", " ", 0) Then

            glbSQL = " CREATE TABLE PORTAL_PERGUNTA_CAMPO( "
            glbSQL &= "  PKID int IDENTITY(1,1) NOT NULL, "
            glbSQL &= "  CD_CAMPO int NOT NULL, "
            glbSQL &= "  NM_CAMPO nvarchar(50) NOT NULL, "
            glbSQL &= "  NM_TABELA nvarchar(50) NOT NULL, "
            glbSQL &= "  CONSTRAINT [PK_PORTAL_PSPERGUNTA_CAMPO] PRIMARY KEY CLUSTERED "
            glbSQL &= " ( "
            glbSQL &= "  [PKID] ASC "
            glbSQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON) "
            glbSQL &= " ) "
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            Insert_PORTAL_PERGUNTA_CAMPO()

        End If

        If Not modComum.AuditaBaseDados("GPG", "PORTAL_PERGUNTA_CAMPO_REGRA", " ", " ", 0) Then

            glbSQL = " CREATE TABLE PORTAL_PERGUNTA_CAMPO_REGRA("
            glbSQL &= "  PKID int IDENTITY(1,1) NOT NULL, "
            glbSQL &= "  FK_PORTAL_PERGUNTA_CAMPO int NOT NULL,"
            glbSQL &= "  FL_PRIMEIRO_NOME smallint NULL,"
            glbSQL &= "  FL_DIA_DATA smallint NULL,"
            glbSQL &= "  FL_MES_DATA smallint NULL,"
            glbSQL &= "  FL_ANO_DATA smallint NULL,"
            glbSQL &= "  FL_TRES_PRIMEIROS_DIGITOS smallint NULL,"
            glbSQL &= "  FL_TRES_ULTIMOS_DIGITOS smallint NULL,"
            glbSQL &= "  DS_PERGUNTA nvarchar(max) NOT NULL,"
            glbSQL &= "  TM_CAMPO int NULL,"
            glbSQL &= "  TP_CAMPO nvarchar(15) NULL,"
            glbSQL &= "  FL_NM_COMPLETO smallint NULL,"
            glbSQL &= "  TM_MIN_CAMPO int NULL,"
            glbSQL &= " CONSTRAINT PK_PORTAL_PERGUNTA_CAMPO_REGRA PRIMARY KEY CLUSTERED"
            glbSQL &= " ("
            glbSQL &= "  PKID ASC"
            glbSQL &= " )WITH (PAD_INDEX = OFF, STATISTICS_NORECOMPUTE = OFF, IGNORE_DUP_KEY = OFF, ALLOW_ROW_LOCKS = ON, ALLOW_PAGE_LOCKS = ON)"
            glbSQL &= " )"
            ' The CREATE, the ALTER that adds FK_PORTAL_PERGUNTAREGRA and the CHECK CONSTRAINT
            ' statement are joined into one batch and sent in a single call. A failure therefore
            ' logs the whole batch through subTrataErro.
            glbSQL &= " ALTER TABLE PORTAL_PERGUNTA_CAMPO_REGRA  WITH CHECK ADD  CONSTRAINT FK_PORTAL_PERGUNTAREGRA FOREIGN KEY(FK_PORTAL_PERGUNTA_CAMPO)"
            glbSQL &= " REFERENCES PORTAL_PERGUNTA_CAMPO (PKID)"
            glbSQL &= " ALTER TABLE PORTAL_PERGUNTA_CAMPO_REGRA CHECK CONSTRAINT FK_PORTAL_PERGUNTAREGRA"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            Insert_PORTAL_PERGUNTA_CAMPO_REGRA()
        End If

    End Sub

    ''' <summary>
    ''' Creates PORTAL_PARAMETROS through glbDatabase, one settings row per employer (TP_INSCRICAO,
    ''' NR_INSCRICAO). It holds SMTP settings, a validation URL, lotação levels, a payslip model
    ''' code, approval and rejection e-mail texts, password renewal days and an image ID.
    ''' </summary>
    Private Sub PortalServidor_Parametros()
        If Not AuditaBaseDados("GPG", "PORTAL_PARAMETROS", " ", " ", 0) Then
            glbSQL = "CREATE TABLE PORTAL_PARAMETROS ("
            glbSQL &= " TP_INSCRICAO SMALLINT NOT NULL,"
            glbSQL &= " NR_INSCRICAO FLOAT NOT NULL,"
            glbSQL &= " IN_CONSIDERADEMITIDOS smallint NULL,"
            glbSQL &= " DT_CONSIDERADEMITIDOS datetime NULL,"
            glbSQL &= " DS_SMTP_NOME VARCHAR(100) NULL,"
            glbSQL &= " DS_SMTP_EMAIL VARCHAR (100) NULL,"
            glbSQL &= " DS_SMTP_SENHA VARCHAR (100) NULL,"
            glbSQL &= " NR_SMTP_PORTA FLOAT NULL,"
            glbSQL &= " IN_SMTP_AUTENTICA smallint NULL,"
            glbSQL &= " IN_SMTP_SSL SMALLINT NULL,"
            glbSQL &= " DS_URL_VALIDA VARCHAR (600) NULL,"
            glbSQL &= " NR_NIVEL_LOTACAO SMALLINT NULL,"
            glbSQL &= " NR_NIVEL_LOTACAO_BYTES SMALLINT NULL,"
            glbSQL &= " CD_MODELO_CONTRACHEQUE SMALLINT NULL,"
            glbSQL &= " DS_EMAIL_TITULO_APROVADO VARCHAR (100) NULL,"
            glbSQL &= " DS_EMAIL_CORPO_APROVADO VARCHAR (1000) NULL,"
            glbSQL &= " DS_EMAIL_TITULO_REPROVADO VARCHAR (100) NULL,"
            glbSQL &= " DS_EMAIL_CORPO_REPROVADO VARCHAR (1000) NULL,"
            glbSQL &= " NR_DIAS_RENOVACAO_SENHA SMALLINT NULL,"
            glbSQL &= " ID_IMAGEM INT NULL"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' The primary key is added by a separate ALTER only after the CREATE succeeds. WITH
            ' NOCHECK skips checking existing rows, of which the new table has none.
            glbSQL = "ALTER TABLE PORTAL_PARAMETROS WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_PORTAL_PARAMETROS PRIMARY KEY CLUSTERED"
            glbSQL &= " (TP_INSCRICAO,NR_INSCRICAO)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If

    End Sub

    ''' <summary>
    ''' Creates PORTAL_CONTRACHEQUEVALIDA, which stores a token with base value, net value and
    ''' recording time. The unique index on DS_TOKEN lets each token appear on one row. Because
    ''' DS_TOKEN is nullable, SQL Server's unique index also allows only one row with a NULL token.
    ''' </summary>
    Private Sub PortalServidor_ContrachequeValida()
        If Not AuditaBaseDados("GPG", "PORTAL_CONTRACHEQUEVALIDA", " ", " ", 0) Then

            glbSQL = "CREATE TABLE PORTAL_CONTRACHEQUEVALIDA ("
            glbSQL &= " ID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= " DS_TOKEN VARCHAR(100),"
            glbSQL &= " VL_BASE FLOAT,"
            glbSQL &= " VL_LIQUIDO FLOAT,"
            glbSQL &= " DT_GRAVACAO DATETIME,"
            glbSQL &= " PRIMARY KEY(ID)"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_CONTRACHEQUEVALIDA ON PORTAL_CONTRACHEQUEVALIDA (DS_TOKEN)"
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

        End If
    End Sub

    ''' <summary>
    ''' Creates PORTAL_CONTRACHEQUELIBERA in the company database, holding one inAcesso character
    ''' per competence date, calculation type and sqHabilitacao.
    ''' </summary>
    Private Sub PortalServidor_ContraChequeLibera()
        If Not AuditaBaseDados("GP", "PORTAL_CONTRACHEQUELIBERA", " ", " ", 0) Then
            glbSQL = "CREATE TABLE PORTAL_CONTRACHEQUELIBERA ("
            glbSQL &= "PKID BIGINT IDENTITY (1,1) NOT NULL, "
            glbSQL &= "dtCompetencia DATETIME NOT NULL,"
            glbSQL &= "tpCalculo SMALLINT NOT NULL,"
            glbSQL &= "sqHabilitacao SMALLINT NOT NULL,"
            glbSQL &= "inAcesso VARCHAR (1) NOT NULL"
            glbSQL &= ")"
            If Not supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If

            ' The primary key is the composite of period, calculation and habilitação rather than
            ' PKID, so a second row for the same three values is rejected.
            glbSQL = "ALTER TABLE PORTAL_CONTRACHEQUELIBERA WITH NOCHECK ADD"
            glbSQL &= " CONSTRAINT PK_PORTAL_CONTRACHEQUELIBERA PRIMARY KEY CLUSTERED"
            glbSQL &= "(dtCompetencia, tpCalculo, sqHabilitacao)"
            glbSQL &= " ON [PRIMARY]"
            If Not supCreateRecordset(glbSQL, 640, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Executa_SQL, glbPlataforma) Then
                subTrataErro()
                Exit Sub
            End If
        End If
    End Sub

    ''' <summary>
    ''' Writes glbSQL and the current Err number and message to locFile, then sets
    ''' glbRelatorioCancelado. Callers invoke it right after the failing supCreateRecordset, before
    ''' glbSQL is reassigned or Err changes, so the log pairs each statement with its own error.
    ''' </summary>
    Private Sub subTrataErro()
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString())
        glbRelatorioCancelado = True
    End Sub

End Module
