' Registers 41 field definitions, codes 537 through 577, in the CampoBaseDadosGerador table by
' running one literal INSERT per field through supExecutaSQL on the glbDataBaseODBC connection.
' Each statement is built in the shared glbSQL variable: first the column list, then the values
' clause is appended. Each pair of assignments must stay together and in that order. After every
' statement the result is checked, and a False return ends the application through
' VB6Methods.ApplicationExit6, so no later row is attempted once one fails. Rows whose table and
' field are both 'Ponte' carry, in cdChaveEstrangeira, the code of the row inserted right after
' them.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary
''' <summary>
''' Holds only the routine below. It declares no fields of its own and writes only to the shared
''' glbSQL variable.
''' </summary>
Module modGERCAMPO

    ''' <summary>
    ''' Inserts the rows in ascending cdCampo order without first checking for existing rows, so a
    ''' second call sends the same INSERT statements again; whether they are refused depends on the
    ''' table's own keys. Nothing in this method wraps the statements in a transaction or undoes
    ''' them. A failure midway therefore leaves the earlier rows written when the application exits.
    ''' </summary>
    Private Sub AtualizaTabelaCampo14()

        ' The values clause appended next maps to these 15 columns by position, so adding,
        ' removing or reordering a column here means changing every values clause in the method
        ' the same way.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Traced by position: '537' goes to cdCampo and 'GP' to nmBanco. 'PeriodoConcessao' fills
        ' both nmTabela and nmTabelaDB, and 'vlTotalFerAnterior' goes to nmCampo. Then come
        ' tpCampo 'N', nrTamanho '15', nrDecimais '0' and cdChaveEstrangeira '0'. dsArgumento and
        ' dsCamposSql each get a single space, idRepeticao gets 'S', and the last two columns get
        ' '0'. Every value, numeric codes included, is written as a quoted literal.
        glbSQL = glbSQL & " values ('537','Valor Total Férias Anterior','GP','PeriodoConcessao','PeriodoConcessao','vlTotalFerAnterior','N','15','0','0',' ',' ','S','0','0')"
        ' glbSQL is passed as it stands right after the two assignments above; the check runs
        ' before glbSQL is overwritten for the next field, so each failure is tied to exactly one
        ' code.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            ' Ends the application on the first failed insert, so codes after the failing one are
            ' never sent.
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 538 to 543 repeat the shape of 537 exactly and differ only in cdCampo, dsCampo and
        ' nmCampo: the PeriodoConcessao table on both sides, type 'N', size 15, no decimals and
        ' idRepeticao 'S'.
        glbSQL = glbSQL & " values ('538','Valor Total Abono Recibo','GP','PeriodoConcessao','PeriodoConcessao','vlTotalAbonoRecibo','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('539','Valor Total Abono 1º Mês','GP','PeriodoConcessao','PeriodoConcessao','vlTotalAbono1Mes','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('540','Valor Total Abono Período','GP','PeriodoConcessao','PeriodoConcessao','vlTotalAbonoPeriodo','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('541','Valor Total Abono Anterior','GP','PeriodoConcessao','PeriodoConcessao','vlTotalAbonoAnterior','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('542','Valor Diferença Férias','GP','PeriodoConcessao','PeriodoConcessao','vlDiferencaFerias','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('543','Valor Diferença Abono','GP','PeriodoConcessao','PeriodoConcessao','vlDiferencaAbono','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Here nmTabela is 'Cargo' while nmTabelaDB is 'TipoCargo', so the two table columns need
        ' not match. This row also uses type 'A' with size 50 and idRepeticao 'N', unlike the
        ' PeriodoConcessao rows above.
        glbSQL = glbSQL & " values ('544','Descrição Tipo Cargo','GP','Cargo','TipoCargo','dsTipoCargo','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 545 points at FichaFinanceira with the same numeric shape as the PeriodoConcessao
        ' values: 'N', 15, 0 decimals, 'S'.
        glbSQL = glbSQL & " values ('545','Valor Complemento','GP','FichaFinanceira','FichaFinanceira','vlComplemento','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 546 is the only row in this method with tpCampo 'M'. It takes size 9 and names
        ' 'Sistema' for both table columns, with idRepeticao 'N'.
        glbSQL = glbSQL & " values ('546','Mês Até Ext.(Seleção)','GP','Sistema','Sistema','mesDtAte','M','9','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This 'Ponte' row uses 'Ponte' for table, database table and field name. Its
        ' cdChaveEstrangeira is '548', the code inserted by the very next statement, so both rows
        ' should be added or removed together.
        glbSQL = glbSQL & " values ('547','Fundo Previdência','GP','Ponte','Ponte','Ponte','N','1','0','548',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 548 is the target named by the bridge row 547. Like the rest of its group it keeps
        ' cdChaveEstrangeira '0'.
        glbSQL = glbSQL & " values ('548','Código Fundo Previdência','GP','HistoricoFundoPrevidencia','HistoricoFundoPrevidencia','cdFundoPrevidencia','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 549 and 550 share the HistoricoFundoPrevidencia table with 548 and are declared
        ' with tpCampo 'N' and size 10.
        glbSQL = glbSQL & " values ('549','Data Início Fundo Previdência','GP','HistoricoFundoPrevidencia','HistoricoFundoPrevidencia','dtInicio','N','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('550','Data Fim Fundo Previdência','GP','HistoricoFundoPrevidencia','HistoricoFundoPrevidencia','dtFim','N','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 551 stays on HistoricoFundoPrevidencia with type 'N' and size 15, the same size
        ' used by the value fields earlier in the method.
        glbSQL = glbSQL & " values ('551','Inscrição Fundo Previdência','GP','HistoricoFundoPrevidencia','HistoricoFundoPrevidencia','nrInscricaoFundoPrev','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela stays HistoricoFundoPrevidencia while nmTabelaDB switches to
        ' TipoFundoPrevidencia, the same split between the two table columns seen in code 544.
        glbSQL = glbSQL & " values ('552','Descrição Fundo Previdência','GP','HistoricoFundoPrevidencia','TipoFundoPrevidencia','dsFundoPrevidencia','A','50','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 553 maps to nmCampo 'nrInscricaoConcurso' in the Funcionario table as an 'A' field
        ' of size 20. The code sets dsCampo and nmCampo independently, so they need not read
        ' alike.
        glbSQL = glbSQL & " values ('553','Número Conselho Regional','GP','Funcionario','Funcionario','nrInscricaoConcurso','A','20','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 554 and 555 both use GrupoFuncional for both table columns with idRepeticao 'N':
        ' 554 holds a numeric code of size 4 and 555 an 'A' description of size 50.
        glbSQL = glbSQL & " values ('554','Código Grupo Funcional','GP','GrupoFuncional','GrupoFuncional','cdGrupoFuncional','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('555','Descrição Grupo Funcional','GP','GrupoFuncional','GrupoFuncional','dsGrupoFuncional','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 556 through 573 all keep nmTabela 'ValeTransporte' while nmTabelaDB varies among
        ' MovimentoTransporte, EmpresaTransporte, TipoTransporte, LinhaTransporte,
        ' FuncionarioLinha and SEM_TABELA.
        glbSQL = glbSQL & " values ('556','Código Empresa Transporte','GP','ValeTransporte','MovimentoTransporte','cdEmpresaTransp','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Each code field in this group is type 'N' size 4 and its paired description is type 'A'
        ' size 30; 556/557, 558/559 and 560/561 follow that pattern.
        glbSQL = glbSQL & " values ('557','Descrição Empresa Transporte','GP','ValeTransporte','EmpresaTransporte','dsEmpresaTransp','A','30','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('558','Código Tipo Transporte','GP','ValeTransporte','TipoTransporte','tpTransporte','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('559','Descrição Tipo Transporte','GP','ValeTransporte','TipoTransporte','dsTipoTransporte','A','30','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('560','Código Linha Transporte','GP','ValeTransporte','MovimentoTransporte','cdLinhaTransp','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('561','Descrição Linha Transporte','GP','ValeTransporte','LinhaTransporte','dsLinhaTransp','A','30','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 562 uses tpCampo 'D' with size 10. This is the first 'D' row in the method, and the
        ' same shape repeats for 567, 571, 572 and 577.
        glbSQL = glbSQL & " values ('562','Data Ref. Período Transporte','GP','ValeTransporte','MovimentoTransporte','DtRefPeriodo','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 563 is a single-character 'A' field, size 1, stored on MovimentoTransporte.
        glbSQL = glbSQL & " values ('563','Indicador Sentido Linha','GP','ValeTransporte','MovimentoTransporte','InSentido','A','1','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 564 and 565 are both 'N' size 4 on MovimentoTransporte and differ only in name and
        ' description.
        glbSQL = glbSQL & " values ('564','Qtde. Dias Calculado Vale T.','GP','ValeTransporte','MovimentoTransporte','QtDiasCalculado','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('565','Qtde. Dias Informado Vale T.','GP','ValeTransporte','MovimentoTransporte','QtDiasInformado','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 566 is the value field of the MovimentoTransporte rows, with the 15-digit numeric
        ' size used for amounts throughout this method.
        glbSQL = glbSQL & " values ('566','Valor do Vale Transporte','GP','ValeTransporte','MovimentoTransporte','VlGasto','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 567 follows the 'D', size 10 shape already used by 562.
        glbSQL = glbSQL & " values ('567','Data Desconto Vale Transporte','GP','ValeTransporte','MovimentoTransporte','dtRefDesconto','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 568 names 'SEM_TABELA' as its database table while keeping nmTabela
        ' 'ValeTransporte'. Code 573 has the same shape.
        glbSQL = glbSQL & " values ('568','Total Gasto Vale Transporte','GP','ValeTransporte','SEM_TABELA','TotalVale','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 569 through 572 move nmTabelaDB to FuncionarioLinha. The two quantities are 'N'
        ' size 4 and the two validity dates are 'D' size 10.
        glbSQL = glbSQL & " values ('569','Qtde Vale Res/Emp','GP','ValeTransporte','FuncionarioLinha','QtResEmp','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('570','Qtde. Vale Emp/Res','GP','ValeTransporte','FuncionarioLinha','QtEmpRes','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 571 and 572 form a start and end pair on FuncionarioLinha, with identical type and
        ' size.
        glbSQL = glbSQL & " values ('571','Data Início Validade Vale T.','GP','ValeTransporte','FuncionarioLinha','DtInicioValidade','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('572','Data Final Validade Vale T.','GP','ValeTransporte','FuncionarioLinha','DtFinalValidade','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 573 closes the ValeTransporte group with the same SEM_TABELA mapping and 15-digit
        ' size as code 568.
        glbSQL = glbSQL & " values ('573','Total Qtde. Vale Transporte','GP','ValeTransporte','SEM_TABELA','TotalQtdeVale','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Second bridge row in this method. Like 547, it uses 'Ponte' for all three table and
        ' field columns, with type 'N' and size 1. Its cdChaveEstrangeira '575' names the code
        ' inserted next.
        glbSQL = glbSQL & " values ('574','Mov. Faixa Tempo','GP','Ponte','Ponte','Ponte','N','1','0','575',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 575 is the target of bridge row 574 and starts the MovimentoFaixaTempo group, as a
        ' numeric code of size 4.
        glbSQL = glbSQL & " values ('575','Código Faixa Tempo','GP','MovimentoFaixaTempo','MovimentoFaixaTempo','cdFaixa','N','4','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 576 keeps nmTabela MovimentoFaixaTempo but reads from nmTabelaDB FaixaTempo, as an
        ' 'A' field of size 20.
        glbSQL = glbSQL & " values ('576','Descrição Faixa Tempo','GP','MovimentoFaixaTempo','FaixaTempo','dsFaixa','A','20','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Code 577 is the last row inserted. Once its check passes, the method returns with no
        ' further statement.
        glbSQL = glbSQL & " values ('577','Data Inicio Movto Faixa Tempo','GP','MovimentoFaixaTempo','MovimentoFaixaTempo','dtInicioMovto','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
