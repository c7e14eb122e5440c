' Registers personnel field definitions in the CampoBaseDadosGerador table by running a fixed
' sequence of SQL INSERT statements through supExecutaSQL against glbDataBaseODBC. Each field
' follows the same three steps: assign the shared column list to the global glbSQL, append a
' literal values clause, then execute and test the Boolean result. Because glbSQL is module-level
' state, each block overwrites whatever the previous block or any other caller left in it. The
' connection in glbDataBaseODBC is used as given, and nothing in this method opens it.
Imports SULibrary
Imports VBLibrary

Partial Module modGERCAMPO

    ''' <summary>
    ''' Inserts the 41 personnel fields, codes 1 to 41, into CampoBaseDadosGerador, one statement
    ''' per field. The whole body sits inside the #If QUADEZO = 0 block, so a build with any other
    ''' QUADEZO value compiles this method empty and inserts nothing. Nothing here opens or rolls
    ''' back a transaction, so a failure partway leaves the rows already inserted in place.
    ''' </summary>
    Private Sub AtualizaTabelaCampo1()


#If QUADEZO = 0 Then
    '''''1
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The values clause must keep the same 15 positions as the column list above, in this
        ' order: cdCampo, dsCampo, nmBanco, nmTabela, nmTabelaDB, nmCampo, tpCampo, nrTamanho,
        ' nrDecimais, cdChaveEstrangeira, dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo,
        ' nrVariavelCampo. For this row that gives cdCampo 1, tpCampo 'N', nrTamanho 6 and
        ' cdChaveEstrangeira 0. Every value, numeric ones included, is written as a quoted string
        ' literal, so any conversion to numeric column types is left to the database.
        glbSQL = glbSQL + " values ('1','Código Pessoa','GP','Pessoa','Pessoa','Pessoa.CdPessoa','N','6','0','0',' ',' ','N','0','0')"

        ' supExecutaSQL receives the full statement, the value 0 and the shared connection, and a
        ' False result is the only failure this code checks. Nothing looks for an existing row
        ' with cdCampo 1 first, so a second run relies on the table's own constraints either to
        ' reject the row or to accept a duplicate.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The same check follows every insert below, so a new field block should copy it as
            ' well; otherwise a failed insert would pass unnoticed and the next block would
            ' overwrite glbSQL.
            VB6Methods.ApplicationExit6()
        End If

    ''2
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmCampo here is the bare 'Nmfuncionario', while rows 1 and 4 carry a 'Pessoa.' prefix,
        ' so nmCampo values are stored exactly as written. dsArgumento names a column on another
        ' table, Funcionario, and ends with '@'.
        glbSQL = glbSQL + " values ('2','Nome Funcionário','GP','Pessoa','Pessoa','Nmfuncionario','A','30','0','0','Funcionario.cdPessoa@',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''3
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is an 'A' field with nrTamanho 1. As in most rows, the blank dsArgumento and
        ' dsCamposSql are a single space and not an empty string.
        glbSQL = glbSQL + " values ('3','Tipo Sexo','GP','Pessoa','Pessoa','TpSexo','A','1','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''4
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the first row with a nonzero cdChaveEstrangeira, 157. Its dsArgumento is one
        ' '@'-terminated token, 'Pessoa.cdLogradouro@'.
        glbSQL = glbSQL + " values ('4','Código Logradouro','GP','Pessoa','Pessoa','Pessoa.CdLogradouro','N','5','0','157','Pessoa.cdLogradouro@',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''5
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' dsArgumento packs five '@'-terminated column references, from Pessoa.cdPais to
        ' Pessoa.NrSegmento, into one string, and it begins with a space before the first token.
        ' Code that splits this value on '@' would see that space as part of the first piece.
        glbSQL = glbSQL + " values ('5','Endereço do Funcionário','GP','Pessoa','Pessoa','NrSegmento','N','4','0','159',' Pessoa.cdPais@Pessoa.cdUF@Pessoa.cdMunicipio@Pessoa.cdLogradouro@Pessoa.NrSegmento@',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''6
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is a plain text field of up to 15 characters, with no key and no argument.
        glbSQL = glbSQL + " values ('6','Complemento Endereço','GP','Pessoa','Pessoa','DsComplLogradouro','A','15','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''7
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' tpCampo 'N' is paired with nrTamanho 4 and nrDecimais 0. Every row in this method sets
        ' nrDecimais to 0, so no field here is registered with a fractional part.
        glbSQL = glbSQL + " values ('7','Número Endereço','GP','Pessoa','Pessoa','NrEndereco','N','4','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


    '''''8
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the first date field: tpCampo 'D' with nrTamanho 10. All 'D' rows in this method
        ' (8, 28, 29, 31, 35, 36, 37) use size 10.
        glbSQL = glbSQL + " values ('8','Data Nascimento','GP','Pessoa','Pessoa','DtNascimento','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''9
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This numeric document number uses nrTamanho 11, while rows 12, 13 and 19 register theirs
        ' with size 15.
        glbSQL = glbSQL + " values ('9','Número Carteira Prof.','GP','Pessoa','Pessoa','NrCarteiraProf','N','11','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''10
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The series number is registered as 'A' with size 4, although its companion field 9 is
        ' 'N'.
        glbSQL = glbSQL + " values ('10','Número Série Carteira Prof','GP','Pessoa','Pessoa','NrSerieCarteiraProf','A','4','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''11
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The key is nonzero (301) but dsArgumento is blank. Rows 14, 16 and 27 follow the same
        ' pattern of a key with no argument.
        glbSQL = glbSQL + " values ('11','Sigla Estado Carteira','GP','Pessoa','Pessoa','SgEstadoCarteira','A','2','0','301',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''12
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is numeric with size 15. Its definition matches row 13 in every column except the
        ' code, description and column name.
        glbSQL = glbSQL + " values ('12','Número Pis','GP','Pessoa','Pessoa','NrPis','N','15','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''13
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('13','Número Cpf','GP','Pessoa','Pessoa','NrCpf','N','15','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''14
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Key 145 has no argument, the same pattern as rows 11, 16 and 27.
        glbSQL = glbSQL + " values ('14','Código Estado Civil','GP','Pessoa','Pessoa','CdEstadoCivil','N','4','0','145',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''15
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the only row here whose nmTabela and nmTabelaDB are 'Logica' instead of 'Pessoa'
        ' or a bank table. Its dsArgumento 'cdInstrucao@' has no table prefix, unlike row 4.
        glbSQL = glbSQL + " values ('15','Código Instrução','GP','Logica','Logica','CdInstrucao','N','4','0','148','cdInstrucao@',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''16
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Key 153 has no argument.
        glbSQL = glbSQL + " values ('16','Código Nacionalidade','GP','Pessoa','Pessoa','CdNacionalidade','N','4','0','153',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''17
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The name suggests a date, but the row is registered as tpCampo 'N' with size 4, so it is
        ' not among the 'D' rows.
        glbSQL = glbSQL + " values ('17','Data Ano Chegada','GP','Pessoa','Pessoa','DtAnoChegada','N','4','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''18
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The identity number is registered as text ('A', 12), not as a number.
        glbSQL = glbSQL + " values ('18','Número Identidade','GP','Pessoa','Pessoa','NrIdentidade','A','12','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''19
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The electoral document fields 19 to 21 are all numeric; this one uses size 15.
        glbSQL = glbSQL + " values ('19','Número Titulo Eleitoral','GP','Pessoa','Pessoa','NrTituloEleitoral','N','15','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''20
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Numeric with size 4.
        glbSQL = glbSQL + " values ('20','Número Zona Eleitoral','GP','Pessoa','Pessoa','NrZonaEleitoral','N','4','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''21
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Same shape as row 20, size 4.
        glbSQL = glbSQL + " values ('21','Número Secao Eleitoral','GP','Pessoa','Pessoa','NrSecaoEleitoral','N','4','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''22
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The size is built with '" & 60 & "'. In VB, + binds tighter than &, so glbSQL + " values
        ' (...'" is joined first, and then 60 and the closing text are appended. The integer 60
        ' converts to the text 60, so the stored statement is the same as writing '60' literally.
        glbSQL = glbSQL + " values ('22','Nome Pai','GP','Pessoa','Pessoa','NmPai','A','" & 60 & "','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''23
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Same construction as row 22, giving nrTamanho 60.
        glbSQL = glbSQL + " values ('23','Nome Mae','GP','Pessoa','Pessoa','NmMae','A','" & 60 & "','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''24
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 24 and 25 share cdChaveEstrangeira 309. Each passes its own column name, ending in
        ' '@', in dsArgumento.
        glbSQL = glbSQL + " values ('24','Código Cidade Nascimento','GP','Pessoa','Pessoa','CdCidadeNascimento','N','15','0','309','cdCidadeNascimento@',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''25
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the two-character 'A' counterpart of row 24 under the same key 309, with nmCampo
        ' repeated as the dsArgumento token.
        glbSQL = glbSQL + " values ('25','Sigla Estado Nascimento','GP','Pessoa','Pessoa','SgEstadoNascimento','A','2','0','309','SgEstadoNascimento@',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
    
    '''''26 
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text of up to 15 characters, with no key.
        glbSQL = glbSQL + " values ('26','Nome Orgão Identidade','GP','Pessoa','Pessoa','NmOrgaoIdentidade','A','15','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''27 
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Key 303 has no argument, like row 11 with 301.
        glbSQL = glbSQL + " values ('27','Sigla Estado Identidade','GP','Pessoa','Pessoa','SgEstadoIdentidade','A','2','0','303',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''28 
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date field, 'D' with size 10.
        glbSQL = glbSQL + " values ('28','Data Expedicao Identidade','GP','Pessoa','Pessoa','DtExpedicaoIdentidade','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''29
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date field, 'D' with size 10.
        glbSQL = glbSQL + " values ('29','Data Expedição Cart. Prof.','GP','Pessoa','Pessoa','DtExpedicaoCartProf','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''30
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Fields 30 to 36 describe documents of foreign staff. The text ones here use sizes 15 or
        ' 7, and the dates use size 10.
        glbSQL = glbSQL + " values ('30','Número Identidade Estrangeiro','GP','Pessoa','Pessoa','NrIdentidadeEstrangeiro','A','15','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''31
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date field, 'D' with size 10.
        glbSQL = glbSQL + " values ('31','Data Validade Ident. Estrang','GP','Pessoa','Pessoa','DtValidadeIdentEstrang','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''32
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text, size 15.
        glbSQL = glbSQL + " values ('32','Tipo Visto Estrangeiro','GP','Pessoa','Pessoa','TpVistoEstrangeiro','A','15','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''33
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text, size 15, although the field is a card number.
        glbSQL = glbSQL + " values ('33','Nro. Cart. Prof. Estrangeiro','GP','Pessoa','Pessoa','NrCartProfEstrangeiro','A','15','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''34
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text, size 7, the only size-7 row in this method.
        glbSQL = glbSQL + " values ('34','Nro. Série Cart. Prof. Estrang','GP','Pessoa','Pessoa','NrSerieCartProfEstrang','A','7','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''35
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date field, 'D' with size 10.
        glbSQL = glbSQL + " values ('35','Data Exped. Cart.Prof.Estrang','GP','Pessoa','Pessoa','DtExpedCartProfEstrang','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''36
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date field, 'D' with size 10.
        glbSQL = glbSQL + " values ('36','Data Val. Cart Prof Estrang','GP','Pessoa','Pessoa','DtValidadeCartProfEstrang','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''37
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the last 'D' row in the method, size 10.
        glbSQL = glbSQL + " values ('37','Data Cadastro Pis Pasep','GP','Pessoa','Pessoa','DtCadastroPisPasep','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''38
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Only rows 38 to 40 have an nmTabela that differs from nmTabelaDB. Here nmTabela is
        ' 'BancoFgts' while nmTabelaDB is 'Banco', so both names must be kept when these rows are
        ' edited.
        glbSQL = glbSQL + " values ('38','Número Banco Fgts','GP','BancoFgts','Banco','nrBanco','N','4','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''39
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Same tables as row 38. The bank name is text with size 30, and nmCampo is written in
        ' lower-case style.
        glbSQL = glbSQL + " values ('39','Nome Banco Fgts','GP','BancoFgts','Banco','nmBanco','A','30','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''40
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela stays 'BancoFgts', but nmTabelaDB changes to 'Agencia'.
        glbSQL = glbSQL + " values ('40','Número Agencia Fgts','GP','BancoFgts','Agencia','nrAgencia','N','4','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    '''''41
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the last row, cdCampo 41: a phone number registered as 'A' with size 11. A new
        ' field added after it should use the next unused cdCampo and copy the full three-step
        ' block.
        glbSQL = glbSQL + " values ('41','Número Fone','GP','Pessoa','Pessoa','NrFone','A','11','0','0',' ',' ','N','0','0')"

        ' After this final check, the method reaches End Sub, and glbSQL still holds this last
        ' statement.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

#Else

#End If

    End Sub

End Module
