' Registers a fixed list of 50 field descriptions by inserting one row per field into the
' CampoBaseDadosDirf table of the company database. Each row gives a field code, a label, a group
' tag (GP, GPG or OV), a table and column name, a type letter, a size and decimals, a reference to
' another field code, '@'-terminated name lists, a repetition flag and two numeric values. For
' each row, the single Sub writes the fixed column list into the shared variable glbSql1 and the
' VALUES clause into glbSql2. It then passes their concatenation to supCreateRecordset with the
' company database settings. Rows go out one at a time in source order, which is not cdCampo
' order: 161 to 198, then 130 to 132, then 199 to 206, and last 120.
Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' Takes no parameters and returns nothing. Every call inside passes glbDataBaseEmpresa,
    ''' glbDatabaseEmpresaODBC and glbPlataforma, so those globals must already point at the company
    ''' database before this runs. The same 50 statements are sent on each run, and nothing checks
    ''' whether a cdCampo row already exists. After the Sub returns, glbSql1 and glbSql2 still hold
    ''' the last statement, the one for code 120.
    ''' </summary>
    Public Sub subInsertCampoBaseDadosD4()
        'Este procedimento cria o registro do CampoBaseDadosDirf

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Traced against the column list, this row sets cdCampo 161, dsCampo 'Código Cep', nmBanco
        ' 'GP', nmTabela 'PosicaoLogradouro' and nmCampo 'CdCep'. It also sets tpCampo 'N',
        ' nrTamanho 11, nrDecimais 0 and cdChaveEstrangeira 0. Both name lists get a single space
        ' rather than an empty string, idRepeticao is 'N', and both variable numbers are 0.
        glbSql2 = _
            " VALUES(161,'Código Cep','GP','PosicaoLogradouro','CdCep','N',11,0,0,' ',' ','N',0,0)"
        ' The statement text is glbSql1 followed by glbSql2, joined into one INSERT. It is handed
        ' over with 0, the two company database settings, a snapshot recordset type and the
        ' platform value, in the same argument order as every later call.
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        ' glbSql1 is set again to the same text in every block. This keeps each block
        ' self-contained, so a row can be added, moved or removed without touching the blocks
        ' around it.
        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 162 reads CdBairro from the same PosicaoLogradouro table as 161, with the same numeric
        ' size of 11 and no decimals.
        glbSql2 = _
            " VALUES(162,'Código Bairro','GP','PosicaoLogradouro','CdBairro','N',11,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If


        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 163 is the first row with a non-blank dsArgumento, 'cdLogradouro@nrSegmento@'. It holds
        ' two names, each closed by '@', so a list of n names carries n '@' signs.
        glbSql2 = _
            " VALUES(163,'Descrição Segmento','GP','PosicaoLogradouro','DsSegmento','A',20,0,0,'cdLogradouro@nrSegmento@',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Even a single name in dsArgumento keeps its closing '@', as in 'cdTipolograd@'.
        glbSql2 = _
            " VALUES(164,'Código TipoLograd','GP','PosicaoLogradouro','CdTipoLogradouro','N',4,0,0,'cdTipolograd@',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 165 switches the group tag to 'GPG' and reads the same column name as 164,
        ' CdTipoLogradouro, but from the TipoLogradouro table instead of PosicaoLogradouro.
        glbSql2 = _
             " VALUES(165,'Código TpLogradouro','GPG','TipoLogradouro','CdTipoLogradouro','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If


        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 166 is a text field ('A') of 20 characters. Text rows keep nrDecimais at 0, as every 'A'
        ' row in this Sub does.
        glbSql2 = _
             " VALUES(166,'Nome TpLogradouro','GPG','TipoLogradouro','NmTipoLogradouro','A',20,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 167 fills dsCamposSql with 'cdTpLogradouro@' and leaves dsArgumento blank. This is the
        ' reverse of 163 and 164, and the same '@' ending applies.
        glbSql2 = _
             " VALUES(167,'Descrição TpLogradouro','GPG','TipoLogradouro','NaTipoLogradouro','A',5,0,0,' ','cdTpLogradouro@','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If


        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 168 is numeric with size 15 and 2 decimals, and carries the single-name argument
        ' 'cdIbge@'.
        glbSql2 = _
             " VALUES(168,'Código IBGE','GPG','Municipio','CdMunicipio','N',15,2,0,'cdIbge@',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 169 stores the state abbreviation as a 2-character text field in the Municipio table.
        glbSql2 = _
             " VALUES(169,'Sigla Estado','GPG','Municipio','SGEstado','A',2,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Code 170 is the row that 199 names in cdChaveEstrangeira further down. Changing this
        ' code means changing that reference too.
        glbSql2 = _
             " VALUES(170,'Nome Municipio','GPG','Municipio','NmMunicipio','A',50,0,0,' ','cdMunicipio@','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 171 points at column cdLocal of table Local. Row 205 uses the same column name but in
        ' table Lotacao, so the two are told apart only by nmTabela.
        glbSql2 = _
             " VALUES(171,'Código Local','GP','Local','cdLocal','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 172 gives the description of Local and lists 'cdLocal@' in dsCamposSql, the column held
        ' by row 171.
        glbSql2 = _
             " VALUES(172,'Descrição Local','GP','Local','dsLocal','A',30,0,0,' ','cdLocal@','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 173 and 175 both name column CdPlanoSal, one in PlanoSalarial and one in PadraoSalarial.
        ' Both have the same label, type and size.
        glbSql2 = _
             " VALUES(173,'Código PlanoSal','GP','PlanoSalarial','CdPlanoSal','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(174,'Descrição PlanoSal','GP','PlanoSalarial','DsPlanoSal','A',20,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
         "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' The two rows differ only in cdCampo and nmTabela. A lookup by column name alone would
        ' match both 173 and 175.
        glbSql2 = _
             " VALUES(175,'Código PlanoSal','GP','PadraoSalarial','CdPlanoSal','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(176,'Código PadraoSal','GP','PadraoSalarial','CdPadraoSal','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(177,'Descrição PadraoSal','GP','PadraoSalarial','DsPadraoSal','A',20,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
         "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 178 to 180 describe the FaixaSalarial table: a 4-digit code, a 20-character description
        ' and a numeric value.
        glbSql2 = _
             " VALUES(178,'Código FaixaSal','GP','FaixaSalarial','CdFaixaSal','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(179,'Descrição FaixaSal','GP','FaixaSalarial','DsFaixaSal','A',20,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' The ('N', 15, 2) pattern, size 15 with 2 decimals, is the one used for amount-like
        ' columns. It recurs in 189 to 192, 198 and 199.
        glbSql2 = _
             " VALUES(180,'Valor FaixaSal','GP','FaixaSalarial','VlFaixaSal','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
         "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(181,'Código Escala','GP','Escala','CdEscala','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 182, like 172 and 170, lists its table's code column in dsCamposSql, here 'cdEscala@'.
        glbSql2 = _
             " VALUES(182,'Descrição Escala','GP','Escala','DsEscala','A',20,0,0,' ','cdEscala@','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 183 maps Horario.CdHorario. Row 193 maps the same table and column under a different
        ' label, so both rows resolve to one column.
        glbSql2 = _
              " VALUES(183,'Código Horario Trabalho','GP','Horario','CdHorario','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(184,'Código Turno','GP','Horario','CdTurno','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' The entry, exit and break times 185 to 188 are declared numeric with size 4 and no
        ' decimals, not as type 'D'.
        glbSql2 = _
             " VALUES(185,'Hora Entrada','GP','Horario','HrEntrada','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
         "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(186,'Hora Saida','GP','Horario','HrSaida','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(187,'Hora InicioIntervalo','GP','Horario','HrInicioIntervalo','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(188,'Hora FimIntervalo','GP','Horario','HrFimIntervalo','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 189 to 192 hold hour counts in Horario with 2 decimals. The 'Excede' pair 191 and 192
        ' uses the same shape as the base pair.
        glbSql2 = _
             " VALUES(189,'Número HorasDiurnas','GP','Horario','nrHorasDiurnas','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
         "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(190,'Número HorasNoturnas','GP','Horario','nrHorasNoturnas','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
               " VALUES(191,'Número HorasDiurnasExcede','GP','Horario','nrHorasDiurnasExcede','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
             " VALUES(192,'Número HorasNoturnasExcede','GP','Horario','nrHorasNoturnasExcede','N',15,2,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 193 repeats table Horario and column CdHorario from 183, with only cdCampo and dsCampo
        ' changed.
        glbSql2 = _
               " VALUES(193,'Código Horario Repouso','GP','Horario','CdHorario','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 194 to 197 use group tag 'OV' and table Cheque. The first is an 80-character text line.
        glbSql2 = _
             " VALUES(194,'Primeira Linha de Extenso','OV','Cheque','Extenso','A',80,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' Day, month and year are all text fields ('A') of 2, 9 and 4 characters. The month gets 9
        ' characters rather than 2.
        glbSql2 = _
             " VALUES(195,'Dia','OV','Cheque','Dia','A',2,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
          "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
              " VALUES(196,'Mês','OV','Cheque','Mes','A',9,0,0,' ',' ','N',0,0)"


        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
              " VALUES(197,'Ano','OV','Cheque','Ano','A',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 198 uses 'Valor' as both table and column name under the 'OV' tag, sized 15 with 2
        ' decimals.
        glbSql2 = _
              " VALUES(198,'Valor','OV','Valor','Valor','N',15,2,0,' ',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
         "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' The codes drop back to 130 here. cdCampo is written out explicitly, so insertion order
        ' has no bearing on the code a row gets. Codes used in this Sub are 120, 130 to 132 and
        ' 161 to 206, none repeated.
        glbSql2 = _
             " VALUES(130,'Código Filial','GP','Filial','CdFilial','N',4,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
       "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 131 and 132 are both text fields of the Filial table, with sizes 45 and 27.
        glbSql2 = _
         " VALUES(131,'Nome Filial','GP','Filial','NmFilial','A',45,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
      "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
         " VALUES(132,'Descrição Filial','GP','Filial','NaFilial','A',27,0,0,' ',' ','N',0,0)"
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
           "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 199 is one of only three rows with a non-zero cdChaveEstrangeira. Its value 170 matches
        ' the cdCampo of the 'Nome Municipio' row inserted earlier. Its argument
        ' 'Filial.cdCidade@' is the only one qualified with a table name.
        glbSql2 = _
              " VALUES(199,'Código Cidade','GP','Filial','CdCidade','N',15,2,170,'Filial.cdCidade@',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
              "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 200 to 205 describe the Lotacao table, starting with a 4-digit numeric organogram code.
        glbSql2 = _
                   " VALUES(200,'Código Organograma','GP','Lotacao','cdOrganograma','N',4,0,0,' ',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
              "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 201 is a 50-character text code with cdChaveEstrangeira 202. That referenced row, 'Nome
        ' Lotacao', is inserted by the very next block, so here the referring row goes in before
        ' the one it names.
        glbSql2 = _
                   " VALUES(201,'Código Lotacao','GP','Lotacao','cdLotacao','A',50,0,202,' ',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
              "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
                   " VALUES(202,'Nome Lotacao','GP','Lotacao','nmLotacao','A',50,0,0,' ',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
              "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
                   " VALUES(203,'Sigla Lotacao','GP','Lotacao','sgLotacao','A',8,0,0,' ',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
              "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
                   " VALUES(204,'Número Nivel','GP','Lotacao','NrNivel','N',4,0,0,' ',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
              "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        glbSql2 = _
                   " VALUES(205,'Código Local','GP','Lotacao','cdLocal','N',4,0,0,' ',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
              "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 206 is the only row in this Sub with type 'D', given size 10 and no decimals, for the
        ' FichaFinanceira table.
        glbSql2 = _
                   " VALUES(206,'Data Competencia','GP','FichaFinanceira','dtCompetencia','D',10,0,0,' ',' ','N',0,0)"

        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If

        glbSql1 = _
              "INSERT INTO CampoBaseDadosDirf(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "

        ' 120 is the only row here with idRepeticao 'S'. Its cdChaveEstrangeira 119 matches no
        ' code inserted in this Sub. Text values in these literals sit inside single quotes, so a
        ' label containing an apostrophe would need it doubled to keep the SQL valid.
        glbSql2 = _
                   " VALUES(120,'Código Verba','GP','FichaFinanceira','cdVerba','N',4,0,119,' ',' ','S',0,0)"

        ' This is the last statement sent. When it returns, the Sub ends with no further step.
        If supCreateRecordset(glbSql1 & glbSql2, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.dbOpenSnapshot, glbPlataforma) = 0 Then
        End If
    End Sub
End Module
