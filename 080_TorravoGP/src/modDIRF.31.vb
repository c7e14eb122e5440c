' Writes fixed metadata rows into the CampoBaseDados table: one row for a Pessoa column, a long
' run of Funcionario columns, and a few Logradouro and PosicaoLogradouro columns. Each block
' follows the same steps. It rebuilds the shared globals glbSql1 (the column list) and glbSql2
' (one VALUES tuple), joins them, and passes the SQL text to supCreateRecordset along with
' glbDatabase, glbDataBaseODBC, glbPlataforma and TipoRecordset.Dynaset. The fifty blocks run in a
' fixed order, and none of them reads anything another block produced except the shared globals.
' Every call's outcome lands in an empty Then branch, so each insert is attempted whatever
' happened to the ones before it.
Imports SULibrary

Partial Module modDIRF

    '
    '==========================================================================================
    '= Incluir os campos padrões da base de dados.                                            =
    '==========================================================================================
    Public Sub subInsertCampoBaseDados3()

        '
        '##################################################################################
        '# CampoBaseDados - Email                                                         #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 49 is the only row in this sub that targets table Pessoa. The tuple has fourteen
        ' values and must line up with the fourteen columns named in glbSql1: code, label, bank
        ' 'GP', table, column, type letter, size, decimals, foreign key, argument, SQL fields,
        ' repetition flag and two variable fields. Text columns that are not used get a single
        ' space ' ' rather than NULL.
        glbSql2 = " VALUES(49,'EMail','GP','Pessoa','EMail','A',50,0,0,' ',' ','N',0,0)"
        ' The statement is glbSql1 + glbSql2. glbSql1 ends with a space and glbSql2 starts with
        ' one, so the joined text reads "...nrVariavelCampo)  VALUES(...". Every call in this sub
        ' passes the same 0 second argument. The Then branch is empty, so a False result is
        ' dropped and control moves on to the next block.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Codigo Matricula                                              #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 50 starts the Funcionario run, which continues through code 93. CdMatricula is type
        ' 'N' with size 6 and no decimals, and cdChaveEstrangeira is 0 because this row names no
        ' related entry.
        glbSql2 = " VALUES(50,'Código Matricula','GP','Funcionario','CdMatricula','N',6,0,0,' ',' ','N',0,0)"
        ' glbSql1 is reassigned in every block even though its text never changes. Because of
        ' that, each block is self-contained: it can be moved, copied or deleted without relying
        ' on an earlier block having set glbSql1.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Seq. Contrato                                                 #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Both the code 51 and the label come straight from the literal. To add a field, a
        ' maintainer picks an unused cdCampo by hand, because nothing in this sub derives or
        ' checks one.
        glbSql2 = " VALUES(51,'Seq. Contrato','GP','Funcionario','SqContrato','N',4,0,0,' ',' ','N',0,0)"
        ' Because each outcome is discarded, a rejected row does not stop the rows after it.
        ' Running the sub again on a table that already holds these codes is one example. The
        ' database's own reaction is the only effect.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código Pessoa                                                 #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 52 has nmTabela 'Funcionario', but its nmCampo carries a table prefix,
        ' 'Pessoa.CdPessoa'. Its dsArgumento, 'Funcionario.cdPessoa@', names the Funcionario side,
        ' and cdChaveEstrangeira is 2. It is one of three rows here whose nmCampo includes a table
        ' prefix; the others are 66 and 159.
        glbSql2 = " VALUES(52,'Código Pessoa','GP','Funcionario','Pessoa.CdPessoa','N',6,0,2,'Funcionario.cdPessoa@',' ','N',0,0)"
        ' This call uses the same connection globals as every other block. If glbDatabase or
        ' glbPlataforma are changed between calls, later rows would go to whatever those globals
        ' hold at that moment.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Data Admissao                                                 #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' DtAdmissao uses type 'D' with size 10 and no decimals. Every 'D' row in this sub has
        ' exactly that shape: 53, 59, 81, 89 and 92.
        glbSql2 = " VALUES(53,'Data Admissao','GP','Funcionario','DtAdmissao','D',10,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Número BancoContaCorrente                                     #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' NrBancoContaCorrente is 'N', 4, 0 with cdChaveEstrangeira 97. The FGTS bank row 60
        ' carries the same key value.
        glbSql2 = " VALUES(54,'Número BancoContaCorrente','GP','Funcionario','NrBancoContaCorrente','N',4,0,97,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Número AgenciaContaCorrente                                   #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' dsArgumento lists column names, each ending in '@'. Here
        ' 'NrBancoContaCorrente@NrAgenciaContaCorrente@' holds two names, bank first and agency
        ' second. The final '@' is kept even after the last name, as in every non-blank argument
        ' in this sub. Key 136 is shared with the FGTS agency row 61.
        glbSql2 = " VALUES(55,'Número AgenciaContaCorrente','GP','Funcionario','NrAgenciaContaCorrente','N',4,0,136,'NrBancoContaCorrente@NrAgenciaContaCorrente@',' ','N',0,0)"
        ' This is the first of the two rows that carry a two-name argument. The text goes into
        ' dsArgumento exactly as written, including the trailing '@'.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Tipo ContaCorrente                                            #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdTipoContaCorrente is numeric with size 1 and has no foreign key. Its allowed values
        ' are not listed anywhere in this sub.
        glbSql2 = " VALUES(56,'Tipo ContaCorrente','GP','Funcionario','CdTipoContaCorrente','N',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Número ContaCorrente                                          #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' NrContaCorrente is stored as type 'A' with size 12, unlike the 'N' bank and agency
        ' numbers above it. The FGTS account row 62 uses 'N' instead. The type letter is set row
        ' by row and is not inferred from the name.
        glbSql2 = " VALUES(57,'Número ContaCorrente','GP','Funcionario','NrContaCorrente','A',12,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Indicador OpcaoFgts                                           #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Every indicator row in this sub has the shape 'A', size 1, no decimals: 58, 73, 76, 80,
        ' 84, 85 and 93.
        glbSql2 = " VALUES(58,'Indicador OpcaoFgts','GP','Funcionario','InOpcaoFgts','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Data OpcaoFgts                                                #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Row 59 repeats the date layout of row 53. The FGTS group 58 to 62 runs: indicator, date,
        ' bank, agency, account. The current-account group 54 to 57 runs: bank, agency, type,
        ' account.
        glbSql2 = " VALUES(59,'Data OpcaoFgts','GP','Funcionario','DtOpcaoFgts','D',10,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Número BancoContaFgts                                         #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This row has the same 'N', 4, 0 shape and the same key, 97, as row 54. The two bank rows
        ' differ only in code, label and column.
        glbSql2 = " VALUES(60,'Número BancoContaFgts','GP','Funcionario','NrBancoContaFgts','N',4,0,97,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Número AgenciaContaFgts                                       #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This row reuses key 136 from row 55 and also lists two '@'-terminated names, bank then
        ' agency. Here the names start with a lowercase 'nr', while nmCampo is
        ' 'NrAgenciaContaFgts', so the argument text is written by hand rather than copied from
        ' nmCampo.
        glbSql2 = " VALUES(61,'Número AgenciaContaFgts','GP','Funcionario','NrAgenciaContaFgts','N',4,0,136,'nrBancoContaFgts@nrAgenciaContaFgts@',' ','N',0,0)"
        ' Row 61 needs no earlier block to have succeeded. It carries only literals, so it is sent
        ' the same way whether or not row 55 was stored.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Número ContaFgts                                              #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' NrContaFgts is the only row here with size 15. It is one of four rows with 2 decimals;
        ' the others are 71, 87 and 88, and every remaining row has 0.
        glbSql2 = " VALUES(62,'Número ContaFgts','GP','Funcionario','NrContaFgts','N',15,2,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código Sindicato                                              #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdSindicato is 'N', 4, 0 with key 129. The nonzero keys in this sub are 2, 97, 99, 129,
        ' 132, 136, 157, 172, 174, 177, 179 and 182. The values 97, 136 and 182 each appear on two
        ' rows.
        glbSql2 = " VALUES(63,'Código Sindicato','GP','Funcionario','CdSindicato','N',4,0,129,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Tipo VinculoEmpregaticio                                      #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' TpVinculoEmpregaticio is 'A', size 1, like the indicator rows. On this row and on every
        ' row inserted here, idRepeticao is 'N' and both cdVariavelTipo and nrVariavelCampo are 0.
        glbSql2 = " VALUES(64,'Tipo VinculoEmpregaticio','GP','Funcionario','TpVinculoEmpregaticio','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código Filial                                                 #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdFilial is 'N', 4, 0 with key 132. Like the Cd rows that follow it, it stores the
        ' column name without a table prefix.
        glbSql2 = " VALUES(65,'Código Filial','GP','Funcionario','CdFilial','N',4,0,132,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código Local                                                 #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' nmCampo 'Funcionario.CdLocal' is prefixed with its own table, unlike the plain
        ' 'CdFilial' before it and 'CdCargo' after it. Its key is 172.
        glbSql2 = " VALUES(66,'Código Local','GP','Funcionario','Funcionario.CdLocal','N',4,0,172,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código Cargo                                                  #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdCargo is 'N', 4, 0 with key 99. That key is lower than the keys on the salary rows
        ' that follow, so key order does not follow cdCampo order.
        glbSql2 = " VALUES(67,'Código Cargo','GP','Funcionario','CdCargo','N',4,0,99,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código PlanoSal                                               #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdPlanoSal is the first of three salary rows, codes 68, 69 and 70. Each has its own key:
        ' 174 here, then 177 and 179.
        glbSql2 = " VALUES(68,'Código PlanoSal','GP','Funcionario','CdPlanoSal','N',4,0,174,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código PadraoSal                                               #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdPadraoSal has the same 'N', 4, 0 shape as its neighbours and key 177.
        glbSql2 = " VALUES(69,'Código PadraoSal','GP','Funcionario','CdPadraoSal','N',4,0,177,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código FaixaSal                                               #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdFaixaSal ends the salary trio with key 179. Across the trio, codes and keys both rise
        ' in step: 68/174, 69/177, 70/179.
        glbSql2 = " VALUES(70,'Código FaixaSal','GP','Funcionario','CdFaixaSal','N',4,0,179,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Percentual AdiantSalario                                      #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' PcAdiantSalario is 'N' with size 3 and 2 decimals. Rows 87 and 88 use the same pair.
        glbSql2 = " VALUES(71,'Percentual AdiantSalario','GP','Funcionario','PcAdiantSalario','N',3,2,0,' ',' ','N',0,0)"
        ' A failed insert of this percentage row leaves no trace in this sub. The next block
        ' reassigns glbSql2 and sends its own row.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código VinculoRais                                            #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdVinculoRais is 'N', 4 with key 0, unlike the Cd rows before it that carry a key.
        ' CdAdmissao (83) and CdDesligamento (90) have the same keyless shape.
        glbSql2 = " VALUES(72,'Código VinculoRais','GP','Funcionario','CdVinculoRais','N',4,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Indicador CartaoPonto                                         #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' InCartaoPonto follows the indicator shape: 'A', 1, 0, with no key and blank argument
        ' fields.
        glbSql2 = " VALUES(73,'Indicador CartaoPonto','GP','Funcionario','InCartaoPonto','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Seq. CartaoPonto                                              #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' SqCartaoPonto is 'N', 4, 0, the same size as SqContrato at code 51.
        glbSql2 = " VALUES(74,'Seq. CartaoPonto','GP','Funcionario','SqCartaoPonto','N',4,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Tipo Folha                                                    #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' TpFolha is 'A', size 1. The three Tp rows, 64, 75 and 79, all share this shape.
        glbSql2 = " VALUES(75,'Tipo Folha','GP','Funcionario','TpFolha','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Indicador Concurso                                            #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' InConcurso is an indicator row. The matching date, DtConcurso, is row 89, which is
        ' inserted further down.
        glbSql2 = " VALUES(76,'Indicador Concurso','GP','Funcionario','InConcurso','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código EscalaTrabalho                                         #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdEscalaTrabalho uses key 182, the same key as CdEscalaRepouso in the next block.
        glbSql2 = " VALUES(77,'Código EscalaTrabalho','GP','Funcionario','CdEscalaTrabalho','N',4,0,182,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código EscalaRepouso                                          #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdEscalaRepouso differs from row 77 only in code, label and column. Size, decimals and
        ' key 182 are identical.
        glbSql2 = " VALUES(78,'Código EscalaRepouso','GP','Funcionario','CdEscalaRepouso','N',4,0,182,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Tipo Pagamento                                                #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' TpPagamento is 'A', size 1, with no key and blank argument fields.
        glbSql2 = " VALUES(79,'Tipo Pagamento','GP','Funcionario','TpPagamento','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Indicador ContribuicaoSindical                               #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' InContribuicaoSindical has the same 'A', 1, 0 indicator shape. Its label is the longest
        ' among the indicator rows but still fits on one line of the literal.
        glbSql2 = " VALUES(80,'Indicador ContribuicaoSindical','GP','Funcionario','InContribuicaoSindical','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Data Rescisao                                                 #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The column name is stored exactly as written, 'dtRescisao' with a lowercase 'dt', while
        ' the other date columns here start with 'Dt'.
        glbSql2 = " VALUES(81,'Data Rescisao','GP','Funcionario','dtRescisao','D',10,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Descrição DescansoRemunerado                                  #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' DsDescansoRemunerado is 'A' with size 20, the same as DsCargoCipa at code 86.
        glbSql2 = " VALUES(82,'Descrição DescansoRemunerado','GP','Funcionario','DsDescansoRemunerado','A',20,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código Admissao                                               #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdAdmissao is 'N', 4 with no key, matching the CdVinculoRais and CdDesligamento rows.
        glbSql2 = " VALUES(83,'Código Admissao','GP','Funcionario','CdAdmissao','N',4,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Indicador FormaPagamento                                      #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' InFormaPagamento is 'A', 1, 0. It sits between two keyless numeric and indicator rows
        ' and references nothing.
        glbSql2 = " VALUES(84,'Indicador FormaPagamento','GP','Funcionario','InFormaPagamento','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Indicador ParticipaCipa                                      #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' InParticipaCipa is the indicator paired by name with the text row DsCargoCipa that
        ' follows.
        glbSql2 = " VALUES(85,'Indicador ParticipaCipa','GP','Funcionario','InParticipaCipa','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Descrição CargoCipa                                               #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' DsCargoCipa is 'A', 20, 0. It is the second of the two size-20 text rows.
        glbSql2 = " VALUES(86,'Descrição CargoCipa','GP','Funcionario','DsCargoCipa','A',20,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Percentual Insalubridade                                      #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' PcInsalubridade uses the 3-size, 2-decimal pair shared with rows 71 and 88.
        glbSql2 = " VALUES(87,'Percentual Insalubridade','GP','Funcionario','PcInsalubridade','N',3,2,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Percentual Periculosidade                                   #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' PcPericulosidade has the same shape as the row above. Only code, label and column
        ' differ.
        glbSql2 = " VALUES(88,'Percentual Periculosidade','GP','Funcionario','PcPericulosidade','N',3,2,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Data Concurso                                                 #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' DtConcurso follows the 'D', 10, 0 shape and completes the pair started by InConcurso at
        ' 76.
        glbSql2 = " VALUES(89,'Data Concurso','GP','Funcionario','DtConcurso','D',10,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código Desligamento                                           #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' CdDesligamento is 'N', 4, 0 with no key.
        glbSql2 = " VALUES(90,'Código Desligamento','GP','Funcionario','CdDesligamento','N',4,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Número FichaRegistro                                          #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' NrFichaRegistro is 'N' with size 11, the same size given later to CdLogradouro at codes
        ' 156 and 159.
        glbSql2 = " VALUES(91,'Número FichaRegistro','GP','Funcionario','NrFichaRegistro','N',11,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Indicador Aposentado                                          #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 93 is sent before code 92. The code comes from the literal, not from the position
        ' of the block, so insertion order does not decide any cdCampo value.
        glbSql2 = " VALUES(93,'Indicador Aposentado','GP','Funcionario','InAposentado','A',1,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Data Aposentadoria                                            #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' DtAposentadoria takes code 92, which fills the number skipped by the row above. It is
        ' the last Funcionario row.
        glbSql2 = " VALUES(92,'Data Aposentadoria','GP','Funcionario','DtAposentadoria','D',10,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Código Logradouro                                            #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The codes jump from 93 to 156, and codes 94 to 155 are not inserted by this sub. Rows
        ' 156, 157 and 158 describe table Logradouro.
        glbSql2 = " VALUES(156,'Código Logradouro','GP','Logradouro','CdLogradouro','N',11,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Nome Logradouro           #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' This is the only row with a non-blank dsCamposSql, 'cdLogradouro@'. It uses the same
        ' '@'-terminated format as dsArgumento.
        glbSql2 = " VALUES(157,'Nome Logradouro','GP','Logradouro','NmLogradouro','A',50,0,0,' ','cdLogradouro@','N',0,0)"
        ' Row 157 must be inserted before row 159, which names 157 as its key. Block order in this
        ' sub guarantees that sequence.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - Descrição Logradouro           #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The label reads 'Descrição Logradouro', but the column is 'NaLogradouro', stored as 'A'
        ' with size 30.
        glbSql2 = " VALUES(158,'Descrição Logradouro','GP','Logradouro','NaLogradouro','A',30,0,0,' ',' ','N',0,0)"
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - PosicaoLogradouro - Código Logradouro             #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Key 157 equals the cdCampo of the NmLogradouro row inserted two blocks earlier. The
        ' column is prefixed 'PosicaoLogradouro.', and the label repeats row 156's label under
        ' another table and code.
        glbSql2 = " VALUES(159,'Código Logradouro','GP','PosicaoLogradouro','PosicaoLogradouro.CdLogradouro','N',11,0,157,' ',' ','N',0,0)"
        ' If row 157 was rejected, this row is still sent. Nothing here checks whether the key
        ' value it carries exists.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
        '##################################################################################
        '# CampoBaseDados - PosicaoLogradouro - Número Segmento            #
        '##################################################################################
        '
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' NrSegmento is 'N', 4, 0, the second PosicaoLogradouro row and the last row in this sub.
        glbSql2 = " VALUES(160,'Número Segmento','GP','PosicaoLogradouro','NrSegmento','N',4,0,0,' ',' ','N',0,0)"
        ' After this call the sub simply ends. It returns nothing, so a caller cannot tell which
        ' of the fifty inserts took effect.
        If Not supCreateRecordset(glbSql1 + glbSql2, 0, _
                            glbDatabase, _
                            glbDataBaseODBC, _
                            TipoRecordset.Dynaset, _
                            glbPlataforma) Then
        End If
        '
    End Sub

End Module
