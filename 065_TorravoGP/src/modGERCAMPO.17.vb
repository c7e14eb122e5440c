' Registers a fixed batch of field definitions in the CampoBaseDadosGerador catalog. Each entry
' gives a field code, a description, the database and table, the column name, a type code, a size,
' a decimal count and an optional reference to another field code. The one routine builds each
' INSERT in the shared glbSQL string and runs it with supExecutaSQL against glbDataBaseODBC. The
' first failed statement closes the application, so later rows in the batch are never attempted.
Imports SUControls
Imports VBLibrary

Imports GP.Global.Comum.modGLOBAL
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GARMETIX.eSocial.eSocialFila.utils

Partial Module modGERCAMPO

    ''' <summary>
    ''' Being Private in a Partial Module, this routine can be called from any other part of
    ''' modGERCAMPO but not from outside the module. It adds rows with cdCampo 248 through 288, one
    ''' statement per code and in ascending order. Nothing in this method checks whether a code
    ''' already exists. Running it a second time therefore sends the same cdCampo values again, and
    ''' whether that fails is up to the table's own constraints.
    ''' </summary>
    Private Sub AtualizaTabelaCampo7()
        ' The column list is repeated verbatim before every values clause, and its order fixes
        ' what each literal below means. Adding or reordering a column here means changing it in
        ' every statement and in every values list together.
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' All values are sent as quoted string literals, even the numeric ones, and no escaping is
        ' applied. A description that contains an apostrophe would have to be written with the
        ' apostrophe doubled to keep the SQL valid. The last five literals are the same on every
        ' row in this method: single spaces for dsArgumento and dsCamposSql, 'N' for idRepeticao,
        ' and '0' for cdVariavelTipo and nrVariavelCampo.
        glbSQL += " values ('248','Código País Identidade','GP','Pessoa','Pessoa','cdPaisIdentidade','N','4','0','0',' ',' ','N','0','0')"
        ' glbSQL is overwritten at the start of each pair of lines, so only the statement just
        ' built is executed. supExecutaSQL reports success as a truth value that is tested here.
        ' The meaning of its 0 argument is not visible in this code.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' On failure the application is ended immediately instead of the error being returned
            ' to the caller. Nothing in this method undoes the inserts that already succeeded, so
            ' a stop part-way leaves the rows up to the failing code in place.
            VB6Methods.ApplicationExit6()
        End If
        '## Estava no script diferente #

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Text fields use tpCampo 'A', and nrTamanho gives their width. Here the width is 1. Row
        ' 282 uses a width of 50 and row 284 a width of 30.
        glbSQL += " values ('249','Código Raça / Côr','GP','Pessoa','Pessoa','CdRacaCor','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        '## Estava no script diferente #

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the only row in this method with a nonzero nrDecimais. It has nrTamanho 11 and
        ' nrDecimais 3, while every other row here sets nrDecimais to '0'.
        glbSQL += " values ('250','Valor Faixa Salarial','GP','SalarioFaixa','SalarioFaixa','vlFaixaSalarial','N','11','3','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        '## Estava no script diferente #

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela and nmTabelaDB carry the same value on every row in this method. Both are set
        ' here to Funcionario, the table that most of the following rows point to.
        glbSQL += " values ('251','Indicador Pagamento Líquido','GP','Funcionario','Funcionario','InPagamentoLiquido','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        '## Estava no script diferente #

        '#NOVOS CAMPOS para eSocial 
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdChaveEstrangeira is nonzero here. Going by rows 254 and 279 below, its value is the
        ' cdCampo of the field being referenced. A value of '0' is used on rows that reference
        ' nothing.
        glbSQL += " values ('252','Código Banco Cheque','GP','Funcionario','Funcionario','NrBancoCheque','N','4','0','322',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This row carries the same reference value of 322 as row 252. The two fields therefore
        ' point to the same target field code.
        glbSQL += " values ('253','Código Agência Cheque','GP','Funcionario','Funcionario','NrAgenciaCheque','N','4','0','322',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The reference value of 280 matches the cdCampo of a row inserted later in this method.
        ' That row is cdVinculoEmpregaticio in the VinculoEmpregaticio table, the same column name
        ' stored here. So the reference points forward within this batch, and code that resolves
        ' references only after the whole method has run will find it.
        glbSQL += " values ('254','Código Vínculo Empregatício','GP','Funcionario','Funcionario','CdVinculoEmpregaticio','N','4','0','280',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date fields use tpCampo 'D' with nrTamanho 10 and no decimals. Rows 258, 261, 262, 267
        ' and 274 follow the same pattern.
        glbSQL += " values ('255','Data Aviso Prévio','GP','Funcionario','Funcionario','CdVinculoEmpregaticio','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Numeric fields use tpCampo 'N'. For these rows nrTamanho is the size and nrDecimais is
        ' the count of fractional digits, which is 15 and 0 here.
        glbSQL += " values ('256','Percentual SAT','GP','Funcionario','Funcionario','PcSAt','N','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the first row whose table is VinculoEmpregaticio rather than Pessoa,
        ' SalarioFaixa or Funcionario. Its database value is still 'GP'.
        glbSQL += " values ('257','Código Dirf','GP','VinculoEmpregaticio','VinculoEmpregaticio','cdDirf','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This field lives in its own DataPagamento table, with nmTabela and nmTabelaDB both set
        ' to that name.
        glbSQL += " values ('258','Data de Pagamento','GP','DataPagamento','DataPagamento','dtPagamento','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The reference value of 607 follows the same scheme as row 254: it names another field's
        ' cdCampo instead of holding a literal value.
        glbSQL += " values ('259','Código Local Contra Cheque','GP','Funcionario','Funcionario','cdLocalCCheque','N','4','0','607',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This row refers to field code 554 through cdChaveEstrangeira, as described at row 252.
        glbSQL += " values ('260','Código Grupo Funcional','GP','Funcionario','Funcionario','cdGrupoFuncional','N','4','0','554',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('261','Data Último Exame','GP','Funcionario','Funcionario','DtUltimoExame','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('262','Data Próximo Exame','GP','Funcionario','Funcionario','DtProximoExame','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('263','Indicador Férias','GP','Funcionario','Funcionario','InFerias','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This row refers to field code 297. It is the only reference among the vacation-related
        ' rows 263 to 267.
        glbSQL += " values ('264','Código Tipo Férias','GP','Funcionario','Funcionario','CdTipoFerias','N','4','0','297',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The indicator columns from here through row 272 are stored as numeric with width 4. That
        ' differs from the indicators in rows 251, 263, 273, 276 and 277, which are text with
        ' width 1. Code that reads these fields has to follow tpCampo rather than the word
        ' Indicador in the description.
        glbSQL += " values ('265','Indicador Progressão Faixa','GP','Funcionario','Funcionario','inSuspendeFaixa','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('266','Indicador Progressão Cargo','GP','Funcionario','Funcionario','inSuspendeCargo','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('267','Data Última Férias','GP','Funcionario','Funcionario','DtUltPerFerGoz','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('268','Indicador Adiantamento Salário','GP','Funcionario','Funcionario','inConcedeAdtoSalario','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('269','Código Agente Nocivo','GP','Funcionario','Funcionario','cdAgenteNocivo','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is a numeric field of width 15 with no decimals, the same size as row 256.
        glbSQL += " values ('270','Código Contribuinte Individual','GP','Funcionario','Funcionario','cdCI','N','15','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('271','Indicador Contribuição INSS','GP','Funcionario','Funcionario','inContribuiINSS','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('272','Indicador Fundo de Previdência','GP','Funcionario','Funcionario','inContribuiFundoPrev','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is a text indicator of width 1, like row 251, even though it sits among the
        ' numeric-width-4 indicators around it.
        glbSQL += " values ('273','Indicador IR','GP','Funcionario','Funcionario','inIR','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('274','Data Base Aquisição Férias','GP','Funcionario','Funcionario','DtBaseAqFerias','D','10','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmCampo NrPeriodo is stored as numeric width 4 under the description Sequência de
        ' Férias. A lookup by column name must use NrPeriodo.
        glbSQL += " values ('275','Sequência de Férias','GP','Funcionario','Funcionario','NrPeriodo','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('276','Indicador 13º Salário','GP','Funcionario','Funcionario','In13Sal','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('277','Indicador Rais','GP','Funcionario','Funcionario','InRais','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('278','Indicador Rais','GP','Funcionario','Funcionario','InRais','A','1','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The reference value of 281 matches the row below that defines cdVinculoRais in the
        ' VinculoRais table. It is a worked example of the reference scheme, within this method.
        glbSQL += " values ('279','Código Vínculo Rais','GP','VinculoEmpregaticio','VinculoEmpregaticio','cdVinculoRais','N','4','0','281',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This row is the target of row 254's reference value of 280. It sets cdChaveEstrangeira
        ' to '0' itself, so the chain stops here.
        glbSQL += " values ('280','Código Vínculo Empregatício','GP','VinculoEmpregaticio','VinculoEmpregaticio','cdVinculoEmpregaticio','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From this row on, nmBanco is 'GPG' instead of 'GP'. Code that picks a connection or
        ' schema from nmBanco will treat rows 281 to 288 differently from the earlier ones.
        glbSQL += " values ('281','Código Vínculo Rais','GPG','VinculoRais','VinculoRais','cdVinculoRais','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This row is the description column of the same VinculoRais table as row 281. It is text
        ' with a width of 50.
        glbSQL += " values ('282','Descrição Vínculo Rais','GPG','VinculoRais','VinculoRais','dsVinculoRais','A','50','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 283 to 288 all describe columns of TipoAdmissao under 'GPG'. Every one of them has
        ' cdChaveEstrangeira '0'.
        glbSQL += " values ('283','Código Admissão','GPG','TipoAdmissao','TipoAdmissao','cdAdmissao','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This row is the text description column of TipoAdmissao, with a width of 30.
        glbSQL += " values ('284','Descrição Admissão','GPG','TipoAdmissao','TipoAdmissao','dsAdmissao','A','30','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('285','Código Admissão Rais','GPG','TipoAdmissao','TipoAdmissao','cdAdmissaoRais','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL += " values ('286','Código Admissão Caged','GPG','TipoAdmissao','TipoAdmissao','cdAdmissaoCaged','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The description ends in Fgts, but the stored column name is cdMovimentacaoFgts. Anything
        ' that maps descriptions to columns has to use nmCampo.
        glbSQL += " values ('287','Código Admissão Fgts','GPG','TipoAdmissao','TipoAdmissao','cdMovimentacaoFgts','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If


        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the last statement of the batch. If it succeeds, codes 248 through 288 have each
        ' been sent exactly once in this call.
        glbSQL += " values ('288','Código Admissão Tce','GPG','TipoAdmissao','TipoAdmissao','cdAdmissaoTCE','N','4','0','0',' ',' ','N','0','0')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
    End Sub

End Module
