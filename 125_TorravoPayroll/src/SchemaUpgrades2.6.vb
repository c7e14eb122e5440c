' Creates the 'PADRÃO' layout in the ComprovanteLazer tables for the current company and writes a
' matching header file. The layout is one row in ComprovanteLazerFormato, 44 source-field rows in
' ComprovanteLazerCampos and 37 output-column rows in ComprovanteLazerCamposDestino, all keyed by
' cdFormatacao 1 and cdTabela 1. The routine then writes a semicolon-separated header line into
' comL1.txt inside the company folder. The file path is built at the start and stored in the
' format row, then rebuilt the same way before the file is written. So the stored name and the
' written file agree as long as glbPathDatabase and glbCdEmpresa keep their values. Every
' statement is assembled in the shared globals glbSql1 and glbSql2 and sent one INSERT per call
' through supCreateRecordset, in a fixed order.
Imports SULibrary
Imports VBLibrary

Partial Module SchemaUpgrades2

    ''' <summary>
    ''' Takes no parameters and returns nothing; its inputs are the globals glbPathDatabase,
    ''' glbCdEmpresa, glbDataBaseEmpresa, glbDatabaseEmpresaODBC and glbPlataforma, which must
    ''' already refer to the target company before the call. It only inserts, with the fixed keys
    ''' cdFormatacao 1 and cdTabela 1, and removes nothing from the three tables first, so a second
    ''' call sends the same keyed rows again and the outcome rests on the table constraints. It also
    ''' overwrites glbItemSelect, glbSQL, glbSql1 and glbSql2, so callers cannot rely on their
    ''' earlier contents.
    ''' </summary>
    Private Sub zzz_CarregaComprovanteLaserPadrao()

        ' Builds the company folder from glbPathDatabase, adds a backslash only when the path does
        ' not already end with one, then appends glbCdEmpresa passed through Format6 with the mask
        ' 0000. For example, D:\Base and D:\Base\ both become D:\Base\ followed by the formatted
        ' code, so no double separator appears between the base path and the code.
        glbItemSelect = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)
        ' The formatted company code is the last text appended, so this test is true only when
        ' that code text itself ends in a backslash; in every other case the Else branch supplies
        ' the separator before the file name.
        If Right(glbItemSelect, 1) = "\" Then
            glbSQL = glbItemSelect & "ComL1.txt"
        Else
            ' glbSQL holds a file path here, not a statement; the inserts below use only glbSql1
            ' and glbSql2, and the path is stored into the format row before being rebuilt for the
            ' file write.
            glbSQL = glbItemSelect & "\" & "comL1.txt"
        End If
        ' Format row: glbSql1 carries the column list and glbSql2 the VALUES part, and they are
        ' joined only inside the call, so each column named here must line up position by position
        ' with the eleven values in glbSql2.
        glbSql1 = "INSERT INTO ComprovanteLazerFormato(cdFormatacao,cdTabela,dsFormatacao, nmArquivo, nmArquivoDestino,tpFormatacao, "
        glbSql1 = glbSql1 & "dsSeparadorCampo,inConsideraCabecalho,dsFormatoData,inAnoQuatroDigitos, dsDelimitadorData) "

        ' Single quotes in the path are doubled so the path can sit inside a SQL string literal; a
        ' folder name containing ' becomes '' and the literal still closes where intended. The
        ' same escaped path goes into both nmArquivo and nmArquivoDestino. The separator ';' is
        ' the character that joins the header line written at the end, and inConsideraCabecalho is
        ' 1 while the file written below does begin with a header line. 'DMA', 1 and '/' fill the
        ' three date settings.
        glbSql2 = " VALUES(1,1,'PADRÃO','" & Replace(glbSQL, "'", "''") & "','" & Replace(glbSQL, "'", "''") & "',0,';',1,'DMA',1,'/')"

        ' The joined statement goes out with TipoRecordset.SQLPassThrough, the company database
        ' and ODBC handles and glbPlataforma. No result is kept and nothing is checked between
        ' this call and the next, so later inserts run in the shown code whatever happened here.
        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        ' Source fields follow, numbered 1 to 44 in cdCampo. In every one of them nrColuna is 0,
        ' sqClassificacao is 0 and nrCampoIntegracao repeats cdCampo, so a field's own number is
        ' also the number the destination rows use to point at it.
        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        ' This column list is repeated verbatim before every insert and only glbSql2 changes
        ' between rows, so a column added to or removed from this table has to be edited in each
        ' copy, or the value count stops matching.
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 1 has tpCampo 3, a value it shares only with field 43; fields 6 and 42 use 4, and
        ' every other source row uses 10. Unused text columns are filled with a single space
        ' rather than left out.
        glbSql2 = " values (1,1,1,'DtAnoBase','ANO_BASE',0,0,3,1,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Fields 2 to 5 have width 0 and no mask, as most text fields do; width 14 is reserved for
        ' the money fields, the description halves of topics 4.7 and 6.1 and the CPF fields of the
        ' PENSIONISTA groups.
        glbSql2 = " values (1,1,2,'nmEmpresa','NOME_EMPRESARIAL',0,0,10,2,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 3 feeds destination column 3 with the same number on both sides, as do fields 1 to
        ' 5; the first break in that pattern comes at column 6.
        glbSql2 = " values (1,1,3,'nrCGC','CNPJ',0,0,10,3,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 4 is the fourth name in the header line, which keeps the order of the destination
        ' columns, not the order of these source fields.
        glbSql2 = " values (1,1,4,'nrCPF','CPF',0,0,10,4,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 5 closes the run where source and destination numbers agree one to one; the next
        ' field has no destination row.
        glbSql2 = " values (1,1,5,'nmPessoa','NOME_PESSOA',0,0,10,5,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' No destination row carries nrCampoIntegracao 6; the row with nrColuna 6 carries 42, so
        ' column 6 of the file is linked to field 42, cdmatriculaDV, and this field stays outside
        ' the output mapping.
        glbSql2 = " values (1,1,6,'cdmatricula','CODIGO_MATRICULA',0,0,4,6,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 7 and field 25 are the only source rows with text in dsConteudoInformado;
        ' destination column 7 repeats this exact text, so changing the wording means editing both
        ' inserts.
        glbSql2 = " values (1,1,7,'dsNaturezaRendimento','DESCRICAO_NATUREZA_RENDIMENTO',0,0,10,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Money fields are 8 to 18, 20 to 22, 24, 28, 31 and 34: width 14 and mask ###,###,##0.00.
        ' Read as a .NET custom numeric format under invariant culture, 1234567.5 would show as
        ' 1,234,567.50 and 0 as 0.00, because the 0 places are always written.
        glbSql2 = " values (1,1,8,'cdsubtopico31','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',0,14,10,8,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Topic numbers map to field numbers in order: 3.1 is 8, 3.2 is 9, and so on up to 3.5 at
        ' 12; the 4.x topics then start at 13.
        glbSql2 = " values (1,1,9,'cdsubtopico32','TOPICO_3.2_=_PREVIDÊNCIA_OFICIAL',0,14,10,9,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 10 keeps the same money width and mask as the rest of the 3.x block; only its
        ' names and number change.
        glbSql2 = " values (1,1,10,'cdsubtopico33','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',0,14,10,10,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,11,'cdsubtopico34','TOPICO_3.4_=_PENSAO_ALIMENTICIA',0,14,10,11,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 12 closes the 3.x block; destination columns 8 to 12 point back to fields 8 to 12
        ' with the same numbers.
        glbSql2 = " values (1,1,12,'cdsubtopico35','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',0,14,10,12,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Topics 4.1 to 4.6 take fields 13 to 18, and topic 4.7 then takes two numbers, 19 and 20.
        glbSql2 = " values (1,1,13,'cdsubtopico41','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',0,14,10,13,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,14,'cdsubtopico42','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',0,14,10,14,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' The comma inside this name is part of a quoted SQL string, so it does not split the
        ' VALUES list; the header line also contains it, and it is not the ';' used as the file
        ' separator.
        glbSql2 = " values (1,1,15,'cdsubtopico43','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',0,14,10,15,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,16,'cdsubtopico44','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',0,14,10,16,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 17's dsCampo is the same text as dsCampo on destination row 17, while that row's
        ' nmCampo is spelled differently; the header line follows nmCampo.
        glbSql2 = " values (1,1,17,'cdsubtopico45','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',0,14,10,17,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,18,'cdsubtopico46','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',0,14,10,18,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 19 is the description half of topic 4.7: it has width 14 like its neighbours but
        ' dsMascara left as a space, and field 20 that follows is the value half with the money
        ' mask.
        glbSql2 = " values (1,1,19,'cdsubtopico47D','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',0,14,10,19,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 20's dsCampo has a space before (ESPECIFICAR), where the destination dsCampo has
        ' an underscore; the two rows still share the number 20.
        glbSql2 = " values (1,1,20,'cdsubtopico47','TOPICO_4.7_=_OUTROS (ESPECIFICAR)_VALOR',0,14,10,20,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Topics 5.1 and 5.2 take fields 21 and 22, both money fields.
        glbSql2 = " values (1,1,21,'cdsubtopico51','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',0,14,10,21,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,22,'cdsubtopico52','TOPICO_5.2_=_OUTROS',0,14,10,22,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Topic 6.1 is split the same way as 4.7: field 23 holds the description with no mask and
        ' field 24 the value with the money mask.
        glbSql2 = " values (1,1,23,'cdsubtopico61D','TOPICO_6.1_=_DESPESAS_DESCRICAO',0,14,10,23,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,24,'cdsubtopico61','TOPICO_6.1_=_DESPESAS_VALOR',0,14,10,24,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 25 carries the fixed text 'PENSIONISTA:' in dsConteudoInformado, and destination
        ' column 25 repeats it.
        glbSql2 = " values (1,1,25,'dsMensagemBeneficiario','MENSAGEM_INDICA_PENSIONISTA',0,0,10,25,' ','PENSIONISTA:',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Fields 26 to 34 form three groups of three, one per PENSIONISTA number: name with width
        ' 0, CPF with width 14 and no mask, and value with width 14 and the money mask.
        glbSql2 = " values (1,1,26,'nmBeneficiario1','NOME_PENSIONISTA_1',0,0,10,26,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 27 is a CPF with width 14 but no mask, unlike the value field that follows it;
        ' destination column 27 points here with the same number.
        glbSql2 = " values (1,1,27,'nrCPFBeneficiario1','CPF_PENSIONISTA_1',0,14,10,27,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 28 is the first of the three value fields, 28, 31 and 34, that no destination row
        ' refers to, so the column numbers after 27 fall behind the field numbers.
        glbSql2 = " values (1,1,28,'vlBeneficiario1','VALOR_PENSIONISTA_1',0,14,10,28,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 29 opens the second group; destination column 28 points here, one lower than the
        ' field number.
        glbSql2 = " values (1,1,29,'nmBeneficiario2','NOME_PENSIONISTA_2',0,0,10,29,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,30,'nrCPFBeneficiario2','CPF_PENSIONISTA_2',0,14,10,30,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 31 has no destination column, which is why destination column 30 refers to field
        ' 32.
        glbSql2 = " values (1,1,31,'vlBeneficiario2','VALOR_PENSIONISTA_2',0,14,10,31,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,32,'nmBeneficiario3','NOME_PENSIONISTA_3',0,0,10,32,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 33 is the last CPF slot; destination column 31 points here, two lower than the
        ' field number.
        glbSql2 = " values (1,1,33,'nrCPFBeneficiario3','CPF_PENSIONISTA_3',0,14,10,33,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 34 has no destination row, so the gap between column and field numbers grows to
        ' three from the next field onward.
        glbSql2 = " values (1,1,34,'vlBeneficiario3','VALOR_PENSIONISTA_3',0,14,10,34,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Fields 35 to 41 are plain text with tpCampo 10 and width 0; fields 35 to 40 feed
        ' destination columns 32 to 37.
        glbSql2 = " values (1,1,35,'nmResponsavel','NOME_RESPONSAVEL',0,0,10,35,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 36 feeds destination column 33; the header line places DATA_EMISSAO after
        ' NOME_RESPONSAVEL in that same order.
        glbSql2 = " values (1,1,36,'DtEmissao','DATA_EMISSAO',0,0,10,36,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,37,'cdLotacao','CODIGO_LOTACAO',0,0,10,37,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Fields 37 and 38 feed destination columns 34 and 35, keeping the offset of three.
        glbSql2 = " values (1,1,38,'dsLotacao','DESCRICAO_LOTACAO',0,0,10,38,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,39,'cdLocal','CODIGO_LOCAL_TRABALHO',0,0,10,39,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 40 feeds the last destination column, 37.
        glbSql2 = " values (1,1,40,'dsLocal','DESCRICAO_LOCAL_TRABALHO',0,0,10,40,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 41 is not referred to by any destination row, so no header column is written for
        ' it.
        glbSql2 = " values (1,1,41,'dsObservacao','OBSERVACAO',0,0,10,41,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Field 42 shares tpCampo 4 with field 6 and is the field that destination column 6 refers
        ' to.
        glbSql2 = " values (1,1,42,'cdmatriculaDV','CODIGO_MATRICULA_SEM_DV',0,0,4,42,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Fields 43 and 44 close the source list; neither appears as nrCampoIntegracao in the
        ' destination rows below.
        glbSql2 = " values (1,1,43,'sqContrato','SEQUENCIA_CONTRATO',0,0,3,43,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCampos(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,44,'dsConteudo','CONTEUDO_INFORMADO',0,0,10,44,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        ' Destination rows follow, one per output column, with nrColuna 1 to 37 in insert order,
        ' each with cdCampo 0, width 0 and tpCampo 0. nrCampoIntegracao names the source field
        ' that feeds the column.
        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 1 refers to field 1, DtAnoBase; the header line written at the end starts with
        ' the same name, ANO_BASE.
        glbSql2 = " values (1,1,0,'ANO_BASE','ANO_BASE',1,0,0,1,' ','',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' For most destination rows nmCampo and dsCampo are the same text, and that text is the
        ' column's name in the header line.
        glbSql2 = " values (1,1,0,'NOME_EMPRESARIAL','NOME_EMPRESARIAL',2,0,0,2,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'CNPJ','CNPJ',3,0,0,3,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Columns 1 to 5 use the same number as their source field, for example column 4 refers to
        ' field 4.
        glbSql2 = " values (1,1,0,'CPF','CPF',4,0,0,4,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'NOME_PESSOA','NOME_PESSOA',5,0,0,5,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' This row breaks the one-to-one numbering: nrColuna is 6 but nrCampoIntegracao is 42,
        ' tying column 6 to cdmatriculaDV. Columns 7 to 27 then return to matching numbers.
        glbSql2 = " values (1,1,0,'CODIGO_MATRICULA_SEM_DV','CODIGO_MATRICULA_SEM_DV',6,0,0,42,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' This fixed text must match the one on source field 7 if both are to show the same
        ' wording.
        glbSql2 = " values (1,1,0,'DESCRICAO_NATUREZA_RENDIMENTO','DESCRICAO_NATUREZA_RENDIMENTO',7,0,0,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Money columns 8 to 18, 20 to 22 and 24 repeat the source mask ###,###,##0.00;
        ' description columns 19 and 23 carry none.
        glbSql2 = " values (1,1,0,'TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',8,0,0,8,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'TOPICO_3.2_=_PREVIDENCIA_OFICIAL','TOPICO_3.2_=_PREVIDENCIA_OFICIAL',9,0,0,9,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'TOPICO_3.3_=_PREVIDENCIA_PRIVADA','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',10,0,0,10,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'TOPICO_3.4_=_PENSAO_ALIMENTICIA','TOPICO_3.4_=_PENSAO_ALIMENTICIA',11,0,0,11,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 12 refers to field 12, the last of the 3.x topics.
        glbSql2 = " values (1,1,0,'TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',12,0,0,12,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',13,0,0,13,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',14,0,0,14,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Same comma-inside-literal case as on the source row; the header line carries the same
        ' text at position 15.
        glbSql2 = " values (1,1,0,'TOPICO_4.3_=_PENSAO,_PROV._REFORMA','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',15,0,0,15,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'TOPICO_4.4_=_LUCRO_E_DIVIDENDO','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',16,0,0,16,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' nmCampo and dsCampo differ in spelling here. nmCampo is the text the header line uses at
        ' position 17, while dsCampo equals source field 17's dsCampo.
        glbSql2 = " values (1,1,0,'TOPICO_4.5_=_VALORES_PAGPOS_A_TITULAR','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',17,0,0,17,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',18,0,0,18,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 19's nmCampo uses '-_' before DESCRICAO and dsCampo does not; the header line
        ' again follows nmCampo.
        glbSql2 = " values (1,1,0,'TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_DESCRICAO','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',19,0,0,19,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 20 pairs with column 19 as the value half of topic 4.7 and keeps the money mask.
        glbSql2 = " values (1,1,0,'TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_VALOR','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_VALOR',20,0,0,20,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Columns 21 and 22 refer to fields 21 and 22 with the same numbers.
        glbSql2 = " values (1,1,0,'TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',21,0,0,21,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'TOPICO_5.2_=_OUTROS','TOPICO_5.2_=_OUTROS',22,0,0,22,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 23's nmCampo is the hyphenated form the header line uses at position 23, while
        ' dsCampo matches source field 23.
        glbSql2 = " values (1,1,0,'TOPICO_6.1_=_DESPESAS_-_DESCRICAO','TOPICO_6.1_=_DESPESAS_DESCRICAO',23,0,0,23,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 24 is the last money column in the destination list.
        glbSql2 = " values (1,1,0,'TOPICO_6.1_=_DESPESAS-_VALOR','TOPICO_6.1_=_DESPESAS_VALOR',24,0,0,24,' ',' ','###,###,##0.00',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 25 refers to field 25 although the names differ: MENSAGEM_INDICA_BENEFICIARIO
        ' here and MENSAGEM_INDICA_PENSIONISTA on the source row. In this data the shared number,
        ' not the text, is what the two rows have in common.
        glbSql2 = " values (1,1,0,'MENSAGEM_INDICA_BENEFICIARIO','MENSAGEM_INDICA_BENEFICIARIO',25,0,0,25,' ','PENSIONISTA:',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Columns 26 and 27 still equal their field numbers; the first PENSIONISTA group
        ' contributes name and CPF only.
        glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_1','NOME_PENSIONISTA_1',26,0,0,26,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_1','CPF_PENSIONISTA_1',27,0,0,27,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' From here column and field numbers diverge. Column 28 refers to field 29 because field
        ' 28, vlBeneficiario1, has no column.
        glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_2','NOME_PENSIONISTA_2',28,0,0,29,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 29 refers to field 30, keeping the offset of one set by the skipped value field.
        glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_2','CPF_PENSIONISTA_2',29,0,0,30,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 30 refers to field 32, past field 31, so the offset becomes two.
        glbSql2 = " values (1,1,0,'NOME_PENSIONISTA_3','NOME_PENSIONISTA_3',30,0,0,32,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'CPF_PENSIONISTA_3','CPF_PENSIONISTA_3',31,0,0,33,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 32 refers to field 35, past field 34, vlBeneficiario3. The offset of three then
        ' holds to the end: column 33 refers to 36 and column 37 refers to 40.
        glbSql2 = " values (1,1,0,'NOME_RESPONSAVEL','NOME_RESPONSAVEL',32,0,0,35,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'DATA_EMISSAO','DATA_EMISSAO',33,0,0,36,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 34 refers to field 37.
        glbSql2 = " values (1,1,0,'CODIGO_LOTACAO','CODIGO_LOTACAO',34,0,0,37,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'DESCRICAO_LOTACAO','DESCRICAO_LOTACAO',35,0,0,38,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        ' Column 36 refers to field 39, and the next row, column 37, refers to field 40.
        glbSql2 = " values (1,1,0,'CODIGO_LOCAL_TRABALHO','CODIGO_LOCAL_TRABALHO',36,0,0,39,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        glbSql1 = "INSERT INTO ComprovanteLazerCamposDestino(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, "
        glbSql1 = glbSql1 & " nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao)  "

        glbSql2 = " values (1,1,0,'DESCRICAO_LOCAL_TRABALHO ','DESCRICAO_LOCAL_TRABALHO ',37,0,0,40,' ',' ',' ',0) "

        supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.SQLPassThrough, glbPlataforma)

        ' Rebuilds the path exactly as at the top. The file written below is therefore the one
        ' named in nmArquivo and nmArquivoDestino, provided glbPathDatabase and glbCdEmpresa were
        ' not changed during the inserts.
        glbItemSelect = glbPathDatabase & If(Right(glbPathDatabase, 1) = "\", "", "\") & VB6Methods.Format6(glbCdEmpresa, "0000", 0, 0)
        If Right(glbItemSelect, 1) = "\" Then
            glbSQL = glbItemSelect & "ComL1.txt"
        Else
            glbSQL = glbItemSelect & "\" & "comL1.txt"
        End If

        ' Opens file number 1 for output at that path. The number is fixed, so no other file may
        ' hold number 1 when this runs, and it stays taken until FileClose6(1) after the header
        ' line.
        VB6FileMethods.FileOpen6(1, glbSQL, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        ' The loop runs as long as Err.Number is not 0. Each pass deletes the file at glbSQL with
        ' Kill and repeats the same open, and it exits only once Err.Number reads 0.
        While Err.Number <> 0
            Kill(glbSQL)
            ' Same arguments as the first open, so each retry targets the path whose file was just
            ' removed. The header line written next is 37 names from destination nrColuna 1 to 37,
            ' each followed by ';'.
            VB6FileMethods.FileOpen6(1, glbSQL, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)
        End While
        'Inicio - Cabeçalho com os codigos dos campos

        VB6FileMethods.FilePrintLine6(1, "ANO_BASE;NOME_EMPRESARIAL;CNPJ;CPF;NOME_PESSOA;CODIGO_MATRICULA_SEM_DV;DESCRICAO_NATUREZA_RENDIMENTO;TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS;TOPICO_3.2_=_PREVIDENCIA_OFICIAL;TOPICO_3.3_=_PREVIDENCIA_PRIVADA;TOPICO_3.4_=_PENSAO_ALIMENTICIA;TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO;TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS;TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO;TOPICO_4.3_=_PENSAO,_PROV._REFORMA;TOPICO_4.4_=_LUCRO_E_DIVIDENDO;TOPICO_4.5_=_VALORES_PAGPOS_A_TITULAR;TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO;TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_DESCRICAO;TOPICO_4.7_=_OUTROS_(ESPECIFICAR)-_VALOR;TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO;TOPICO_5.2_=_OUTROS;TOPICO_6.1_=_DESPESAS_-_DESCRICAO;TOPICO_6.1_=_DESPESAS-_VALOR;MENSAGEM_INDICA_BENEFICIARIO;NOME_PENSIONISTA_1;CPF_PENSIONISTA_1;NOME_PENSIONISTA_2;CPF_PENSIONISTA_2;NOME_PENSIONISTA_3;CPF_PENSIONISTA_3;NOME_RESPONSAVEL;DATA_EMISSAO;CODIGO_LOTACAO;DESCRICAO_LOTACAO;CODIGO_LOCAL_TRABALHO;DESCRICAO_LOCAL_TRABALHO;")

        'Fim - Cabeçalho com os nomes dos campos
        VB6FileMethods.FileClose6(1)
    End Sub

End Module
