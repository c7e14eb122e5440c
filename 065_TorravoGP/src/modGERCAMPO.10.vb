' Registers field definitions in the generator's catalog table CampoBaseDadosGerador by running
' one literal SQL INSERT per field through supExecutaSQL on the ODBC connection glbDataBaseODBC.
' Each of the three routines fills one consecutive range of cdCampo codes: 659–677, 678–685 and
' 686–693. Every statement is built in the shared module-level variable glbSQL, which is
' overwritten before each insert, so nothing in it carries over between steps. Each insert is
' checked right away, and a False result calls ApplicationExit6, so the remaining rows are not
' attempted. The two time-band ranges each end with a 'Ponte' row whose cdChaveEstrangeira holds
' the first code of its own range.
Option Strict Off
Option Explicit On

Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary
Imports VBLibrary.VB6Methods

Partial Module modGERCAMPO

    ''' <summary>
    ''' Adds codes 659 to 677 for HistoricoFaixaTempo in ascending order and ends with the 'Ponte'
    ''' row. In every row here nmTabela and nmTabelaDB hold the same name. Every value, numeric ones
    ''' included, is sent as a quoted text literal.
    ''' </summary>
    Private Sub AtualizaTabelaCampo20()

        ' First half of every statement is the same fixed list of fifteen columns. The values
        ' appended on the next line must follow exactly this order, so adding or moving a column
        ' means changing both halves of every insert in the module.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Field 659 maps column dtInicioPeriodo with tpCampo 'D', size '10' and '0' decimals.
        ' Every dt-named column in the module carries this same 'D'/'10'/'0' triple. dsArgumento
        ' and dsCamposSql receive a single space, and idRepeticao receives 'S'.
        glbSQL = glbSQL + " values ('659','Início Período','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','dtInicioPeriodo','D','10','0','0',' ',' ','S','0','0')"
        ' supExecutaSQL receives the statement, 0 and the ODBC connection. Only its Boolean result
        ' is inspected, and any False result sends control to the exit call.
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ' Ending the application here stops at the first failed insert, and nothing in this
            ' routine removes rows already sent with lower codes. Later rows of this routine and
            ' of the following ones are never attempted. Running the sequence again from the start
            ' would send the earlier inserts a second time.
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('660','Dias Afast. Suspensão','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','nrDiasFaltaAfastSuspende','N','4','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('661','Dias Trabalhados Faixa Tempo','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','nrDiasTrab','N','4','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('662','Dias Trab. Faixa Tempo Ant','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','nrDiasTrabAnt','N','4','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('663','Seqüência Faixa Tempo','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','nrSequencia','N','4','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('664','Fim Período','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','dtFimPeriodo','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('665','Fim Extensão Faixa Tempo','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','dtfimExtencao','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('666','Suspensão','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','dtInicioSuspensao','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('667','Fechamento','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','dtFechamento','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('668','Fim Extenção','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','dtfimExtencao','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('669','Data Liberação','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','dtInicioPgto','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' A one-character text column, with tpCampo 'A' and size '1'. The letters A, F, C and P in
        ' the description are catalog text only; this code does not check what inSituacao
        ' contains.
        glbSQL = glbSQL + " values ('670','Situação Hist.Fxa. (A,F,C,P)','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','inSituacao','A','1','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('671','Portaria','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','nrPortaria','N','4','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Unlike the four-digit day counters above, nrDiasConcedidos is registered with size '15'
        ' and '2' decimals. The same pair is used for nrDiasLicenca (674) and for code 681 in the
        ' next routine.
        glbSQL = glbSQL + " values ('672','Dias Concedidos Faixa Tempo','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','nrDiasConcedidos','N','15','2','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('673','Retorno Faixa Tempo','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','inRetorno','A','1','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('674','Dias Licença Faixa Tempo','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','nrDiasLicenca','N','15','2','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('675','Dias Falta/Afast. no Período','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','nrDiasFaltaAfastPeriodo','N','7','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('676','Código Faixa Hist. Fxa. Tempo','GP','HistoricoFaixaTempo','HistoricoFaixaTempo','cdFaixa','N','4','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Closing 'Ponte' row: nmTabela, nmTabelaDB and nmCampo all hold 'Ponte', and
        ' cdChaveEstrangeira is '659', the first code inserted by this routine. Every other row
        ' here passes '0'. The reference is a literal, not taken from the first insert, so
        ' renumbering the block means editing it by hand.
        glbSQL = glbSQL + " values ('677','Mov. Faixa Tempo Histórico','GP','Ponte','Ponte','Ponte','N','1','0','659',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If
    End Sub

    ''' <summary>
    ''' Adds codes 678 to 685 for HistoricoFaixaTempoConcessao with the same insert-then-check
    ''' pattern. It again closes with a 'Ponte' row that refers to the first code of its own block.
    ''' </summary>
    Private Sub AtualizaTabelaCampo21()

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 678 heads this block and is the value the final 'Ponte' row passes as
        ' cdChaveEstrangeira. Changing this number means changing that reference too.
        glbSQL = glbSQL + " values ('678','Código Faixa Tempo Concessão','GP','HistoricoFaixaTempoConcessao','HistoricoFaixaTempoConcessao','cdFaixa','N','4','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('679','Início Concessão','GP','HistoricoFaixaTempoConcessao','HistoricoFaixaTempoConcessao','dtInicioConcessao','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('680','Fim Concessão','GP','HistoricoFaixaTempoConcessao','HistoricoFaixaTempoConcessao','dtFimConcessao','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('681','Dias Concedidos','GP','HistoricoFaixaTempoConcessao','HistoricoFaixaTempoConcessao','nrDiasConcedidos','N','15','2','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('682','Início Período Concessão','GP','HistoricoFaixaTempoConcessao','HistoricoFaixaTempoConcessao','dtInicioPeriodo','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Inside a VB string a doubled quote stands for one quote character, so the stored
        ' description reads Forma Concessão (A , B ou ") with a lone double quote. That character
        ' does not end the SQL literal, which is delimited by single quotes. A single quote in any
        ' description would have to be doubled in the SQL text instead.
        glbSQL = glbSQL + " values ('683','Forma Concessão (A , B ou "")','GP','HistoricoFaixaTempoConcessao','HistoricoFaixaTempoConcessao','inFormaConcessao','A','1','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('684','Pagamento Média','GP','HistoricoFaixaTempoConcessao','HistoricoFaixaTempoConcessao','inPagtoMedia','A','1','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Same shape as row 677: the 'Ponte' entry for this block, linked to 678 through
        ' cdChaveEstrangeira. Like every row in the module, it is sent only after all earlier
        ' inserts of the routine succeeded.
        glbSQL = glbSQL + " values ('685','Mov. Fxa. Histórico Concessão','GP','Ponte','Ponte','Ponte','N','1','0','678',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If
    End Sub

    ''' <summary>
    ''' Adds codes 686 to 693: five identity fields for dependents and three INSS benefit fields for
    ''' HistoricoAfastamento. Unlike the two routines above, it ends without a 'Ponte' row, and
    ''' every cdChaveEstrangeira is '0'.
    ''' </summary>
    Private Sub AtualizaTabelaCampo22()

        'Pedido 40321 ID 64
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Here nmTabela ('Dependente') and nmTabelaDB ('Pessoa') differ, so the catalog lists the
        ' field under one table name while nmTabelaDB records another. All five dependent rows,
        ' 686 to 690, use this pairing. The CPF is registered as 'N' with size '15' and no
        ' decimals.
        glbSQL = glbSQL + " values ('686','Número Cpf Dependente','GP','Dependente','Pessoa','NrCpf','N','15','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        'Pedido 43112 ID 107
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('687','Número Identidade Dependente','GP','Dependente','Pessoa','NrIdentidade','A','12','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('688','Nome Orgão Identidade Dep.','GP','Dependente','Pessoa','NmOrgaoIdentidade','A','15','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Two-character text field. Sizes in this block vary by column (15, 12, 15, 2, 10), so
        ' each row states its own size rather than sharing a default.
        glbSQL = glbSQL + " values ('689','Sigla Estado Identidade Dep.','GP','Dependente','Pessoa','SgEstadoIdentidade','A','2','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('690','Data Expedição Identidade Dep.','GP','Dependente','Pessoa','DtExpedicaoIdentidade','D','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        'Pedido 42948 ID 3
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 691 starts the HistoricoAfastamento fields, where nmTabela and nmTabelaDB are again
        ' the same. Codes 691 and 693 register the benefit type as 'N' size '2' and its
        ' description as 'A' size '50', as two separate catalog entries.
        glbSQL = glbSQL + " values ('691','Tipo Espécie Benefício INSS','GP','HistoricoAfastamento','HistoricoAfastamento','cdEspecieBeneficioINSS','N','2','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL + " values ('692','Número Benefício INSS','GP','HistoricoAfastamento','HistoricoAfastamento','nrBeneficioINSS','N','10','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' At size '50', this is the widest text field in the module. Because any failure above
        ' exits before this point, this insert is reached only when the seven inserts before it in
        ' this routine succeeded.
        glbSQL = glbSQL + " values ('693','Desc.Tipo Esp.Benefício INSS','GP','HistoricoAfastamento','HistoricoAfastamento','dsEspecieBeneficioINSS','A','50','0','0',' ',' ','S','0','0')"
        If (supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False) Then
            ApplicationExit6()
        End If
    End Sub

End Module
