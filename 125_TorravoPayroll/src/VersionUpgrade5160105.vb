' Upgrades the payroll databases to version 5160105. It rebuilds the portal's field catalog table
' PORTAL_CAMPOBASEDADOS_CAMPO with an IN_VISIVEL column and refills it, adds new columns to
' PORTAL_PESSOA, and converts address type codes in each company database to entries in
' TIPOLOGRADOURO. After that it records the new version. The shared glbSQL holds the statement
' being built. On failure, the L0 labels log it through subTrataErro and undo the current
' transaction. Each private step wraps its changes between supBeginTrans and supCommitTrans.
Imports SULibrary
Imports VBLibrary

Module VersionUpgrade5160105

    ''' <summary>
    ''' Runs the catalog rebuild and then the PORTAL_PESSOA step, in that order, and finally records
    ''' version 5160105. The shared glbDtRef is loaded from LeDataReferencia before any step runs.
    ''' </summary>
    Public Sub AtualizaVersao5160105()

        glbDtRef = LeDataReferencia()

        ' An exception raised here, or one that propagates out of either called step, jumps to L0
        ' and ends the routine without recording the version. A failure that a step reports as a
        ' False return is handled inside that step instead.
        On Error GoTo L0

        'BASE PORTAL DO SERVIDOR
        'CRIA BD DO GPPORTAL - TABELA PORTAL_PESSOA
        AlteraPortalPessoa_Parametros_5160105()

        ' This runs even when the catalog step failed, because that step's L0 path logs, rolls
        ' back and then returns normally. The version update below likewise still runs in that
        ' case.
        AlteraPortalPessoa_Pessoa_5160105()

        '-----------------------------------------------------
        'ATUALIZANDO A VERSAO PARA TODOS OS BDs CADASTRADOS...
        '-----------------------------------------------------
        If supAtualizaVersao(5160105, 5160105) Then
            ' Runs only when supAtualizaVersao returns True. The same number is passed as both
            ' arguments to both calls.
            AtualizaVersaoEmpresa(5160105, 5160105)
        End If

