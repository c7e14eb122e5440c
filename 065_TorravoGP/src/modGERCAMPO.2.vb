' Registers forty-one field definitions, codes 373 through 413, as rows of the
' CampoBaseDadosGerador table, one INSERT per field. Each step writes the SQL text into the shared
' glbSQL variable in two parts: first the fixed column list, then that row's values. It then
' passes the text to supExecutaSQL with glbDataBaseODBC as the target. A False result leads to
' VB6Methods.ApplicationExit6 before the next field is tried. Several rows refer to other field
' codes through cdChaveEstrangeira, which links the group entries 397 and 406 to the first field
' of their groups.
Imports SULibrary
Imports VBLibrary

Partial Module modGERCAMPO

  ''' <summary>
  ''' Private inside a Partial Module, so only code within modGERCAMPO's partial files can call it.
  ''' The statements run strictly in the order written, one round trip per field. If execution stops
  ''' partway, the fields before that point have already been sent and the ones after it have not.
  ''' Every statement reuses glbSQL, so each step must begin with a plain assignment rather than an
  ''' append. Otherwise the previous INSERT would be carried into the next one.
  ''' </summary>
  Private Sub AtualizaTabelaCampo10()

    '373
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' The fifteen values map by position onto the fifteen columns named on the line above, so the
    ' two lists must stay in the same order. Here nmTabela (PosicaoLogradouro) and nmTabelaDB
    ' (Municipio) differ, so nothing in this data requires those two columns to match.
    glbSQL = glbSQL & " values ('373','Nome do município','GP','PosicaoLogradouro','Municipio','nmMunicipio','A','40','0','0',' ',' ','N','0','0')"
    ' supExecutaSQL receives the statement text, the literal 0 and the ODBC connection global.
    ' Only its Boolean result is checked here; True moves straight on to the next field.
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      ' Reached only when the insert reports failure. The same check-and-exit pair follows every
      ' statement in this routine, so a new field added here should copy it along with the two
      ' glbSQL lines.
      VB6Methods.ApplicationExit6()
    End If

    '374
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Values are concatenated straight inside single quotes with no escaping step. A new dsCampo
    ' containing an apostrophe would need it doubled, or it would end the literal early and break
    ' the statement.
    glbSQL = glbSQL & " values ('374','Sigla do município','GP','PosicaoLogradouro','Municipio','sgMunicipio','A','4','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '375
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Although tpCampo is 'N', nrTamanho is still sent quoted as '12'. Every value in these
    ' statements, numeric or not, is written as a string literal.
    glbSQL = glbSQL & " values ('375','Número Conta Corrente (N)','GP','Funcionario','Funcionario','NrContaCorrente','N','12','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '376
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 376 and 377 both register the tpCargo column of Cargo. Here the entry has nrTamanho 1 and
    ' dsArgumento ' '.
    glbSQL = glbSQL & " values ('376','Tipo de Cargo','GP','Cargo','Cargo','tpCargo','N','1','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '377
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' This second tpCargo entry has nrTamanho 4 and dsArgumento '0'. Rows are told apart by
    ' cdCampo, so two entries may share nmTabelaDB and nmCampo.
    glbSQL = glbSQL & " values ('377','Código Tipo de Cargo','GP','Cargo','Cargo','tpCargo','N','4','0','0','0',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '378
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' dtRescisao is registered twice, 378 and 379. This entry has tpCampo 'm' with nrTamanho 2,
    ' and the next has 'y' with 4, matching the month and year labels in dsCampo.
    glbSQL = glbSQL & " values ('378','Data Rescisão (Mês)','GP','Funcionario','Funcionario','dtRescisao','m','2','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '379
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('379','Data Rescisão (Ano)','GP','Funcionario','Funcionario','dtRescisao','y','4','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '380
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' DtAdmissao gets three entries, 380 to 382, with tpCampo 'd', 'm', 'y' and nrTamanho 2, 2, 4.
    ' Lowercase 'd' appears here with size 2, while full dates such as 387 use uppercase 'D' with
    ' size 10. The two letters are therefore distinct codes in this data, and their case should be
    ' kept as written.
    glbSQL = glbSQL & " values ('380','Data Admissão (Dia)','GP','Funcionario','Funcionario','DtAdmissao','d','2','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '381
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('381','Data Admissão (Mês)','GP','Funcionario','Funcionario','DtAdmissao','m','2','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '382
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('382','Data Admissão (Ano)','GP','Funcionario','Funcionario','DtAdmissao','y','4','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '383
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' An indicator stored as tpCampo 'N' with nrTamanho 1. Compare 391, where the indicator
    ' inSuspenso is registered as 'A' with the same size.
    glbSQL = glbSQL & " values ('383','Indicador Folha Ponto','GP','Funcionario','Funcionario','inFolhaPonto','N','1','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '384
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Another row where nmTabela (ValeTransporte) and nmTabelaDB (MovimentoTransporte) differ. The
    ' card number is numeric with nrTamanho 15, the widest numeric size in this routine.
    glbSQL = glbSQL & " values ('384','Número Cartão Vale Transporte','GP','ValeTransporte','MovimentoTransporte','nrCartao','N','15','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '385
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' First field of the MovimentoFixo group. Codes 385 to 396, plus 398 and 399, all carry
    ' idRepeticao 'S'. The Funcionario, Cargo and municipality rows above all use 'N'.
    glbSQL = glbSQL & " values ('385','Mov. Fixo Verba','GP','MovimentoFixo','MovimentoFixo','cdVerba','N','4','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '386
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('386','Mov. Fixo Tipo Cálculo','GP','MovimentoFixo','MovimentoFixo','tpCalculo','N','4','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '387
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Full date fields in this group (387, 393, 394, 395) all use tpCampo 'D' with nrTamanho 10
    ' and nrDecimais 0.
    glbSQL = glbSQL & " values ('387','Mov. Fixo Data Início','GP','MovimentoFixo','MovimentoFixo','dtInicioMovto','D','10','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '388
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' One of four rows (388, 392, 396 and 404) with nrDecimais 2. All four are 'N' with nrTamanho
    ' 12; every other row in this routine sends nrDecimais 0.
    glbSQL = glbSQL & " values ('388','Mov. Fixo Valor','GP','MovimentoFixo','MovimentoFixo','vlMovimento','N','12','2','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '389
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('389','Mov. Fixo Nro. Ocorrência','GP','MovimentoFixo','MovimentoFixo','nrOcorrencia','N','4','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '390
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('390','Mov. Fixo Nro. Ocorrido','GP','MovimentoFixo','MovimentoFixo','nrOcorrido','N','4','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '391
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' A one-character alphanumeric field inside the repeated group, so it keeps idRepeticao 'S'
    ' like its numeric and date neighbours.
    glbSQL = glbSQL & " values ('391','Mov. Fixo Situação','GP','MovimentoFixo','MovimentoFixo','inSuspenso','A','1','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '392
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('392','Mov. Fixo Valor Simulado','GP','MovimentoFixo','MovimentoFixo','vlSimulado','N','12','2','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '393
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('393','Mov. Fixo Data Simulado','GP','MovimentoFixo','MovimentoFixo','dtInicioSimulado','D','10','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '394
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('394','Mov. Fixo Data Início Validade','GP','MovimentoFixo','MovimentoFixo','dtInicioValidade','D','10','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '395
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('395','Mov. Fixo Data Final Validade','GP','MovimentoFixo','MovimentoFixo','dtFinalValidade','D','10','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '396
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('396','Mov. Fixo Valor Anterior','GP','MovimentoFixo','MovimentoFixo','vlAnterior','N','12','2','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '397
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Ponte row: nmTabela, nmTabelaDB and nmCampo are all 'Ponte', idRepeticao is 'N', and
    ' cdChaveEstrangeira '385' names the first MovimentoFixo field. That field is inserted earlier
    ' in this routine, so it already exists when this row is written.
    glbSQL = glbSQL & " values ('397','Mov. Fixo','GP','Ponte','Ponte','Ponte','N','1','0','385',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '398
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' nmTabela stays MovimentoFixo while nmTabelaDB names Verba. The descriptions 398 and 399 are
    ' grouped with the fixed movement fields, with idRepeticao 'S', but point at a different table
    ' name.
    glbSQL = glbSQL & " values ('398','Mov. Fixo Descrição Verba','GP','MovimentoFixo','Verba','dsVerba','A','50','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '399
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('399','Mov. Fixo Descrição Abv. Verba','GP','MovimentoFixo','Verba','dsAbreviada','A','25','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '400
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Start of the MovimentoVariavel group, 400 to 405 plus 407 and 408. It mirrors the fixed
    ' group: idRepeticao 'S', cdVerba and tpCalculo as 'N' size 4, and the value as 'N' 12 with 2
    ' decimals.
    glbSQL = glbSQL & " values ('400','Mov. Var. Verba','GP','MovimentoVariavel','MovimentoVariavel','cdVerba','N','4','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '401
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('401','Mov. Var. Tipo Cálculo','GP','MovimentoVariavel','MovimentoVariavel','tpCalculo','N','4','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '402
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' The only date in the variable group, using the same 'D' type and size 10 as the fixed
    ' group's dates.
    glbSQL = glbSQL & " values ('402','Mov. Var. Data Competência','GP','MovimentoVariavel','MovimentoVariavel','DtCompetencia','D','10','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '403
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('403','Mov. Var. Retificação','GP','MovimentoVariavel','MovimentoVariavel','inRetificacao','A','1','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '404
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('404','Mov. Var. Valor','GP','MovimentoVariavel','MovimentoVariavel','vlMovimento','N','12','2','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '405
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('405','Mov. Var. Sequência','GP','MovimentoVariavel','MovimentoVariavel','SqMovimento','N','4','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '406
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Same Ponte pattern as 397, here with cdChaveEstrangeira '400'. That is the first
    ' MovimentoVariavel field, inserted above in this routine.
    glbSQL = glbSQL & " values ('406','Mov. Var.','GP','Ponte','Ponte','Ponte','N','1','0','400',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '407
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Like 398 and 399, the verba descriptions keep the group's nmTabela but name Verba as
    ' nmTabelaDB, with sizes 50 and 25.
    glbSQL = glbSQL & " values ('407','Mov. Var. Descrição Verba','GP','MovimentoVariavel','Verba','dsVerba','A','50','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '408
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('408','Mov. Var. Descrição Abv. Verba','GP','MovimentoVariavel','Verba','dsAbreviada','A','25','0','0',' ',' ','S','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '409
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Ponte row whose cdChaveEstrangeira is '106', a code outside the range 373 to 413 that this
    ' routine inserts.
    glbSQL = glbSQL & " values ('409','Dependentes','GP','Ponte','Ponte','Ponte','N','1','0','106',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '410
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Unlike the other Ponte rows, nmCampo is CadastroVariavel rather than Ponte.
    ' cdChaveEstrangeira '1000' is above every code this routine inserts.
    glbSQL = glbSQL & " values ('410','Cadastro Variável','GP','Ponte','Ponte','CadastroVariavel','N','1','0','1000',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '411
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Only row here with nmBanco 'GPG'; every other row in this routine sends 'GP'.
    glbSQL = glbSQL & " values ('411','Sigla Cbo Cargo','GPG','CboCargo','CboCargo','sgCboCargo','A','3','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '412
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' A non-zero cdChaveEstrangeira, '185', on an ordinary Funcionario column rather than a Ponte
    ' row. Here the reference accompanies a normal numeric field of size 6.
    glbSQL = glbSQL & " values ('412','Código Cargo Função (Nro)','GP','Funcionario','Funcionario','cdFuncaoCargo','N','6','0','185',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

    '413
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' Codes run without gaps from 373 to 413, and each cdCampo matches the number in the comment
    ' above its block. When editing a block, change that comment and the first value together.
    glbSQL = glbSQL & " values ('413','Código Grupo Pagamento','GP','Funcionario','Funcionario','nrGrupoPagamento','N','2','0','0',' ',' ','N','0','0')"
    If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
      VB6Methods.ApplicationExit6()
    End If

  End Sub

End Module
