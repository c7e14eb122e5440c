' Fills the table CampoBaseDadosGerador with field-description rows for the Pessoa, Funcionario
' and VinculoEmpregaticio tables, covering field codes 42 to 82 plus 738. One private routine
' repeats a single pattern for each row: build an INSERT text in the shared glbSQL variable, pass
' it to supExecutaSQL with glbDataBaseODBC, and call ApplicationExit6 when that call returns
' False. Rows are sent one statement per call, strictly in source order. Some rows carry a nonzero
' cdChaveEstrangeira code and an '@'-terminated dsArgumento list of column names, and several of
' those lists name columns that are defined by other rows in the same routine.
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary.VB6Methods
Imports System.Math
Imports VBLibrary.Constants

Partial Module modGERCAMPO

    ''' <summary>
    ''' Sends 42 separate INSERT statements, one per field code, and takes no parameters. Its only
    ''' effects are the inserted rows and the value left in glbSQL. Being Private, only code inside
    ''' the modGERCAMPO partial module can call it. Nothing here deletes or checks existing rows
    ''' first, so running it again sends the same rows again; the outcome then depends on the
    ''' table's own constraints.
    ''' </summary>
    Private Sub AtualizaTabelaCampo2()
        '------- Descrição: Telefone DDD Comercial
        '----------------------------------------------------------------------------
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Default row shape that later rows vary: nmBanco 'GP', nmTabela equal to nmTabelaDB,
        ' cdChaveEstrangeira '0', dsArgumento and dsCamposSql a single space rather than an empty
        ' string, idRepeticao 'N', and cdVariavelTipo and nrVariavelCampo '0'. This row is
        ' alphanumeric ('A') with length 4.
        glbSQL = glbSQL & " values ('42','Número DDD','GP','Pessoa','Pessoa','NrDDD','A','4','0','0',' ',' ','N','0','0')"
        ' supExecutaSQL is used as a Boolean success flag, always with 0 as the second argument
        ' and the same glbDataBaseODBC connection. On False the only reaction is ApplicationExit6;
        ' there is no retry and no message built here.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        '--------- Descrição: -Número Carteira Reservista
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Numeric ('N') rows give a length and a decimal count; here 15 digits and 0 decimals, so
        ' the value is whole.
        glbSQL = glbSQL & " values ('43','Número Carteira Reservista','GP','Pessoa','Pessoa','NrCarteiraReservista','N','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        ' Each block opens with a plain assignment that discards the previous statement in glbSQL.
        ' Turning this into an append would glue two INSERTs into one text.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('44','Categoria Reservista','GP','Pessoa','Pessoa','CategoriaReservista','A','20','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        '--------- Descrição: -Número Carteira Habilitacao
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Values are spliced as literal text between single quotes, so a description containing an
        ' apostrophe would need it doubled to keep the statement valid. The accented letters in
        ' the descriptions pass through as typed.
        glbSQL = glbSQL & " values ('45','Número Carteira Habilitacao','GP','Pessoa','Pessoa','NrCarteiraHabilitacao','N','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date rows use tpCampo 'D' with nrTamanho '10'; the same pair appears on codes 53, 59 and
        ' 81.
        glbSQL = glbSQL & " values ('46','Data Validade Habilitacao','GP','Pessoa','Pessoa','DtValidadeHabilitacao','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Short codes get tight lengths: '2' here and '1' for the next row, the same length used
        ' by the single-character indicator rows further down.
        glbSQL = glbSQL & " values ('47','Tipo Sanguíneo','GP','Pessoa','Pessoa','TipoSanguineo','A','2','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('48','Fator Rh','GP','Pessoa','Pessoa','FatorRh','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 49 is followed by 738, so insert order follows the source text and not the numeric
        ' order of cdCampo.
        glbSQL = glbSQL & " values ('49','E-Mail Comercial','GP','Pessoa','Pessoa','EMail','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        'E-Mail Pessoal
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 738 still targets the Pessoa table like 42 to 49, so it belongs with that group
        ' even though its number sits far from theirs.
        glbSQL = glbSQL & " values ('738','E-Mail Pessoal','GP','Pessoa','Pessoa','EMailPessoal','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        'Funcionario
        'Módulo Administração de Pessoal
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From here on nmTabela and nmTabelaDB are both 'Funcionario', apart from codes 52, 64 and
        ' 72.
        glbSQL = glbSQL & " values ('50','Código Matrícula','GP','Funcionario','Funcionario','CdMatricula','N','7','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('51','Seq. Contrato','GP','Funcionario','Funcionario','SqContrato','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 52 departs from the default: nmTabela stays 'Funcionario' but nmTabelaDB is
        ' 'Pessoa', nmCampo is table-qualified as 'Pessoa.CdPessoa', cdChaveEstrangeira is '2',
        ' and dsArgumento holds 'Funcionario.cdPessoa@'. Each name in dsArgumento ends with '@',
        ' including the last, so one name gives one trailing '@'.
        glbSQL = glbSQL & " values ('52','Código Pessoa','GP','Funcionario','Pessoa','Pessoa.CdPessoa','N','6','0','2','Funcionario.cdPessoa@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        'Funcionario << Contas Bancarias
        '------- Descrição: Data Admissão
        '----------------------------------------------------------------------------
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('53','Data Admissão','GP','Funcionario','Funcionario','DtAdmissao','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Bank number row with cdChaveEstrangeira '317' and no argument list.
        glbSQL = glbSQL & " values ('54','Número Banco Conta Corrente','GP','Funcionario','Funcionario','NrBancoContaCorrente','N','4','0','317',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Agency row shares key code 317 with the bank row above, and its dsArgumento lists both
        ' columns, 'NrBancoContaCorrente@NrAgenciaContaCorrente@', so the bank column comes first
        ' and the agency column second. Codes 60 and 61 repeat this pairing with key 38.
        glbSQL = glbSQL & " values ('55','Número Agência Conta Corrente','GP','Funcionario','Funcionario','NrAgenciaContaCorrente','N','4','0','317','NrBancoContaCorrente@NrAgenciaContaCorrente@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('56','Tipo Conta Corrente','GP','Funcionario','Funcionario','CdTipoContaCorrente','N','4','0','299',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Unlike the FGTS account on code 62, this account number is alphanumeric with length 12,
        ' so it is stored as text.
        glbSQL = glbSQL & " values ('57','Número Conta Corrente','GP','Funcionario','Funcionario','NrContaCorrente','A','12','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('58','Indicador Opcao Fgts','GP','Funcionario','Funcionario','InOpcaoFgts','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date row for the FGTS option, paired in meaning with the one-character indicator on code
        ' 58.
        glbSQL = glbSQL & " values ('59','Data Opcao Fgts','GP','Funcionario','Funcionario','DtOpcaoFgts','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('60','Número Banco Conta Fgts','GP','Funcionario','Funcionario','NrBancoContaFgts','N','4','0','38',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Same two-column argument pattern as code 55, here with key 38; the names are written
        ' with a lowercase first letter while the nmCampo values of codes 60 and 61 start
        ' uppercase.
        glbSQL = glbSQL & " values ('61','Número Agência Conta Fgts','GP','Funcionario','Funcionario','NrAgenciaContaFgts','N','4','0','38','nrBancoContaFgts@nrAgenciaContaFgts@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Numeric row with nrTamanho '15' and nrDecimais '2', one of only two rows here with
        ' nonzero decimals; the other is code 71.
        glbSQL = glbSQL & " values ('62','Número Conta Fgts','GP','Funcionario','Funcionario','NrContaFgts','N','15','2','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Key code 129 links this column; codes 65, 66 and 67 below use 130, 172 and 99 in the
        ' same way.
        glbSQL = glbSQL & " values ('63','Código Sindicato','GP','Funcionario','Funcionario','CdSindicato','N','4','0','129',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        'Como combo
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 64 is the only row aimed at the VinculoEmpregaticio table, with both table columns
        ' set to that name.
        glbSQL = glbSQL & " values ('64','Descrição Vínculo Empregatício','GP','VinculoEmpregaticio','VinculoEmpregaticio','DsVinculoEmpregaticio','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        'Como utilitário
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Key code 130 and no argument list, the same shape as the union and bank rows.
        glbSQL = glbSQL & " values ('65','Código Filial','GP','Funcionario','Funcionario','CdFilial','N','4','0','130',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Key code 172 and no argument list; nmCampo 'cdLocal' is stored with its lowercase first
        ' letter as written.
        glbSQL = glbSQL & " values ('66','Código Local','GP','Funcionario','Funcionario','cdLocal','N','4','0','172',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' CdCargo, key code 99, is the first column named in the argument lists of codes 69 and
        ' 70.
        glbSQL = glbSQL & " values ('67','Código Cargo','GP','Funcionario','Funcionario','CdCargo','N','4','0','99',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdGrupoFaixaSalarial has key '0' itself, yet codes 69 and 70 name it as the second of
        ' their three arguments.
        glbSQL = glbSQL & " values ('68','Código Grupo Faixa Salarial','GP','Funcionario','Funcionario','cdGrupoFaixaSalarial','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 69 has key 176 and a three-name argument list: cdCargo (code 67),
        ' cdGrupoFaixaSalarial (code 68) and this row's own column nrSequenciaFaixa, each ending
        ' in '@'.
        glbSQL = glbSQL & " values ('69','Sequência Faixa Salarial','GP','Funcionario','Funcionario','nrSequenciaFaixa','N','4','0','176','cdCargo@cdGrupoFaixaSalarial@nrSequenciaFaixa@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 70 repeats the three-name argument shape of code 69 with its own column last, but
        ' its cdChaveEstrangeira is '0'.
        glbSQL = glbSQL & " values ('70','Código Faixa Salarial Limite','GP','Funcionario','Funcionario','nrSequenciaFaixaLimite','N','4','0','0','cdCargo@cdGrupoFaixaSalarial@nrSequenciaFaixaLimite@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Numeric with nrTamanho '3' and nrDecimais '2'.
        glbSQL = glbSQL & " values ('71','Percentual Adiant. Salário','GP','Funcionario','Funcionario','PcAdiantSalario','N','3','2','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 72 sits among Funcionario rows but targets Pessoa in both table columns with an
        ' unqualified nmCampo, and carries the argument 'Funcionario.cdPessoa@' while its key
        ' stays '0', unlike code 52, which also sets key '2'.
        glbSQL = glbSQL & " values ('72','Apelido Funcionário','GP','Pessoa','Pessoa','dsApelido','A','15','0','0','Funcionario.cdPessoa@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        '------- Descrição: Indicador Cartão Ponto
        '----------------------------------------------------------------------------
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Indicator rows are alphanumeric with length 1; codes 58, 73, 75, 76, 79 and 80 share
        ' this shape.
        glbSQL = glbSQL & " values ('73','Indicador Cartão Ponto','GP','Funcionario','Funcionario','InCartaoPonto','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        '------- Descrição: Seq. Cartão Ponto
        '----------------------------------------------------------------------------
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Despite the sequence wording, this row is alphanumeric ('A') with length 12, not
        ' numeric.
        glbSQL = glbSQL & " values ('74','Seq. Cartão Ponto','GP','Funcionario','Funcionario','SqCartaoPonto','A','12','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' One-character type code, same shape as the indicator rows.
        glbSQL = glbSQL & " values ('75','Tipo Folha','GP','Funcionario','Funcionario','TpFolha','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('76','Indicador Concurso','GP','Funcionario','Funcionario','InConcurso','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Both schedule columns, codes 77 and 78, point at the same key code 182.
        glbSQL = glbSQL & " values ('77','Código EscalaTrabalho','GP','Funcionario','Funcionario','CdEscalaTrabalho','N','4','0','182',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Second row with key 182; only nmCampo and the description differ from code 77.
        glbSQL = glbSQL & " values ('78','Código EscalaRepouso','GP','Funcionario','Funcionario','CdEscalaRepouso','N','4','0','182',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('79','Tipo Pagamento','GP','Funcionario','Funcionario','TpPagamento','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Last row of the personnel administration group before the termination rows.
        glbSQL = glbSQL & " values ('80','Indicador Contribuição Sind.','GP','Funcionario','Funcionario','InContribuicaoSindical','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        'Módulo Rescisão
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Termination group starts here; the date uses the standard 'D' and '10' pair.
        glbSQL = glbSQL & " values ('81','Data Rescisão','GP','Funcionario','Funcionario','dtRescisao','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 82 is the last insert; when the routine returns, glbSQL still holds this statement.
        glbSQL = glbSQL & " values ('82','Descrição Descanso Rem.','GP','Funcionario','Funcionario','DsDescansoRemunerado','A','20','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ApplicationExit6()
        End If


    End Sub


End Module
