' Seeds the catalogue table CampoBaseDadosDirf with a fixed set of field definitions. Each row
' links a numeric field code to a table and column of the GP database, along with its data type,
' size, decimals and optional linking data. Codes 49 through 93 describe columns of Pessoa and
' Funcionario, and codes 156 through 160 describe columns of Logradouro and PosicaoLogradouro.
' Every row is written the same way: the module-wide globals glbSql1 and glbSql2 are overwritten
' with the column list and the VALUES clause, and their concatenation is passed to
' supCreateRecordset with the company database globals. Nothing here opens a transaction, so if
' execution stops partway, the rows already inserted stay in the table.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Performs one INSERT per catalogue row, in the order written, and returns nothing. The
    ''' cdCampo values are literals, so running the routine a second time sends the same keys again.
    ''' What happens then depends on the table's constraints, because the result of each call is not
    ''' acted on. When the routine ends, glbSql1 and glbSql2 hold the last statement, the row for
    ''' code 160, rather than any value a caller set before.
    ''' </summary>
    Public Sub subInsertCampoBaseDadosD3()

        ' The column list is identical for every row and is reassigned before each insert. The
        ' fourteen names here fix the order that each VALUES clause must follow. Adding, removing
        ' or reordering a column here means editing every VALUES string below the same way, or
        ' values will land in the wrong columns.
        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Values by position are cdCampo 49, dsCampo, nmBanco 'GP', nmTabela, nmCampo, tpCampo
        ' ('A', 'N' or 'D' across the rows), nrTamanho, nrDecimais, cdChaveEstrangeira,
        ' dsArgumento, dsCamposSql, idRepeticao, cdVariavelTipo and nrVariavelCampo. Unused text
        ' columns get a single space, and every row has idRepeticao 'N' and zero in both variable
        ' columns.
        glbSql2 = " VALUES(49,'EMail','GP','Pessoa','EMail','A',50,0,0,' ',' ','N',0,0)"

        ' The statement is the plain concatenation glbSql1 & glbSql2, and the leading space in
        ' glbSql2 keeps VALUES apart from the closing parenthesis. The If block is empty, so a
        ' False return is ignored and the next insert still runs. The same pattern repeats after
        ' every row below.
        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Numeric columns store the column width in nrTamanho and the decimal count in nrDecimais.
        ' Here CdMatricula is 6 wide with 0 decimals.
        glbSql2 = " VALUES(50,'Código Matricula','GP','Funcionario','CdMatricula','N',6,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(51,'Seq. Contrato','GP','Funcionario','SqContrato','N',4,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' This row differs from its neighbours in two ways. First, nmCampo carries a table prefix,
        ' Pessoa, that is not the row's nmTabela, Funcionario. Second, it sets both
        ' cdChaveEstrangeira (2) and dsArgumento 'Funcionario.cdPessoa@', which lists one column
        ' followed by '@'. Keep the prefix and the trailing '@' exactly as written when editing.
        glbSql2 = " VALUES(52,'Código Pessoa','GP','Funcionario','Pessoa.CdPessoa','N',6,0,2,'Funcionario.cdPessoa@',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Every date row ('D') in this routine uses width 10 and 0 decimals. The rows are codes
        ' 53, 59, 81, 89 and 92.
        glbSql2 = " VALUES(53,'Data Admissao','GP','Funcionario','DtAdmissao','D',10,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' cdChaveEstrangeira is non-zero here (97), while dsArgumento stays a single space. The
        ' same pairing, 97 with no argument, appears again on the FGTS bank row, code 60.
        glbSql2 = " VALUES(54,'Número BancoContaCorrente','GP','Funcionario','NrBancoContaCorrente','N',4,0,97,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' The argument names two columns, each closed by '@':
        ' 'NrBancoContaCorrente@NrAgenciaContaCorrente@'. So a parser that splits on '@' gets the
        ' bank column and then the agency column. The account-current and FGTS agency rows both
        ' use cdChaveEstrangeira 136 with a two-column argument in this same bank-then-agency
        ' order.
        glbSql2 = " VALUES(55,'Número AgenciaContaCorrente','GP','Funcionario','NrAgenciaContaCorrente','N',4,0,136,'NrBancoContaCorrente@NrAgenciaContaCorrente@',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' The type code is 'N' with width 1, so the column is stored as a one-digit number.
        ' Flag-like columns such as InOpcaoFgts at code 58 are instead typed 'A' with width 1.
        glbSql2 = " VALUES(56,'Tipo ContaCorrente','GP','Funcionario','CdTipoContaCorrente','N',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' The account number is alphanumeric ('A') with width 12. The FGTS account number at code
        ' 62 is instead numeric with width 15 and 2 decimals.
        glbSql2 = " VALUES(57,'Número ContaCorrente','GP','Funcionario','NrContaCorrente','A',12,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(58,'Indicador OpcaoFgts','GP','Funcionario','InOpcaoFgts','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(59,'Data OpcaoFgts','GP','Funcionario','DtOpcaoFgts','D',10,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(60,'Número BancoContaFgts','GP','Funcionario','NrBancoContaFgts','N',4,0,97,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Same two-column '@' argument layout as code 55, but here the column names start with
        ' lowercase 'nr'. The nmCampo value keeps the uppercase form.
        glbSql2 = " VALUES(61,'Número AgenciaContaFgts','GP','Funcionario','NrAgenciaContaFgts','N',4,0,136,'nrBancoContaFgts@nrAgenciaContaFgts@',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' The only row with a width above 11 paired with non-zero decimals: width 15 and 2
        ' decimals, for NrContaFgts.
        glbSql2 = " VALUES(62,'Número ContaFgts','GP','Funcionario','NrContaFgts','N',15,2,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' cdChaveEstrangeira 129 is set with no dsArgumento. Codes 65, 66, 67, 68, 69, 70, 77 and
        ' 78 follow the same pattern with their own non-zero values.
        glbSql2 = " VALUES(63,'Código Sindicato','GP','Funcionario','CdSindicato','N',4,0,129,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(64,'Tipo VinculoEmpregaticio','GP','Funcionario','TpVinculoEmpregaticio','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(65,'Código Filial','GP','Funcionario','CdFilial','N',4,0,132,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' nmCampo is table-qualified as 'Funcionario.CdLocal' even though nmTabela is already
        ' Funcionario. Text built from nmCampo will therefore carry the prefix, unlike the
        ' unprefixed columns around it.
        glbSql2 = " VALUES(66,'Código Local','GP','Funcionario','Funcionario.CdLocal','N',4,0,172,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(67,'Código Cargo','GP','Funcionario','CdCargo','N',4,0,99,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(68,'Código PlanoSal','GP','Funcionario','CdPlanoSal','N',4,0,174,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(69,'Código PadraoSal','GP','Funcionario','CdPadraoSal','N',4,0,177,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(70,'Código FaixaSal','GP','Funcionario','CdFaixaSal','N',4,0,179,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Percentages use width 3 and 2 decimals. The same pair is used for PcInsalubridade (87)
        ' and PcPericulosidade (88).
        glbSql2 = " VALUES(71,'Percentual AdiantSalario','GP','Funcionario','PcAdiantSalario','N',3,2,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(72,'Código VinculoRais','GP','Funcionario','CdVinculoRais','N',4,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(73,'Indicador CartaoPonto','GP','Funcionario','InCartaoPonto','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(74,'Seq. CartaoPonto','GP','Funcionario','SqCartaoPonto','N',4,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(75,'Tipo Folha','GP','Funcionario','TpFolha','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(76,'Indicador Concurso','GP','Funcionario','InConcurso','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Codes 77 and 78 point at different columns, CdEscalaTrabalho and CdEscalaRepouso, but
        ' share cdChaveEstrangeira 182. The same value can therefore be reused by more than one
        ' catalogue row.
        glbSql2 = " VALUES(77,'Código EscalaTrabalho','GP','Funcionario','CdEscalaTrabalho','N',4,0,182,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(78,'Código EscalaRepouso','GP','Funcionario','CdEscalaRepouso','N',4,0,182,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(79,'Tipo Pagamento','GP','Funcionario','TpPagamento','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(80,'Indicador ContribuicaoSindical','GP','Funcionario','InContribuicaoSindical','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' nmCampo is written 'dtRescisao' with a lowercase prefix, while the other date columns
        ' start with 'Dt'. It is stored as written.
        glbSql2 = " VALUES(81,'Data Rescisao','GP','Funcionario','dtRescisao','D',10,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(82,'Descrição DescansoRemunerado','GP','Funcionario','DsDescansoRemunerado','A',20,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(83,'Código Admissao','GP','Funcionario','CdAdmissao','N',4,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(84,'Indicador FormaPagamento','GP','Funcionario','InFormaPagamento','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(85,'Indicador ParticipaCipa','GP','Funcionario','InParticipaCipa','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(86,'Descrição CargoCipa','GP','Funcionario','DsCargoCipa','A',20,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(87,'Percentual Insalubridade','GP','Funcionario','PcInsalubridade','N',3,2,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(88,'Percentual Periculosidade','GP','Funcionario','PcPericulosidade','N',3,2,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(89,'Data Concurso','GP','Funcionario','DtConcurso','D',10,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(90,'Código Desligamento','GP','Funcionario','CdDesligamento','N',4,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(91,'Número FichaRegistro','GP','Funcionario','NrFichaRegistro','N',11,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Codes 93 and 92 are inserted in that order, so insert order does not follow cdCampo
        ' order. Anything reading the table in code order must sort on cdCampo itself.
        glbSql2 = " VALUES(93,'Indicador Aposentado','GP','Funcionario','InAposentado','A',1,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(92,'Data Aposentadoria','GP','Funcionario','DtAposentadoria','D',10,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        '(156,157,158,159,160)
        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Same column list and call pattern as above, but for Logradouro. The code jumps from 93
        ' to 156, so codes in between are not touched by this routine.
        glbSql2 = " VALUES(156,'Código Logradouro','GP','Logradouro','CdLogradouro','N',11,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' This is the only row that fills dsCamposSql, with 'cdLogradouro@' using the same
        ' one-name-then-'@' format as dsArgumento. dsArgumento stays a single space here.
        glbSql2 = " VALUES(157,'Nome Logradouro','GP','Logradouro','NmLogradouro','A',50,0,0,' ','cdLogradouro@','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(158,'Descrição Logradouro','GP','Logradouro','NaLogradouro','A',30,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' CdLogradouro now appears under two tables, unprefixed on code 156 (Logradouro) and as
        ' 'PosicaoLogradouro.CdLogradouro' here. The table prefix is what tells the two nmCampo
        ' values apart. cdChaveEstrangeira 157 matches the cdCampo of the 'Nome Logradouro' row
        ' inserted just above.
        glbSql2 = " VALUES(159,'Código Logradouro','GP','PosicaoLogradouro','PosicaoLogradouro.CdLogradouro','N',11,0,157,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

        glbSql1 = "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Last row written. After this call glbSql1 and glbSql2 still hold this statement, and as
        ' with every other row, a failed insert is not reported to the caller.
        glbSql2 = " VALUES(160,'Número Segmento','GP','PosicaoLogradouro','NrSegmento','N',4,0,0,' ',' ','N',0,0)"

        If Not supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tprsDefault, glbPlataforma) Then
        End If

    End Sub

End Module
