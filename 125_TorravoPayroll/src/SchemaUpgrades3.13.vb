' Brings a company database up to the layout the laser-receipt tables need: an installation
' parameter table, three field-definition tables, a format table, and a set of 45 default field
' rows. One Sub drives all of it. It asks AuditaBaseDados_AuditaDB about one table name at a time
' and issues DDL or DML through supCreateRecordset only when that call returns False. Every
' statement passes through the shared globals glbSQL, glbSql1 and glbSql2 and runs against
' glbDataBaseEmpresa over glbDatabaseEmpresaODBC. Unless the first check sends control out early,
' the routine ends by calling AtualizaLaser.
Option Strict Off
Option Explicit On

Imports GP.Dominio
Imports GP.DAO
Imports SULibrary

Partial Module SchemaUpgrades3

    ''' <summary>
    ''' Steps run strictly top to bottom, and the value returned by supCreateRecordset is never
    ''' inspected, so statement order is the only sequencing. Each CREATE has its own check, so a
    ''' later pass skips tables the check already reports and only acts on the rest. The default
    ''' rows are written only in the pass that creates ComprovanteLazerOrigem, so this code does not
    ''' insert them twice.
    ''' </summary>
    Private Sub AtualizaTabelaPrametroCompLaser()

        ' This first check is the early-out. When it returns True, the routine drops
        ' ParametroComprovanteLazer and leaves at once, so no CREATE block, no default row and no
        ' AtualizaLaser call runs on that path. When it returns False, the Else branch handles the
        ' installation table, and control then falls through to the remaining table checks.
        If AuditaBaseDados_AuditaDB("GP", "ComprovanteLaserOrigem", " ", " ", 0) Then
            ' Any work added after this branch's Exit Sub is never reached by databases that take
            ' this branch.
            glbSQL = "DROP TABLE ParametroComprovanteLazer"
            ' The DROP and the null-filling UPDATEs pass 128 as the second argument, while every
            ' CREATE and INSERT passes 0. Keep the same value when adding a statement of either
            ' kind.
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            Exit Sub
        Else
            ' The installation table is created and seeded in one step, so its single row is
            ' written only when this branch creates the table. A table the check already reports
            ' is left exactly as found, including however many rows it holds.
            If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerInstalacao", " ", " ", 0) Then
                ' Six columns hold one installation record: two SMALLINT codes, a file name of up
                ' to 150 characters, two order numbers and one indicator. No key or constraint is
                ' declared, so the database itself does not stop a second row with the same codes.
                glbSQL = "CREATE TABLE ComprovanteLazerInstalacao ("
                glbSQL = glbSQL & "cdFormatacao SMALLINT,"
                glbSQL = glbSQL & "cdTabela SMALLINT,"
                glbSQL = glbSQL & "nmArquivo varchar (150), "
                glbSQL = glbSQL & "nrOrdem1 SMALLINT,"
                glbSQL = glbSQL & "nrOrdem2 SMALLINT,"
                glbSQL = glbSQL & "cdIndicador1 SMALLINT"
                glbSQL = glbSQL & ")"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

                ' The seeded row uses formatting code 1 and table code 1, the same pair that every
                ' ComprovanteLazerOrigem row below carries. It stores a single space as the file
                ' name and zeros in the order and indicator columns.
                glbSQL = "insert into ComprovanteLazerInstalacao (cdFormatacao, cdTabela, nmArquivo, nrOrdem1, nrOrdem2, cdIndicador1) "
                glbSQL = glbSQL & " values(1,1,' ',0,0,0)"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

                ' The six UPDATEs that follow fill nulls column by column with the same defaults
                ' the inserted row carries (1, 1, ' ', 0, 0, 0). Each one matches only rows where
                ' its own column is null, so it leaves set values alone. For example, the row
                ' inserted above already has cdFormatacao 1 and is not touched by this statement.
                glbSQL = "UPDATE ComprovanteLazerInstalacao set cdFormatacao = 1"
                glbSQL = glbSQL & " where cdFormatacao is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "UPDATE ComprovanteLazerInstalacao set cdTabela = 1"
                glbSQL = glbSQL & " where cdTabela is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

                ' The text default is a single space, like the inserted file name. The two order
                ' columns and the indicator below default to 0.
                glbSQL = "UPDATE ComprovanteLazerInstalacao set nmArquivo = ' ' "
                glbSQL = glbSQL & " where nmArquivo is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "UPDATE ComprovanteLazerInstalacao set nrOrdem1 = 0"
                glbSQL = glbSQL & " where nrOrdem1 is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "UPDATE ComprovanteLazerInstalacao set nrOrdem2 = 0"
                glbSQL = glbSQL & " where nrOrdem2 is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

                glbSQL = "UPDATE ComprovanteLazerInstalacao set cdIndicador1 = 0"
                glbSQL = glbSQL & " where cdIndicador1 is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
            End If
        End If

        ' The next three tables are only created here; no rows are written to them. Each has its
        ' own check, so one may already be present while another is created in the same pass.
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerCampos", " ", " ", 0) Then
            ' ComprovanteLazerCampos holds one field definition per row. Each row is identified by
            ' formatting code, table code and field code. It also stores a start column and width,
            ' a field type, an integration number, fixed and user-supplied content, a display mask
            ' and a sort sequence. Name and description are limited to 60 characters each.
            glbSQL = "CREATE TABLE ComprovanteLazerCampos ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "nmCampo VARCHAR (60),"
            glbSQL = glbSQL & "dsCampo VARCHAR (60),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If


        ' ComprovanteLazerCamposDestino repeats the ComprovanteLazerCampos column set in the same
        ' order. The only difference is that nmCampo and dsCampo allow 100 characters instead of
        ' 60. Values longer than 60 characters stored here may not fit if moved into the narrower
        ' table.
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerCamposDestino", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLazerCamposDestino ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "nmCampo VARCHAR (100),"
            glbSQL = glbSQL & "dsCampo VARCHAR (100),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If

        ' ComprovanteLazerFormato describes a layout as a whole rather than field by field, under
        ' the same formatting and table codes. It stores a description, source and destination
        ' file names of up to 150 characters, and a format type. It also stores a field separator
        ' of at most three characters, a header flag, a date format, a four-digit-year flag and a
        ' date delimiter.
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerFormato", " ", " ", 0) Then
            glbSQL = "CREATE TABLE ComprovanteLazerFormato ("
            glbSQL = glbSQL & "cdFormatacao smallint, "
            glbSQL = glbSQL & "cdTabela smallint, "
            glbSQL = glbSQL & "dsFormatacao varchar (60), "
            glbSQL = glbSQL & "nmArquivo varchar (150), "
            glbSQL = glbSQL & "nmArquivoDestino varchar (150), "
            glbSQL = glbSQL & "tpFormatacao smallint, "
            glbSQL = glbSQL & "dsSeparadorCampo varchar (3), "
            glbSQL = glbSQL & "inConsideraCabecalho smallint, "
            glbSQL = glbSQL & "dsFormatoData varchar (20), "
            glbSQL = glbSQL & "inAnoQuatroDigitos smallint, "
            glbSQL = glbSQL & "dsDelimitadorData varchar (20)"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)
        End If

        ' The origin field table is checked last. Only in the pass that creates it are the 45
        ' default rows written and CarregaComprovanteLaserPadrao called. A database whose check
        ' already reports this table keeps whatever rows it holds.
        If Not AuditaBaseDados_AuditaDB("GP", "ComprovanteLazerOrigem", " ", " ", 0) Then
            ' Same columns as ComprovanteLazerCampos, except that dsCampo is widened to 100
            ' characters while nmCampo stays at 60. The longest seeded nmCampo,
            ' 'dsMensagemBeneficiario', is 22 characters, well inside that limit.
            glbSQL = "CREATE TABLE ComprovanteLazerOrigem ("
            glbSQL = glbSQL & "cdFormatacao SMALLINT,"
            glbSQL = glbSQL & "cdTabela SMALLINT,"
            glbSQL = glbSQL & "cdCampo SMALLINT,"
            glbSQL = glbSQL & "nmCampo VARCHAR (60),"
            glbSQL = glbSQL & "dsCampo VARCHAR (100),"
            glbSQL = glbSQL & "nrColuna SMALLINT,"
            glbSQL = glbSQL & "nrLargura SMALLINT,"
            glbSQL = glbSQL & "TpCampo SMALLINT,"
            glbSQL = glbSQL & "nrCampoIntegracao SMALLINT,"
            glbSQL = glbSQL & "dsConteudo VARCHAR (100),"
            glbSQL = glbSQL & "dsConteudoInformado VARCHAR (100),"
            glbSQL = glbSQL & "dsMascara VARCHAR (60),"
            glbSQL = glbSQL & "sqClassificacao SMALLINT"
            glbSQL = glbSQL & ")"
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)


            'motando a TABELA COMPROVANTE LAZER
            '-------------instalação--------------------------
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "

            '1 TOPICO
            glbSql2 = " VALUES(1,1,1,'DtAnoBase','ANO_BASE',1,4,3,1,' ',' ',' ',0)"
            ' Each default row is sent as the 13-column INSERT header in glbSql1 followed by one
            ' VALUES tuple in glbSql2. glbSql1 is reassigned to the same header before every row,
            ' so a row can be moved or removed without breaking its neighbours. The values are SQL
            ' literals built by concatenation, so an apostrophe added to any text must be doubled.
            ' This first field starts at column 1 and is 4 wide, so it covers columns 1 to 4.
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSQL = glbSQL & "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"

            '2 TOPICO
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' nmEmpresa starts at 5, right after the 4-wide year field. Being 60 wide, it covers
            ' columns 5 to 64. The CNPJ field then begins at 66, which leaves column 65 empty.
            glbSql2 = " VALUES(1,1,2,'nmEmpresa','NOME_EMPRESARIAL',5,60,10,2,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            '3 TOPICO
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Positions chain as start plus width: the CNPJ field is 18 wide, and 66 + 18 = 84,
            ' where the CPF field begins.
            glbSql2 = " VALUES(1,1,3,'nrCGC','CNPJ',66,18,10,3,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            '4 TOPICO
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' The CPF field is 14 wide, so 84 + 14 = 98 is where the person name starts.
            glbSql2 = " VALUES(1,1,4,'nrCPF','CPF',84,14,10,4,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            '5 TOPICO
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' 98 + 60 = 158, the start of the 7-wide matricula field, and 158 + 7 = 165 starts the
            ' income description. The two matricula rows (fields 6 and 42) use tpCampo 4, the year
            ' and contract sequence use 3, and every other row uses 10.
            glbSql2 = " VALUES(1,1,5,'nmPessoa','NOME_PESSOA',98,60,10,5,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            '6 TOPICO
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' In every default row, nrCampoIntegracao equals cdCampo; this one is 6 for both.
            glbSql2 = " VALUES(1,1,6,'cdmatricula','CODIGO_MATRICULA',158,7,4,6,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            '7 TOPICO
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' This row presets dsConteudoInformado, so the income description has a default text
            ' while dsConteudo stays a single space. That text is 34 characters long and fits the
            ' 50-wide field that spans columns 165 to 214.
            glbSql2 = " VALUES(1,1,7,'dsNaturezaRendimento','DESCRICAO_NATUREZA_RENDIMENTO',165,50,10,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            '------------------------------------------------
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Monetary fields from here on are 14 wide and carry the mask '###,###,##0.00', which
            ' is itself 14 characters. Their starts step by 14: 215, 229, 243, 257, 271.
            glbSql2 = " VALUES(1,1,8,'cdsubtopico31','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',215,14,10,8,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,9,'cdsubtopico32','TOPICO_3.2_=_PREVIDENCIA_OFICIAL',229,14,10,9,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,10,'cdsubtopico33','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',243,14,10,10,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,11,'cdsubtopico34','TOPICO_3.4_=_PENSAO_ALIMENTICIA',257,14,10,11,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,12,'cdsubtopico35','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',271,14,10,12,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            '------------------------------------------------

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Block 4 continues the same 14-wide run straight after block 3: 271 + 14 = 285, then
            ' 299, 313, 327, 341 and 355.
            glbSql2 = " VALUES(1,1,13,'cdsubtopico41','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',285,14,10,13,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,14,'cdsubtopico42','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',299,14,10,14,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,15,'cdsubtopico43','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',313,14,10,15,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,16,'cdsubtopico44','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',327,14,10,16,' ',' ','###,###,##0.00 ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,17,'cdsubtopico45','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',341,14,10,17,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,18,'cdsubtopico46','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',355,14,10,18,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' The description part of item 4.7 has no mask and is 60 wide. It starts at 355 + 14 =
            ' 369, and its value companion follows at 369 + 60 = 429.
            glbSql2 = " VALUES(1,1,19,'cdsubtopico47D','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',369,60,10,19,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,20,'cdsubtopico47','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_VALOR',429,14,10,20,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Block 5 picks up at 429 + 14 = 443, and its second value follows at 457.
            glbSql2 = " VALUES(1,1,21,'cdsubtopico51','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',443,14,10,21,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)


            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,22,'cdsubtopico52','TOPICO_5.2_=_OUTROS',457,14,10,22,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' The 6.1 description pair follows the same pattern as 4.7: the text starts at 471 and
            ' is 60 wide, and the value starts at 531.
            glbSql2 = " VALUES(1,1,23,'cdsubtopico61D','TOPICO_6.1_=_DESPESAS_DESCRICAO',471,60,10,23,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,24,'cdsubtopico61','TOPICO_6.1_=_DESPESAS_VALOR',531,14,10,24,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            'BLOCO 7 IRRF PENSOES
            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' This label row presets dsConteudoInformado to 'PENSIONISTA:' and starts at 531 + 14
            ' = 545. Its 60-wide span ends at 604, so the first beneficiary name begins at 605.
            glbSql2 = " VALUES(1,1,25,'dsMensagemBeneficiario','MENSAGEM_INDICA_PENSIONISTA',545,60,10,25,' ','PENSIONISTA:',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Each beneficiary group is a 60-wide name, a 14-wide CPF and a 14-wide masked value.
            ' The first group runs 605, 665 (605 + 60) and 679 (665 + 14), ending at column 692.
            glbSql2 = " VALUES(1,1,26,'nmBeneficiario1','NOME_PENSIONISTA_1',605,60,10,26,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,27,'nrCPFBeneficiario1','CPF_PENSIONISTA_1',665,14,10,27,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,28,'vlBeneficiario1','VALOR_PENSIONISTA_1',679,14,10,28,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,29,'nmBeneficiario2','NOME_PENSIONISTA_2',693,60,10,29,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,30,'nrCPFBeneficiario2','CPF_PENSIONISTA_2',763,14,10,30,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,31,'vlBeneficiario2','VALOR_PENSIONISTA_2',767,14,10,31,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,32,'nmBeneficiario3','NOME_PENSIONISTA_3',693,60,10,32,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,33,'nrCPFBeneficiario3','CPF_PENSIONISTA_3',763,14,10,33,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,34,'vlBeneficiario3','VALOR_PENSIONISTA_3',767,14,10,34,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            '---------------------------------------------------------------------------------

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' The closing fields start at 781: name 60 wide, so the 10-wide emission date begins
            ' at 841, and 841 + 10 = 851.
            glbSql2 = " VALUES(1,1,35,'nmResponsavel','NOME_RESPONSAVEL',781,60,10,35,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,36,'DtEmissao','DATA_EMISSAO',841,10,10,36,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Lotação code and description are both 60 wide (851 and 911). The local-trabalho code
            ' then starts at 971 and is 10 wide, so its description begins at 981.
            glbSql2 = " VALUES(1,1,37,'cdLotacao','CODIGO_LOTACAO',851,60,10,37,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,38,'dsLotacao','DESCRICAO_LOTACAO',911,60,10,38,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,39,'cdLocal','CODIGO_LOCAL_TRABALHO',971,10,10,39,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,40,'dsLocal','DESCRICAO_LOCAL_TRABALHO',981,50,10,40,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' 981 + 50 = 1031 starts the observation field, and 1031 + 60 = 1091 starts the
            ' matricula without its check digit.
            glbSql2 = " VALUES(1,1,41,'dsObservacao','OBSERVACAO',1031,60,10,41,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,42,'cdmatriculaDV','CODIGO_MATRICULA_SEM_DV',1091,7,4,42,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' 1091 + 7 = 1098 starts the 2-wide contract sequence, so the content field begins at
            ' 1100.
            glbSql2 = " VALUES(1,1,43,'sqContrato','SEQUENCIA_CONTRATO',1098,2,3,43,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            glbSql2 = " VALUES(1,1,44,'dsConteudo','CONTEUDO_INFORMADO',1100,60,10,44,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)

            glbSql1 = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' The last default field starts at 1160 + 0 and is 60 wide, ending at column 1219,
            ' with cdCampo 45. A new row would follow with cdCampo 46, the matching
            ' nrCampoIntegracao, and a start column of 1220.
            glbSql2 = " VALUES(1,1,45,'Mensagem','MENSAGEM',1160,60,10,45,' ',' ',' ',0)"
            supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma)


            '------------------------------------------------


            CarregaComprovanteLaserPadrao()
        End If

        ' On the pass that created the origin table, CarregaComprovanteLaserPadrao has already run
        ' just above with all default rows in place. Every pass that did not take the early exit
        ' reaches this call, whether or not any table was created.
        AtualizaLaser()

    End Sub

End Module
