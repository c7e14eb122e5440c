Option Strict Off
Option Explicit On

Imports SULibrary

Partial Module modDIRF

    ''' <summary>
    ''' This routine writes fifty CampoBaseDados rows, one INSERT per call. They go in the order
    ''' written, not in cdCampo order: 125 comes before 124, and 217–220 come before 212–215. Each
    ''' block sets glbSql1 and glbSql2 afresh, so a block can be moved or dropped without affecting
    ''' its neighbours. Nothing here reads the table first, so running the routine again sends the
    ''' same cdCampo values again, and the outcome then rests on the table's keys and on
    ''' supCreateRecordset. The routine opens no transaction of its own.
    ''' </summary>
    Public Sub subInsertCampoBaseDados5()

        'Tabela DIRF
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(121,'Valor Complemento','GP','FichaFinanceira','vlComplemento','A',8,0,0,' ',' ','S',0,0)"
        ' The statement is the column list in glbSql1 followed by the VALUES list in glbSql2,
        ' matched by position: fourteen columns, fourteen values. Adding, removing or reordering a
        ' column in glbSql1 means changing every glbSql2 in this routine the same way. Values are
        ' SQL literals pasted into the text, so a description that contains a single quote must
        ' have it doubled. Row 121 is registered as 'A' with width 8 and no decimals, unlike the
        ' other FichaFinanceira amounts, which are 'N',15,2.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(122,'Valor BaseCalculo','GP','FichaFinanceira','vlBaseCalculo','N',15,2,0,' ',' ','S',0,0)"
        ' The 'N',15,2 shape used here recurs for every monetary or quantity value in this
        ' routine: 123–126, 210 and 242–246.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(123,'Valor Integral','GP','FichaFinanceira','vlIntegral','N',15,2,0,' ',' ','S',0,0)"
        ' Text columns with nothing to hold are sent as one space, never as an empty literal or
        ' NULL. dsArgumento and dsCamposSql are ' ' in every row except 213's dsArgumento.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(125,'Qtde. Integral','GP','FichaFinanceira','qtIntegral','N',15,2,0,' ',' ','S',0,0)"
        ' Row 125 is inserted before 124. Only cdCampo identifies a row, so this order has no
        ' effect on the data written.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(124,'Valor Mensal','GP','FichaFinanceira','vlMensal','N',15,2,0,' ',' ','S',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(126,'Qtde. Mensal','GP','FichaFinanceira','qtMensal','N',15,2,0,' ',' ','S',0,0)"
        ' Rows 121–126 are the only ones with idRepeticao 'S'. Row 216 belongs to the same
        ' FichaFinanceira table but sends ' '.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'Campos para files selects e programas da Rotina de Contabilização
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(207,'Nome Empresa','GP','Empresa','NmEmpresa','A',45,0,0,' ',' ','N',0,0)"
        ' Here nmCampo is a bare column name (NmEmpresa). Later rows qualify it with the table
        ' (Empresa.nrInscricao). Both forms occur in this routine, and each row keeps the form it
        ' was written with.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(208,'Descrição Empresa','GP','Empresa','NaEmpresa','A',27,0,0,' ',' ','N',0,0)"
        ' Row 208 uses the column name NaEmpresa exactly as written, 'A' with width 27.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(209,'Número Parcela','GP','Liquido','nrParcela','N',4,0,0,' ',' ',' ',0,0)"
        ' idRepeticao takes three values in this routine: 'S', 'N' and a single space. Rows 209,
        ' 210, 212–221 send the space, so code reading this column must handle all three.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(210,'Valor Parcela','GP','Liquido','vlParcela','N',15,2,0,' ',' ',' ',0,0)"
        ' Rows 209 and 210 both come from Liquido: 209 is 'N',4 with no decimals, and 210 is
        ' 'N',15,2.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(211,'Segunda Linha de Extenso','OV','Cheque','Extenso','A',80,0,0,' ',' ','N',0,0)"
        ' Row 211 is the only row with nmBanco 'OV'; every other row uses 'GP'. It is alphanumeric
        ' with width 80.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(216,'Tipo Verba','GP','FichaFinanceira','tpVerba','A',1,0,0,' ',' ',' ',0,0)"
        ' Row 216 is a single character, 'A' with width 1.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(217,'Primeira Linha de Mensagem','GP','Mensagem','Mensagem','A',30,0,0,' ',' ',' ',0,0)"
        ' Rows 217–220 are identical apart from cdCampo and dsCampo: all four point at
        ' Mensagem.Mensagem as 'A',30. The line sequence is carried by cdCampo alone, so
        ' renumbering them changes which line each one stands for.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(218,'Segunda Linha de Mensagem','GP','Mensagem','Mensagem','A',30,0,0,' ',' ',' ',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(219,'Terceira Linha de Mensagem','GP','Mensagem','Mensagem','A',30,0,0,' ',' ',' ',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(220,'Quarta Linha de Mensagem','GP','Mensagem','Mensagem','A',30,0,0,' ',' ',' ',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(212,'Logradouro Filial','GP','Filial','Filial.cdLogradouro','N',11,0,157,' ',' ',' ',0,0)"
        ' Rows 212 and 213 are the only ones with a nonzero cdChaveEstrangeira (157 and 163).
        ' Every other row sends 0, so a new row needs a key only when its field is looked up
        ' through another definition.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(213,'Segmento Logradouro Filial','GP','Filial','PosicaoLogradouro.nrSegmento','N',11,0,163,'Filial.cdPais@Filial.cdUF@Filial.cdCidade@Filial.cdLogradouro@Filial.nrSegmento@',' ',' ',0,0)"
        ' Row 213 is the only one with a dsArgumento: five Filial columns, each followed by '@',
        ' including the last. Splitting on '@' therefore yields five names and an empty tail. Its
        ' nmCampo names a PosicaoLogradouro column while nmTabela stays Filial. Row 225 uses the
        ' same pairing but has no key and no argument.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(214,'Número do Cgc da Empresa','GP','Empresa','Empresa.nrInscricao','N',20,0,0,' ',' ',' ',0,0)"
        ' Rows 214 and 215 share the column name nrInscricao, on Empresa and on Filial. The table
        ' prefix in nmCampo is the only thing that separates them; both are 'N',20.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(215,'Complemento do Cgc','GP','Filial','Filial.nrInscricao','N',20,0,0,' ',' ',' ',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(221,'Tipo de Classificacao Contabil','GP','Variavel1','cdTipoClassificacao','A',2,0,0,' ',' ',' ',0,0)"
        ' Row 221 sits on Variavel1 but names its own column and sends 0 for cdVariavelTipo and
        ' nrVariavelCampo. This differs from 247–251, which use Campo1–Campo5.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'File Bordero
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(222,'Digito Conta Corrente','GP','Funcionario','dgContaCorrente','A',2,0,0,' ',' ','N',0,0)"
        ' Row 222 is stored as text of width 2 ('A',2).
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'Programa de Avisos à Filial Original
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(223,'Número Endereço','GP','Filial','Filial.nrEndereco','N',5,0,0,' ',' ','N',0,0)"
        ' Row 223 is 'N',5 with idRepeticao 'N', like the rest of the branch address block that
        ' follows.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(224,'Bairro','GP','Bairro','Bairro.nmBairro','A',30,0,0,' ',' ','N',0,0)"
        ' In row 224, nmTabela is Bairro rather than Filial, even though this block otherwise
        ' describes the branch.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(225,'Cep Filial','GP','Filial','PosicaoLogradouro.cdCep','N',8,0,0,' ',' ','N',0,0)"
        ' Row 225 is 'N',8 and, unlike 213, sends no key and no argument for its PosicaoLogradouro
        ' column.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(226,'Caixa Postal','GP','Filial','Filial.nrCaixaPostal','N',5,0,0,' ',' ','N',0,0)"
        ' Row 226 is 'N' with width 5, the same shape as 223.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(227,'País Filial','GP','Filial','Filial.cdPais','A',40,0,0,' ',' ','N',0,0)"
        ' Row 227 is 'A',40. The same Filial.cdPais column also appears as the first item of row
        ' 213's dsArgumento.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(228,'DDD Filial','GP','Filial','Filial.nrFone','N',5,0,0,' ',' ','N',0,0)"
        ' Rows 228 and 229 both point at Filial.nrFone. Only cdCampo, dsCampo and nrTamanho (5
        ' here, 8 in 229) tell them apart, so anything that selects by nmCampo gets both rows.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(229,'Fone Filial','GP','Filial','Filial.nrFone','N',8,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(230,'Email Filial','GP','Filial','Filial.Email','A',50,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(231,'CPF Responsável','GP','Responsavel','Responsavel.nrCPF','N',14,0,0,' ',' ','N',0,0)"
        ' The CPF in row 231 is 'N' with width 14, while the other responsible-person rows are
        ' 'A'.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(232,'Nome Responsável','GP','Responsavel','Responsavel.nmResponsavel','A',50,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(233,'DDD Responsável','GP','Responsavel','Responsavel.nrDDDRespons','A',5,0,0,' ',' ','N',0,0)"
        ' The responsible person's phone, extension and fax (233–236) are typed 'A'. The branch's
        ' phone-type fields 223, 226, 228 and 229 are 'N'. The type is set per row, not per kind
        ' of data.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(234,'Fone Responsável','GP','Responsavel','Responsavel.nrFoneRespons','A',9,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(235,'Ramal Responsável','GP','Responsavel','Responsavel.nrRamalRespons','A',6,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(236,'Fax Responsável','GP','Responsavel','Responsavel.nrFaxRespons','A',9,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(237,'Email Responsável','GP','Responsavel','Responsavel.dsEmailRespons','A',52,0,0,' ',' ','N',0,0)"
        ' Row 237 has width 52, two more than the name in 232 and the branch e-mail in 230.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(238,'Endereço Filial','GP','EnderecoFilial','EnderecoFilial.dsEndereco','A',30,0,0,' ',' ','N',0,0)"
        ' Row 238 takes its value from the EnderecoFilial table, not from Filial.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(239,'Complemento (End. Filial)','GP','Filial','Filial.dsComplemento','A',20,0,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(240,'Fax Filial','GP','Filial','Filial.NrFonefax','A',15,0,0,' ',' ','N',0,0)"
        ' Row 240 (Fax Filial) is 'A',15, unlike the numeric branch phone rows. Its nmCampo is
        ' spelled NrFonefax and is sent exactly as written.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'DIRF
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(242,'Deduções','GP','Dirf','DEDUCOES','N',15,2,0,' ',' ','N',0,0)"
        ' In the DIRF rows, nmCampo is an uppercase label with spaces and no accents ('IMPOSTO
        ' RETIDO', 'RENDIMENTOS 13O SALARIO'), while dsCampo carries the accents and º. These
        ' names are matched as written, not as bare column identifiers. All five rows share
        ' 'N',15,2 and idRepeticao 'N'.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(243,'Imposto Retido','GP','Dirf','IMPOSTO RETIDO','N',15,2,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(244,'Rendimentos 13º Salário','GP','Dirf','RENDIMENTOS 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(245,'Deduções 13º Salário','GP','Dirf','DEDUCOES 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(246,'Imposto Retido 13º Salário','GP','Dirf','IMPOSTO RETIDO 13O SALARIO','N',15,2,0,' ',' ','N',0,0)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'Variaveis Externas
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(247,'Despesa','GP','Variavel1','Variavel1.Campo1','N',6,0,0,' ',' ','N',1,1)"
        ' Rows 247–251 are the only ones with a nonzero cdVariavelTipo and nrVariavelCampo. In
        ' each, nrVariavelCampo equals the N of Variavel1.CampoN (247 → Campo1, and so on up to
        ' 251 → Campo5), and the two must be kept in step. Row 221 also uses Variavel1 but sends
        ' 0,0 with its own column name.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(248,'Credor','GP','Variavel1','Variavel1.Campo2','N',6,0,0,' ',' ','N',1,2)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(249,'Despesa Extra','GP','Variavel1','Variavel1.Campo3','N',6,0,0,' ',' ','N',1,3)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(250,'Receita Extra','GP','Variavel1','Variavel1.Campo4','N',6,0,0,' ',' ','N',1,4)"
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)

        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql1. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql1 = "INSERT INTO CampoBaseDados(cdCampo,dsCampo,nmBanco,nmTabela,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo) "
        'UPGRADE_WARNING: Não foi possível resolver o Default Property do objeto glbSql2. Clique aqui para obter mais informações: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="6BA9B8D2-2A32-4B6E-8D36-44949974A5B4"'
        glbSql2 = " VALUES(251,'Receita ','GP','Variavel1','Variavel1.Campo5','N',6,0,0,' ',' ','N',1,5)"
        ' The description 'Receita ' ends in a space and is stored that way. Anything that matches
        ' on dsCampo must keep the space.
        Call supCreateRecordset(glbSql1 & glbSql2, False, glbDatabase, glbDataBaseODBC, eTRowset, glbPlataforma)
    End Sub
End Module
