' Seeds the field catalogue table CampoBaseDadosGerador with a fixed block of field definitions,
' cdCampo 83 through 123, covering the Funcionario, Bairro, Banco, Cargo, Dependente,
' EnderecoPessoa, Verba and FichaFinanceira tables under nmBanco 'GP'. AtualizaTabelaCampo3 builds
' each INSERT in the shared module-level string glbSQL. It then passes that string to
' supExecutaSQL together with glbDataBaseODBC, so that connection must already be set up before
' the method runs. Statements run strictly one after another, and each result is checked before
' the next statement is built; the first failure ends the application through
' VB6Methods.ApplicationExit6. Because the method is Private in a Partial Module, only code of
' modGERCAMPO can call it.
Imports SULibrary
Imports VBLibrary

Partial Module modGERCAMPO

    ''' <summary>
    ''' Inserts 41 rows, one per statement pair, in ascending cdCampo order from 83 to 123. Nothing
    ''' here reads the table first, so codes that already exist are not skipped. Whether a second
    ''' run adds duplicates or fails depends on the table's own constraints. Rows written before a
    ''' failing statement are not removed by this method, because the exit follows the failed call
    ''' at once.
    ''' </summary>
    Private Sub AtualizaTabelaCampo3()

        ' Each statement is built in two parts: this fixed list of fifteen columns, then a VALUES
        ' clause appended with +=. The plain assignment here discards the previous statement,
        ' which keeps glbSQL from growing across rows; using += on this line would join two
        ' INSERTs into one string. Every value, counts such as nrTamanho included, is written as a
        ' quoted literal, and the VALUES order must match this column list position by position.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Traced against the column list, field 83 gets 'Funcionario' for both nmTabela and
        ' nmTabelaDB, tpCampo 'N', nrTamanho '4', nrDecimais '0' and cdChaveEstrangeira '283'. It
        ' is one of the few rows in this block with a nonzero cdChaveEstrangeira, since most rows
        ' use '0'.
        glbSQL += " values ('83','Código Admissão','GP','Funcionario','Funcionario','CdAdmissao','N','4','0','283',' ',' ','N','0','0')"
        ' The result of supExecutaSQL decides whether to continue: on failure ApplicationExit6 is
        ' called and no later field of this block is inserted. The second argument 0 and the
        ' connection glbDataBaseODBC are the same for every statement in the method.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' tpCampo 'A' with nrTamanho '1' is the pattern used for the Indicador fields 84, 85 and
        ' 93.
        glbSQL += " values ('84','Indicador Forma Pagamento','GP','Funcionario','Funcionario','InFormaPagamento','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('85','Indicador Participa Cipa','GP','Funcionario','Funcionario','InParticipaCipa','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 86 is a text field of nrTamanho '20', unlike the one-character indicators around
        ' it.
        glbSQL += " values ('86','Descrição Cargo Cipa','GP','Funcionario','Funcionario','DsCargoCipa','A','20','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Fields 87 and 88 are the only Funcionario rows here with nonzero nrDecimais, each with
        ' size '3' and '2' decimals.
        glbSQL += " values ('87','Percentual Insalubridade','GP','Funcionario','Funcionario','PcInsalubridade','N','3','2','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('88','Percentual Periculosidade','GP','Funcionario','Funcionario','PcPericulosidade','N','3','2','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date fields 89, 92, 104 and 109 all use tpCampo 'D' with nrTamanho '10' and nrDecimais
        ' '0'.
        glbSQL += " values ('89','Data Concurso','GP','Funcionario','Funcionario','DtConcurso','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 90 sets cdChaveEstrangeira '289', the other nonzero link among the Funcionario
        ' rows besides field 83.
        glbSQL += " values ('90','Código Desligamento','GP','Funcionario','Funcionario','CdDesligamento','N','4','0','289',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('91','Número Ficha Registro','GP','Funcionario','Funcionario','NrFichaRegistro','N','11','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('92','Data Aposentadoria','GP','Funcionario','Funcionario','DtAposentadoria','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('93','Indicador Aposentado','GP','Funcionario','Funcionario','InAposentado','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From field 94 on, the rows move to other tables. For fields 94 through 105, nmTabela and
        ' nmTabelaDB hold the same name, as they do for every Funcionario row above.
        glbSQL += " values ('94','Código Bairro','GP','Bairro','Bairro','CdBairro','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('95','Nome Bairro','GP','Bairro','Bairro','NmBairro','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('96','Número Banco','GP','Banco','Banco','NrBanco','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 97 is the first row in this block with a non-blank dsCamposSql, 'nrBanco@'. Rows
        ' without a value pass a single space ' ' for dsArgumento and dsCamposSql.
        glbSQL += " values ('97','Nome Banco','GP','Banco','Banco','NmBanco','A','30','0','0',' ','nrBanco@','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('98','Código Cargo','GP','Cargo','Cargo','CdCargo','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('99','Descrição Cargo','GP','Cargo','Cargo','DsCargo','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('100','Descrição Sigla Cargo','GP','Cargo','Cargo','sgCargo','A','8','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('101','Sequência Faixa Promoção','GP','Cargo','Cargo','nrSequenciaFaixaPromocao','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 102 is the only row here with a non-blank dsArgumento, 'cdCargo@'. Its dsCamposSql
        ' holds the same text with a leading space, ' cdCargo@', and the row also sets
        ' cdChaveEstrangeira '139'. Both strings are stored exactly as written, spacing included.
        glbSQL += " values ('102','Código Cbo Cargo','GP','Cargo','Cargo','CdCboCargo','A','5','0','139','cdCargo@',' cdCargo@','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('103','Número Lei Cargo','GP','Cargo','Cargo','NrLeiCargo','A','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('104','Data Lei Cargo','GP','Cargo','Cargo','DtLeiCargo','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('105','Qtde. Vagas','GP','Cargo','Cargo','QtVagas','N','11','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Fields 106 to 111 (Dependente) and 120 to 123 (FichaFinanceira) set idRepeticao 'S', and
        ' every other row in the method sets 'N'. Field 106 also links cdChaveEstrangeira '2' and
        ' has nrTamanho '6'.
        glbSQL += " values ('106','Código Pessoa','GP','Dependente','Dependente','CdPessoa','N','6','0','2',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('107','Código Dependente','GP','Dependente','Dependente','CdDependente','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 108 stores nmTabelaDB 'SEM_TABELA' while nmTabela stays 'Dependente'. Fields 110,
        ' 113 and 115 use the same value, so nmTabela and nmTabelaDB cannot be assumed equal for
        ' the rows of this block.
        glbSQL += " values ('108','Nome Dependente','GP','Dependente','SEM_TABELA','NmDependente','A','30','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 109 belongs to nmTabela 'Dependente' but names 'Pessoa' in nmTabelaDB, another row
        ' where the two columns differ.
        glbSQL += " values ('109','Data Nascimento','GP','Dependente','Pessoa','DtNascimento','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('110','Tipo Sexo Dependente','GP','Dependente','SEM_TABELA','TpSexoDependente','A','1','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 111 links cdChaveEstrangeira '147' and, like the other Dependente rows, is marked
        ' idRepeticao 'S'.
        glbSQL += " values ('111','Código Grau Dependencia','GP','Dependente','Dependente','CdGrauDependencia','N','4','0','147',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('112','Descrição Endereço','GP','EnderecoPessoa','EnderecoPessoa','DsEndereco','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 113 is typed 'N' with nrTamanho '15' and nrDecimais '2', links cdChaveEstrangeira
        ' '170', and takes nmTabelaDB 'SEM_TABELA'.
        glbSQL += " values ('113','Código Cidade Logradouro','GP','EnderecoPessoa','SEM_TABELA','CdCidadeLogradouro','N','15','2','170',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 114 reuses nmCampo 'NmBairro' from field 95, but with nmTabela 'EnderecoPessoa',
        ' nmTabelaDB 'Bairro' and nrTamanho '20' instead of '30'. The two rows are told apart by
        ' cdCampo, not by column name.
        glbSQL += " values ('114','Nome Bairro','GP','EnderecoPessoa','Bairro','NmBairro','A','20','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 115 is a two-character text field with cdChaveEstrangeira '155' and nmTabelaDB
        ' 'SEM_TABELA'.
        glbSQL += " values ('115','Sigla Estado Logradouro','GP','EnderecoPessoa','SEM_TABELA','SgEstadoLogradouro','A','2','0','155',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 116 returns to nmTabelaDB 'EnderecoPessoa' and is typed 'N' with nrTamanho '11'.
        glbSQL += " values ('116','Código Cep','GP','EnderecoPessoa','EnderecoPessoa','CdCep','N','11','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Fields 117 to 119 describe Verba with no links and idRepeticao 'N'.
        glbSQL += " values ('117','Código Verba','GP','Verba','Verba','CdVerba','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('118','Descrição Verba','GP','Verba','Verba','DsVerba','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('119','Descrição Abreviada','GP','Verba','Verba','DsAbreviada','A','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 120 reuses the column name of field 117 with a lower-case first letter, 'cdVerba'
        ' against 'CdVerba', under FichaFinanceira. It sets cdChaveEstrangeira '119'.
        glbSQL += " values ('120','Código Verba Ficha','GP','FichaFinanceira','FichaFinanceira','cdVerba','N','4','0','119',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 121 is stored as tpCampo 'A' with nrTamanho '8' and no decimals.
        glbSQL += " values ('121','Valor Complemento','GP','FichaFinanceira','FichaFinanceira','vlComplemento','A','8','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Fields 122 and 123 end the block with 'N' values of size '15' and '2' decimals, the same
        ' shape as field 113.
        glbSQL += " values ('122','Valor Base Calculo','GP','FichaFinanceira','FichaFinanceira','vlBaseCalculo','N','15','2','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' When this last statement succeeds the method simply returns. glbSQL keeps this final
        ' INSERT, so code that reads glbSQL before assigning it again sees the statement for field
        ' 123.
        glbSQL += " values ('123','Valor Integral','GP','FichaFinanceira','FichaFinanceira','vlIntegral','N','15','2','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

    End Sub

End Module
