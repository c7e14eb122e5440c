' Seeds the CampoBaseDadosGerador table with field definitions numbered 165 through 205, one
' INSERT per field. Each row names a database group, a logical table, the physical table, the
' column, a type letter, a width and decimals, an optional link to another field code, and
' optional argument text. AtualizaTabelaCampo5 builds every statement in the shared glbSQL string
' in two steps, first the fixed column list and then the values. It passes the statement to
' supExecutaSQL together with glbDataBaseODBC. Each result is checked before the next statement is
' built, so rows are written strictly in code order and a False result leads to ApplicationExit6.
Imports SULibrary
Imports VBLibrary.VB6Methods

Partial Module modGERCAMPO

  ''' <summary>
  ''' Private, so only code inside modGERCAMPO and its other partial files can call it. It takes no
  ''' input, and glbSQL is overwritten at every step, so after a full run it holds the statement for
  ''' field 205.
  ''' </summary>
  Private Sub AtualizaTabelaCampo5()

    ' Every statement repeats the same fifteen-column list in the same order, so each values tuple
    ' must keep fifteen entries in that order. For 165 that is cdCampo 165, the description, group
    ' GPG, TipoLogradouro as both logical and physical table, column CdTipoLogradouro, type N,
    ' width 4, decimals 0, link 0, two single-space texts, idRepeticao N and two zeros.
    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' The leading space before values keeps the two concatenated fragments apart. Every value,
    ' numeric ones included, is written as a quoted literal. The unused dsArgumento and
    ' dsCamposSql slots hold a single space rather than nothing.
    glbSQL = glbSQL & " values ('165','Código Tipo Endereço','GPG','TipoLogradouro','TipoLogradouro','CdTipoLogradouro','N','4','0','0',' ',' ','N','0','0')"
    ' The 0 and glbDataBaseODBC arguments are the same for all 41 inserts. A False return sends
    ' control to ApplicationExit6, and a True one moves on to the next field.
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 166 pairs with 165 on the same table, a text column of width 20 beside the numeric code of
    ' width 4.
    glbSQL = glbSQL & " values ('166','Nome Tipo Endereço','GPG','TipoLogradouro','TipoLogradouro','NmTipoLogradouro','A','20','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 167 is the first row that sets dsCamposSql, to a column name followed by @. The same pattern
    ' appears on 170, 172 and 182, each a description or name row whose text names the code column
    ' of its table.
    glbSQL = glbSQL & " values ('167','Descrição Tipo Endereço','GPG','TipoLogradouro','TipoLogradouro','NaTipoLogradouro','A','5','0','0',' ','cdTpLogradouro@','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 168 is numeric with width 15 and 2 decimals, and it puts cdIbge@ in dsArgumento rather than
    ' dsCamposSql. 199 later repeats width 15 and 2 decimals for cdMunicipio on Filial.
    glbSQL = glbSQL & " values ('168','Código IBGE','GPG','Municipio','Municipio','CdMunicipio','N','15','2','0','cdIbge@',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('169','Sigla Município','GPG','Municipio','Municipio','sgMunicipio','A','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('170','Nome Município','GPG','Municipio','Municipio','NmMunicipio','A','50','0','0',' ','cdMunicipio@','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' From 171 the group switches from GPG to GP, though 188 to 192 return to GPG. 171 and 205
    ' both describe cdLocal as Código Local, but on the Local and Lotacao tables, so only cdCampo
    ' and nmTabela tell them apart.
    glbSQL = glbSQL & " values ('171','Código Local','GP','Local','Local','cdLocal','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('172','Descrição Local','GP','Local','Local','dsLocal','A','30','0','0',' ','cdLocal@','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' SalarioFaixa fields are spread across the routine (173, 175, 176, 177 and 198), so cdCampo
    ' order does not group rows by table.
    glbSQL = glbSQL & " values ('173','Código Grupo Faixa Salarial','GP','SalarioFaixa','SalarioFaixa','cdGrupoFaixaSalarial','N','15','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 174 adds a numeric sqVaga column on Funcionario with width 4, among the Funcionario rows
    ' that also include 183 and 193.
    glbSQL = glbSQL & " values ('174','Sequência Vaga','GP','Funcionario','Funcionario','sqVaga','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 175 is the only row here with uppercase type D, width 10. The birth-date rows below use
    ' lowercase letters instead.
    glbSQL = glbSQL & " values ('175','Data Início Validade Sal. Fxa.','GP','SalarioFaixa','SalarioFaixa','dtInicioValidade','D','10','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('176','Código Estrutura Salarial','GP','SalarioFaixa','SalarioFaixa','cdEstruturaSalarial','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 177 is a code declared as type A with width 50, unlike 173 and 176 on the same SalarioFaixa
    ' table, which are type N.
    glbSQL = glbSQL & " values ('177','Código Faixa Salarial','GP','SalarioFaixa','SalarioFaixa','cdFaixaSalarial','A','50','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 178, 179 and 180 all map the single column DtNascimento on Pessoa and differ only in
    ' tpCampo, lowercase d, m and y, and in width, 2, 2 and 4. Those lowercase letters are
    ' distinct values from the uppercase D used by 175.
    glbSQL = glbSQL & " values ('178','Data Nascimento (Dia)','GP','Pessoa','Pessoa','DtNascimento','d','2','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('179','Data Nascimento (Mês)','GP','Pessoa','Pessoa','DtNascimento','m','2','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('180','Data Nascimento (Ano)','GP','Pessoa','Pessoa','DtNascimento','y','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 181 and 182 follow the same pairing as 165 and 167: a numeric code of width 4, then a text
    ' description whose dsCamposSql names the code column with a trailing @.
    glbSQL = glbSQL & " values ('181','Código Escala','GP','Escala','Escala','CdEscala','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('182','Descrição Escala','GP','Escala','Escala','DsEscala','A','20','0','0',' ','cdEscala@','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 183 is the first row with a nonzero cdChaveEstrangeira. Its value, 185, is the cdCampo of
    ' the Descrição Cargo Função row inserted two steps later, so the link points forward within
    ' this routine.
    glbSQL = glbSQL & " values ('183','Código Cargo Função','GP','Funcionario','Funcionario','cdFuncaoCargo','A','6','0','185',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 184 has the same dsCampo as 183 but lives on CargoFuncao with column cdFuncao and no link.
    ' The two rows differ only by table and column.
    glbSQL = glbSQL & " values ('184','Código Cargo Função','GP','CargoFuncao','CargoFuncao','cdFuncao','A','6','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('185','Descrição Cargo Função','GP','CargoFuncao','CargoFuncao','dsFuncao','A','30','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 186 links to 192, the Descrição Grupo Cbo Função row, which is also the target of 188.
    glbSQL = glbSQL & " values ('186','Código Grupo Cbo Cargo Função','GP','CargoFuncao','CargoFuncao','cdGrupoCboFuncao','A','3','0','192',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 187 links to 190 and is the only row here with both dsArgumento and dsCamposSql set, each to
    ' cdFuncao@.
    glbSQL = glbSQL & " values ('187','Código Cbo Cargo Função','GP','CargoFuncao','CargoFuncao','cdCboFuncao','A','5','0','190','cdFuncao@','cdFuncao@','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' For 188 through 192, nmTabela and nmTabelaDB differ, for example CBOCargoFuncao against
    ' GrupoCboCargo. Physical names also vary in case, such as Cbocargo on 189 and CboCargo on
    ' 190.
    glbSQL = glbSQL & " values ('188','Código Grupo Cbo Função','GPG','CBOCargoFuncao','GrupoCboCargo','CdGrupoCboCargo','A','3','0','192',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('189','Código Cbo Função','GPG','CBOCargoFuncao','Cbocargo','CdCboCargo','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('190','Descrição Cbo Função','GPG','CBOCargoFuncao','CboCargo','DsCboCargo','A','40','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 191 repeats the dsCampo and nmCampo of 188, but under logical table GrupoCBOCargoFuncao and
    ' without a link, so lookups by description alone would match two rows.
    glbSQL = glbSQL & " values ('191','Código Grupo Cbo Função','GPG','GrupoCBOCargoFuncao','GrupoCBOCargo','CdGrupoCboCargo','A','3','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('192','Descrição Grupo Cbo Função','GPG','GrupoCBOCargoFuncao','GrupoCBOCargo','DsGrupoCboCargo','A','40','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 193 adds a numeric cdTabelaIR column on Funcionario with no link and no argument text.
    glbSQL = glbSQL & " values ('193','Código Tabela IR','GP','Funcionario','Funcionario','cdTabelaIR','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 194 on Cargo links to 196, the group description on CargoGrupo. As with 183 to 185, the link
    ' runs from a code column to a description cdCampo. 195 then defines the same cdCargoGrupo
    ' column on CargoGrupo itself with no link.
    glbSQL = glbSQL & " values ('194','Código Grupo Cargo','GP','Cargo','Cargo','cdCargoGrupo','N','4','0','196',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('195','Código Grupo Cargo','GP','CargoGrupo','CargoGrupo','cdCargoGrupo','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('196','Descrição Grupo Cargo','GP','CargoGrupo','CargoGrupo','dsCargoGrupo','A','50','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 197 is the only Cargo row besides 194 and holds a plain numeric count column of width 4.
    glbSQL = glbSQL & " values ('197','Número Meses Promoção','GP','Cargo','Cargo','nrMesesPromocao','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('198','Descrição Faixa Salarial','GP','SalarioFaixa','SalarioFaixa','dsFaixaSalarial','A','50','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 199 links to 357, a cdCampo outside the 165 to 205 range written here. Its dsArgumento
    ' qualifies the column with its table, Filial.cdMunicipio@, unlike the bare cdIbge@ of 168.
    glbSQL = glbSQL & " values ('199','Código Cidade','GP','Filial','Filial','cdMunicipio','N','15','2','357','Filial.cdMunicipio@',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('200','Código Organograma','GP','Lotacao','Lotacao','cdOrganograma','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 201 to 203 use logical table Local but physical table lotacao in lowercase. 200, 204 and 205
    ' use Lotacao for both.
    glbSQL = glbSQL & " values ('201','Código Lotação','GP','Local','lotacao','cdLotacao','A','50','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('202','Nome Lotação','GP','Local','lotacao','nmLotacao','A','50','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('203','Sigla Lotação','GP','Local','lotacao','sgLotacao','A','8','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    glbSQL = glbSQL & " values ('204','Número Nível','GP','Lotacao','Lotacao','NrNivel','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()

    glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
    ' 205 is the last field written. No further step follows in this routine, so each insert
    ' stands on its own result.
    glbSQL = glbSQL & " values ('205','Código Local','GP','Lotacao','Lotacao','cdLocal','N','4','0','0',' ',' ','N','0','0')"
    If Not (supExecutaSQL(glbSQL, 0, glbDataBaseODBC)) Then Call ApplicationExit6()


  End Sub


End Module
