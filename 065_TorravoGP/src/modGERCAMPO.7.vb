' Registers a batch of field definitions in the CampoBaseDadosGerador table by running one
' hand-built SQL INSERT per field. Each row describes a table and column in the GP database, with
' its type, size and link data. Every insert goes through the shared glbSQL string and
' supExecutaSQL against glbDataBaseODBC, and a failed call ends the application at once through
' VB6Methods.ApplicationExit6. The statements run strictly in source order. Several rows point
' through cdChaveEstrangeira at cdCampo codes that are inserted further down in the same method.
Option Strict Off
Option Explicit On

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary


Partial Module modGERCAMPO

    ''' <summary>
    ''' Inserts field codes 578 through 621 one statement at a time. It does not check for rows that
    ''' already exist and opens no transaction, so rows inserted before a failing statement are not
    ''' undone here. The column list is repeated verbatim in every block. Each values list must keep
    ''' the same fifteen entries in the same order. Every entry, numeric ones included, is passed as
    ''' a quoted SQL string literal.
    ''' </summary>
    Private Sub AtualizaTabelaCampo15()

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The row for code 578 maps to MovimentoFaixaTempo.dtFimApuracao. Like every row in this
        ' method with tpCampo 'D', it carries nrTamanho '10' and nrDecimais '0'. Code 579 below
        ' names the same nmCampo and differs only in cdCampo and dsCampo.
        glbSQL = glbSQL & " values ('578','Data Fim Apuração Faixa Tempo','GP','MovimentoFaixaTempo','MovimentoFaixaTempo','dtFimApuracao','D','10','0','0',' ',' ','S','0','0')"
        ' supExecutaSQL receives the full statement held in glbSQL, the value 0 and the connection
        ' glbDataBaseODBC. A False result calls ApplicationExit6 immediately, so no later field in
        ' this method is inserted after a failure.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The first line of each block assigns glbSQL with = rather than appending. This discards
        ' the previous statement. If that line appended instead, two INSERTs would be glued
        ' together into one invalid string.
        glbSQL = glbSQL & " values ('579','Data Fim Movto Faixa Tempo','GP','MovimentoFaixaTempo','MovimentoFaixaTempo','dtFimApuracao','D','10','0','0',' ',' ','S','0','0')"
        ' Every block ends with this same check. Any field added here needs it too, or a failed
        ' insert would pass silently and the method would carry on with the next statement.
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' dsArgumento and dsCamposSql hold a single space rather than an empty string in this row,
        ' as in every row of the method except 607. Sistema appears as both nmTabela and
        ' nmTabelaDB here and again for codes 600 to 602.
        glbSQL = glbSQL & " values ('580','Situação de Afastamento','GP','Sistema','Sistema','SituacaoFuncional','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The values are spliced into the SQL text between single quotes with no escaping. None of
        ' these descriptions contains an apostrophe. A new dsCampo that did contain one would have
        ' to double it, or the statement would fail and end the application.
        glbSQL = glbSQL & " values ('581','Tipo Pagamento (Extenso)','GP','Funcionario','Funcionario','TpPagamento','A','15','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmBanco is 'GP' in every row of this method. nrDecimais, cdVariavelTipo and
        ' nrVariavelCampo are '0' in every row. cdChaveEstrangeira is '0' except for the five
        ' linking rows 584, 585, 596, 603 and 613.
        glbSQL = glbSQL & " values ('582','Indicador Folha Ponto (Desc.)','GP','Funcionario','Funcionario','inFolhaPonto','A','5','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The nrTamanho values differ for the two indicator columns: '5' for 582 and '6' here.
        ' Each row's size is set on its own and is not derived from any other row.
        glbSQL = glbSQL & " values ('583','Indicador Cartão Ponto (Desc.)','GP','Funcionario','Funcionario','InCartaoPonto','A','6','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdChaveEstrangeira '593' points at the cdCampo of the TipoCargo.cdTipoCargo row inserted
        ' further down, which has the same dsCampo and size '4'. Because 593 is inserted after
        ' 584, a run that fails between them leaves 584 referring to a code not yet in the table.
        glbSQL = glbSQL & " values ('584','Código Tipo Emprego','GP','Funcionario','Funcionario','cdTipoCargoEmprego','N','4','0','593',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This Ponte row links through cdChaveEstrangeira to 586, the first of the Beneficiario
        ' rows that follow. Its nrTamanho is '1'. Code 613 uses the same Ponte table with a link
        ' to 614 in the same way.
        glbSQL = glbSQL & " values ('585','Beneficiário','GP','Ponte','Ponte','Beneficiario','N','1','0','586',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 586 to 592 describe Beneficiario columns, and all of them carry idRepeticao 'S'.
        ' The only other rows with 'S' are 578, 579 and 611; every remaining row uses 'N'.
        glbSQL = glbSQL & " values ('586','Tipo Pensão Beneficiário','GP','Beneficiario','Beneficiario','tpPensao','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdBeneficiario is declared with tpCampo 'N' and nrTamanho '15'. That is wider than the
        ' '4' used by most code columns in this method, so it should not be copied as a template
        ' for a short code field.
        glbSQL = glbSQL & " values ('587','Código Beneficiário','GP','Beneficiario','Beneficiario','cdBeneficiario','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmBanco, nmTabela and nmTabelaDB are identical for the whole Beneficiario group. Only
        ' nmCampo, tpCampo and nrTamanho change from row to row within it.
        glbSQL = glbSQL & " values ('588','Nome Beneficiário','GP','Beneficiario','Beneficiario','nmBeneficiario','A','40','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This date row follows the 'D', '10', '0' pattern shared by 578, 579, 590 and 611.
        glbSQL = glbSQL & " values ('589','Data Nasc. Beneficiário','GP','Beneficiario','Beneficiario','dtNascimento','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('590','Data Inclusão Beneficiário','GP','Beneficiario','Beneficiario','dtInclusao','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('591','Tipo Sexo Beneficiário','GP','Beneficiario','Beneficiario','tpSexo','A','1','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nrCpf is stored with tpCampo 'N' and nrTamanho '15'. This row closes the Beneficiario
        ' group that starts at 586.
        glbSQL = glbSQL & " values ('592','Nro. CPF Beneficiário','GP','Beneficiario','Beneficiario','nrCpf','N','15','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nmTabela and nmTabelaDB differ here (TipoEmprego against TipoCargo), as they also do for
        ' 606 to 610, 616 to 619 and 621. Code reading this table therefore has to choose between
        ' the two columns rather than assume they hold the same name.
        glbSQL = glbSQL & " values ('593','Código Tipo Emprego','GP','TipoEmprego','TipoCargo','cdTipoCargo','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the description column of the same TipoCargo table that 584 reaches through 593.
        ' It keeps the same nmTabela and nmTabelaDB pair as 593.
        glbSQL = glbSQL & " values ('594','Descrição Tipo Emprego','GP','TipoEmprego','TipoCargo','dsTipoCargo','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nrConcurso uses nrTamanho '15' with tpCampo 'N', like 587 and 592.
        glbSQL = glbSQL & " values ('595','Número do Concurso','GP','Funcionario','Funcionario','nrConcurso','N','15','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' VinculoEmpregaticio.cdCategoriaTrabalhador links to 597, which is inserted right after
        ' it and describes CategoriaTrabalhador.cdCategoria. Both rows share dsCampo and nrTamanho
        ' '4', so the referencing and referenced codes have the same declared size.
        glbSQL = glbSQL & " values ('596','Código Categoria Trabalhador','GP','VinculoEmpregaticio','VinculoEmpregaticio','cdCategoriaTrabalhador','N','4','0','597',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('597','Código Categoria Trabalhador','GP','CategoriaTrabalhador','CategoriaTrabalhador','cdCategoria','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' DsCategoria is the widest text column in this method, at nrTamanho '80'. The column name
        ' keeps its capital D as written, because the value is sent to the database exactly as
        ' typed.
        glbSQL = glbSQL & " values ('598','Desc. Categoria Trabalhador','GP','CategoriaTrabalhador','CategoriaTrabalhador','DsCategoria','A','80','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 600, 601 and 602 all map to Sistema.glbDtRef with the same type and size. They are
        ' told apart only by cdCampo and dsCampo, so the column name alone cannot identify one of
        ' them.
        glbSQL = glbSQL & " values ('600','Qtde. Dep. IR','GP','Sistema','Sistema','glbDtRef','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('601','Qtde. Dep. Sal. F.','GP','Sistema','Sistema','glbDtRef','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('602','Qtde. Dep. Abono','GP','Sistema','Sistema','glbDtRef','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Funcionario.cdSituacaoContrato links through cdChaveEstrangeira to 604, the next row.
        ' That row names a column with the same name in the SituacaoContrato table.
        glbSQL = glbSQL & " values ('603','Situação do Contrato','GP','Funcionario','Funcionario','cdSituacaoContrato','N','4','0','604',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('604','Código Situação Contrato','GP','SituacaoContrato','SituacaoContrato','cdSituacaoContrato','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Description column of SituacaoContrato, paired with the code row 604 just above.
        glbSQL = glbSQL & " values ('605','Descrição Situação Contrato','GP','SituacaoContrato','SituacaoContrato','dsSituacaoContrato','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The logical table LocalContraCheque maps to the database table Local. Codes 608 to 610
        ' use the same logical table but map to lotacao, so one nmTabela here covers two
        ' nmTabelaDB values.
        glbSQL = glbSQL & " values ('606','Código Local Contra Cheque','GP','LocalContraCheque','Local','cdLocal','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the only row in the method with a non-blank dsCamposSql, holding the literal
        ' 'cdLocal@'. That literal names cdLocal, the column of code 606 in the same Local table.
        glbSQL = glbSQL & " values ('607','Descrição Local Contra Cheque','GP','LocalContraCheque','Local','dsLocal','A','30','0','0',' ','cdLocal@','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdLotacao is declared with tpCampo 'A' and nrTamanho '50', unlike most code columns
        ' here, which use 'N' and '4'. The lotacao table name is in lower case exactly as sent.
        glbSQL = glbSQL & " values ('608','Código Lotação','GP','LocalContraCheque','lotacao','cdLotacao','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('609','Nome Lotação','GP','LocalContraCheque','lotacao','nmLotacao','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' sgLotacao is limited to nrTamanho '8'. This row closes the LocalContraCheque group that
        ' starts at 606.
        glbSQL = glbSQL & " values ('610','Sigla Lotação','GP','LocalContraCheque','lotacao','sgLotacao','A','8','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' FichaFinanceira.dtPagamento follows the same 'D', '10', 'S' pattern as 578 and 579. It
        ' is the last row in the method with idRepeticao 'S'.
        glbSQL = glbSQL & " values ('611','Data Pagto. Ficha','GP','FichaFinanceira','FichaFinanceira','dtPagamento','D','10','0','0',' ',' ','S','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdEstruturaSalarial is a Funcionario code column with cdChaveEstrangeira '0', so no row
        ' in this method is linked to it.
        glbSQL = glbSQL & " values ('612','Código Estrutura Salarial','GP','Funcionario','Funcionario','cdEstruturaSalarial','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' In this row nmCampo repeats the table name Ponte. Its cdChaveEstrangeira '614' refers to
        ' IndicadorFuncional.cdIndicador, inserted immediately after.
        glbSQL = glbSQL & " values ('613','Indicador Funcional','GP','Ponte','Ponte','Ponte','N','1','0','614',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('614','Código Indicador Funcional','GP','IndicadorFuncional','IndicadorFuncional','cdIndicador','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('615','Descrição Indicador Funcional','GP','IndicadorFuncional','IndicadorFuncional','dsIndicador','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Codes 616 to 619 share the logical table IndicadorFuncional but map to two database
        ' tables. 616 and 617 map to IndicadorFuncionalGrupo, and 618 and 619 map to
        ' IndicadorFuncionalSequencia.
        glbSQL = glbSQL & " values ('616','Código Grupo Indicador','GP','IndicadorFuncional','IndicadorFuncionalGrupo','cdGrupoIndicador','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('617','Descrição Grupo Indicador','GP','IndicadorFuncional','IndicadorFuncionalGrupo','dsGrupoIndicador','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nrSequencia is the code column of the sequence table. It uses 'N' and '4' like the group
        ' code 616.
        glbSQL = glbSQL & " values ('618','Código Sequência Indicador','GP','IndicadorFuncional','IndicadorFuncionalSequencia','nrSequencia','N','4','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('619','Descrição Sequência Indicador','GP','IndicadorFuncional','IndicadorFuncionalSequencia','dsSequencia','A','30','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' dsCampo contains non-ASCII characters such as º. This method places them into the SQL
        ' text unchanged, as it does with the accented letters in the other descriptions.
        glbSQL = glbSQL & " values ('620','Indicador 14º Salário','GP','Funcionario','Funcionario','In14Sal','A','1','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

        '*******************************************************
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the last insert; nmTabela Pessoa maps to the database table Funcionario.
        ' Reaching the end of the method means every preceding supExecutaSQL call returned
        ' something other than False.
        glbSQL = glbSQL & " values ('621','Logon Intranet','GP','Pessoa','Funcionario','dsLogonIntranet','A','50','0','0',' ',' ','N','0','0')"
        If supExecutaSQL(glbSQL, 0, glbDataBaseODBC) = False Then : VB6Methods.ApplicationExit6() : End If
        '*******************************************************

    End Sub

End Module
