' Brings the company database's laser receipt tables up to date. The Instalacao, Campos,
' CamposDestino, Formato and Origem tables are each created behind their own
' modComum.AuditaBaseDados check, and only Instalacao and Origem get seed rows. Every statement is
' built as text and passed to supCreateRecordset against glbDataBaseEmpresa,
' glbDatabaseEmpresaODBC and glbPlataforma. The shared global glbSQL holds most statements, and a
' local buffer holds the Origem inserts. A nonzero audit result for ComprovanteLaserOrigem stops
' everything: ParametroComprovanteLazer is dropped and the routine returns. On every other path
' zzz_AtualizaLaser runs last, and zzz_CarregaComprovanteLaserPadrao runs only right after Origem
' has been created and filled.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports System.Windows.Forms
Imports VB = Microsoft.VisualBasic

Partial Module modDIRF


#Region "Atualizacao Tabelas"

    ''' <summary>
    ''' Each table check is independent, and within a check the CREATE always comes before the
    ''' INSERT or UPDATE statements aimed at that table. If the first audit returns zero and no
    ''' later check enters its CREATE branch, the only work done is the final zzz_AtualizaLaser
    ''' call. Because glbSQL is global, its text after this routine is whatever the last branch
    ''' built.
    ''' </summary>
    Private Sub zzz_AtualizaTabelaPrametroCompLaser()

        ' Local buffer for the Origem INSERT statements, so building them does not overwrite
        ' glbSQL.
        Dim SQ As String = ""
        Dim lintTamCmp As Short
        Dim lintResp As Short

        ' The name checked here is ComprovanteLaserOrigem, while the table created further down is
        ' ComprovanteLazerOrigem. Any nonzero result from this call takes the drop-and-exit path
        ' instead of the table checks.
        If modComum.AuditaBaseDados("GP", "ComprovanteLaserOrigem", " ", " ", 0) <> 0 Then
            ' ParametroComprovanteLazer is dropped here, but no later step in this routine creates
            ' or reads it.
            glbSQL = "DROP TABLE ParametroComprovanteLazer"
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)
            ' Returning here skips every table check below and the final zzz_AtualizaLaser call,
            ' so nothing is created on this path.
            Exit Sub
        Else
            ' Only reached when the first audit returns zero. The Instalacao table is created and
            ' seeded inside this Else, so the drop-and-exit path never touches it.
            If Not modComum.AuditaBaseDados("GP", "ComprovanteLazerInstalacao", " ", " ", 0) Then
                ' Six columns, all SMALLINT except nmArquivo, which allows 150 characters, the
                ' same length as the nmArquivo column in ComprovanteLazerFormato.
                glbSQL = "CREATE TABLE ComprovanteLazerInstalacao ("
                glbSQL = glbSQL & "cdFormatacao SMALLINT,"
                glbSQL = glbSQL & "cdTabela SMALLINT,"
                glbSQL = glbSQL & "nmArquivo varchar (150), "
                glbSQL = glbSQL & "nrOrdem1 SMALLINT,"
                glbSQL = glbSQL & "nrOrdem2 SMALLINT,"
                glbSQL = glbSQL & "cdIndicador1 SMALLINT"
                glbSQL = glbSQL & ")"
                ' The CREATE has to run before the seed INSERT below, or that INSERT would have no
                ' table to write to.
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

                ' Seeds one row with cdFormatacao 1 and cdTabela 1, the same pair every Origem
                ' default row uses. The row has a single space in nmArquivo and zeros in the three
                ' remaining SMALLINT columns.
                glbSQL = "insert into ComprovanteLazerInstalacao (cdFormatacao, cdTabela, nmArquivo, nrOrdem1, nrOrdem2, cdIndicador1) "
                glbSQL = glbSQL & " values(1,1,' ',0,0,0)"
                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

                ' Backfills nulls one column at a time, using the same defaults as the seed row.
                ' The row just inserted already fills every column, so these UPDATEs only change
                ' rows that still hold nulls.
                glbSQL = "UPDATE ComprovanteLazerInstalacao set cdFormatacao = 1"
                glbSQL = glbSQL & " where cdFormatacao is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

                glbSQL = "UPDATE ComprovanteLazerInstalacao set cdTabela = 1"
                glbSQL = glbSQL & " where cdTabela is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

                ' The default for the text column is a single space, the same filler the Origem
                ' rows use for their blank text columns.
                glbSQL = "UPDATE ComprovanteLazerInstalacao set nmArquivo = ' ' "
                glbSQL = glbSQL & " where nmArquivo is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

                glbSQL = "UPDATE ComprovanteLazerInstalacao set nrOrdem1 = 0"
                glbSQL = glbSQL & " where nrOrdem1 is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

                glbSQL = "UPDATE ComprovanteLazerInstalacao set nrOrdem2 = 0"
                glbSQL = glbSQL & " where nrOrdem2 is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

                ' Last of the six backfills. Together they cover every column named in the CREATE,
                ' so no column of this table is left without a default.
                glbSQL = "UPDATE ComprovanteLazerInstalacao set cdIndicador1 = 0"
                glbSQL = glbSQL & " where cdIndicador1 is null"
                supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)
            End If

        End If

        ' ComprovanteLazerCampos is checked after the Instalacao branch but independently of it.
        ' It is created with no rows.
        If Not modComum.AuditaBaseDados("GP", "ComprovanteLazerCampos", " ", " ", 0) Then
            ' Thirteen columns, in the same order and with the same names as
            ' ComprovanteLazerOrigem and ComprovanteLazerCamposDestino. Here nmCampo and dsCampo
            ' are both limited to 60 characters.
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
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

        End If

        ' CamposDestino is also created empty. Its only layout difference from Campos is that
        ' nmCampo and dsCampo allow 100 characters each.
        If Not modComum.AuditaBaseDados("GP", "ComprovanteLazerCamposDestino", " ", " ", 0) Then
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
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

        End If

        ' Formato is created without a seed row, so nothing here fills its tpFormatacao, separator
        ' or date settings.
        If Not modComum.AuditaBaseDados("GP", "ComprovanteLazerFormato", " ", " ", 0) Then

            ' dsSeparadorCampo allows at most 3 characters and each date text column 20. The
            ' in-prefixed columns and tpFormatacao are SMALLINT.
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
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

        End If

        ' Origem is the only table whose creation also inserts the default field list and calls
        ' zzz_CarregaComprovanteLaserPadrao. If the audit reports the table, neither of those
        ' runs.
        If Not modComum.AuditaBaseDados("GP", "ComprovanteLazerOrigem", " ", " ", 0) Then

            ' nmCampo is limited to 60 and dsCampo to 100 characters. The longest seeded dsCampo
            ' below is well under 100, and the longest nmCampo, dsMensagemBeneficiario, is 22.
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
            supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)


            ' The 45 default rows all use cdFormatacao 1 and cdTabela 1, number cdCampo from 1 to
            ' 45, and set nrCampoIntegracao equal to cdCampo. Each row is its own statement sent
            ' separately through supCreateRecordset.
            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura, tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' In most rows nrColuna equals the previous row's nrColuna plus its nrLargura: 1 plus
            ' 4 gives 5 for row 2. DtAnoBase is one of the two tpCampo 3 rows; the other is
            ' sqContrato in row 43.
            SQ = SQ & " VALUES(1,1,1,'DtAnoBase','ANO_BASE',1,4,3,1,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            glbSQL = glbSQL & "(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo,nrCampoIntegracao,dsConteudo)"

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Row 2 does not follow that sum: 5 plus 60 would give 65, but row 3 is set to 66.
            SQ = SQ & " VALUES(1,1,2,'nmEmpresa','NOME_EMPRESARIAL',5,60,10,2,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' From here the sum holds: row 3 at 66 with width 18 gives 84 for row 4, and 84 plus
            ' 14 gives 98 for row 5.
            SQ = SQ & " VALUES(1,1,3,'nrCGC','CNPJ',66,18,10,3,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,4,'nrCPF','CPF',84,14,10,4,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' 98 plus 60 gives 158 for row 6, the matricula row.
            SQ = SQ & " VALUES(1,1,5,'nmPessoa','NOME_PESSOA',98,60,10,5,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' cdmatricula is one of only two tpCampo 4 rows, both 7 wide; the other is
            ' cdmatriculaDV in row 42. Every row other than the tpCampo 3 and tpCampo 4 pairs uses
            ' tpCampo 10.
            SQ = SQ & " VALUES(1,1,6,'cdmatricula','CODIGO_MATRICULA',158,7,4,6,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' dsConteudoInformado is a single space in every row except this one and row 25. This
            ' row presets RENDIMENTO DO TRABALHO ASSALARIADO, and row 25 presets PENSIONISTA:.
            SQ = SQ & " VALUES(1,1,7,'dsNaturezaRendimento','DESCRICAO_NATUREZA_RENDIMENTO',165,50,10,7,' ','RENDIMENTO DO TRABALHO ASSALARIADO',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Rows 8 through 18 are each 14 wide and carry a ###,###,##0.00 mask. Their starts
            ' therefore step by 14: 215, 229, 243, 257 and so on up to 355 for row 18.
            SQ = SQ & " VALUES(1,1,8,'cdsubtopico31','TOPICO_3.1_=_TOTAL_DE_RENDIMENTOS',215,14,10,8,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,9,'cdsubtopico32','TOPICO_3.2_=_PREVIDENCIA_OFICIAL',229,14,10,9,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,10,'cdsubtopico33','TOPICO_3.3_=_PREVIDENCIA_PRIVADA',243,14,10,10,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,11,'cdsubtopico34','TOPICO_3.4_=_PENSAO_ALIMENTICIA',257,14,10,11,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,12,'cdsubtopico35','TOPICO_3.5_=_IMPOSTO_DE_RENDA_RETIDO',271,14,10,12,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' The topic 4 rows continue the same 14 step: 285 here, 299 for 4.2 and 313 for 4.3.
            SQ = SQ & " VALUES(1,1,13,'cdsubtopico41','TOPICO_4.1_=_PARCELA_ISENTA_APOSENTADOS',285,14,10,13,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,14,'cdsubtopico42','TOPICO_4.2_=_DIARIAS_E_AJUDA_DE_CUSTO',299,14,10,14,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,15,'cdsubtopico43','TOPICO_4.3_=_PENSAO,_PROV._REFORMA',313,14,10,15,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,16,'cdsubtopico44','TOPICO_4.4_=_LUCRO_E_DIVIDENDO',327,14,10,16,' ',' ','###,###,##0.00 ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,17,'cdsubtopico45','TOPICO_4.5_=_VALORES_PAGOS_A_TITULAR',341,14,10,17,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' 355 plus 14 gives 369, the start of the 4.7 description in the next row.
            SQ = SQ & " VALUES(1,1,18,'cdsubtopico46','TOPICO_4.6_=_INDENIZACOES_POR_RESCISAO',355,14,10,18,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' The 4.7 and 6.1 items each take two rows: a 60-wide description with a blank mask,
            ' then a 14-wide masked value. For 4.7, 369 plus 60 gives 429, and for 6.1, 471 plus
            ' 60 gives 531.
            SQ = SQ & " VALUES(1,1,19,'cdsubtopico47D','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_DESCRICAO',369,60,10,19,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,20,'cdsubtopico47','TOPICO_4.7_=_OUTROS_(ESPECIFICAR)_VALOR',429,14,10,20,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' 429 plus 14 gives 443 for 5.1, and the next 14 step gives 457 for 5.2.
            SQ = SQ & " VALUES(1,1,21,'cdsubtopico51','TOPICO_5.1_=_DECIMO_TERCEIRO_SALARIO',443,14,10,21,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,22,'cdsubtopico52','TOPICO_5.2_=_OUTROS',457,14,10,22,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,23,'cdsubtopico61D','TOPICO_6.1_=_DESPESAS_DESCRICAO',471,60,10,23,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,24,'cdsubtopico61','TOPICO_6.1_=_DESPESAS_VALOR',531,14,10,24,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Row 25 starts at 545 (531 plus 14). It carries the preset PENSIONISTA: text ahead of
            ' the name, CPF and value rows for each pensioner.
            SQ = SQ & " VALUES(1,1,25,'dsMensagemBeneficiario','MENSAGEM_INDICA_PENSIONISTA',545,60,10,25,' ','PENSIONISTA:',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Pensioner 1 follows the sum: 605 plus 60 gives 665, and 665 plus 14 gives 679.
            ' Pensioner 2 then starts at 693, but its CPF and value start at 763 and 767 rather
            ' than 753 and 777.
            SQ = SQ & " VALUES(1,1,26,'nmBeneficiario1','NOME_PENSIONISTA_1',605,60,10,26,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,27,'nrCPFBeneficiario1','CPF_PENSIONISTA_1',665,14,10,27,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,28,'vlBeneficiario1','VALOR_PENSIONISTA_1',679,14,10,28,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,29,'nmBeneficiario2','NOME_PENSIONISTA_2',693,60,10,29,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,30,'nrCPFBeneficiario2','CPF_PENSIONISTA_2',763,14,10,30,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,31,'vlBeneficiario2','VALOR_PENSIONISTA_2',767,14,10,31,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Pensioner 3 uses the same 693, 763 and 767 starts as pensioner 2, so rows 29 to 31
            ' and rows 32 to 34 share positions.
            SQ = SQ & " VALUES(1,1,32,'nmBeneficiario3','NOME_PENSIONISTA_3',693,60,10,32,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,33,'nrCPFBeneficiario3','CPF_PENSIONISTA_3',763,14,10,33,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,34,'vlBeneficiario3','VALOR_PENSIONISTA_3',767,14,10,34,' ',' ','###,###,##0.00',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' From row 35 the sum holds to the end: 781, 841, 851, 911, 971, 981, 1031, 1091,
            ' 1098, 1100 and 1160. The largest start, 1160, is well within the SMALLINT range of
            ' nrColuna.
            SQ = SQ & " VALUES(1,1,35,'nmResponsavel','NOME_RESPONSAVEL',781,60,10,35,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' DtEmissao uses tpCampo 10 with width 10, unlike DtAnoBase in row 1, which uses
            ' tpCampo 3 with width 4.
            SQ = SQ & " VALUES(1,1,36,'DtEmissao','DATA_EMISSAO',841,10,10,36,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,37,'cdLotacao','CODIGO_LOTACAO',851,60,10,37,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,38,'dsLotacao','DESCRICAO_LOTACAO',911,60,10,38,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,39,'cdLocal','CODIGO_LOCAL_TRABALHO',971,10,10,39,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,40,'dsLocal','DESCRICAO_LOCAL_TRABALHO',981,50,10,40,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            SQ = SQ & " VALUES(1,1,41,'dsObservacao','OBSERVACAO',1031,60,10,41,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' cdmatriculaDV repeats the 7 width and tpCampo 4 of cdmatricula in row 6, placed at
            ' 1091 after the 60-wide observation row at 1031.
            SQ = SQ & " VALUES(1,1,42,'cdmatriculaDV','CODIGO_MATRICULA_SEM_DV',1091,7,4,42,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' sqContrato is the other tpCampo 3 row, 2 wide at 1098, so it ends right where row 44
            ' starts at 1100.
            SQ = SQ & " VALUES(1,1,43,'sqContrato','SEQUENCIA_CONTRATO',1098,2,3,43,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Here dsConteudo is a quoted value in nmCampo, so it is stored as text and does not
            ' refer to the table column of the same name.
            SQ = SQ & " VALUES(1,1,44,'dsConteudo','CONTEUDO_INFORMADO',1100,60,10,44,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)

            SQ = "INSERT INTO ComprovanteLazerOrigem(cdFormatacao,cdTabela,cdCampo,nmCampo,dsCampo,nrColuna,nrLargura,tpCampo, nrCampoIntegracao,dsConteudo, dsConteudoInformado, dsMascara, sqClassificacao) "
            ' Last default row. sqClassificacao is 0 and dsConteudo is a single space in all 45
            ' seeded rows.
            SQ = SQ & " VALUES(1,1,45,'Mensagem','MENSAGEM',1160,60,10,45,' ',' ',' ',0)"
            supCreateRecordset(SQ, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma)


            ' Called only on the branch that has just created and filled Origem, after all 45
            ' inserts. It never runs when the audit already reports that table.
            Call zzz_CarregaComprovanteLaserPadrao()

        End If

        ' Runs on every path except the early exit. It comes after all table checks, whether or
        ' not any table was created.
        Call zzz_AtualizaLaser()

    End Sub

#End Region

End Module
