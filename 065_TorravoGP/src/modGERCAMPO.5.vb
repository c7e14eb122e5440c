' Inserts 41 rows into CampoBaseDadosGerador, each describing one column of the PeriodoConcessao
' table in database 'GP' by code, caption, column name, type letter, size and decimals. Control
' runs straight down one block at a time. Each block overwrites the shared glbSQL, passes it with
' glbDataBaseODBC to supExecutaSQL, and calls VB6Methods.ApplicationExit6 when that call returns
' False. A failed insert therefore stops the program partway, and rows inserted by earlier blocks
' stay as they are. Every value is a literal, and nothing is read or computed.
Imports SULibrary
Imports VBLibrary

Partial Module modGERCAMPO
    ''' <summary>
    ''' Takes no input and returns nothing. Its only effects are the rows it writes and the final
    ''' text left in glbSQL. Codes run from 496 to 536 in ascending order, one per block, with no
    ''' gaps or repeats. A new field should take the next free code and repeat the same build,
    ''' execute and check pattern. Nothing here looks for codes already in the table, so a second
    ''' call sends every INSERT again and the result depends on the table's own constraints.
    ''' </summary>
    Private Sub AtualizaTabelaCampo13()

        ' The first assignment replaces whatever glbSQL held before, whether from the previous
        ' block or from a caller. The second assignment appends the values. The column list has
        ' fifteen names and each values list has fifteen literals, matched by position, so adding
        ' a column means adding a value at the same place in every block.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The leading space in " values" keeps the keyword apart from the closing parenthesis of
        ' the column list, giving "...nrVariavelCampo) values ('496',...)". Every value, numbers
        ' included, is single-quoted, so converting '496' or '10' to the column's type is left to
        ' the database. Because captions are concatenated as raw text, a single quote inside a new
        ' caption must be doubled to keep the literal intact.
        glbSQL = glbSQL & " values ('496','Data Início Concessão','GP','PeriodoConcessao','PeriodoConcessao','DtInicioConcessao','D','10','0','0',' ',' ','S','0','0')"

        ' Passes the SQL text, the number 0 and the ODBC handle glbDataBaseODBC, and uses only the
        ' Boolean result. On False the application exits here, so field 497 and every later one
        ' are never written, and this routine does not remove field 496.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' In every block, nmTabela and nmTabelaDB both hold 'PeriodoConcessao' and nmBanco holds
        ' 'GP'. cdChaveEstrangeira, cdVariavelTipo and nrVariavelCampo are '0', and idRepeticao is
        ' 'S'.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 497 has the same shape as 496: type letter 'D', nrTamanho '10', nrDecimais '0'. Only
        ' the code, caption and nmCampo differ.
        glbSQL = glbSQL & " values ('497','Data Término Concessão','GP','PeriodoConcessao','PeriodoConcessao','DtFimConcessao','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The first numeric row: tpCampo 'N' with nrTamanho '15'. Rows 498, 499 and 500 share this
        ' shape, and so do 509 to 514 and 522 to 536.
        glbSQL = glbSQL & " values ('498','Qtde. dias concedidos férias','GP','PeriodoConcessao','PeriodoConcessao','NrDiasFeriasConcedidas','N','15','0','0',' ',' ','S','0','0')"

        ' Same check as every block: a False result ends the application before code 499 is sent,
        ' with 496 to 498 already written.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('499','Qtde. dias concedidos de Abono','GP','PeriodoConcessao','PeriodoConcessao','NrDiasAbonoConcedidas','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('500','Dias Concedidos Férias Até Prg','GP','PeriodoConcessao','PeriodoConcessao','NrDiasConcedidasPeriodo','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The first row with type letter 'A' and nrTamanho '1'. Rows 501, 502, 504 to 508, 517 and
        ' 519 use this same pair. Row 521 is the only 'A' row with a different size.
        glbSQL = glbSQL & " values ('501','Tipo de concessão','GP','PeriodoConcessao','PeriodoConcessao','InTipoConcessao','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 502 differs from 501 only in code, caption and nmCampo. Both columns are one
        ' character wide in the catalog.
        glbSQL = glbSQL & " values ('502','Situação da Concessão','GP','PeriodoConcessao','PeriodoConcessao','InSituacaoConcessao','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 503 is the third of the four date rows (496, 497, 503 and 518), each with tpCampo
        ' 'D' and nrTamanho '10'.
        glbSQL = glbSQL & " values ('503','Data Pagamento Férias','GP','PeriodoConcessao','PeriodoConcessao','DtPagamento','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 504 to 508 form a run of five consecutive 'A', size '1' rows. Changing one caption
        ' or column name affects only that block.
        glbSQL = glbSQL & " values ('504','Paga 13º Salário','GP','PeriodoConcessao','PeriodoConcessao','inPgto13Salario','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('505','Paga Férias','GP','PeriodoConcessao','PeriodoConcessao','inPgtoFerias','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('506','Paga Abono','GP','PeriodoConcessao','PeriodoConcessao','inPgtoAbono','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('507','Paga Média','GP','PeriodoConcessao','PeriodoConcessao','inPgtoMediaFerias','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('508','Paga Salário nas Férias','GP','PeriodoConcessao','PeriodoConcessao','inPgtoSalarioMesFerias','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 509 to 512 are numeric with size 15. In all 41 rows nrDecimais is '0', including
        ' these and the value fields from 513 to 536.
        glbSQL = glbSQL & " values ('509','Perc. 1/3 de Férias','GP','PeriodoConcessao','PeriodoConcessao','vlPercTercoFerias','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('510','Perc. 1/3 do Abono','GP','PeriodoConcessao','PeriodoConcessao','vlPercTercoAbono','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('511','Perc. 1/3 da Média','GP','PeriodoConcessao','PeriodoConcessao','vlPercTercoMedia','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('512','Perc. 1/3 do 13º Salário','GP','PeriodoConcessao','PeriodoConcessao','vlPerc13Salario','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 513 and 514 are numeric, size 15. Their nmCampo values are vlBaseFerias and
        ' vlBaseMedia; later rows 522 to 527 use longer names that start with the same text.
        glbSQL = glbSQL & " values ('513','Valor Base de Férias','GP','PeriodoConcessao','PeriodoConcessao','vlBaseFerias','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('514','Valor Base da Média','GP','PeriodoConcessao','PeriodoConcessao','vlBaseMedia','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 515 is numeric with nrTamanho '4' instead of '15'. Rows 516 and 520 are the only
        ' other rows with this smaller size.
        glbSQL = glbSQL & " values ('515','Seq. Habilitação Ficha Férias','GP','PeriodoConcessao','PeriodoConcessao','SqHabilitacaoFicha','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 516 repeats the 'N', '4' shape of 515. Its nmCampo is CdTipoMedia, the one column
        ' name in this routine that starts with Cd.
        glbSQL = glbSQL & " values ('516','Tipo de Média','GP','PeriodoConcessao','PeriodoConcessao','CdTipoMedia','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 517 returns to the 'A', size '1' shape used from 504 to 508.
        glbSQL = glbSQL & " values ('517','Paga com a Folha Mensal','GP','PeriodoConcessao','PeriodoConcessao','InPagtoFolha','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 518 is the last date row, again 'D' with nrTamanho '10'. No date fields appear after
        ' it.
        glbSQL = glbSQL & " values ('518','Data Folha de Pagamento','GP','PeriodoConcessao','PeriodoConcessao','DtPgtoFolha','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 519 is the last 'A', size '1' row. After this, only row 521 carries type letter 'A'.
        glbSQL = glbSQL & " values ('519','Indicador de Transição Verbas','GP','PeriodoConcessao','PeriodoConcessao','InTransicaoVerbas','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 520 is numeric with nrTamanho '4', the same as 515 and 516, even though its caption
        ' starts like the 'A' rows.
        glbSQL = glbSQL & " values ('520','Indicador de Férias Coletivas','GP','PeriodoConcessao','PeriodoConcessao','InColetivo','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 521 is the one 'A' row with nrTamanho '10' rather than '1'. Changing its size here
        ' affects this row alone.
        glbSQL = glbSQL & " values ('521','Indica Recibo Férias Emitido','GP','PeriodoConcessao','PeriodoConcessao','inReciboFeriasEmitido','A','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From 522 through 536, all fifteen rows use tpCampo 'N' with nrTamanho '15'. They differ
        ' only in code, caption and nmCampo, so adding a similar amount field means copying one of
        ' these blocks and changing those three values.
        glbSQL = glbSQL & " values ('522','Valor Base Férias do Recibo','GP','PeriodoConcessao','PeriodoConcessao','vlBaseFeriasRecibo','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 522, 523 and 524 use the suffixes Recibo, 1Mes and Periodo on vlBaseFerias. Rows
        ' 525 to 527 use the same three suffixes on vlBaseMedia.
        glbSQL = glbSQL & " values ('523','Valor Base Férias 1º Mês','GP','PeriodoConcessao','PeriodoConcessao','vlBaseFerias1Mes','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('524','Valor Base Férias do Período','GP','PeriodoConcessao','PeriodoConcessao','vlBaseFeriasPeriodo','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('525','Valor Base da Média do Recibo','GP','PeriodoConcessao','PeriodoConcessao','vlBaseMediaRecibo','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('526','Valor Base Média 1º Mês','GP','PeriodoConcessao','PeriodoConcessao','vlBaseMedia1Mes','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('527','Valor Base Média do Período','GP','PeriodoConcessao','PeriodoConcessao','vlBaseMediaPeriodo','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 528 to 533 come in pairs: each column name is followed by a Terco counterpart, as
        ' in vlFerias and vlFeriasTerco (528 and 529), vlAbono and vlAbonoTerco (530 and 531), and
        ' vlMedia and vlMediaTerco (532 and 533).
        glbSQL = glbSQL & " values ('528','Valor das Férias','GP','PeriodoConcessao','PeriodoConcessao','vlFerias','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('529','Valor 1/3 das Férias','GP','PeriodoConcessao','PeriodoConcessao','vlFeriasTerco','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('530','Valor do Abono','GP','PeriodoConcessao','PeriodoConcessao','vlAbono','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('531','Valor 1/3 do Abono','GP','PeriodoConcessao','PeriodoConcessao','vlAbonoTerco','N','15','0','0',' ',' ','S','0','0')"

        ' A failure at code 531 ends the program with rows 496 to 530 already in the table.
        ' Running the routine again starts over at 496.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('532','Valor da Média','GP','PeriodoConcessao','PeriodoConcessao','vlMedia','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('533','Valor 1/3 da Média','GP','PeriodoConcessao','PeriodoConcessao','vlMediaTerco','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 534, 535 and 536 repeat the Recibo, 1Mes and Periodo suffixes on vlTotalFer.
        glbSQL = glbSQL & " values ('534','Valor Total Férias Recibo','GP','PeriodoConcessao','PeriodoConcessao','vlTotalFerRecibo','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('535','Valor Total Férias 1º Mês','GP','PeriodoConcessao','PeriodoConcessao','vlTotalFer1Mes','N','15','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('536','Valor Total Férias Período','GP','PeriodoConcessao','PeriodoConcessao','vlTotalFerPeriodo','N','15','0','0',' ',' ','S','0','0')"

        ' The final check. When it passes, the routine returns with glbSQL still holding the
        ' INSERT for code 536, and any caller reading glbSQL afterward sees that text.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