' The label is empty, so an error jump simply ends the routine.
L0:
    End Sub

    ''' <summary>
    ''' Writes a failure to the shared locFile as two lines: the statement and then the error. Both
    ''' private steps call it from their L0 paths before supRollback.
    ''' </summary>
    Private Sub subTrataErro()
        ' glbSQL still holds the last statement built before the jump, so the log shows the
        ' statement that failed.
        VB6FileMethods.FilePrintLine6(locFile, glbSQL)
        ' Err.Number and ErrorToString describe the current error state at the moment of the call.
        VB6FileMethods.FilePrintLine6(locFile, "Erro: " & Err.Number & " - " & ErrorToString)
    End Sub
    ''' <summary>
    ''' Rebuilds the field catalog and keeps the old required and attachment flags. The whole step
    ''' is skipped unless the first audit call returns 0. The rebuild itself runs only while
    ''' PORTAL_CAMPOBASEDADOS_CAMPO lacks IN_VISIVEL. If the column already exists, the step only
    ''' begins and commits an empty transaction.
    ''' </summary>
    Private Sub AlteraPortalPessoa_Parametros_5160105()

        'Verifica existencia da tabela
        If AuditaBaseDados("GPG", "PORTAL_CAMPOBASEDADOS_CAMPO_INSTANCIA", "", " ", 0) = 0 Then
            'Verifica existencia da coluna in_visivel
            If Not AuditaBaseDados("GPG", "PORTAL_CAMPOBASEDADOS_CAMPO", "IN_VISIVEL", " ", 0) Then
                'Faz o backup da tabela para restaurar a ordem dos campos no insere
                glbSQL = "DROP TABLE" & " PORTAL_CAMPOBASEDADOS_CAMPO_BK"
                ' SELECT INTO needs a target that does not yet exist, so any backup left by an
                ' earlier run is dropped first. The result is not checked, so a missing table does
                ' not stop the step.
                supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, 4, glbPlataforma)
                ' The copy is made before the transaction begins at supBeginTrans. zzzInsere_ACP
                ' later reads the old IN_OBRIGATORIO and IN_EXIGE_ANEXO values from this copy.
                glbSQL = "SELECT * INTO PORTAL_CAMPOBASEDADOS_CAMPO_BK From PORTAL_CAMPOBASEDADOS_CAMPO"
                ' If the copy fails, the jump to L0 skips the rebuild, so no rows are lost.
                If Not supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            End If

            ' From here to supCommitTrans, the drop, create, index, inserts, backup drop and
            ' delete share one transaction. A failed step rolls them back through L0.
            supBeginTrans()

            'CAMPOBASEDADOS
            If Not AuditaBaseDados("GPG", "PORTAL_CAMPOBASEDADOS_CAMPO", "IN_VISIVEL", " ", 0) Then
                'apaga a tabela atual
                glbSQL = "DROP TABLE" & " PORTAL_CAMPOBASEDADOS_CAMPO"
                ' This uses the same column check as the backup above, so the table is dropped
                ' only in the path where the backup was taken. From now on its old rows exist only
                ' in PORTAL_CAMPOBASEDADOS_CAMPO_BK.
                supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, 4, glbPlataforma)
                'recria a tabela atual
                glbSQL = "CREATE TABLE PORTAL_CAMPOBASEDADOS_CAMPO ("
                ' zzzInsere_ACP names every column explicitly, so its INSERT does not depend on
                ' this column order.
                glbSQL = glbSQL & " CD_GRUPO SMALLINT NOT NULL,"
                glbSQL = glbSQL & " CD_SUBGRUPO SMALLINT NOT NULL,"
                glbSQL = glbSQL & " NR_ORDEM SMALLINT,"
                glbSQL = glbSQL & " DS_CAMPO VARCHAR(50),"
                glbSQL = glbSQL & " IN_OBRIGATORIO SMALLINT,"
                glbSQL = glbSQL & " IN_EXIGE_ANEXO SMALLINT,"
                ' This is the column whose absence triggers the rebuild. Its value for each row
                ' comes from the last argument of zzzInsere_ACP.
                glbSQL = glbSQL & " IN_VISIVEL SMALLINT,"
                glbSQL = glbSQL & " NM_BANCO_DB varchar(10) NULL,"
                glbSQL = glbSQL & " NM_TABELA_DB varchar(30) NULL,"
                ' CD_CAMPO_DB is NOT NULL and part of the unique index below. Header rows
                ' therefore store 0 instead of leaving it empty.
                glbSQL = glbSQL & " CD_CAMPO_DB SMALLINT NOT NULL,"
                glbSQL = glbSQL & " NM_CAMPO_DB VARCHAR(30) NULL,"
                glbSQL = glbSQL & " TP_CAMPO_DB VARCHAR(1) NULL,"
                glbSQL = glbSQL & " NR_TAMANHO_DB SMALLINT NULL,"
                glbSQL = glbSQL & " NR_DECIMAIS_DB SMALLINT NULL,"
                glbSQL = glbSQL & " CD_CHAVEESTRANGEIRA_DB SMALLINT NULL,"
                glbSQL = glbSQL & ")"
                ' If the table cannot be created, the jump to L0 logs the CREATE statement and
                ' rolls back.
                If Not supCreateRecordset(glbSQL, 0,
                           Nothing, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

                'Cria o índice pela chave do form e campo
                glbSQL = "CREATE UNIQUE INDEX UX_PORTAL_CAMPOBASEDADOS_CAMPO ON PORTAL_CAMPOBASEDADOS_CAMPO (CD_GRUPO, CD_SUBGRUPO, CD_CAMPO_DB)"
                ' Within one group and subgroup, each CD_CAMPO_DB may appear only once. For
                ' example, headers (1,0,0) and (1,1,0) can coexist, but a second field 338 under
                ' group 1 subgroup 1 would fail its insert. That failure rolls back the whole
                ' rebuild.
                If Not supCreateRecordset(glbSQL, 0,
                           Nothing, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

                ' Arguments are group, subgroup, field code, order, label, database, table,
                ' CD_CAMPO_DB, column, type, size, decimals, foreign key, the two flags and
                ' visibility. Group header rows use subgroup 0, blank database fields and an order
                ' equal to the group number (1 to 5).
                If Not zzzInsere_ACP(1, 0, 0, 1, "Informações Pessoais", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                ' SEM_SUBGRUPO is the label stored for subgroup 1 of groups 1, 4 and 5. The fields
                ' of these groups sit under this header. Like every subgroup header, it has field
                ' code 0 and order 1.
                If Not zzzInsere_ACP(1, 1, 0, 1, "SEM_SUBGRUPO", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                ' Traced: group 1, subgroup 1, order 1, label "Nome Completo", database GP, table
                ' Pessoa, CD_CAMPO_DB 338, column nmPessoa, type A, size 60, decimals 0, foreign
                ' key 0, visible 1. The flag values come from the backup row at (1,1,1).
                If Not zzzInsere_ACP(1, 1, 338, 1, "Nome Completo", "GP", "Pessoa", 338, "nmPessoa", "A", 60, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 317, 2, "Apelido", "GP", "Pessoa", 317, "dsApelido", "A", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 22, 3, "Nome do Pai", "GP", "Pessoa", 22, "NmPai", "A", 60, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 23, 4, "Nome da Mãe", "GP", "Pessoa", 23, "NmMae", "A", 60, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 47, 5, "Tipo Sanguíneo", "GP", "Pessoa", 47, "TipoSanguineo", "A", 2, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 48, 6, "Fator Rh", "GP", "Pessoa", 48, "FatorRh", "A", 1, 0, 0, 0, 0, 1) Then GoTo L0
                ' Rows pointing at table PortaldoServidor use field codes of 2000 and above. Some
                ' of these rows, like this one, also carry a non-zero CD_CHAVEESTRANGEIRA_DB.
                If Not zzzInsere_ACP(1, 1, 2006, 7, "Estado Civil", "GP", "PortaldoServidor", 2006, "DS_ESTADO_CIVIL", "A", 30, 0, 2005, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 3, 8, "Sexo", "GP", "Pessoa", 3, "TpSexo", "A", 1, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 2055, 9, "Nacionalidade", "GP", "PortaldoServidor", 2055, "DS_NACIONALIDADE", "A", 30, 0, 152, 0, 0, 1) Then GoTo L0
                ' These four rows, Raça/Cor through Observação, are the only calls that pass 0 as
                ' the last argument. They are stored with IN_VISIVEL 0.
                If Not zzzInsere_ACP(1, 1, 2052, 10, "Raça/Cor", "GP", "PortaldoServidor", 2052, "DS_RACA_COR", "A", 20, 0, 356, 0, 0, 0) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 2053, 11, "Deficiente", "GP", "PortaldoServidor", 2053, "DS_DEFICIENTE", "A", 3, 0, 357, 0, 0, 0) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 2054, 12, "Tipo de Deficiência", "GP", "PortaldoServidor", 2054, "DS_TIPO_DEFICIENCIA", "A", 20, 0, 339, 0, 0, 0) Then GoTo L0
                If Not zzzInsere_ACP(1, 1, 358, 13, "Observação", "GP", "Pessoa", 358, "dsObservacaoDeficiencia", "A", 255, 0, 0, 0, 0, 0) Then GoTo L0

                ' This is the second subgroup of group 1. Its field rows again number their order
                ' from 1.
                If Not zzzInsere_ACP(1, 2, 0, 1, "Certidão de Nascimento/Casamento", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 2, 318, 1, "Nome do Cartório", "GP", "Pessoa", 318, "nmCartorio", "A", 50, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 2, 319, 2, "Número do Registro", "GP", "Pessoa", 319, "nrRegistro", "A", 32, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 2, 320, 3, "Identificação do Livro", "GP", "Pessoa", 320, "nrLivro", "A", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 2, 321, 4, "Número da Folha", "GP", "Pessoa", 321, "nrFolha", "A", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 2, 2051, 5, "Regime de Casamento", "GP", "PortaldoServidor", 2051, "DS_REGIME_CASAMENTO", "A", 50, 0, 2050, 0, 0, 1) Then GoTo L0
                ' The date-type rows (type D) all pass a size of 10.
                If Not zzzInsere_ACP(1, 2, 323, 6, "Data de Entrada da Certidão", "GP", "Pessoa", 323, "dtRegistro", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(1, 2, 2008, 7, "Cidade de Nascimento", "GP", "PortaldoServidor", 2008, "DS_CIDADE_NASCIMENTO", "A", 40, 0, 24, 0, 0, 1) Then GoTo L0

                ' This starts group 2, whose header order is 2. It holds address, phone and e-mail
                ' subgroups.
                If Not zzzInsere_ACP(2, 0, 0, 2, "Dados para Contato", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 0, 1, "Endereço Residencial", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2014, 1, "Cidade", "GP", "PortaldoServidor", 2014, "NM_MUNICIPIO", "A", 40, 0, 2013, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2012, 2, "Estado", "GP", "PortaldoServidor", 2012, "SG_UF", "A", 2, 0, 2010, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2027, 3, "País", "GP", "PortaldoServidor", 2027, "NM_PAIS", "A", 40, 0, 2026, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2020, 4, "Código do Logradouro", "GP", "PortaldoServidor", 2020, "CD_LOGRADOURO", "N", 4, 0, 4, 0, 0, 1) Then GoTo L0
                ' This row alone names GPG as its database. The value is stored exactly as passed.
                If Not zzzInsere_ACP(2, 1, 2018, 5, "Tipo de Logradouro", "GPG", "PortaldoServidor", 2018, "DS_TIPOLOGRADOURO", "A", 5, 0, 2017, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2022, 6, "Endereço", "GP", "PortaldoServidor", 2022, "NM_LOGRADOURO", "A", 50, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2023, 7, "Número", "GP", "PortaldoServidor", 2023, "NR_ENDERECO", "N", 9, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2016, 8, "Bairro", "GP", "PortaldoServidor", 2016, "NM_BAIRRO", "A", 30, 0, 2015, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2024, 9, "Complemento", "GP", "PortaldoServidor", 2024, "DS_COMPLEMENTO", "A", 50, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 1, 2025, 10, "CEP", "GP", "PortaldoServidor", 2025, "NR_CEP", "N", 8, 0, 0, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(2, 2, 0, 1, "Telefones Para Contato", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 2, 41, 1, "Telefone Residencial", "GP", "Pessoa", 41, "NrFone", "N", 11, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 2, 324, 2, "Telefone Celular", "GP", "Pessoa", 324, "nrCelular", "A", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 2, 325, 3, "Telefone para Recados", "GP", "Pessoa", 325, "nrTelefoneRecado", "A", 15, 0, 0, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(2, 3, 0, 1, "E-mails", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 3, 49, 1, "E-Mail Comercial", "GP", "Pessoa", 49, "EMail", "A", 50, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(2, 3, 326, 2, "E-Mail Pessoal", "GP", "Pessoa", 326, "EmailPessoal", "A", 50, 0, 0, 0, 0, 1) Then GoTo L0

                ' Group 3 holds seven document subgroups. Each has its own header row and field
                ' orders starting at 1.
                If Not zzzInsere_ACP(3, 0, 0, 3, "Documento de Identificação", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 1, 0, 1, "Carteira de Trabalho e Previdência Social", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 1, 9, 1, "Número", "GP", "Pessoa", 9, "NrCarteiraProf", "A", 8, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 1, 10, 2, "Série", "GP", "Pessoa", 10, "NrSerieCarteiraProf", "A", 5, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 1, 11, 3, "UF", "GP", "Pessoa", 11, "SgEstadoCarteira", "A", 2, 0, 155, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 1, 29, 4, "Data de Expedição", "GP", "Pessoa", 29, "DtExpedicaoCartProf", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(3, 2, 0, 1, "Pis/PASEP", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 2, 12, 1, "Número", "GP", "Pessoa", 12, "NrPis", "N", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 2, 37, 2, "Data de Cadastro", "GP", "Pessoa", 37, "DtCadastroPisPasep", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(3, 3, 0, 1, "Registro Geral (RG)", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 3, 18, 1, "Número", "GP", "Pessoa", 18, "NrIdentidade", "A", 12, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 3, 26, 2, "Orgão", "GP", "Pessoa", 26, "NmOrgaoIdentidade", "A", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 3, 27, 3, "UF", "GP", "Pessoa", 27, "SgEstadoIdentidade", "A", 2, 0, 155, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 3, 28, 4, "Data de Expedição", "GP", "Pessoa", 28, "DtExpedicaoIdentidade", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(3, 4, 0, 1, "Título de Eleitor", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 4, 19, 1, "Número", "GP", "Pessoa", 19, "NrTituloEleitoral", "N", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 4, 20, 2, "Zona", "GP", "Pessoa", 20, "NrZonaEleitoral", "N", 4, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 4, 21, 3, "Seção", "GP", "Pessoa", 21, "NrSecaoEleitoral", "N", 4, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 4, 327, 4, "Data de Emissão", "GP", "Pessoa", 327, "dtEmissaoEleitoral", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 4, 2031, 5, "UF", "GP", "PortaldoServidor", 2031, "SG_UF_ELEITOR", "A", 2, 0, 329, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 4, 2030, 6, "Cidade", "GP", "PortaldoServidor", 2030, "NM_MUNICIPIO_ELEITOR", "A", 40, 0, 328, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(3, 5, 0, 1, "Certificado de Reservista", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 5, 43, 1, "Número", "GP", "Pessoa", 43, "NrCarteiraReservista", "A", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 5, 330, 2, "Série", "GP", "Pessoa", 330, "nrSerieCartReservista", "A", 7, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 5, 44, 3, "Categoria", "GP", "Pessoa", 44, "CategoriaReservista", "A", 20, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 5, 331, 4, "Data de Emissão", "GP", "Pessoa", 331, "dtEmissaoCartreservista", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 5, 2041, 5, "UF", "GP", "PortaldoServidor", 2041, "SG_UF_RESERVISTA", "A", 2, 0, 333, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 5, 2040, 6, "Cidade", "GP", "PortaldoServidor", 2040, "NM_MUNICIPIO_RESERVISTA", "A", 40, 0, 332, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(3, 6, 0, 1, "Carteira Nacional de Habilitação", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 6, 45, 1, "Número", "GP", "Pessoa", 45, "NrCarteiraHabilitacao", "N", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 6, 334, 2, "Categoria(s)", "GP", "Pessoa", 334, "dsCategoriaHabilitacao", "A", 5, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 6, 46, 3, "Data de Validade", "GP", "Pessoa", 46, "DtValidadeHabilitacao", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 6, 335, 4, "Data de Emissão", "GP", "Pessoa", 335, "dtEmissaoCartHabilitacao", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 6, 340, 5, "Data da Primeira Habilitação", "GP", "Pessoa", 340, "DtPrimeiraCNH", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 6, 341, 6, "UF da Carteira de Motorista", "GP", "Pessoa", 341, "CdUFCNH", "A", 2, 0, 155, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(3, 7, 0, 1, "Registro em Ordem de Classe", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 7, 342, 1, "Número", "GP", "Pessoa", 342, "NrRegistroOC", "A", 14, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 7, 343, 2, "Órgão Emissor", "GP", "Pessoa", 343, "DsOrgaoEmissorOC", "A", 20, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 7, 344, 3, "Data de Emissão", "GP", "Pessoa", 344, "DtExpedicaoOC", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(3, 7, 345, 4, "Data de Validade", "GP", "Pessoa", 345, "DtValidadeOC", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0

                ' Group 4 has a single SEM_SUBGRUPO subgroup with three fields.
                If Not zzzInsere_ACP(4, 0, 0, 4, "Formação", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(4, 1, 0, 1, "SEM_SUBGRUPO", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(4, 1, 2001, 1, "Grau de Instrução", "GP", "PortaldoServidor", 2001, "DS_GRAUINSTRUCAO", "A", 50, 0, 2000, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(4, 1, 2003, 2, "Curso", "GP", "PortaldoServidor", 2003, "DS_CURSOINSTRUCAO", "A", 50, 0, 2002, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(4, 1, 2004, 3, "Data de Conclusão", "GP", "PortaldoServidor", 2004, "DT_CONCLUSAO_INSTRUCAO", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0

                ' Group 5 has three subgroups: the SEM_SUBGRUPO one, then subgroups 2 and 3.
                If Not zzzInsere_ACP(5, 0, 0, 5, "Estrangeiro", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 1, 0, 1, "SEM_SUBGRUPO", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 1, 346, 1, "Data de Chegada", "GP", "Pessoa", 346, "dtAnoChegada", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 1, 32, 2, "Tipo de Visto", "GP", "Pessoa", 32, "TpVistoEstrangeiro", "N", 4, 0, 32, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(5, 2, 0, 1, "Registro Nacional de Estrangeiro", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 2, 348, 1, "Número", "GP", "Pessoa", 348, "NrIdentidadeEstrangeiro", "A", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 2, 349, 2, "Órgão Emissor", "GP", "Pessoa", 349, "NmOrgaoEmissorRNE", "A", 20, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 2, 350, 3, "Data de Emissão", "GP", "Pessoa", 350, "DtExpedicaoRNE", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 2, 351, 4, "Data de Validade", "GP", "Pessoa", 351, "DtValidadeIdentEstrang", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0

                If Not zzzInsere_ACP(5, 3, 0, 1, "Carteira Profissional de Estrangeiro", " ", " ", 0, " ", " ", 0, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 3, 352, 1, "Número", "GP", "Pessoa", 352, "NrCartProfEstrangeiro", "A", 15, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 3, 353, 2, "Série", "GP", "Pessoa", 353, "NrSerieCartProfEstrang", "A", 7, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 3, 354, 3, "Data de Emissão", "GP", "Pessoa", 354, "DtExpedCartProfEstrang", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0
                If Not zzzInsere_ACP(5, 3, 355, 4, "Data de Validade", "GP", "Pessoa", 355, "DtValidadeCartProfEstrang", "D", 10, 0, 0, 0, 0, 1) Then GoTo L0

                '>>Ordem original
                glbSQL = "DROP TABLE" & " PORTAL_CAMPOBASEDADOS_CAMPO_BK"
                ' The backup is dropped only after the last insert, because every insert reads its
                ' flags from it. Dropping it earlier would make those subqueries fail. The result
                ' is not checked.
                supCreateRecordset(glbSQL, 128, Nothing, glbDataBaseODBC, 4, glbPlataforma)
                'CAMPOBASEDADOS_TABELA
                glbSQL = "DELETE from CAMPOBASEDADOS Where nmTabela = 'PortaldoServidor'"
                ' Removes the CAMPOBASEDADOS entries whose table is PortaldoServidor. The result
                ' is not checked, so a failure here does not prevent the commit.
                supCreateRecordset(glbSQL, 0,
                           Nothing, glbDataBaseODBC, 4, glbPlataforma)


            End If

            ' Reached with the rebuild done or skipped, so the transaction is committed in both
            ' cases.
            supCommitTrans()
        End If
        ' Keeps the normal path from falling into the log-and-rollback code.
        Exit Sub

' Reached through any False result checked above. The log gets whatever glbSQL held at that
' moment.
L0:     subTrataErro()
        ' Undoes the work done since supBeginTrans.
        supRollback()

    End Sub


    ''' <summary>
    ''' Adds the new PORTAL_PESSOA columns and converts address type codes in every company
    ''' database. The whole block is guarded by the absence of cdUFCNH. Once a run commits, a rerun
    ''' neither adds the columns again nor re-converts codes that already point at TIPOLOGRADOURO.
    ''' </summary>
    Private Sub AlteraPortalPessoa_Pessoa_5160105()

        ' Holds the RolEmpresas rows that have a physical database name, walked one company at a
        ' time.
        Dim rstRolEmpresas As DAORecordset
        ' Holds, for the current company, the eSocial address types that its addresses use but
        ' that TIPOLOGRADOURO lacks.
        Dim RstTipoLogradouro As DAORecordset
        ' The transaction begins before the column check. When cdUFCNH already exists, only an
        ' empty transaction is committed below.
        supBeginTrans()
        'PORTAL_PESSOA
        If Not AuditaBaseDados("GPG", "PORTAL_PESSOA", "cdUFCNH", " ", 0) Then

            ' Each ALTER is checked. The first failure logs the statement and rolls back
            ' everything done so far in this step.
            glbSQL = "Alter Table PORTAL_PESSOA ADD CdDeficiente smallint NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            ' cdUFCNH is the column tested by the guard above, so its presence marks the block as
            ' applied.
            glbSQL = "Alter Table PORTAL_PESSOA ADD cdUFCNH varchar(2) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            glbSQL = "Alter Table PORTAL_PESSOA ADD dtPrimeiraCNH datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD CdNacionalidade smallint NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD cdTipoDeficiencia smallint NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            glbSQL = "Alter Table PORTAL_PESSOA ADD tpVistoEstrangeiro int NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            glbSQL = "Alter Table PORTAL_PESSOA ADD DtNascimento datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            glbSQL = "Alter Table PORTAL_PESSOA ADD dtExpedicaoOC datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD dtValidadeOC datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD dtExpedicaoRNE datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD dtAnoChegada datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD DtValidadeIdentEstrang datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD DtExpedCartProfEstrang datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD DtValidadeCartProfEstrang datetime NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD nrCI float NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD nrRegistroOC varchar(14) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD dsOrgaoEmissorOC varchar(20) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD dsObservacaoDeficiencia varchar(255) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            glbSQL = "Alter Table PORTAL_PESSOA ADD nmOrgaoEmissorRNE varchar(20) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            glbSQL = "Alter Table PORTAL_PESSOA ADD CdRacaCor varchar(1) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0
            glbSQL = "Alter Table PORTAL_PESSOA ADD NrSerieCartProfEstrang varchar(7) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD NrIdentidadeEstrangeiro varchar(15) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            glbSQL = "Alter Table PORTAL_PESSOA ADD NrCartProfEstrangeiro varchar(15) NULL"
            If Not supCreateRecordset(glbSQL, 512, glbDatabase, glbDataBaseODBC, 4, glbPlataforma) Then GoTo L0

            ' Companies whose nmFisicoDB is null are skipped by the query itself.
            glbSQL = "SELECT * FROM RolEmpresas where not nmFisicoDB is null "
            ' If the company list cannot be read, the jump to L0 rolls back the ALTERs as well.
            If Not supCreateRecordset(glbSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstRolEmpresas) Then GoTo L0
            ' Each company is processed in turn, all inside the one transaction.
            While Not rstRolEmpresas.EOF
                ' Names not found on the server are skipped without error.
                If zzzExisteDBFisico(rstRolEmpresas("nmFisicoDB").Value) Then
                    ' The database is addressed by a three-part name on the same server. The
                    ' conversion runs only when supExisteSQL returns True for this probe of
                    ' cdTipoLogradouro.
                    glbSQL = "Select cdTipoLogradouro FROM " & rstRolEmpresas("nmFisicoDB").Value & ".dbo.EnderecoPessoa  "
                    If supExisteSQL(glbSQL, 128, glbDataBaseODBC) Then
                        ' Finds each eSocial type referenced by a positive address code that has
                        ' no TIPOLOGRADOURO row matching either its sigla or its description. For
                        ' example, an address with code 7 whose eSocial row has no match yields
                        ' that eSocial row once, because of DISTINCT. The unqualified tables
                        ' resolve in the current connection's database.
                        glbSQL = "SELECT DISTINCT eTL.* FROM " & rstRolEmpresas("nmFisicoDB").Value & ".dbo.EnderecoPessoa EP "
                        glbSQL = glbSQL & " INNER JOIN eSocial_TIPO_LOGRADOURO eTL ON eTL.pkID = EP.cdTipoLogradouro "
                        glbSQL = glbSQL & "  LEFT JOIN TIPOLOGRADOURO TL ON TL.naTipoLogradouro = eTL.DS_Sigla "
                        glbSQL = glbSQL & "                              OR TL.nmTipoLogradouro = eTL.DS_DESCRICAO "
                        glbSQL = glbSQL & " WHERE TL.cdTipoLogradouro IS NULL"
                        glbSQL = glbSQL & "   AND EP.cdTipoLogradouro > 0"
                        ' An error while reading the missing types rolls back all companies
                        ' processed so far.
                        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, RstTipoLogradouro) Then GoTo L0
                        ' Each missing type becomes one new TIPOLOGRADOURO row.
                        While Not RstTipoLogradouro.EOF
                            glbSQL = "INSERT INTO TIPOLOGRADOURO ("
                            glbSQL = glbSQL & " cdTipoLogradouro, "
                            glbSQL = glbSQL & " nmTipoLogradouro, "
                            glbSQL = glbSQL & " naTipoLogradouro "
                            glbSQL = glbSQL & " ) VALUES ( "
                            ' The new code is one more than the current maximum. If the maximum is
                            ' 12, two missing types get 13 and then 14.
                            glbSQL = glbSQL & " (SELECT MAX(cdTipoLogradouro) + 1 from TIPOLOGRADOURO),"
                            ' Apostrophes in the eSocial description and sigla are doubled so the
                            ' quoted literals stay intact.
                            glbSQL = glbSQL & "'" & Replace(RstTipoLogradouro("DS_DESCRICAO").Value & "", "'", "''") & "', "
                            glbSQL = glbSQL & "'" & Replace(RstTipoLogradouro("DS_SIGLA").Value & "", "'", "''") & "')"
                            ' Each INSERT runs on its own, so the next MAX subquery already sees
                            ' the row just added.
                            If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then GoTo L0
                            RstTipoLogradouro.MoveNext()
                        End While
                        ' The recordset is closed before the UPDATE for this company runs.
                        RstTipoLogradouro.Close()

                        ' Rewrites each positive address code from an eSocial pkID to the matching
                        ' TIPOLOGRADOURO code. For example, code 7 whose eSocial sigla equals the
                        ' naTipoLogradouro of code 3 becomes 3.
                        glbSQL = "UPDATE " & rstRolEmpresas("nmFisicoDB").Value & ".dbo.EnderecoPessoa SET "
                        glbSQL = glbSQL & " cdTipoLogradouro = (SELECT TL.cdTipoLogradouro "
                        glbSQL = glbSQL & "                      FROM TipoLogradouro TL"
                        glbSQL = glbSQL & "                      INNER JOIN eSocial_TIPO_LOGRADOURO eTL ON eTL.DS_Sigla = TL.naTipoLogradouro OR eTL.DS_DESCRICAO = TL.nmTipoLogradouro"
                        ' The subquery is correlated on the row being updated. Because of the
                        ' inserts above, every positive code that is a pkID in
                        ' eSocial_TIPO_LOGRADOURO now has a TIPOLOGRADOURO match.
                        glbSQL = glbSQL & "                      WHERE eTL.PKID = " & rstRolEmpresas("nmFisicoDB").Value & ".dbo.EnderecoPessoa.cdTipoLogradouro)"
                        glbSQL = glbSQL & "  WHERE " & rstRolEmpresas("nmFisicoDB").Value & ".dbo.EnderecoPessoa.cdTipoLogradouro > 0"
                        ' A failed UPDATE rolls back the ALTERs and every company converted so
                        ' far.
                        If Not supExecutaSQL(glbSQL, 512, glbDataBaseODBC) Then GoTo L0
                    End If
                End If
                ' This line is reached whether or not the company database existed or passed the
                ' probe.
                rstRolEmpresas.MoveNext()
            End While
            ' Reached only after all companies were processed without a failure.
            rstRolEmpresas.Close()
        End If

        ' Commits the columns and all company conversions together.
        supCommitTrans()
        Exit Sub
' Same log-and-rollback path as in the catalog step.
L0:     subTrataErro()
        supRollback()
    End Sub

    ''' <summary>
    ''' Tells whether a database with the given name is listed in master.dbo.sysdatabases. It
    ''' returns False both when no row matches and when the query itself fails.
    ''' </summary>
    Private Function zzzExisteDBFisico(parNomeFisico As String) As Boolean
        Dim sSQL As String
        Dim rstGEN As DAORecordset
        zzzExisteDBFisico = False

        ' The name is matched with LIKE after doubling apostrophes. Any % or _ in the name
        ' therefore acts as a pattern character, not a literal.
        sSQL = "SELECT * FROM master.dbo.sysdatabases WHERE name LIKE '" & Replace(parNomeFisico, "'", "''") & "'"
        If supCreateRecordset(sSQL, 128, glbDatabase, glbDataBaseODBC, 2, glbPlataforma, rstGEN) Then
            ' A single row is enough to return True.
            If Not rstGEN.EOF Then
                zzzExisteDBFisico = True
            End If
            rstGEN.Close()
        End If
    End Function

    ''' <summary>
    ''' Inserts one catalog row built from the arguments, reporting success as the result. It builds
    ''' its statement in the shared glbSQL, so a caller's L0 logs this INSERT when it fails.
    ''' </summary>
    Private Function zzzInsere_ACP(cd_grupo As Short,
                      cd_subgrupo As Short,
                      cd_campo As Short,
                      nr_ordem As Short,
                      DS_CAMPO As String, NM_BANCO_DB As String, nm_tabela_db As String,
                      CD_CAMPO_DB As Short, nm_campo_db As String,
                      TP_CAMPO_DB As String,
                      NR_TAMANHO_DB As Short,
                      NR_DECIMAIS_DB As Short,
                      CD_CHAVEESTRANGEIRA_DB As Short,
                      Optional in_obrigatorio As Short = 0,
                      Optional in_exige_anexo As Short = 0,
                      Optional in_visivel As Short = 1) As Boolean
        ' Starts as True and becomes False only when the INSERT fails.
        zzzInsere_ACP = True

        ' The columns are named explicitly, which makes the statement independent of the table's
        ' column order.
        glbSQL = "INSERT INTO PORTAL_CAMPOBASEDADOS_CAMPO ("
        glbSQL = glbSQL & "CD_GRUPO, "
        glbSQL = glbSQL & "CD_SUBGRUPO,"
        glbSQL = glbSQL & "NR_ORDEM,"
        glbSQL = glbSQL & "DS_CAMPO,"
        glbSQL = glbSQL & "NM_BANCO_DB,"
        glbSQL = glbSQL & "NM_TABELA_DB,"
        glbSQL = glbSQL & "CD_CAMPO_DB,"
        glbSQL = glbSQL & "NM_CAMPO_DB,"
        glbSQL = glbSQL & "TP_CAMPO_DB,"
        glbSQL = glbSQL & "NR_TAMANHO_DB,"
        glbSQL = glbSQL & "NR_DECIMAIS_DB,"
        glbSQL = glbSQL & "CD_CHAVEESTRANGEIRA_DB,"
        glbSQL = glbSQL & "IN_OBRIGATORIO,"
        glbSQL = glbSQL & "IN_EXIGE_ANEXO,"
        glbSQL = glbSQL & "IN_VISIVEL"
        glbSQL = glbSQL & ") VALUES ("
        ' Numeric arguments are written as bare literals, so cd_grupo 1 becomes 1.
        glbSQL = glbSQL & cd_grupo & ","
        glbSQL = glbSQL & cd_subgrupo & ","
        glbSQL = glbSQL & nr_ordem & ","
        ' Text arguments are placed inside single quotes exactly as given, without doubling
        ' apostrophes. Labels passed here must not contain an apostrophe; the labels passed here
        ' contain none.
        glbSQL = glbSQL & "'" & DS_CAMPO & "',"
        glbSQL = glbSQL & "'" & NM_BANCO_DB & "',"
        glbSQL = glbSQL & "'" & nm_tabela_db & "',"
        glbSQL = glbSQL & CD_CAMPO_DB & ","
        glbSQL = glbSQL & "'" & nm_campo_db & "',"
        glbSQL = glbSQL & "'" & TP_CAMPO_DB & "',"
        glbSQL = glbSQL & NR_TAMANHO_DB & ","
        glbSQL = glbSQL & NR_DECIMAIS_DB & ","
        glbSQL = glbSQL & "'" & CD_CHAVEESTRANGEIRA_DB & "',"
        ' Both flags are copied from the backup row at the same group, subgroup and NR_ORDEM
        ' position, not the same field code. When no backup row sits at that position, the
        ' subquery gives NULL.
        glbSQL = glbSQL & "(SELECT TOP 1 IN_OBRIGATORIO FROM PORTAL_CAMPOBASEDADOS_CAMPO_BK WHERE CD_GRUPO = " & cd_grupo & " AND CD_SUBGRUPO = " & cd_subgrupo & " AND NR_ORDEM = " & nr_ordem & "),"
        glbSQL = glbSQL & "(SELECT TOP 1 IN_EXIGE_ANEXO FROM PORTAL_CAMPOBASEDADOS_CAMPO_BK WHERE CD_GRUPO = " & cd_grupo & " AND CD_SUBGRUPO = " & cd_subgrupo & " AND NR_ORDEM = " & nr_ordem & "),"
        ' Visibility is the only flag taken from the arguments. It defaults to 1 when omitted.
        glbSQL = glbSQL & in_visivel
        glbSQL = glbSQL & " )"
        ' A failed INSERT returns False, and the caller then jumps to its L0 to log and roll back.
        If Not supCreateRecordset(glbSQL, 0,
                   Nothing, glbDataBaseODBC, 4, glbPlataforma) Then
            zzzInsere_ACP = False
            Exit Function
        End If
    End Function
End Module
