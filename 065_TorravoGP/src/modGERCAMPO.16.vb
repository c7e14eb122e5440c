' Loads field definitions for a report or data generator into the table CampoBaseDadosGerador, one
' row per field, with codes 206 to 223 and 225 to 247. Each row is built as an INSERT statement in
' the shared global glbSQL and run through supExecutaSQL on the connection in glbDataBaseODBC. The
' statements run one after another in ascending code order. A failed insert leads straight to
' VB6Methods.ApplicationExit6, with no retry and no rollback issued here, so rows sent before the
' failure are not undone by this code.
Imports SULibrary
Imports VBLibrary

Partial Module modGERCAMPO

    ''' <summary>
    ''' Runs 41 separate INSERT statements, each followed by the same success check. Every statement
    ''' writes all 15 catalogue columns in a fixed order, so a new row must supply exactly 15 values
    ''' in the column-list order. Numeric-looking values such as sizes and codes are sent as quoted
    ''' text literals. The statement therefore depends on the target columns accepting that text. A
    ''' second run would try to insert the same cdCampo values again, and how that behaves depends
    ''' on the table's keys.
    ''' </summary>
    Private Sub AtualizaTabelaCampo6()

        ' A plain assignment starts each statement fresh, which drops the previous row's SQL held
        ' in glbSQL. Using & here would append a second INSERT onto the old text.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Value order follows the column list: code, description, nmBanco 'GP' (the same on every
        ' row), logical table, database table, column, tpCampo, size, decimals,
        ' cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo,
        ' nrVariavelCampo. Blank text columns are written as a single space rather than an empty
        ' string. This is the only row whose idRepeticao is 'S'; the other rows use 'N' or a
        ' space. It is also one of only two rows with tpCampo 'D'.
        glbSQL = glbSQL & " values ('206','Data Competência Ficha','GP','FichaFinanceira','FichaFinanceira','dtCompetencia','D','10','0','0',' ',' ','S','0','0')"
        ' supExecutaSQL reports success as a Boolean. Only a False result triggers the exit path,
        ' and no message or logging happens at this point.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The exit call is the only error handling in the method. Any later INSERT is reached
            ' only if this call returns.
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela and nmTabelaDB are stored separately, and here they differ: the field is listed
        ' under 'Filial' but read from the 'Empresa' database table. Row 208 below has the same
        ' split.
        glbSQL = glbSQL & " values ('207','Nome Empresa','GP','Filial','Empresa','NmEmpresa','A','45','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Shares the Filial/Empresa split with 207 but uses a different column and a size of 27
        ' instead of 45.
        glbSQL = glbSQL & " values ('208','Descrição Empresa','GP','Filial','Empresa','NaEmpresa','A','27','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This row and 210 share the logical table 'Liquido', but this one points to the database
        ' table 'LiquidoParcela'. Its idRepeticao is a space, not 'N'.
        glbSQL = glbSQL & " values ('209','Número Parcela','GP','Liquido','LiquidoParcela','nrParcela','N','4','0','0',' ',' ',' ','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the only row here with non-zero decimals. A size of 15 with 2 decimals is
        ' recorded for vlParcela, while every other row writes '0' for nrDecimais.
        glbSQL = glbSQL & " values ('210','Valor Parcela','GP','Liquido','Liquido','vlParcela','N','15','2','0',' ',' ',' ','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' First of the SalarioFaixa rows. Rows 217 to 220 follow later, after the Verba row, so
        ' rows for one table are not always next to each other.
        glbSQL = glbSQL & " values ('211','Número Meses Progressão Faixa','GP','SalarioFaixa','SalarioFaixa','nrMesesProgressao','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From here on, many Filial columns are written with a table prefix, as in
        ' 'Filial.cdLogradouro'. Earlier rows use bare names. This is one of three rows with a
        ' non-zero cdChaveEstrangeira; the others are 213 and 245.
        glbSQL = glbSQL & " values ('212','Logradouro Filial','GP','Filial','Filial','Filial.cdLogradouro','N','11','0','345',' ',' ',' ','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the only row with a non-blank dsArgumento. It is a list of five table-qualified
        ' Filial columns, each ending with '@', so the text also ends with a trailing '@'. Any
        ' code that splits this list on '@' gets an empty last piece unless it discards it.
        glbSQL = glbSQL & " values ('213','Segmento Logradouro Filial','GP','Filial','PosicaoLogradouro','PosicaoLogradouro.nrSegmento','N','11','0','352','Filial.cdPais@Filial.cdUF@Filial.cdMunicipio@Filial.cdLogradouro@Filial.nrSegmento@',' ',' ','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabelaDB is the literal 'SEM_TABELA', and the column name 'EmpresanrInscricao' has no
        ' dot separator. It is the only row written this way. Its size of 20 matches row 215
        ' below.
        glbSQL = glbSQL & " values ('214','Número do Cgc da Empresa','GP','Filial','SEM_TABELA','EmpresanrInscricao','N','20','0','0',' ',' ',' ','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Points at Filial.nrInscricao with the same size, 20, as row 214 above, which carries the
        ' unqualified name.
        glbSQL = glbSQL & " values ('215','Complemento do Cgc','GP','Filial','Filial','Filial.nrInscricao','N','20','0','0',' ',' ',' ','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' A one-character alphanumeric field. Its idRepeticao is a space, which makes it the last
        ' row before the run of 'N' values that continues to the end.
        glbSQL = glbSQL & " values ('216','Tipo Verba','GP','Verba','Verba','tpVerba','A','1','0','0',' ',' ',' ','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From this row through 247, idRepeticao is always 'N'.
        glbSQL = glbSQL & " values ('217','Número Nível Faixa Salarial','GP','SalarioFaixa','SalarioFaixa','nrNivelSalarial','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 218 and 219 list the logical table 'SalarioFaixa' but read from the database table
        ' 'SalarioEstrutura'. Rows 211, 217 and 220 keep both names as 'SalarioFaixa'.
        glbSQL = glbSQL & " values ('218','Descrição Estrutura Salarial','GP','SalarioFaixa','SalarioEstrutura','dsEstruturaSalarial','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('219','Máscara Estrutura Salarial','GP','SalarioFaixa','SalarioEstrutura','dsMascara','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Last of the SalarioFaixa rows, with an alphanumeric size of 8.
        glbSQL = glbSQL & " values ('220','Sigla Faixa Salarial','GP','SalarioFaixa','SalarioFaixa','sgFaixaSalarial','A','8','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The second and final row with tpCampo 'D'. Like 206, it records a size of 10 and 0
        ' decimals.
        glbSQL = glbSQL & " values ('221','Data Reintegração','GP','Funcionario','Funcionario','DtReintegracao','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Stored as alphanumeric with size 2, even though the neighbouring numeric-looking fields
        ' use 'N'.
        glbSQL = glbSQL & " values ('222','Digito Conta Corrente','GP','Funcionario','Funcionario','dgContaCorrente','A','2','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' A numeric, prefixed Filial column with size 5.
        glbSQL = glbSQL & " values ('223','Número Endereço','GP','Filial','Filial','Filial.nrEndereco','N','5','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The codes jump from 223 to 225, so no row with cdCampo 224 is written by this method.
        ' The field is listed under logical table Filial but reads PosicaoLogradouro.cdCep, the
        ' same split used by row 213.
        glbSQL = glbSQL & " values ('225','Cep Filial','GP','Filial','PosicaoLogradouro','PosicaoLogradouro.cdCep','N','8','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('226','Caixa Postal','GP','Filial','Filial','Filial.nrCaixaPostal','N','5','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Filial.cdPais is stored as alphanumeric with size 40. The Pessoa column cdPais in row
        ' 243 is numeric with size 4, so the same column name gets different types in different
        ' tables.
        glbSQL = glbSQL & " values ('227','País Filial','GP','Filial','Filial','Filial.cdPais','A','40','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 228 and 229 both point at the column Filial.nrFone, with sizes 5 and 8. The
        ' catalogue can therefore hold more than one entry for a single database column, and
        ' cdCampo is what tells them apart.
        glbSQL = glbSQL & " values ('228','DDD Filial','GP','Filial','Filial','Filial.nrFone','N','5','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Second entry on Filial.nrFone, with the larger size of 8.
        glbSQL = glbSQL & " values ('229','Fone Filial','GP','Filial','Filial','Filial.nrFone','N','8','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('230','Email Filial','GP','Filial','Filial','Filial.Email','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Start of the Responsavel rows, 231 to 237, which all use prefixed names. This is the
        ' only numeric one, with size 14.
        glbSQL = glbSQL & " values ('231','CPF Responsável','GP','Responsavel','Responsavel','Responsavel.nrCPF','N','14','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('232','Nome Responsável','GP','Responsavel','Responsavel','Responsavel.nmResponsavel','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The phone-style fields 233 to 236 are alphanumeric. Their sizes are 5, 9, 6 and 9.
        glbSQL = glbSQL & " values ('233','DDD Responsável','GP','Responsavel','Responsavel','Responsavel.nrDDDRespons','A','5','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('234','Fone Responsável','GP','Responsavel','Responsavel','Responsavel.nrFoneRespons','A','9','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('235','Ramal Responsável','GP','Responsavel','Responsavel','Responsavel.nrRamalRespons','A','6','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('236','Fax Responsável','GP','Responsavel','Responsavel','Responsavel.nrFaxRespons','A','9','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The size here is 52, while the Filial email in row 230 uses 50.
        glbSQL = glbSQL & " values ('237','Email Responsável','GP','Responsavel','Responsavel','Responsavel.dsEmailRespons','A','52','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The only row that uses the EnderecoFilial table, both as its logical and its database
        ' table.
        glbSQL = glbSQL & " values ('238','Endereço Filial','GP','EnderecoFilial','EnderecoFilial','EnderecoFilial.dsEndereco','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('239','Complemento (End. Filial)','GP','Filial','Filial','Filial.dsComplemento','A','20','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Alphanumeric with size 15, while the other Filial phone rows, 228 and 229, are numeric.
        glbSQL = glbSQL & " values ('240','Fax Filial','GP','Filial','Filial','Filial.NrFonefax','A','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The rows from here to the end all use table Pessoa, and their column names have no table
        ' prefix.
        glbSQL = glbSQL & " values ('241','Código Deficiente','GP','Pessoa','Pessoa','CdDeficiente','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The size is built by concatenating the integer 60 with &, which turns it into the text
        ' "60". The resulting SQL fragment is 'A','60','0', the same as if it had been written as
        ' a literal like the other rows.
        glbSQL = glbSQL & " values ('242','Nome Pessoa','GP','Pessoa','Pessoa','nmPessoa','A','" & 60 & "','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdPais for Pessoa is numeric with size 4. Rows 246 and 247 reuse that size for the other
        ' country codes.
        glbSQL = glbSQL & " values ('243','Código País','GP','Pessoa','Pessoa','cdPais','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('244','Código UF','GP','Pessoa','Pessoa','cdUF','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' A numeric size of 5 with the non-zero cdChaveEstrangeira '168'. It is the only Pessoa
        ' row whose foreign-key column is not '0'.
        glbSQL = glbSQL & " values ('245','Código Município','GP','Pessoa','Pessoa','cdMunicipio','N','5','0','168',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('246','Código País Carteira Prof.','GP','Pessoa','Pessoa','cdPaisCarteira','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The last insert. After it the method ends without a return value or summary, so callers
        ' can only assume the rows were written because the application did not exit.
        glbSQL = glbSQL & " values ('247','Código País Nascimento','GP','Pessoa','Pessoa','cdPaisNascimento','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
