' Adds field definitions to the CampoBaseDadosGerador table by running one fixed INSERT per field
' against the glbDataBaseODBC connection. Each Sub builds every statement in the shared glbSQL
' string, first the column list and then the VALUES row, and passes it to supExecutaSQL before the
' next statement overwrites it. The four Subs cover consecutive cdCampo ranges: 622–624, 625–640,
' 641–647 and 648–658. Some rows point at other rows through cdChaveEstrangeira or dsArgumento. On
' any failure reported by supExecutaSQL, the code calls VB6Methods.ApplicationExit6 rather than
' retrying or undoing the rows already inserted.
Imports SULibrary
Imports VBLibrary

Partial Module modGERCAMPO
    ''' <summary>
    ''' Inserts cdCampo 622 to 624, three fields that nmTabela and nmTabelaDB both file under
    ''' Sistema. Rows already inserted stay in place if a later one fails, because this code never
    ''' deletes them.
    ''' </summary>
    Private Sub AtualizaTabelaCampo16()
        ' The column list is the same in every statement in the module, so the fifteen values in
        ' each VALUES row must stay in this exact order: code, description, bank, logical table,
        ' physical table, field name, type, size, decimals, key, argument, SQL fields, repetition
        ' flag and the two variable columns.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The numeric columns here are unquoted literals such as 2.00, while the other Subs pass
        ' the same columns as quoted strings such as '4'. tpCampo 'N' with nrTamanho 2 and
        ' nrDecimais 0 describes a two-digit whole number.
        glbSQL &= " values ('622','Tipo Cálculo','GP','Sistema','Sistema','TpCalculo','N',2.00,0.00,0,' ',' ','N',0.00,0.00)"
        ' supExecutaSQL returns a Boolean, and False is the only path to ApplicationExit6. glbSQL
        ' must be fully built before this call, because the call reads it as it stands.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' 623 pairs the 'A' (text) description of width 30 with the numeric code in 622, and it
        ' sits in the same Sistema table.
        glbSQL &= " values ('623','Tipo Cálculo Descrição','GP','Sistema','Sistema','dsTipoCalculo','A',30.00,0.00,0.00,' ',' ','N',0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdChaveEstrangeira is 0 here and in 623, so neither of these Sistema rows points at
        ' another cdCampo.
        glbSQL &= " values ('624','Seq. Habilitação Cálculo','GP','Sistema','Sistema','sqHabilitacao','N',2.00,0.00,0.00,' ',' ','N',0.00,0.00)"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
    End Sub

    ''' <summary>
    ''' Inserts cdCampo 625 to 640. Most of these fields belong to DependenteVerba and carry
    ''' idRepeticao 'S', unlike the Funcionario and InstalacaoFerias rows at the end, which carry
    ''' 'N'.
    ''' </summary>
    Private Sub AtualizaTabelaCampo17()
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This 'Ponte' row names Ponte as table and field alike, and its cdChaveEstrangeira is
        ' 626, the code of the row inserted next. For example, following the key from 625 leads to
        ' 626, 'Código Dependente' in DependenteVerba.
        glbSQL &= " values ('625','Dep. Verba','GP','Ponte','Ponte','Ponte','N','1','0','626',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' 626 is the target of the Ponte row above. It is a four-digit numeric code with no key of
        ' its own (cdChaveEstrangeira 0).
        glbSQL &= " values ('626','Código Dependente','GP','DependenteVerba','DependenteVerba','CdDependente','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdChaveEstrangeira 119 links this verba code to another CampoBaseDadosGerador entry that
        ' this module does not insert.
        glbSQL &= " values ('627','Código Verba','GP','DependenteVerba','DependenteVerba','cdVerba','N','4','0','119',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela keeps this field under DependenteVerba, but nmTabelaDB names Verba, so the
        ' logical grouping and the physical table differ. The same split appears for 629, 633, 634
        ' and 649.
        glbSQL &= " values ('628','Descrição Verba','GP','DependenteVerba','Verba','dsVerba','A','50','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('629','Descrição Abv. Verba','GP','DependenteVerba','Verba','dsAbreviada','A','25','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('630','Indica Proporc.Inicio','GP','DependenteVerba','DependenteVerba','inProporcionalInicio','A','25','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' tpCampo 'D' rows here always get nrTamanho 10 and nrDecimais 0. The same holds for 634,
        ' 638, 651 and 652.
        glbSQL &= " values ('631','Data Suspensão','GP','DependenteVerba','DependenteVerba','dtSuspensao','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('632','Código Pessoa','GP','DependenteVerba','DependenteVerba','CdPessoa','N','6','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabelaDB is the literal 'SEM_TABELA' rather than a table name, while nmTabela still
        ' files the field under DependenteVerba.
        glbSQL &= " values ('633','Nome Dependente','GP','DependenteVerba','SEM_TABELA','NmDependente','A','30','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The birth date is grouped under DependenteVerba, but nmTabelaDB names Pessoa.
        glbSQL &= " values ('634','Data Nascimento','GP','DependenteVerba','Pessoa','DtNascimento','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' 635 and 636 form a code and description pair for the kinship degree. Both are stored
        ' with DependenteVerba as the physical table.
        glbSQL &= " values ('635','Código Grau Parentesco','GP','DependenteVerba','DependenteVerba','CdGrauDependencia','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('636','Descrição Grau Parentesco','GP','DependenteVerba','DependenteVerba','DsGrauDependencia','A','20','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('637','Código Pessoa Dependente','GP','DependenteVerba','DependenteVerba','CdPessoaDependente','N','6','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From this row to the end of the Sub, idRepeticao switches to 'N' because the fields move
        ' to the Funcionario and InstalacaoFerias tables.
        glbSQL &= " values ('638','Data Posse Cargo','GP','Funcionario','Funcionario','dtPosseCargo','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' qtMesesCritica is a four-digit numeric count with no decimals, and it is the only
        ' InstalacaoFerias field in this module.
        glbSQL &= " values ('639','Meses p/ Crítica Férias','GP','InstalacaoFerias','InstalacaoFerias','qtMesesCritica','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdChaveEstrangeira 299 is shared with 646 and 647, so all three account-type fields
        ' refer to the same cdCampo.
        glbSQL &= " values ('640','Tipo Conta DOCOP','GP','Funcionario','Funcionario','CdTipoContaDOCOP','N','4','0','299',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
    End Sub

    ''' <summary>
    ''' Inserts cdCampo 641 to 647, all of them Funcionario fields describing a second bank account,
    ''' with idRepeticao 'N'.
    ''' </summary>
    Private Sub AtualizaTabelaCampo18()
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdChaveEstrangeira 317 is also used by the agency row that follows, so bank and agency
        ' point at the same cdCampo.
        glbSQL &= " values ('641','Número Banco C.Cor. (Banco 2)','GP','Funcionario','Funcionario','NrBancoContaCorrenteBanco2','N','4','0','317',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the only row in the module whose dsArgumento is not a single space. It lists the
        ' nmCampo of 641 and of this row itself, each followed by '@', so the value depends on
        ' both field names staying as written.
        glbSQL &= " values ('642','Número Agência C.Cor.(Banco 2)','GP','Funcionario','Funcionario','NrAgenciaContaCorrenteBanco2','N','4','0','317','NrBancoContaCorrenteBanco2@NrAgenciaContaCorrenteBanco2@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' 643 and 644 both have width 12. 643 is typed 'N' and 644 is typed 'A', which gives the
        ' account number both a numeric and a text entry.
        glbSQL &= " values ('643','Número C.Cor. (N) (Banco 2)','GP','Funcionario','Funcionario','NrContaCorrenteBanco2','N','12','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('644','Número C.Cor. (Banco 2)','GP','Funcionario','Funcionario','NrContaCorrente','A','12','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The check digit is a two-character text field, so a digit such as 'X' fits as well as a
        ' numeral.
        glbSQL &= " values ('645','Digito C.Cor. (Banco 2)','GP','Funcionario','Funcionario','dgContaCorrenteBanco2','A','2','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' 646 and 647 reuse key 299 from 640, and they differ from each other only in code,
        ' description and nmCampo.
        glbSQL &= " values ('646','Tipo C.Cor. (Banco 2)','GP','Funcionario','Funcionario','cdTipoContaCorrenteBanco2','N','4','0','299',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('647','Tipo Conta Salário','GP','Funcionario','Funcionario','cdTipoContaSalario','N','4','0','299',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
    End Sub

    ''' <summary>
    ''' Inserts cdCampo 648 to 658, the MovimentoFrequencia fields, each with idRepeticao 'S'. The
    ''' last row is a Ponte entry that points back to the first.
    ''' </summary>
    Private Sub AtualizaTabelaCampo19()
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' 648 is the target of the Ponte row at the end of this Sub, so its code must stay 648 or
        ' that row's key must change along with it.
        glbSQL &= " values ('648','Código Falta','GP','MovimentoFrequencia','MovimentoFrequencia','cdAusencia','N','4','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The absence description is grouped under MovimentoFrequencia, but nmTabelaDB names
        ' Ausencia, which matches how 628 reads from Verba.
        glbSQL &= " values ('649','Descrição Falta','GP','MovimentoFrequencia','Ausencia','dsAusencia','A','25','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' inSituacao is a single-character text field, with nrTamanho 1 and nrDecimais 0.
        glbSQL &= " values ('650','Situação Falta','GP','MovimentoFrequencia','MovimentoFrequencia','inSituacao','A','1','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' 651 and 652 are the start and end dates of the same absence, both 'D' fields of width
        ' 10.
        glbSQL &= " values ('651','Data Início Falta','GP','MovimentoFrequencia','MovimentoFrequencia','dtInicio','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('652','Data Fim Falta','GP','MovimentoFrequencia','MovimentoFrequencia','dtFim','D','10','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The day count and the four hour counts that follow (654 to 657) share tpCampo 'N', width
        ' 7 and nrDecimais 0.
        glbSQL &= " values ('653','Número dias Falta','GP','MovimentoFrequencia','MovimentoFrequencia','nrDias','N','7','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('654','Número de Horas Noturnas','GP','MovimentoFrequencia','MovimentoFrequencia','nrHorasNoturnas','N','7','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('655','Núm. hrs. Diurnas excedentes','GP','MovimentoFrequencia','MovimentoFrequencia','nrHorasExcedeDiurnas','N','7','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('656','Núm. hrs. Noturnas excedentes','GP','MovimentoFrequencia','MovimentoFrequencia','NrHorasExcedeNoturnas','N','7','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL &= " values ('657','Número Horas Diurnas','GP','MovimentoFrequencia','MovimentoFrequencia','nrHorasDiurnas','N','7','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VB6Methods.ApplicationExit6()
        '
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This Ponte row mirrors 625. It is numeric with width 1, its cdChaveEstrangeira is 648,
        ' and unlike 625 it carries idRepeticao 'S'.
        glbSQL &= " values ('658','Mov. Falta','GP','Ponte','Ponte','Ponte','N','1','0','648',' ',' ','S','0','0')"
        ' This final check uses a block If instead of the single-line form used above. Its
        ' condition is still the same: False from supExecutaSQL leads to ApplicationExit6.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
            VB6Methods.ApplicationExit6()
        End If
    End Sub
End Module
