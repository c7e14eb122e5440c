' Seeds the CampoBaseDadosGerador metadata table with one block of field definitions, codes 289
' through 329, each tying a label in nmTabela to a physical table, a column, a type letter and a
' size. A single routine builds each INSERT in the shared glbSQL string and passes it to
' supExecutaSQL together with the shared glbDataBaseODBC connection, one row per call in ascending
' code order. Every statement goes through glbDataBaseODBC, so that connection has to be set up
' before the routine is called. The first failed statement ends the whole application, and nothing
' here undoes the rows inserted before it.
Imports SULibrary
Imports VBLibrary

Partial Module modGERCAMPO

    ''' <summary>
    ''' Runs 41 INSERTs in a fixed sequence, with no loop and no parameters. The only state it
    ''' writes is glbSQL, which is overwritten at the start of every statement, so after the routine
    ''' returns it holds the last INSERT. All values are hard-coded literals and nothing escapes
    ''' them, so a description containing an apostrophe would need it doubled by hand to keep the
    ''' statement valid.
    ''' </summary>
    Private Sub AtualizaTabelaCampo8()

        ' The column list is repeated word for word before every row. Its fifteen names must stay
        ' in the same order as the fifteen literals in the VALUES clause, because the database
        ' matches values to columns by position, not by name. Adding or reordering a column
        ' therefore means editing every one of these pairs.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Every value is written as a quoted string, numeric columns included, so the database has
        ' to accept the implicit conversion. On every row in this routine, dsArgumento and
        ' dsCamposSql get a single space rather than an empty string, idRepeticao is 'N', and
        ' cdVariavelTipo and nrVariavelCampo are '0'. Example: code 289 maps label
        ' TipoDesligamento to the physical table of the same name, column cdDesligamento, with
        ' type 'N', size 4 and no decimals.
        glbSQL = glbSQL & " values ('289','Código Desligamento','GPG','TipoDesligamento','TipoDesligamento','cdDesligamento','N','4','0','0',' ',' ','N','0','0')"
        ' supExecutaSQL receives the statement, a 0 and the connection. Only a False result is
        ' acted on, and it calls VB6Methods.ApplicationExit6 at once, with no message or retry.
        ' Any row the database rejects therefore stops the program before the following codes are
        ' inserted.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text columns use tpCampo 'A', with nrTamanho between 1 and 50 in this block, here 50.
        ' Numeric columns use 'N' and always have size 4. nrDecimais is 0 on both kinds
        ' throughout.
        glbSQL = glbSQL & " values ('290','Descrição Desligamento','GPG','TipoDesligamento','TipoDesligamento','dsDesligamento','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 289 to 296 all describe columns of TipoDesligamento under bank value 'GPG'. The
        ' RAIS and CAGED codes are kept as separate numeric fields next to the main code.
        glbSQL = glbSQL & " values ('291','Código Deligamento Rais','GPG','TipoDesligamento','TipoDesligamento','cdRais','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('292','Código Desligamento Caged','GPG','TipoDesligamento','TipoDesligamento','cdCaged','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Indicator fields are stored as one-character text columns ('A', size 1) rather than
        ' numeric ones.
        glbSQL = glbSQL & " values ('293','Indicador Recolhe Grfp','GPG','TipoDesligamento','TipoDesligamento','InRecolheGrfp','A','1','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('294','Indicador Paga Aviso Prévio','GPG','TipoDesligamento','TipoDesligamento','InAvisoPrevio','A','1','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('295','Tipo Média Aviso Prévio','GPG','TipoDesligamento','TipoDesligamento','cdTipoMediaAvisoPrevio','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('296','Número dias Aviso Prévio','GPG','TipoDesligamento','TipoDesligamento','nrDiasAvisoPrevio','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From code 297 the bank value changes from 'GPG' to 'GP'. The two InstalacaoFerias codes,
        ' 297 and 298, are the only ones for that table in this block.
        glbSQL = glbSQL & " values ('297','Código Tipo Férias','GP','InstalacaoFerias','InstalacaoFerias','cdTipoFerias','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('298','Descrição Tipo Férias','GP','InstalacaoFerias','InstalacaoFerias','dsTipoFerias','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' TipoContaCorrente returns to bank value 'GPG' for its code and description pair, 299 and
        ' 300, the last 'GPG' rows. The remaining rows carry 'GP', written 'Gp' on code 306, and
        ' each is stored exactly as written.
        glbSQL = glbSQL & " values ('299','Código Tipo Conta Corrente','GPG','TipoContaCorrente','TipoContaCorrente','cdTipoContaCorrente','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('300','Descrição Tipo Conta Corrente','GPG','TipoContaCorrente','TipoContaCorrente','dsTipoContaCorrente','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From here nmTabela and nmTabelaDB differ: nmTabela holds a label such as Carteira, while
        ' nmTabelaDB holds the physical table UnidadeFederacao. As a result, column sgUF appears
        ' under codes 301, 303 and 312, and only nmTabela tells those rows apart.
        glbSQL = glbSQL & " values ('301','Sigla UF Carteira','GP','Carteira','UnidadeFederacao','sgUF','A','2','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('302','Nome UF Carteira','GP','Carteira','UnidadeFederacao','nmUF','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 303 and 304 repeat the UnidadeFederacao pair from 301 and 302 with nmTabela
        ' 'Identidade'. A lookup by nmTabelaDB and nmCampo alone would match several rows; cdCampo
        ' or nmTabela is needed to pick one.
        glbSQL = glbSQL & " values ('303','Sigla UF Identidade','GP','Identidade','UnidadeFederacao','sgUF','A','2','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('304','Nome UF Identidade','GP','Identidade','UnidadeFederacao','nmUF','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' EscalaTrabalho and EscalaRepouso both map to physical table Escala, with columns
        ' cdEscala (numeric, size 4) and dsEscala (text, size 20). The two pairs differ only in
        ' code, description and nmTabela.
        glbSQL = glbSQL & " values ('305','Código Escala Trabalho','GP','EscalaTrabalho','Escala','cdEscala','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('306','Descrição Escala Trabalho','Gp','EscalaTrabalho','Escala','dsEscala','A','20','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('307','Código Escala Repouso','GP','EscalaRepouso','Escala','cdEscala','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('308','Descrição Escala Repouso','GP','EscalaRepouso','Escala','dsEscala','A','20','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Nascimento spans eight codes, 309 to 316, across three physical tables: Municipio for
        ' 309 to 311, UnidadeFederacao for 312 and 313, and Pais for 314 to 316.
        glbSQL = glbSQL & " values ('309','Código Cidade Nascimento','GP','Nascimento','Municipio','cdMunicipio','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('310','Descrição Cidade Nascimento','GP','Nascimento','Municipio','nmMunicipio','A','40','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' sgMunicipio is text of size 4, the same size as sgPais at code 316. The UF abbreviations
        ' in this block use size 2.
        glbSQL = glbSQL & " values ('311','Sigla Município Nascimento','GP','Nascimento','Municipio','sgMunicipio','A','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('312','Sigla UF Nascimento','GP','Nascimento','UnidadeFederacao','sgUF','A','2','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('313','Nome UF Nascimento','GP','Nascimento','UnidadeFederacao','nmUF','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('314','Código País Nascimento','GP','Nascimento','Pais','cdPais','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('315','Nome País Nascimento','GP','Nascimento','Pais','nmPais','A','40','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('316','Sigla País Nascimento','GP','Nascimento','Pais','sgPais','A','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' ContaCorrente covers codes 317 to 321 across physical tables Banco and Agencia. The
        ' agency digit at 320 is a one-character text field, kept separate from the numeric agency
        ' number at 319.
        glbSQL = glbSQL & " values ('317','Número Banco Conta','GP','ContaCorrente','Banco','nrBanco','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('318','Nome Banco Conta','GP','ContaCorrente','Banco','nmBanco','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('319','Número Agencia Conta','GP','ContaCorrente','Agencia','nrAgencia','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('320','Dígito Agência Conta','GP','ContaCorrente','Agencia','dgAgencia','A','1','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('321','Nome Agência Conta','GP','ContaCorrente','Agencia','nmAgencia','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' BancoCheque, codes 322 to 326, repeats the same five Banco and Agencia columns as
        ' ContaCorrente, with identical types and sizes. Only cdCampo, dsCampo and nmTabela
        ' differ.
        glbSQL = glbSQL & " values ('322','Número Banco Cheque','GP','BancoCheque','Banco','nrBanco','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('323','Nome Banco Cheque','GP','BancoCheque','Banco','nmBanco','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('324','Número Agencia Cheque','GP','BancoCheque','Agencia','nrAgencia','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('325','Dígito Agência Cheque','GP','BancoCheque','Agencia','dgAgencia','A','1','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('326','Nome Agência Cheque','GP','BancoCheque','Agencia','nmAgencia','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' BancoFgts gets only the agency digit and name, codes 327 and 328, with the same sizes as
        ' the other two agency groups.
        glbSQL = glbSQL & " values ('327','Dígito Agência Fgts','GP','BancoFgts','Agencia','dgAgencia','A','1','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('328','Nome Agência Fgts','GP','BancoFgts','Agencia','nmAgencia','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 329 is the only row in this block with a nonzero cdChaveEstrangeira. Its value,
        ' 331, is higher than any code this routine inserts, so the definition it points to is not
        ' among these rows. It is also a row that names Funcionario as both nmTabela and
        ' nmTabelaDB.
        glbSQL = glbSQL & " values ('329','Código Horário','GP','Funcionario','Funcionario','cdHorario','N','4','0','331',' ',' ','N','0','0')"
        ' This is the final statement, and the routine returns nothing. A caller learns of a
        ' failure only because the application exits; if it does not, all 41 rows were accepted.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then VB6Methods.ApplicationExit6()

    End Sub

End Module
