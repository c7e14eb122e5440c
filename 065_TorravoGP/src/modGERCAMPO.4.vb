' Registers field definitions with codes 455 to 495 in the CampoBaseDadosGerador table, one INSERT
' per code, run through supExecutaSQL on the glbDataBaseODBC connection. Each statement is built
' in the shared glbSQL variable in two steps: a fixed column list, then a VALUES clause of quoted
' literals. It runs before the next statement is built. The rows describe columns of the AtoLegal,
' Dependente and PeriodoAquisicao tables, system values kept under 'Sistema', and two 'Ponte' rows
' whose cdChaveEstrangeira points at another field code. The first failed insert ends the
' application, so rows are written strictly in code order.
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary

Partial Module modGERCAMPO
    ''' <summary>
    ''' Takes no arguments and returns nothing; its whole effect is the series of inserts below.
    ''' Nothing here checks whether a code already exists in CampoBaseDadosGerador before inserting
    ''' it, so a second run tries to insert the same 41 codes again.
    ''' </summary>
    Private Sub AtualizaTabelaCampo12()

        ' Assigning with = rather than += discards the statement left in glbSQL by the previous
        ' insert; without it the next VALUES clause would be appended to SQL that was already
        ' executed. The fifteen column names here must stay in the same order as the fifteen
        ' literals of every VALUES clause, since values are matched by position.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Every value, numeric codes and sizes included, is written as a quoted string literal and
        ' joined into the SQL text with no parameters or escaping. A new description containing a
        ' single quote would close the literal early and make the statement invalid. In every row
        ' of this method nmBanco is 'GP' and nrDecimais is '0', dsArgumento and dsCamposSql are
        ' one space, and cdVariavelTipo and nrVariavelCampo are '0'.
        glbSQL += " values ('455','Tipo Ato Pessoal','GP','AtoLegal','AtoPessoal','cdTipoMovimentoAto','N','15','0','0',' ',' ','S','0','0')"
        ' When supExecutaSQL returns False, VB6Methods.ApplicationExit6 shuts the application down
        ' and the remaining inserts never run. Nothing in this method undoes the inserts that
        ' completed before the failing one, so a failure at code 470 leaves 455 to 469 as
        ' supExecutaSQL wrote them.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela (AtoLegal) and nmTabelaDB (TipoPublicacao) differ here, so the two columns are
        ' filled independently; code 457 does the same with AtoTipoMovimento. Every tpCampo 'A'
        ' row in this method carries nrTamanho '50'.
        glbSQL += " values ('456','Descrição Tipo Publicação','GP','AtoLegal','TipoPublicacao','dsTipoPublicacao','A','50','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('457','Descrição Ato Tipo Movimento','GP','AtoLegal','AtoTipoMovimento','dsTipoMovimentoAto','A','50','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 458 belongs to PeriodoAquisicao in both table columns, yet it sits between the
        ' AtoLegal and Sistema rows. Codes follow their position in this sequence, not a grouping
        ' by table.
        glbSQL += " values ('458','Qtde. Dias Saldo Férias','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasSaldoFeriasPeriodo','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 459 to 463 use 'Sistema' for both table columns. Together with the two 'Ponte'
        ' rows, they are the only rows here with idRepeticao 'N'. Their nmCampo values are stored
        ' as plain text; this method never reads a variable by those names.
        glbSQL += " values ('459','Data Referência','GP','Sistema','Sistema','glbDtRef','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' tpCampo 'M' appears only on codes 460 and 462, each with nrTamanho '9'. Every 'D' row in
        ' this method has nrTamanho '10'.
        glbSQL += " values ('460','Mês Referência Extenso','GP','Sistema','Sistema','mesrefextenso','M','9','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' dtDe (461) and dtAte (463) are separate rows, as is mesDtDe (462). Nothing in this
        ' method links them, so each can be changed or removed without touching the others.
        glbSQL += " values ('461','Data De (Seleção)','GP','Sistema','Sistema','dtDe','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('462','Mês De Ext.(Seleção)','GP','Sistema','Sistema','mesDtDe','M','9','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('463','Data Até (Seleção)','GP','Sistema','Sistema','dtAte','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 464 and 465 have 'Dependente' in both nmTabela and nmTabelaDB. From 466 to 472,
        ' nmTabela stays 'Dependente' while nmTabelaDB becomes 'Pessoa'.
        glbSQL += " values ('464','Indicador Estuda','GP','Dependente','Dependente','InEstuda','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('465','Indicador Trabalha','GP','Dependente','Dependente','InTrabalha','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('466','Indicador Deficiente','GP','Dependente','Pessoa','cdDeficiente','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('467','Tipo Deficiência','GP','Dependente','Pessoa','cdTipoDeficiencia','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 468 is a 'D' row outside the Sistema block, so it keeps idRepeticao 'S' like the
        ' other Dependente rows.
        glbSQL += " values ('468','Data Registro','GP','Dependente','Pessoa','dtRegistro','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('469','Nome Cartório','GP','Dependente','Pessoa','nmCartorio','A','50','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Numeric 'N' rows use three sizes in this method: '15' and '4' for ordinary fields, and
        ' '1' only for the two 'Ponte' rows.
        glbSQL += " values ('470','Número Folha','GP','Dependente','Pessoa','nrFolha','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('471','Número Livro','GP','Dependente','Pessoa','nrLivro','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('472','Número Registro','GP','Dependente','Pessoa','nrRegistro','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 473 is a 'Ponte' row, with nmCampo 'PeriodoAquisicao', tpCampo 'N' and nrTamanho
        ' '1'. Its cdChaveEstrangeira '474' equals the cdCampo inserted by the very next
        ' statement. Every other row before 495 has cdChaveEstrangeira '0'.
        glbSQL += " values ('473','Férias Aquisição','GP','Ponte','Ponte','PeriodoAquisicao','N','1','0','474',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 474 and 475 set nmTabelaDB to the literal 'SEM_TABELA' while nmTabela is
        ' 'PeriodoAquisicao'. From 476 on, nmTabelaDB is 'PeriodoAquisicao' again.
        glbSQL += " values ('474','Número do Período','GP','PeriodoAquisicao','SEM_TABELA','NrPeriodoA','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('475','Data Início Período','GP','PeriodoAquisicao','SEM_TABELA','DtInicioPeriodoA','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('476','Data Término Período','GP','PeriodoAquisicao','PeriodoAquisicao','DtFimPeriodo','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('477','Data Início Suspensão Período','GP','PeriodoAquisicao','PeriodoAquisicao','DtInicioSuspensao','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('478','Data Início Suspensão Período','GP','PeriodoAquisicao','PeriodoAquisicao','DtInicioSuspensao','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('479','Data Término Suspensão Período','GP','PeriodoAquisicao','PeriodoAquisicao','DtFimSuspensao','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 480 to 494 are all 'N' fields with 'PeriodoAquisicao' in both table columns and
        ' idRepeticao 'S'. They differ only in code, description, column name and size.
        glbSQL += " values ('480','Qtde. Dias Adquiridos Período','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasAdquiridos','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('481','Nro. Dias Saldo','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasSaldoAquisicao','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('482','Qtde. Dias Férias Direito','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasFeriasDireito','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('483','Qtde. Dias Abono Direito','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasAbonoDireito','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Within 480 to 494, codes 484 to 487 and 493 to 494 have nrTamanho '4'; the rest have
        ' '15'.
        glbSQL += " values ('484','Qtde. Dias Faltas','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasAusencia','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('485','Qtde. Dias Perdidos Faltas','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasPerdeAusencia','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('486','Qtde. Dias Afastamento','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasAfastamento','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('487','Qtde. Dias Perdidos Afast.','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasPerdeAfastamento','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 488 and 489 carry the same tpCampo and size as 482 and 483 but point at different
        ' column names. Each description is stored as written, so two rows can be told apart only
        ' by nmCampo and cdCampo.
        glbSQL += " values ('488','Qtde. Dias Férias Calculados','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasFeriasCalculadas','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('489','Qtde. Dias Abono Calculados','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasAbonoCalculadas','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('490','Qtde. Dias Saldo Abono','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasSaldoAbonoPeriodo','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('491','Qtde. Dias Férias Programadas','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasFeriasProgramadas','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('492','Qtde. Dias Abono Programados','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasAbonoProgramadas','N','15','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('493','Qtde. Dias Abonados Faltas','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasAbonoAusencia','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('494','Qtde. Dias Abonados Afast.','GP','PeriodoAquisicao','PeriodoAquisicao','NrDiasAbonoAfastamento','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 495 repeats the 'Ponte' pattern of 473: tpCampo 'N', nrTamanho '1', idRepeticao
        ' 'N', and cdChaveEstrangeira '496'. It is the last insert, so a normal return means all
        ' 41 statements from 455 to 495 ran in ascending order.
        glbSQL += " values ('495','Férias Concessão','GP','Ponte','Ponte','PeriodoAquisicao','N','1','0','496',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()

    End Sub


End Module
