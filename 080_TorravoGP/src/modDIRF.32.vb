' Registers fifty field-description rows in the CampoBaseDados table through a single routine that
' runs one INSERT statement after another. Each row ties a code (cdCampo) to a label, a database
' group, a table, a column, a type letter, a width, decimals, an optional link to another row's
' cdCampo, and two '@'-terminated name lists. The routine builds each statement in the shared
' glbSql1 and glbSql2 variables and passes it to supCreateRecordset from SULibrary. Calls always
' run in the order written, and a few rows refer to other rows by cdCampo, so the order and the
' set of codes matter when rows are added or removed.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no arguments, returns nothing and reads nothing back: it runs 50 inserts in a fixed
    ''' order and keeps no state of its own. It has no error handling and opens no transaction, so
    ''' whether later inserts still run after a failed one depends entirely on how
    ''' supCreateRecordset reacts. It also never checks for rows that are already there, so it
    ''' assumes none of these cdCampo values exist in CampoBaseDados yet.
    ''' </summary>
    Public Sub subInsertCampoBaseDados4()

        ' The column list names 14 columns, and it is reassigned unchanged before every insert.
        ' Each VALUES string that follows must therefore give exactly 14 values in this same
        ' order. Adding or reordering a column here means editing all 50 VALUES strings to match.
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Trace of one row against the column list: cdCampo 161, dsCampo 'Código Cep', nmBanco
        ' 'GP', nmTabela 'PosicaoLogradouro', nmCampo 'CdCep', tpCampo 'N', nrTamanho 11,
        ' nrDecimais 0, cdChaveEstrangeira 0, then a single space for both dsArgumento and
        ' dsCamposSql, idRepeticao 'N', and zeros for the last two. Rows with no name lists store
        ' one space in those columns, not an empty string.
        glbSql2 = " VALUES(161,'Código Cep','GP','PosicaoLogradouro','CdCep','N',11,0,0,' ',' ','N',0,0)"

        ' glbSql1 ends with a space and glbSql2 starts with one, so the joined text reads "...
        ' nrVariavelCampo)  VALUES(...)" with a harmless double space. The other five arguments
        ' are identical in all 50 calls. Both glbSql variables are shared outside this routine and
        ' are left holding the last statement when it ends.
        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(162,'Código Bairro','GP','PosicaoLogradouro','CdBairro','N',11,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' dsArgumento here holds two column names, each ending in '@'. Every non-blank dsArgumento
        ' and dsCamposSql in this routine follows that pattern of one or more names, each
        ' terminated by '@'.
        glbSql2 = " VALUES(163,'Descrição Segmento','GP','PosicaoLogradouro','DsSegmento','A',20,0,0,'cdLogradouro@nrSegmento@',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 164 names the column CdTipoLogradouro but gives 'cdTipolograd@' as its argument. The
        ' argument text is stored exactly as written; nothing here makes it match nmCampo.
        glbSql2 = " VALUES(164,'Código TipoLograd','GP','PosicaoLogradouro','CdTipoLogradouro','N',4,0,0,'cdTipolograd@',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 165 uses the same column name as row 164, CdTipoLogradouro, but under nmBanco 'GPG'
        ' and table TipoLogradouro instead of 'GP' and PosicaoLogradouro. The two rows are kept
        ' apart only by their cdCampo values.
        glbSql2 = " VALUES(165,'Código TpLogradouro','GPG','TipoLogradouro','CdTipoLogradouro','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(166,'Nome TpLogradouro','GPG','TipoLogradouro','NmTipoLogradouro','A',20,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 167 is the first one to fill dsCamposSql rather than dsArgumento, with the
        ' '@'-terminated name 'cdTpLogradouro@'. That name differs from the CdTipoLogradouro
        ' column of row 165.
        glbSql2 = " VALUES(167,'Descrição TpLogradouro','GPG','TipoLogradouro','NaTipoLogradouro','A',5,0,0,' ','cdTpLogradouro@','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 168 is numeric with width 15 and 2 decimals. It carries 'cdIbge@' as its argument
        ' although its column is CdMunicipio.
        glbSql2 = " VALUES(168,'Código IBGE','GPG','Municipio','CdMunicipio','N',15,2,0,'cdIbge@',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(169,'Sigla Estado','GPG','Municipio','SGEstado','A',2,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 170 is the target of row 199's cdChaveEstrangeira further down. Changing or removing
        ' this cdCampo would leave that reference pointing at nothing.
        glbSql2 = " VALUES(170,'Nome Municipio','GPG','Municipio','NmMunicipio','A',50,0,0,' ','cdMunicipio@','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 171 defines cdLocal in table Local. Row 205 later uses the same column name in table
        ' Lotacao with the same 'N',4,0 shape.
        glbSql2 = " VALUES(171,'Código Local','GP','Local','cdLocal','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(172,'Descrição Local','GP','Local','dsLocal','A',30,0,0,' ','cdLocal@','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(173,'Código PlanoSal','GP','PlanoSalarial','CdPlanoSal','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(174,'Descrição PlanoSal','GP','PlanoSalarial','DsPlanoSal','A',20,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 175 repeats the column name CdPlanoSal, already used by row 173 in PlanoSalarial,
        ' this time in table PadraoSalarial. The same name in two tables is told apart by nmTabela
        ' and cdCampo.
        glbSql2 = " VALUES(175,'Código PlanoSal','GP','PadraoSalarial','CdPlanoSal','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(176,'Código PadraoSal','GP','PadraoSalarial','CdPadraoSal','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(177,'Descrição PadraoSal','GP','PadraoSalarial','DsPadraoSal','A',20,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(178,'Código FaixaSal','GP','FaixaSalarial','CdFaixaSal','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(179,'Descrição FaixaSal','GP','FaixaSalarial','DsFaixaSal','A',20,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 180 is numeric with width 15 and 2 decimals. In this routine the 15,2 pair appears
        ' only on 'N' rows: 168, 180, 189 through 192, 198 and 199.
        glbSql2 = " VALUES(180,'Valor FaixaSal','GP','FaixaSalarial','VlFaixaSal','N',15,2,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(181,'Código Escala','GP','Escala','CdEscala','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(182,'Descrição Escala','GP','Escala','DsEscala','A',20,0,0,' ','cdEscala@','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 183 defines CdHorario in table Horario. Row 193 inserts the same nmBanco, table and
        ' column again under a different cdCampo and label, so two rows describe one column.
        glbSql2 = " VALUES(183,'Código Horario Trabalho','GP','Horario','CdHorario','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(184,'Código Turno','GP','Horario','CdTurno','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Rows 185 to 188 (entry, exit, and interval start and end) are 'N' with width 4 and no
        ' decimals. The hour-count rows 189 to 192 that follow use width 15 with 2 decimals
        ' instead.
        glbSql2 = " VALUES(185,'Hora Entrada','GP','Horario','HrEntrada','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(186,'Hora Saida','GP','Horario','HrSaida','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(187,'Hora InicioIntervalo','GP','Horario','HrInicioIntervalo','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(188,'Hora FimIntervalo','GP','Horario','HrFimIntervalo','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Rows 189 to 192 differ only in cdCampo, label and column name. All four are 'N',15,2 in
        ' table Horario with no links or name lists.
        glbSql2 = " VALUES(189,'Número HorasDiurnas','GP','Horario','nrHorasDiurnas','N',15,2,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(190,'Número HorasNoturnas','GP','Horario','nrHorasNoturnas','N',15,2,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(191,'Número HorasDiurnasExcede','GP','Horario','nrHorasDiurnasExcede','N',15,2,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(192,'Número HorasNoturnasExcede','GP','Horario','nrHorasNoturnasExcede','N',15,2,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 193 duplicates the table and column of row 183 (Horario.CdHorario) but carries its
        ' own cdCampo. Anything looking rows up by table and column alone will find two matches
        ' here.
        glbSql2 = " VALUES(193,'Código Horario Repouso','GP','Horario','CdHorario','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Rows 194 to 197 switch to nmBanco 'OV' and table Cheque. They store day, month and year
        ' as 'A' text with widths 2, 9 and 4, not as numbers or a date.
        glbSql2 = " VALUES(194,'Primeira Linha de Extenso','OV','Cheque','Extenso','A',80,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(195,'Dia','OV','Cheque','Dia','A',2,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(196,'Mês','OV','Cheque','Mes','A',9,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(197,'Ano','OV','Cheque','Ano','A',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 198 stays under 'OV' but uses a table named Valor whose column is also named Valor.
        ' It is numeric with width 15 and 2 decimals.
        glbSql2 = " VALUES(198,'Valor','OV','Valor','Valor','N',15,2,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' After 198, cdCampo falls back to 130, so insertion order is not cdCampo order. The full
        ' sequence runs 161 to 198, then 130 to 132, then 199 to 206, and finally 120. New rows
        ' need a cdCampo unused in this whole list, since nothing here checks for clashes.
        glbSql2 = " VALUES(130,'Código Filial','GP','Filial','CdFilial','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(131,'Nome Filial','GP','Filial','NmFilial','A',45,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(132,'Descrição Filial','GP','Filial','NaFilial','A',27,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 199 is one of three rows with a non-zero cdChaveEstrangeira, and it points to 170,
        ' the NmMunicipio row inserted earlier. Its own shape ('N',15,2) matches row 168 rather
        ' than row 170, and its argument names the column with a table prefix, 'Filial.cdCidade@'.
        glbSql2 = " VALUES(199,'Código Cidade','GP','Filial','CdCidade','N',15,2,170,'Filial.cdCidade@',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(200,'Código Organograma','GP','Lotacao','cdOrganograma','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 201 links to cdCampo 202, which is inserted by the very next statement rather than
        ' before it. If the table enforced that link, this insert would meet an absent target, so
        ' the pair must be kept together and in mind when reordering.
        glbSql2 = " VALUES(201,'Código Lotacao','GP','Lotacao','cdLotacao','A',50,0,202,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(202,'Nome Lotacao','GP','Lotacao','nmLotacao','A',50,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(203,'Sigla Lotacao','GP','Lotacao','sgLotacao','A',8,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = " VALUES(204,'Número Nivel','GP','Lotacao','NrNivel','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 205 reuses the column name cdLocal from row 171, but under table Lotacao instead of
        ' Local, with the same 'N',4,0 shape.
        glbSql2 = " VALUES(205,'Código Local','GP','Lotacao','cdLocal','N',4,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 206 is the only row in this routine with tpCampo 'D'. It has width 10 and no
        ' decimals.
        glbSql2 = " VALUES(206,'Data Competencia','GP','FichaFinanceira','dtCompetencia','D',10,0,0,' ',' ','N',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Row 120 is the last insert and the only one with idRepeticao 'S'. Its cdChaveEstrangeira
        ' is 119, which is not among the cdCampo values this routine inserts.
        glbSql2 = " VALUES(120,'Código Verba','GP','FichaFinanceira','cdVerba','N',4,0,119,' ',' ','S',0,0)"

        supCreateRecordset(glbSql1 & glbSql2, wpeNenhuma, glbDatabase, glbDataBaseODBC, TipoRecordset.Padrao, glbPlataforma)

    End Sub

End Module
