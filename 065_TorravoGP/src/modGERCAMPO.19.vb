' Registers a batch of field definitions by inserting rows into CampoBaseDadosGerador, with
' cdCampo codes running from 330 to 372 and skipping 365 and 366. A single private routine builds
' each INSERT in the shared glbSQL string. It passes each statement to supExecutaSQL on the
' glbDataBaseODBC connection, one at a time and in code order. Every statement uses the same
' column list and only the values differ. When a call returns False, the routine calls
' VB6Methods.ApplicationExit6. Nothing in this routine opens a transaction or removes the rows
' already inserted before the failing one.
Imports SULibrary
Imports VBLibrary

Partial Module modGERCAMPO

    ''' <summary>
    ''' Each block writes one row. Its fifteen quoted values line up by position with the column
    ''' list, so adding, removing or reordering a column means editing both strings in every block.
    ''' The routine only inserts and never reads or updates. If the table already holds these
    ''' cdCampo values, a second run either adds duplicates or fails, depending on the table's
    ''' constraints. A failure leads to the ApplicationExit6 call.
    ''' </summary>
    Private Sub AtualizaTabelaCampo9()

        '--------------------Inclusão Campos TABELA DO  ARQUIVO----------------------------

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' All values are written as quoted string literals, including numeric ones such as
        ' nrTamanho and cdChaveEstrangeira, so any conversion to the column types is left to the
        ' database. Here cdChaveEstrangeira is '331', which is the cdCampo of the next row; rows
        ' with no link carry '0'. The blank dsArgumento and dsCamposSql are a single space.
        glbSQL = glbSQL & " values ('330','Código Turno','GP','Funcionario','Funcionario','cdTurno','N','4','0','331',' ',' ','N','0','0')"
        ' supExecutaSQL receives the text built above, a 0 and glbDataBaseODBC. The routine looks
        ' only at the Boolean result, so it shows nothing itself about why a statement failed.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' The same check follows every INSERT. If row 340 fails, for example, rows 330 to 339
            ' stay in the table. A rerun after fixing the cause starts again at 330 and meets
            ' those rows.
            VB6Methods.ApplicationExit6()
        End If

        ' Assigning the column list to glbSQL, rather than appending to it, throws away the
        ' previous statement. Without this reset, the next call would send two INSERTs joined into
        ' one string.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 330 points at this code through cdChaveEstrangeira, so renumbering 331 means
        ' changing that reference as well.
        glbSQL = glbSQL & " values ('331','Código Horário','GP','Horario','Horario','cdHorario','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 331 to 341 all target Horario in both nmTabela and nmTabelaDB. Row 333 reuses the
        ' column name cdTurno from row 330, and the two are told apart by nmTabela, Horario versus
        ' Funcionario.
        glbSQL = glbSQL & " values ('332','Descrição Horário','GP','Horario','Horario','dsHorario','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('333','Código Turno','GP','Horario','Horario','cdTurno','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 334 to 337 share one shape: tpCampo 'N', nrTamanho '4' and nrDecimais '0'. Only
        ' cdCampo, dsCampo and nmCampo change between them.
        glbSQL = glbSQL & " values ('334','Hora De Entrada','GP','Horario','Horario','HrEntrada','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('335','Hora De Saída','GP','Horario','Horario','HrSaida','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Descriptions sit inside single quotes without escaping. A description containing an
        ' apostrophe would end the literal early, make the statement fail and so reach
        ' ApplicationExit6. Accented text such as this travels through the ODBC connection
        ' unchanged by the routine.
        glbSQL = glbSQL & " values ('336','Hora De Início do Intervalo','GP','Horario','Horario','HrInicioIntervalo','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('337','Hora De Término do Intervalo','GP','Horario','Horario','HrFimIntervalo','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 338 to 341 use nrTamanho '15' with nrDecimais '0', in contrast to the '4' of the
        ' time rows just above.
        glbSQL = glbSQL & " values ('338','Número De Horas Diurnas','GP','Horario','Horario','nrHorasDiurnas','N','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('339','Número De Horas Noturnas','GP','Horario','Horario','nrHorasNoturnas','N','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('340','Número Horas Diurnas Excede','GP','Horario','Horario','nrHorasDiurnasExcede','N','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('341','Número Horas Noturnas Excede','GP','Horario','Horario','nrHorasNoturnasExcede','N','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 342 is the first in this batch whose nmTabela, Horario, differs from its nmTabelaDB,
        ' Turno. Several later rows also split the two, such as LogradouroFilial with Logradouro,
        ' and BairroFilial with Bairro.
        glbSQL = glbSQL & " values ('342','Descrição Turno','GP','Horario','Turno','dsTurno','A','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('343','Descrição Logradouro Filial','GP','LogradouroFilial','Logradouro','NaLogradouro','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' dsCamposSql holds a field name closed by '@' here, while earlier rows leave it as a
        ' single space. Row 347 refers back to this code 344 through cdChaveEstrangeira.
        glbSQL = glbSQL & " values ('344','Nome Logradouro Filial','GP','LogradouroFilial','Logradouro','NmLogradouro','A','50','0','0',' ','cdLogradouro@','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 345 and 347 carry the same dsCampo text, 'Código Logradouro Filial'. They are
        ' separated only by cdCampo, the table fields and the nmCampo spelling.
        glbSQL = glbSQL & " values ('345','Código Logradouro Filial','GP','LogradouroFilial','Logradouro','CdLogradouro','N','11','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 346 is the first in the batch with a non-blank dsArgumento, given as a name closed
        ' by '@'. The same form appears again in rows 352 and 356.
        glbSQL = glbSQL & " values ('346','Código Tipo Endereço Filial','GP','PosicaoLogradouroFilial','TipoLogradouro','CdTipoLogradouro','N','4','0','0','cdTipolograd@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmCampo here is qualified with its table name, as 'PosicaoLogradouro.CdLogradouro'. The
        ' row links to code 344, which was inserted two blocks earlier.
        glbSQL = glbSQL & " values ('347','Código Logradouro Filial','GP','PosicaoLogradouroFilial','PosicaoLogradouro','PosicaoLogradouro.CdLogradouro','N','11','0','344',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('348','Endereço (Código) Filial','GP','PosicaoLogradouroFilial','PosicaoLogradouro','NrSegmento','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('349','Código Cep Filial','GP','PosicaoLogradouroFilial','PosicaoLogradouro','CdCep','N','11','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdChaveEstrangeira '354' names a row that is inserted further down. The routine never
        ' checks that the referenced code exists when this row is written. Row 354 gives the same
        ' nmCampo a nrTamanho of '4', against '11' here.
        glbSQL = glbSQL & " values ('350','Código Bairro Filial','GP','PosicaoLogradouroFilial','Bairro','CdBairro','N','11','0','354',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' tpCampo is a lowercase 'd' with nrTamanho '2' in this row, while rows 359 and 367 use an
        ' uppercase 'D' with '10'. The literal is stored exactly as written.
        glbSQL = glbSQL & " values ('351','Data Rescisão (Dia)','GP','Funcionario','Funcionario','dtRescisao','d','2','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' dsArgumento holds two names, each closed by '@', namely cdLogradouro and nrSegmento, in
        ' a single string.
        glbSQL = glbSQL & " values ('352','Descrição Segmento Filial','GP','PosicaoLogradouroFilial','PosicaoLogradouro','DsSegmento','A','20','0','0','cdLogradouro@nrSegmento@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('353','Nome Bairro Filial','GP','BairroFilial','Bairro','NmBairro','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('354','Código Bairro Filial','GP','BairroFilial','Bairro','CdBairro','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Like row 347, this row stores a table-qualified column name in nmCampo,
        ' 'Bairro.nmBairro', rather than a bare one.
        glbSQL = glbSQL & " values ('355','Bairro Filial','GP','BairroFilial','Bairro','Bairro.nmBairro','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 356 to 359 use nmBanco 'GPG' instead of 'GP'. This row is the only one in the batch
        ' with nrDecimais other than '0', namely '2' against a nrTamanho of '15'.
        glbSQL = glbSQL & " values ('356','Código IBGE Filial','GPG','MunicipioFilial','Municipio','CdMunicipio','N','15','2','0','cdIbge@',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The name closed by '@' in dsCamposSql is cdMunicipio, the same column that row 356
        ' registers as CdMunicipio.
        glbSQL = glbSQL & " values ('357','Nome Município Filial','GPG','MunicipioFilial','Municipio','NmMunicipio','A','50','0','0',' ','cdMunicipio@','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('358','Sigla Estado Filial','GPG','MunicipioFilial','UnidadeFederacao','sgUF','A','2','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela 'Filial' is paired with nmTabelaDB 'Empresa', another row where the two table
        ' fields differ.
        glbSQL = glbSQL & " values ('359','Data da Folha','GPG','Filial','Empresa','DtFolha','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 360 and 361 both map to the column CdMatricula, with nrTamanho '7' and '6'. Only
        ' cdCampo, dsCampo and the size tell them apart, so a change to one must not be copied
        ' blindly to the other.
        glbSQL = glbSQL & " values ('360','Código Matrícula (Número)','GP','Funcionario','Funcionario','CdMatricula','N','7','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('361','Código Matrícula (Dígito)','GP','Funcionario','Funcionario','CdMatricula','N','6','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' idRepeticao is 'S' here, where nearly every other row carries 'N'. Row 371 is the only
        ' other 'S' in the batch.
        glbSQL = glbSQL & " values ('362','Idade limite','GP','DependenteVerba','DependenteVerba','NrIdadeLimite','N','2','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('363','Situação Funcional','GP','Funcionario','Funcionario','inSituacaoFuncional','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This row links to code 368, the cdTipoAposentadoria row of the TipoAposentadoria table,
        ' which is inserted two blocks later.
        glbSQL = glbSQL & " values ('364','Tipo de Aposentadoria','GP','Funcionario','Funcionario','cdTipoAposentadoria','N','4','0','368',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The codes jump from 364 to 367, so the routine writes no rows for 365 or 366.
        glbSQL = glbSQL & " values ('367','Data de Fim de Contrato','GP','Funcionario','Funcionario','dtFimContrato','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('368','Código Tipo Aposentadoria','GP','TipoAposentadoria','TipoAposentadoria','cdTipoAposentadoria','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('369','Descrição Tipo Aposentadoria','GP','TipoAposentadoria','TipoAposentadoria','dsTipoAposentadoria','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('370','Descrição Abrev. Tipo Aposent.','GP','TipoAposentadoria','TipoAposentadoria','dsAbreviada','A','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' dtCompetencia is registered as tpCampo 'A' with nrTamanho '9' rather than as a 'D'
        ' field. It also carries idRepeticao 'S', like row 362.
        glbSQL = glbSQL & " values ('371','Data Competência Ficha (Mês)','GP','FichaFinanceira','FichaFinanceira','dtCompetencia','A','9','0','0',' ',' ','S','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Last row of the batch. Both of its table fields name PosicaoLogradouro without the
        ' Filial suffix that rows 346 to 352 use in nmTabela.
        glbSQL = glbSQL & " values ('372','Código Município','GP','PosicaoLogradouro','PosicaoLogradouro','cdMunicipio','N','5','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub


End Module
