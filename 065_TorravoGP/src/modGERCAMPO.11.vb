' Registers a block of field definitions in the CampoBaseDadosGerador table: forty-four INSERTs,
' one for each cdCampo from 694 to 737, plus two UPDATEs to the existing row 472. Each statement
' is built in the shared glbSQL variable and passed with glbDataBaseODBC to supExecutaSQL. When
' that returns False, VB6Methods.ApplicationExit6 is called. The rows describe fields of
' dependants, prior and current service time, company type, the employee and salary history. Each
' row gives the field's caption, owning table and column, data type letter, size, decimals and a
' cdChaveEstrangeira reference.
Imports SULibrary
Imports VBLibrary

''' <summary>
''' Holds only the private procedure below. It has no fields of its own; the SQL text and the
''' connection it uses come from the globals glbSQL and glbDataBaseODBC.
''' </summary>
Module modGERCAMPO

    ''' <summary>
    ''' Private, so only code inside modGERCAMPO can call it. It runs its statements strictly top to
    ''' bottom, and each one is checked before the next is built. The same column list and value
    ''' layout repeat in every INSERT; only the literal values change from one block to the next.
    ''' </summary>
    Private Sub AtualizaTabelaCampo23()

        ' The fifteen columns named here map one-to-one, by position, onto the fifteen values
        ' appended on the next line. Adding, removing or reordering a column therefore means
        ' changing this list and every values clause below in step. The leading space on " values"
        ' keeps it apart from the closing parenthesis here, giving ") values (".
        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Every value is written as a quoted literal, numeric columns included. The expression "'"
        ' & 60 & "'" turns the integer 60 into the text '60', the same as writing '60' directly;
        ' the two sizes given as '32' below are plain literals. tpCampo 'A' with nrTamanho 60 is
        ' the layout shared by the three nmPessoa rows.
        glbSQL = glbSQL & " values ('694','Nome do Cônjuge','GP','Dependente','SEM_TABELA','nmPessoa','A','" & 60 & "','0','0',' ',' ','N','0','0')"

        ' supExecutaSQL is used as a Boolean, so a False result for this INSERT triggers the
        ' ApplicationExit6 call. This exact check follows every one of the forty-six statements.
        ' The literal 0 and glbDataBaseODBC are passed unchanged each time.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Date fields here use tpCampo 'D'. Every 'D' row in this procedure, from 695 through 732,
        ' has nrTamanho '10' and nrDecimais '0'.
        glbSQL = glbSQL & " values ('695','Data Nascimento Cônjuge','GP','Dependente','SEM_TABELA','dtNascimento','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 694, 696 and 698 all point to the same column, nmPessoa, and rows 695, 697 and 699
        ' to dtNascimento. Within this block nmCampo alone does not tell them apart; the distinct
        ' cdCampo and dsCampo values do. All six give nmTabela 'Dependente' and nmTabelaDB
        ' 'SEM_TABELA', the only place in this procedure where the two table names differ.
        glbSQL = glbSQL & " values ('696','Nome Filho mais novo','GP','Dependente','SEM_TABELA','nmPessoa','A','" & 60 & "','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('697','Data Nasc. Filho mais novo','GP','Dependente','SEM_TABELA','dtNascimento','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Like the other dependant rows, this one uses idRepeticao 'N'. Most of the rows that
        ' follow, from 700 on, use 'S'.
        glbSQL = glbSQL & " values ('698','Nome do filho inválido','GP','Dependente','SEM_TABELA','nmPessoa','A','" & 60 & "','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('699','Data Nasc. do filho inválido','GP','Dependente','SEM_TABELA','dtNascimento','D','10','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 700, 701 and 702 point to nrAnos, nrMeses and nrDias of HistoricoTempoServicoContr.
        ' Their cdChaveEstrangeira values run downwards as cdCampo runs upwards: 700 gets 819, 701
        ' gets 818, 702 gets 817. Copying this block to add a field therefore cannot just
        ' increment both numbers.
        glbSQL = glbSQL & " values ('700','Tempo Anterior em anos','GP','HistoricoTempoServicoContr','HistoricoTempoServicoContr','nrAnos','N','15','0','819',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('701','Tempo Anterior em meses','GP','HistoricoTempoServicoContr','HistoricoTempoServicoContr','nrMeses','N','15','0','818',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('702','Tempo Anterior em dias','GP','HistoricoTempoServicoContr','HistoricoTempoServicoContr','nrDias','N','15','0','817',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' From here the rows switch to HistoricoTempoServico, with cdChaveEstrangeira '0' and
        ' nrTamanho 8 for the day count. Compare 702, which uses the Contr table with size 15.
        glbSQL = glbSQL & " values ('703','Número de Dias TS','GP','HistoricoTempoServico','HistoricoTempoServico','nrDias','N','8','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' tpInscricao is stored as text of size 3 ('A', '3'). The inscription number on the next
        ' row, by contrast, is numeric with size 20.
        glbSQL = glbSQL & " values ('704','Tipo de Inscrição TS','GP','HistoricoTempoServico','HistoricoTempoServico','tpInscricao','A','3','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('705','Inscrição TS','GP','HistoricoTempoServico','HistoricoTempoServico','nrInscricao','N','20','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The cdCampo values are not inserted in numeric order. 734 comes straight after 705, and
        ' 735 to 737 follow before 706. Nothing here relies on ascending codes, so the insert
        ' order within the procedure is kept only by position.
        glbSQL = glbSQL & " values ('734','Matrícula TS','GP','HistoricoTempoServico','HistoricoTempoServico','cdMatricula','N','7','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 735 and 736 describe TipoEmpresa, a code of size 4 and a text description of size
        ' 50. They sit between two HistoricoTempoServico rows, 734 and 737.
        glbSQL = glbSQL & " values ('735','Código Tipo Empresa','GP','TipoEmpresa','TipoEmpresa','CdTipoEmpresa','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('736','Descrição Tipo Empresa','GP','TipoEmpresa','TipoEmpresa','DsTipoEmpresa','A','50','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' sqContrato closes the HistoricoTempoServico group: 703, 704, 705, 734 and 737. All five
        ' share nmBanco 'GP', idRepeticao 'S' and a cdChaveEstrangeira of '0'.
        glbSQL = glbSQL & " values ('737','Contrato TS','GP','HistoricoTempoServico','HistoricoTempoServico','sqContrato','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 706, on the Funcionario table, uses idRepeticao 'N'. In this procedure that value
        ' also appears on the dependant rows and on 707 and 733.
        glbSQL = glbSQL & " values ('706','Tipo de Reabilitação','GP','Funcionario','Funcionario','tpReabilitacao','A','50','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' Two separate UPDATEs change the existing row 472, each passing through the same failure
        ' check. After both succeed, row 472 has tpCampo 'A' and nrTamanho 32. That matches the
        ' type and size given to row 707, nrRegistro, inserted just after.
        glbSQL = " UPDATE CampoBaseDadosGerador SET tpCampo = 'A'"
        glbSQL = glbSQL & " where  cdCampo = 472 "

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        ' The numeric literal 32 is not quoted here, unlike the quoted sizes in the INSERTs. The
        ' WHERE clause also compares cdCampo with the unquoted number 472.
        glbSQL = " UPDATE CampoBaseDadosGerador SET nrTamanho = 32"
        glbSQL = glbSQL & " where  cdCampo = 472 "

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' nrRegistro on Pessoa is text of size 32 ('A', '32'), the same shape that the UPDATEs
        ' above give to row 472.
        glbSQL = glbSQL & " values ('707','Número Registro','GP','Pessoa','Pessoa','nrRegistro','A','32','0','0',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Row 733 names 'Ponte' as table, database table and column alike, with numeric size 1 and
        ' idRepeticao 'N'. Its cdChaveEstrangeira, 708, equals the cdCampo of the next INSERT. In
        ' the order shown, 733 is written first and 708 right after it.
        glbSQL = glbSQL & " values ('733','Histórico Salarial','GP','Ponte','Ponte','Ponte','N','1','0','708',' ',' ','N','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 708 to 732 form an unbroken run of twenty-five HistoricoSalarial fields, all with
        ' idRepeticao 'S'. Row 708 also has cdChaveEstrangeira '0'.
        glbSQL = glbSQL & " values ('708','Número Nível Cargo HS','GP','HistoricoSalarial','HistoricoSalarial','nrNivelCargo','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' CdCargo carries cdChaveEstrangeira '99'; on the next row, cdFuncaoCargo carries '185'.
        ' Within this run, only these two and rows 726 and 727 have non-zero references.
        glbSQL = glbSQL & " values ('709','Código do Cargo HS','GP','HistoricoSalarial','HistoricoSalarial','CdCargo','N','4','0','99',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('710','Código da Função HS','GP','HistoricoSalarial','HistoricoSalarial','cdFuncaoCargo','N','4','0','185',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('711','Data Histórico HS','GP','HistoricoSalarial','HistoricoSalarial','DtHistorico','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('712','Simulado HS','GP','HistoricoSalarial','HistoricoSalarial','inSimulado','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('713','Código do Motivo HS','GP','HistoricoSalarial','HistoricoSalarial','CdMotivo','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('714','Movimento Função HS','GP','HistoricoSalarial','HistoricoSalarial','inMovtoFuncao','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' TpPagamento is a one-character text field ('A', '1'), like InSistema in row 731. The
        ' other indicator-style columns in this run, such as inSimulado and inMovtoFuncao, are
        ' numeric with size 4.
        glbSQL = glbSQL & " values ('715','Tipo de Pagamento HS','GP','HistoricoSalarial','HistoricoSalarial','TpPagamento','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Rows 716 and 717 hold salary values as numeric size 15 with 2 decimals. Rows 724 and 725
        ' use size 10 with 2 decimals. These four are the only rows in the procedure where
        ' nrDecimais is not '0'.
        glbSQL = glbSQL & " values ('716','Valor Salário Faixa HS','GP','HistoricoSalarial','HistoricoSalarial','VlSalarioFaixa','N','15','2','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('717','Valor Salário HS','GP','HistoricoSalarial','HistoricoSalarial','VlSalario','N','15','2','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('718','Data Término Validade Sal. HS','GP','HistoricoSalarial','HistoricoSalarial','dtFinalValidadeSalario','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('719','Data Início Validade Sal. HS','GP','HistoricoSalarial','HistoricoSalarial','dtInicioValidadeSalario','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('720','Data de Validade HS','GP','HistoricoSalarial','HistoricoSalarial','dtValidade','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('721','Data Final Validade HS','GP','HistoricoSalarial','HistoricoSalarial','dtFinalValidade','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('722','Código Salário Fixo HS','GP','HistoricoSalarial','HistoricoSalarial','cdIndicadorSalarioFixo','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('723','Código Salário Faixa HS','GP','HistoricoSalarial','HistoricoSalarial','cdIndicadorSalarioFaixa','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' The two quotation-value fields, 724 and 725, are declared narrower than the salary
        ' values: size 10 against 15, both with 2 decimals.
        glbSQL = glbSQL & " values ('724','Valor Cotação Indic. Fixo HS','GP','HistoricoSalarial','HistoricoSalarial','vlCotacaoIndicadorFixo','N','10','2','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('725','Valor Cotação Indic. Faixa HS','GP','HistoricoSalarial','HistoricoSalarial','vlCotacaoIndicadorFaixa','N','10','2','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' cdEstruturaSalarial references '218' and cdGrupoFaixaSalarial, on the next row,
        ' references '198'. This is the same numeric-size-4 pattern as CdCargo and cdFuncaoCargo
        ' earlier in the run.
        glbSQL = glbSQL & " values ('726','Código Estrutura Salarial HS','GP','HistoricoSalarial','HistoricoSalarial','cdEstruturaSalarial','N','4','0','218',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Apart from cdCampo, dsCampo, nmCampo and the reference, this row repeats the shared
        ' HistoricoSalarial layout: 'GP', 'N', size '4', decimals '0' and 'S'.
        glbSQL = glbSQL & " values ('727','Código Grupo Faixa Salarial HS','GP','HistoricoSalarial','HistoricoSalarial','cdGrupoFaixaSalarial','N','4','0','198',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('728','Data de Gravação HS','GP','HistoricoSalarial','HistoricoSalarial','dtGravacao','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('729','Número de Horas Sal. Faixa HS','GP','HistoricoSalarial','HistoricoSalarial','nrHorasSalarioFaixa','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        glbSQL = glbSQL & " values ('730','Nro. Sequência Faixa HS','GP','HistoricoSalarial','HistoricoSalarial','nrSequenciaFaixa','N','4','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' Every row in this procedure, this one included, sends a single space for both
        ' dsArgumento and dsCamposSql. It also sends '0' for both cdVariavelTipo and
        ' nrVariavelCampo.
        glbSQL = glbSQL & " values ('731','Sistema HS','GP','HistoricoSalarial','HistoricoSalarial','InSistema','A','1','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

        glbSQL = " INSERT INTO CampoBaseDadosGerador (cdCampo,dsCampo,nmBanco,nmTabela,nmTabelaDB,nmCampo,tpCampo,nrTamanho,nrDecimais,cdChaveEstrangeira,dsArgumento,dsCamposSql,idRepeticao,cdVariavelTipo,nrVariavelCampo)"
        ' This is the last statement, closing the 708 to 732 run with DtGeracao as a size-10 date.
        ' Once its check passes, all forty-four codes from 694 to 737 have been inserted exactly
        ' once, and row 472 has been updated twice.
        glbSQL = glbSQL & " values ('732','Data de Geração HS','GP','HistoricoSalarial','HistoricoSalarial','DtGeracao','D','10','0','0',' ',' ','S','0','0')"

        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If

    End Sub

End Module
