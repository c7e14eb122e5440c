' Seeds the DIRF configuration tables with fixed rows. Each routine builds INSERT statements and
' runs them one by one through supCreateRecordset against the company database.
' subInsertCampoBaseDadosD6 registers field definitions in CampoBaseDadosDirf; each one ties a
' numeric cdCampo to a table and column, with a type, a size and a decimal count.
' SubInsertCampoBaseDadosDirf runs the D1 to D6 steps in sequence. subInsertDirfColuna then maps
' each year, value type and column number in DirfColuna onto those cdCampo codes. Every statement
' passes through the shared globals glbSql1 and glbSql2, which are overwritten before each call
' and still hold the last statement when a routine returns.
Imports SULibrary

Partial Module modDIRF


    ''' <summary>
    ''' Adds the last group of field definitions. Codes 252 to 256 are bound to Variavel1 columns,
    ''' 257 and 258 to single columns, 259 and 260 to Funcionario, and 241, 273, 284 to 290 and 304
    ''' to 312 to Dirf columns. Every INSERT is built the same way: the fixed column list goes in
    ''' glbSql1, a literal VALUES clause goes in glbSql2, and the two are joined at the call.
    ''' Nothing checks whether a cdCampo already exists, so a second run sends the same codes again,
    ''' and the result then depends on the table's keys.
    ''' </summary>
    Public Sub subInsertCampoBaseDadosD6()

        ' The column list is repeated word for word for every row. Its fourteen names must stay in
        ' the same order as the values in glbSql2, because a VALUES clause is matched by position.
        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Variavel1 rows carry cdVariavelTipo 1 and an nrVariavelCampo equal to the Campo suffix.
        ' Campo6 gives 6, and so on up to Campo10, which gives 10 at code 256. The rows that do
        ' not use Variavel1 put 0,0 in these last two values.
        glbSql2 = " VALUES(252,'Líquido','GP','Variavel1','Variavel1.Campo6','N',6,0,0,' ',' ','N',1,6)"
        ' The Boolean result of supCreateRecordset feeds an empty If, so the outcome of one insert
        ' has no effect on the next. Each statement is sent whether or not the previous one
        ' succeeded. The 0, the snapshot type and the platform arguments are the same on every
        ' call in this module.
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(253,'Banco/Caixa','GP','Variavel1','Variavel1.Campo7','N',6,0,0,' ',' ','N',1,7)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The Variavel1 rows keep tpCampo 'N' with size 6 and no decimals across codes 252 to 256;
        ' only dsCampo, the Campo suffix and nrVariavelCampo change from row to row.
        glbSql2 = " VALUES(254,'Objeto Despesa','GP','Variavel1','Variavel1.Campo8','N',6,0,0,' ',' ','N',1,8)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(255,'Unidade Financeira','GP','Variavel1','Variavel1.Campo9','N',6,0,0,' ',' ','N',1,9)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(256,'Montagem do a Pagar','GP','Variavel1','Variavel1.Campo10','N',6,0,0,' ',' ','N',1,10)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 257 points at the column cdDirf of VinculoEmpregaticio, with size 4 and no
        ' decimals. Here nmCampo is the bare column name, unlike the Variavel1 rows, which are
        ' written as Table.Column.
        glbSql2 = " VALUES(257,'Código Dirf','GP','VinculoEmpregaticio','cdDirf','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        '-----------------------------------------------------------
        '   ANO 2001
        '-----------------------------------------------------------

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 241 binds to the Dirf column RENDIMENTOS as numeric, with 15 and 2 in the size and
        ' decimals columns. The same table, column, type and sizes come back under codes 273 and
        ' 285, so these three rows differ only in cdCampo. Code 241 is also the code
        ' subInsertDirfColuna assigns to 1999, value type 1, column 1.
        glbSql2 = " VALUES(241,'Rendimentos','GP','Dirf','RENDIMENTOS','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 258 is the only row in this routine with tpCampo 'D'. Its size of 10 is stored
        ' alongside zero decimals.
        glbSql2 = " VALUES(258,'Data de Pagamento','GP','DataPagamento','dtPagamento','D',10,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 259 and 260 both target Funcionario.dsMensagem, with type 'A' and size 40. Only
        ' cdCampo and the line number inside dsCampo tell them apart, so a lookup on nmTabela and
        ' nmCampo alone matches both rows.
        glbSql2 = " VALUES(259,'Mensagem Funcionário(1 Linha)','GP','Funcionario','Funcionario.dsMensagem','A',40,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(260,'Mensagem Funcionário(2 Linha)','GP','Funcionario','Funcionario.dsMensagem','A',40,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        '---------------------------------------------------------------------------------------------------
        '   Acerta campos da Tabela Dirf
        '---------------------------------------------------------------------------------------------------

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 273 repeats the RENDIMENTOS definition of 241 under a new code, with the same type
        ' 'N' and the same 15 and 2.
        glbSql2 = " VALUES(273,'Rendimentos','GP','Dirf','RENDIMENTOS','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If


        '---------------------------------------------------------------------------------------------------
        '   Acerta campos da Tabela Dirf
        '---------------------------------------------------------------------------------------------------

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 284 uses two spaces for dsArgumento where the other rows use one. A comparison of
        ' dsArgumento against a single space would therefore treat this row differently from the
        ' others.
        glbSql2 = " VALUES(284,'Total de Rendimentos','GP','Dirf','TOTAL DE RENDIMENTOS','N',15,2,0,'  ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        '---------------------------------------------------------------------------------------------------
        '   Acerta campos da Tabela Dirf
        '---------------------------------------------------------------------------------------------------

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 285 to 290 are the six Dirf value columns that the year 2000 rows in
        ' subInsertDirfColuna refer to. Codes 285 to 287 cover rendimentos, deduções and imposto
        ' retido, and 288 to 290 cover the same three for the 13º salário. Renumbering any of
        ' these codes means changing the matching cdCampo in subInsertDirfColuna as well.
        glbSql2 = " VALUES(285,'Rendimentos','GP','Dirf','RENDIMENTOS','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(286,'Deduções','GP','Dirf','DEDUCOES','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(287,'Imposto Retido','GP','Dirf','IMPOSTO RETIDO','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' nmCampo spells the Dirf column with a plain 13O, while dsCampo uses 13º. Matching on one
        ' of these strings will not find the other.
        glbSql2 = " VALUES(288,'Rendimentos 13º Salário','GP','Dirf','RENDIMENTOS 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(289,'Deduções 13º Salário','GP','Dirf','DEDUCOES 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(290,'Imposto Retido 13º Salário','GP','Dirf','IMPOSTO RETIDO 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        '---------------------------------------------------------------------------------------------------
        '   Acerta campos da Tabela Dirf
        '---------------------------------------------------------------------------------------------------

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Code 304 is the only Dirf row here with size 1 and no decimals; the other Dirf rows use
        ' 15 and 2. From this code on, nmCampo repeats the dsCampo text as it stands, including
        ' spaces, accents and dots, so a query that uses nmCampo as a column name has to quote it.
        glbSql2 = " VALUES(304,'Tipo Declarante','GP','Dirf','Tipo Declarante','N',1,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(305,'Cont.Previdência Oficial','GP','Dirf','Cont.Previdência Oficial','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' The nmCampo value includes the text ' - FAPI', with a hyphen and spaces, and this is
        ' stored as a literal name exactly like the other Dirf entries from 304 onward.
        glbSql2 = " VALUES(306,'Cont.Prev.Privada - FAPI','GP','Dirf','Cont.Prev.Privada - FAPI','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(307,'Pensão Alimentícia','GP','Dirf','Pensão Alimentícia','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        '---------------------------------------------------------------------------------------------------
        '   Acerta campos da Tabela Dirf
        '---------------------------------------------------------------------------------------------------

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 308 and 309 share the nmCampo 'Dependentes'. Codes 310 to 312 carry the 13° suffix
        ' in nmCampo as well as in dsCampo, whereas 309 differs from 308 only in its code and in
        ' dsCampo.
        glbSql2 = " VALUES(308,'Dependentes','GP','Dirf','Dependentes','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(309,'Dependentes 13°','GP','Dirf','Dependentes','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        ' Codes 310 to 312 write the suffix with the degree sign °, while codes 288 to 290 use º
        ' in dsCampo and 13O in nmCampo. A text search for the 13th-salary columns has to allow
        ' for all three spellings.
        glbSql2 = " VALUES(310,'Cont.Previdência Oficial 13°','GP','Dirf','Cont.Previdência Oficial 13°','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(311,'Cont.Prev.Privada - FAPI 13°','GP','Dirf','Cont.Prev.Privada - FAPI 13°','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf" &
                "(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        glbSql2 = " VALUES(312,'Pensão Alimentícia 13°','GP','Dirf','Pensão Alimentícia 13°','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

    End Sub

    ''' <summary>
    ''' Runs the six field-definition steps in a fixed order, D1 first and D6 last. The year 2000
    ''' rows in subInsertDirfColuna refer to codes 285 to 290, which D6 adds. Calling this routine
    ''' before subInsertDirfColuna, with every insert succeeding, therefore means each of those
    ''' codes already exists when the column rows are written.
    ''' </summary>
    Public Sub SubInsertCampoBaseDadosDirf()

        subInsertCampoBaseDadosD1()
        subInsertCampoBaseDadosD2()
        subInsertCampoBaseDadosD3()
        subInsertCampoBaseDadosD4()
        subInsertCampoBaseDadosD5()
        subInsertCampoBaseDadosD6()

    End Sub

    ''' <summary>
    ''' Fills DirfColuna with one row for each combination of year, value type and column position,
    ''' each linked to a cdCampo. Within a year, cdTipoValor 1 holds the regular values and 2 holds
    ''' the 13º salário values, and nrColuna 1 to 3 runs rendimentos, deduções, imposto retido. For
    ''' example, (2000,2,3) is 'Imposto Retido 13º Salário' and points to code 290, which D6 defines
    ''' as the Dirf column IMPOSTO RETIDO 13O SALARIO.
    ''' </summary>
    Public Sub subInsertDirfColuna()

        '   ANO 1999
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' The 1999 rows are written with column 1 of value type 1 last, after the others. The
        ' stored nrColuna carries the position, not the insert order. The codes 241 to 246 follow
        ' the slots in step, so 242 is the 1999 deduções and 246 is the 1999 imposto retido 13º.
        glbSql2 = " VALUES (1999,1,2,'Deduções',242)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        glbSql2 = " VALUES (1999,1,3,'Imposto Retido',243)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' Switching cdTipoValor from 1 to 2 restarts nrColuna at 1. Position alone is therefore
        ' not unique within a year; only the pair of cdTipoValor and nrColuna picks one slot.
        glbSql2 = " VALUES (1999,2,1,'Rendimentos 13º Salário',244)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        glbSql2 = " VALUES (1999,2,2,'Deduções 13º Salário',245)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        glbSql2 = " VALUES (1999,2,3,'Imposto Retido 13º Salário',246)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' Code 241 here is the RENDIMENTOS definition added in subInsertCampoBaseDadosD6, the same
        ' Dirf column that codes 273 and 285 also describe.
        glbSql2 = " VALUES (1999,1,1,'Rendimentos',241)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

        '   ANO 2000

        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' Year 2000 uses the same six-slot layout as 1999 but points at codes 285 to 290. Across
        ' the six rows, the code equals 284 + 3 × (cdTipoValor − 1) + nrColuna. So (2000,1,1)
        ' gives 285, and (2000,2,3) gives 284 + 3 + 3 = 290.
        glbSql2 = " VALUES (2000,1,1,'Rendimentos',285)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        glbSql2 = " VALUES (2000,1,2,'Deduções',286)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        glbSql2 = " VALUES (2000,1,3,'Imposto Retido',287)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' The 13º salário slot of column 1 takes code 288, the first of the three codes D6 defines
        ' with the 13O spelling in nmCampo.
        glbSql2 = " VALUES (2000,2,1,'Rendimentos 13º Salário',288)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        glbSql2 = " VALUES (2000,2,2,'Deduções 13º Salário',289)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If
        glbSql1 = "INSERT INTO DirfColuna (dtAnoBase,cdTipoValor,nrColuna,dsColuna,cdCampo) "
        ' As with the field definitions, nothing checks for earlier rows, so running this routine
        ' again sends the same year, value type and column number combinations a second time. The
        ' empty If means a failed insert here does not stop the routine.
        glbSql2 = " VALUES (2000,2,3,'Imposto Retido 13º Salário',290)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, _
                            glbDatabaseEmpresaODBC, TipoRecordset.tpRsSnapshot, glbPlataforma) Then
        End If

    End Sub

End Module
