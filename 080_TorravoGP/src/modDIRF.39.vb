' Seeds the CampoBaseDadosDirf table with a fixed set of field definitions, one row per field.
' Each row is built as an INSERT statement in the shared module-level strings glbSql1 and glbSql2,
' and their concatenation is handed to supCreateRecordset from SULibrary. Every statement goes to
' the company database named by glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma with
' TipoRecordset.Insert, so those globals must be set before the sub runs. The steps run strictly
' one after another and overwrite glbSql1 and glbSql2 each time, so after the sub returns both
' hold only the last statement. Nothing is read back, and no step checks for rows that already
' exist.
Imports SULibrary

Partial Module modDIRF


  ''' <summary>
  ''' Runs 50 INSERTs in a fixed sequence, each as an assign, assign, execute triple. No value
  ''' depends on anything at run time, so calling the sub twice asks the database for the same 50
  ''' rows again; whether that fails or duplicates depends on the table's own keys. Each cdCampo
  ''' used here is distinct within the sub, so a new row needs a code not already listed. There is
  ''' no error handling, so an exception from supCreateRecordset stops the sub at that step and
  ''' later rows are never attempted.
  ''' </summary>
  Public Sub subInsertCampoBaseDadosD5()

    ' The column list is identical in every step and fixes the order the VALUES tuple must follow,
    ' fourteen values per row. Its trailing space and the leading space in glbSql2 keep the
    ' closing parenthesis apart from VALUES after concatenation.
    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Values are embedded as literal SQL text, not parameters, so any new description containing
    ' an apostrophe must have it doubled to keep the literal closed. dsArgumento and dsCamposSql
    ' are written as a single space in every row except 213.
    glbSql2 = " VALUES(121,'Valor Complemento','GP','FichaFinanceira','vlComplemento','A',8,0,0,' ',' ','S',0,0)"
    ' The 0 argument, the Insert mode and the three connection globals are the same on every call;
    ' only the SQL text changes between steps.
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 122 to 126 pair tpCampo 'N' with nrTamanho 15 and nrDecimais 2, the same shape the Dirf
    ' total rows 242 to 246 use. Rows 121 to 126 are the only ones with idRepeticao 'S'; row 216,
    ' also on FichaFinanceira, leaves it blank.
    glbSql2 = " VALUES(122,'Valor BaseCalculo','GP','FichaFinanceira','vlBaseCalculo','N',15,2,0,' ',' ','S',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(123,'Valor Integral','GP','FichaFinanceira','vlIntegral','N',15,2,0,' ',' ','S',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Codes are not inserted in numeric order: 125 comes before 124 here, and 212 to 215 follow
    ' 220 further down. Nothing in this sub relies on cdCampo increasing from one step to the
    ' next.
    glbSql2 = " VALUES(125,'Qtde. Integral','GP','FichaFinanceira','qtIntegral','N',15,2,0,' ',' ','S',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(124,'Valor Mensal','GP','FichaFinanceira','vlMensal','N',15,2,0,' ',' ','S',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(126,'Qtde. Mensal','GP','FichaFinanceira','qtMensal','N',15,2,0,' ',' ','S',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' From 207 on, the rows describe fields outside FichaFinanceira. They cover company and branch
    ' data, instalments, messages, the responsible person and Dirf totals, and each names its own
    ' nmTabela.
    glbSql2 = " VALUES(207,'Nome Empresa','GP','Empresa','NmEmpresa','A',45,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(208,'Descrição Empresa','GP','Empresa','NaEmpresa','A',27,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 209 and 210 take their values from Liquido. nrParcela is typed 'N' with width 4 and no
    ' decimals, and vlParcela has width 15 with 2 decimals.
    glbSql2 = " VALUES(209,'Número Parcela','GP','Liquido','nrParcela','N',4,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(210,'Valor Parcela','GP','Liquido','vlParcela','N',15,2,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Row 211 is the only one with nmBanco 'OV'; every other row uses 'GP'.
    glbSql2 = " VALUES(211,'Segunda Linha de Extenso','OV','Cheque','Extenso','A',80,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' tpVerba is declared with nrTamanho 1, the smallest width in the sub.
    glbSql2 = " VALUES(216,'Tipo Verba','GP','FichaFinanceira','tpVerba','A',1,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 217 to 220 all map to Mensagem.Mensagem with width 30 and differ only in cdCampo and
    ' dsCampo. The four message lines are therefore told apart by their code, not by the column.
    glbSql2 = " VALUES(217,'Primeira Linha de Mensagem','GP','Mensagem','Mensagem','A',30,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(218,'Segunda Linha de Mensagem','GP','Mensagem','Mensagem','A',30,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(219,'Terceira Linha de Mensagem','GP','Mensagem','Mensagem','A',30,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(220,'Quarta Linha de Mensagem','GP','Mensagem','Mensagem','A',30,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 212 and 213 are the only ones with a nonzero cdChaveEstrangeira (157 and 163); every
    ' other row passes 0. From here on nmCampo is qualified as Table.Column, unlike the bare names
    ' used by rows 121 to 211 and 216 to 222.
    glbSql2 = " VALUES(212,'Logradouro Filial','GP','Filial','Filial.cdLogradouro','N',11,0,157,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' This is the only row with a non-blank dsArgumento: five Filial columns, each followed by
    ' '@', so splitting it on '@' gives cdPais, cdUF, cdCidade, cdLogradouro, nrSegmento and a
    ' trailing empty piece. nmCampo names PosicaoLogradouro while nmTabela says Filial, the same
    ' split that row 225 uses for the Cep.
    glbSql2 = " VALUES(213,'Segmento Logradouro Filial','GP','Filial','PosicaoLogradouro.nrSegmento','N',11,0,163,'Filial.cdPais@Filial.cdUF@Filial.cdCidade@Filial.cdLogradouro@Filial.nrSegmento@',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 214 and 215 both read a column named nrInscricao with width 20, from Empresa and Filial
    ' respectively. Only the table prefix in nmCampo tells them apart.
    glbSql2 = " VALUES(214,'Número do Cgc da Empresa','GP','Empresa','Empresa.nrInscricao','N',20,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(215,'Complemento do Cgc','GP','Filial','Filial.nrInscricao','N',20,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Row 221 sits on Variavel1 but keeps cdVariavelTipo and nrVariavelCampo at 0 and uses a bare
    ' column name, unlike rows 247 to 251 on the same table.
    glbSql2 = " VALUES(221,'Tipo de Classificacao Contabil','GP','Variavel1','cdTipoClassificacao','A',2,0,0,' ',' ',' ',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Row 222 is the only row on Funcionario and stores the digit as type 'A' with width 2.
    glbSql2 = " VALUES(222,'Digito Conta Corrente','GP','Funcionario','dgContaCorrente','A',2,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(223,'Número Endereço','GP','Filial','Filial.nrEndereco','N',5,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(224,'Bairro','GP','Bairro','Bairro.nmBairro','A',30,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(225,'Cep Filial','GP','Filial','PosicaoLogradouro.cdCep','N',8,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(226,'Caixa Postal','GP','Filial','Filial.nrCaixaPostal','N',5,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(227,'País Filial','GP','Filial','Filial.cdPais','A',40,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 228 and 229 both point at Filial.nrFone, with widths 5 and 8; only cdCampo, dsCampo and
    ' nrTamanho separate them.
    glbSql2 = " VALUES(228,'DDD Filial','GP','Filial','Filial.nrFone','N',5,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(229,'Fone Filial','GP','Filial','Filial.nrFone','N',8,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(230,'Email Filial','GP','Filial','Filial.Email','A',50,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 231 to 237 all come from Responsavel. Row 231 is typed 'N' with width 14, while the
    ' phone-style fields 233 to 236 are typed 'A'.
    glbSql2 = " VALUES(231,'CPF Responsável','GP','Responsavel','Responsavel.nrCPF','N',14,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(232,'Nome Responsável','GP','Responsavel','Responsavel.nmResponsavel','A',50,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(233,'DDD Responsável','GP','Responsavel','Responsavel.nrDDDRespons','A',5,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(234,'Fone Responsável','GP','Responsavel','Responsavel.nrFoneRespons','A',9,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(235,'Ramal Responsável','GP','Responsavel','Responsavel.nrRamalRespons','A',6,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(236,'Fax Responsável','GP','Responsavel','Responsavel.nrFaxRespons','A',9,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(237,'Email Responsável','GP','Responsavel','Responsavel.dsEmailRespons','A',52,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Row 238 is the only row on EnderecoFilial. The other branch address parts use Filial, Bairro
    ' or PosicaoLogradouro.
    glbSql2 = " VALUES(238,'Endereço Filial','GP','EnderecoFilial','EnderecoFilial.dsEndereco','A',30,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(239,'Complemento (End. Filial)','GP','Filial','Filial.dsComplemento','A',20,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(240,'Fax Filial','GP','Filial','Filial.NrFonefax','A',15,0,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 242 to 246 use nmTabela 'Dirf' with nmCampo written as upper-case phrases, most
    ' containing spaces such as 'IMPOSTO RETIDO', rather than column identifiers. All five share
    ' tpCampo 'N', width 15 and 2 decimals.
    glbSql2 = " VALUES(242,'Deduções','GP','Dirf','DEDUCOES','N',15,2,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(243,'Imposto Retido','GP','Dirf','IMPOSTO RETIDO','N',15,2,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' The descriptions carry '13º' with a non-ASCII character inside the literal, while nmCampo
    ' spells the same part as '13O' in plain letters.
    glbSql2 = " VALUES(244,'Rendimentos 13º Salário','GP','Dirf','RENDIMENTOS 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(245,'Deduções 13º Salário','GP','Dirf','DEDUCOES 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(246,'Imposto Retido 13º Salário','GP','Dirf','IMPOSTO RETIDO 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' Rows 247 to 251 are the only ones with nonzero cdVariavelTipo and nrVariavelCampo. Each
    ' takes cdVariavelTipo 1 and an nrVariavelCampo equal to the digit in its Variavel1.CampoN
    ' name; for example, row 249 maps Variavel1.Campo3 to 1 and 3. A new variable field has to
    ' keep the name and nrVariavelCampo in step.
    glbSql2 = " VALUES(247,'Despesa','GP','Variavel1','Variavel1.Campo1','N',6,0,0,' ',' ','N',1,1)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(248,'Credor','GP','Variavel1','Variavel1.Campo2','N',6,0,0,' ',' ','N',1,2)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(249,'Despesa Extra','GP','Variavel1','Variavel1.Campo3','N',6,0,0,' ',' ','N',1,3)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    glbSql2 = " VALUES(250,'Receita Extra','GP','Variavel1','Variavel1.Campo4','N',6,0,0,' ',' ','N',1,4)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

    glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
    ' The dsCampo literal for row 251 ends with a space, so the description is sent as 'Receita '
    ' with the trailing space unless the database trims it.
    glbSql2 = " VALUES(251,'Receita ','GP','Variavel1','Variavel1.Campo5','N',6,0,0,' ',' ','N',1,5)"
    supCreateRecordset(glbSql1 + glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Insert, glbPlataforma)

  End Sub

End Module
