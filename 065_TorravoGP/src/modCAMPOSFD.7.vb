' Seeds the FD_FormataCampoQuery table with field-description rows for several numbered queries,
' one hard-coded INSERT at a time. Each row pairs a query number and a field position with a
' column name, a Portuguese caption for the user and a tpCampo code. A single method builds every
' statement in the shared global glbSQL and runs it through supExecutaSQL against glbDataBaseODBC.
' The moment any statement reports failure, it hands control to VB6Methods.ApplicationExit6.
' Statements run one by one and no transaction is opened here, so a failure partway leaves the
' earlier rows in place and the later ones unwritten.
Imports SULibrary
Imports VBLibrary

Partial Public Module modCAMPOSFD


    ''' <summary>
    ''' Inserts a fixed list of rows for queries 16 (fields 5 to 10), 18, 19, 20, 17, 21, 22 and 23,
    ''' in that order. It reads nothing from the table first, so it does not detect rows that
    ''' already exist. Whether a second call adds duplicates or is rejected depends on the table's
    ''' own keys, not on this method. Every statement is sent through glbDataBaseODBC, so that value
    ''' has to be usable before the call.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery4()
        ' glbSQL is a shared global rather than a local, so each block overwrites its text at the
        ' start, and anything reading glbSQL afterwards sees only the last statement built here.
        ' The column list fixes the order in which each values clause must supply its five items.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' After this append, glbSQL holds the column list followed by values with nrQuery '16',
        ' nrCampo '5', nmCampo cdEstruturaSalarial, the caption and tpCampo '3'. Every value,
        ' numeric ones included, is sent as a quoted string literal, so any conversion to the
        ' column types is left to the database. A caption containing a single quote would end its
        ' literal early.
        glbSQL += " values ('16','5','cdEstruturaSalarial','Código Estrutura Salarial','3')"
        ' supExecutaSQL receives the finished text, the literal 0 and glbDataBaseODBC. Its Boolean
        ' result is the only failure signal checked, and no exception handling appears in this
        ' method.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            ' A failed insert is neither skipped nor retried here; control goes straight to
            ' ApplicationExit6, and the same check follows every statement below.
            VB6Methods.ApplicationExit6()
        End If
        ' Within each nrQuery in this method, the nrCampo values run contiguously with no repeats:
        ' query 16 covers 5 to 10 and the others start at 1. A new field for a query should
        ' therefore take the next free number.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('16','6','dtInicioValidade','Data Início Validade Sal. Fxa.','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('16','7','cdGrupoFaixaSalarial','Código Grupo Faixa Salarial','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('16','8','dsEstruturaSalarial','Descrição Estrutura Salarial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('16','9','nrNivelSalarial','Número Nível Faixa Salarial','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('16','10','nrMesesProgressao','Número Meses Progressão Faixa','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' Query 18 starts again at nrCampo 1, so field numbers repeat across queries, and only the
        ' pair of nrQuery and nrCampo tells apart the rows written here.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('18','1','cdTipoCargo','Código Tipo Cargo / Emprego','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('18','2','dsTipoCargo','Descrição Tipo Cargo / Emprego','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' Query 19 follows the same two-row pattern as query 18: a code field at 1 with tpCampo
        ' '3' and a description at 2 with tpCampo '10'.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('19','1','cdCategoria','Código Categoria Trabalhador','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('19','2','dsCategoria','Descrição Categoria Trabalhador','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' Query 20 has twelve rows, and its nrCampo order does not follow the grouping of the
        ' fields: HrEntrada is 1, HrSaida is 5, and the interval start and end are 6 and 8. A
        ' field's position should be read from its nrCampo value, not from where its row sits in
        ' this method.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','1','HrEntrada','Hora De Entrada','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','2','dsHorario','Descrição Horário','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','3','cdTurno','Código Turno','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' nrHorasDiurnas and the other hour-count fields of query 20 (10, 11 and 12) carry tpCampo
        ' '7', while the Hr fields and the code fields use '3'. Each block writes its own literal
        ' code, so changing one row never affects another.
        glbSQL += " values ('20','4','nrHorasDiurnas','Número De Horas Diurnas','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','5','HrSaida','Hora De Saída','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','6','HrInicioIntervalo','Hora De Início do Intervalo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','7','cdHorario','Código Horário','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','8','HrFimIntervalo','Hora De Término do Intervalo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','9','dsTurno','Descrição Turno','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','10','nrHorasNoturnasExcede','Número Horas Noturnas Excede','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','11','nrHorasDiurnasExcede','Número Horas Diurnas Excede','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('20','12','nrHorasNoturnas','Número De Horas Noturnas','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' Query 17 is inserted after query 20, so rows are not written in ascending nrQuery order.
        ' Nothing here depends on that order except which rows already exist if a later statement
        ' fails. Its nmCampo values keep their CI_ prefix exactly as written.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('17','1','CI_vlSalario','Valor Salário','5')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('17','2','CI_dsSalario','Valor Salário por Extenso','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('17','3','CI_datacompetencia','Data de Competência','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('17','4','CI_datasistema','Data Atual','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('17','5','CI_dataincioseleciona','Data Seleção Início','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('17','6','CI_datafimseleciona','Data Seleção Fim','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' Query 21 holds seven rows numbered 1 to 7 and mixes several tpCampo codes within one
        ' query. The method passes each code through without checking it, so a mistyped code would
        ' be stored as written.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('21','1','dtNascimento','Data Nascimento Beneficiário','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' nrCpf gets tpCampo '7', like cdBeneficiario and tpPensao, while tpSexo in the same query
        ' uses '10'; the stored code comes from each row's literal, not from the column name.
        glbSQL += " values ('21','2','nrCpf','Número CPF Beneficiário','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('21','3','dtInclusao','Data Inclusão Beneficiário','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('21','4','nmBeneficiario','Nome Beneficiário','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('21','5','cdBeneficiario','Código Beneficiário','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('21','6','tpPensao','Tipo Pensão Beneficiário','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('21','7','tpSexo','Tipo Sexo Beneficiário','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' Query 22 is the largest group, eighteen rows numbered 1 to 18. Like query 17, it mixes
        ' CI_ names (fields 6 and 12) with ordinary column names.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','1','dsEmpresaTransp','Descrição Empresa Transporte','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','2','tpTransporte','Código Tipo Transporte','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','3','QtDiasCalculado','Qtde. Dias Calculado Vale Transporte','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','4','QtEmpRes','Qtde. Vale Transporte Emp/Res','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','5','QtResEmp','Qtde. Vale Trasnporte Res/Emp','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' CI_TotalVale is written like any other row: only its name, caption and code are stored,
        ' and no total is computed by this method.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','6','CI_TotalVale','Total Gasto Vale Transporte','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','7','dtRefDesconto','Data Desconto Vale Transporte','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','8','vlGasto','Valor do Vale Transporte','5')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','9','QtDiasInformado','Qtde. Dias Informado Vale Transporte','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','10','cdEmpresaTransp','Código Empresa Transporte','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','11','DtInicioValidade','Data Início Validade Vale Transporte','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','12','CI_TotalQtdeVale','Total Qtde. Vale Transporte','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','13','InSentido','Indicador Sentido Linha','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','14','DtRefPeriodo','Data Ref. Período Transporte','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','15','dsLinhaTransp','Descrição Linha Transporte','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','16','cdLinhaTransp','Código Linha Transporte','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','17','dsTipoTransporte','Descrição Tipo Transporte','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' DtFinalValidade at position 18 is the last row of query 22, so a further field for this
        ' query would take 19.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('22','18','DtFinalValidade','Data Final Validade Vale Transporte','8')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' Query 23, fourteen rows numbered 1 to 14, is the last group the method writes.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','1','NmEmpresa','Nome Empresa','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','2','naEmpresa','Nome Abreviado Empresa','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','3','NrInscricao','Número de Inscrição','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','4','CdFilial','Código Filial','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','5','NmFilial','Nome Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','6','NaFilial','Nome Abreviado Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        ' nmCampo NrInscricao appears here a second time in query 23, after its use at nrCampo 3
        ' with a different caption. The method does not require nmCampo to be unique within a
        ' query; these two rows differ by nrCampo and dsCampoUsuario.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','7','NrInscricao','Número Inscrição Filial (Complemento)','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','8','NrInscricaoEstadual','Número Inscrição Estadual Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','9','DsComplemento','Descrição do complemento do endereço Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','10','NrEndereco','Número do endereço Filial','7')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','11','NrFone','Número do telefone Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','12','NrContaFGTS','Número da conta de FGTS Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','13','Email','E-Mail Filial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL += " values ('23','14','NrFoneFax','Número do Telefone/Fax Filial','10')"
        ' This last check guards field 14 of query 23. When it passes, the method simply returns,
        ' and glbSQL still holds this statement's text.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then
            VB6Methods.ApplicationExit6()
        End If
    End Sub


End Module
