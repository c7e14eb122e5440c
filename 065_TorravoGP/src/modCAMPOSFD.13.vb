' Seeds the table FD_FormataCampoQuery with a fixed list of 59 field descriptions, each row tying
' a query number and a field number to a field name, a user-facing label and a type code. A single
' sub builds each INSERT in the shared global glbSQL and runs it at once against glbDataBaseODBC
' through supExecutaSQL, so afterwards glbSQL holds only the last statement. Rows go in a fixed
' order grouped by query: 1, 2, 27, 25, 26 and then 6. When an insert reports failure, the
' application ends through ApplicationExit6 and no later row is attempted. Nothing reads the table
' first to see whether a row already exists, so a repeated run depends on how the database itself
' treats rows that are already there.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports GP.ModGlobal
Imports SUTextoEdicao.modFOLHATEXTO
Imports GP
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUVarredura
Imports SUControls
Imports GP.modCAMPOSFD
Imports SULibrary.modTPTabDom
Imports SULibrary.ModImp
Imports GP.modGPSQL
Imports GP.modSISTEMA
Imports GP.msgBox
Imports GP.modFUNDACAO
Imports GP.modGlobalFolha


Partial Public Module modCAMPOSFD


    ''' <summary>
    ''' Takes no input and returns nothing; its whole effect is the rows sent to the database and
    ''' the text left in glbSQL. Every insert follows the same three steps: reset glbSQL to the
    ''' column list, append the VALUES tuple, then execute and stop the program on failure. Because
    ''' glbSQL is a shared global, any caller that relied on its earlier contents loses them once
    ''' this runs.
    ''' </summary>
    Public Sub Atualiza_FD_FormataCampoQuery10()

        ' Assigning with = rather than & discards whatever statement glbSQL held before, so each
        ' insert starts from a clean string. The column order written here fixes the position of
        ' every value in each VALUES tuple below: query number, field number, field name, user
        ' label, type code.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        ' Joined, the two fragments give " INSERT INTO FD_FormataCampoQuery (...) VALUES
        ' ('1','84','NrCelular','Número Telefone Celular ','10')". The leading space in " VALUES"
        ' keeps the keyword apart from the closing parenthesis. All five values, the numbers
        ' included, are quoted text literals, so any conversion to the column types is left to the
        ' database. This label keeps a trailing space inside its quotes, and that space becomes
        ' part of the stored text.
        glbSQL = glbSQL & " VALUES ('1','84','NrCelular','Número Telefone Celular ','10')"
        ' The result is used as a success flag. On failure the application is ended through
        ' ApplicationExit6 at once, so none of the remaining inserts in this sub run. The 0
        ' argument is the same on every call in this sub.
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','85','DsEstadoCivil','Descrição do Estado Civil','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' The fifth value is the type code. Across this sub it is always one of '10', '3' or '4',
        ' and nothing here reads or checks it; this row uses '3' where its neighbours use '10'.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','86','CdRegimeCasamento','Código do Regime de Casamento','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','87','dsRegimeCasamento','Descrição do Regime de Casamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' In query 1 the field numbers rise by one from 84 to 102 with no gaps, so 102 is the
        ' highest field number this sub inserts for query 1.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','88','MunTitEleitor','Município do Título de Eleitor','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','89','MunCartReserv','Município da Carteira Reservista','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','90','UfCartReserv','UF da Carteira Reservista','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','91','CatCartHab','Categoria da Carteira de Habilitação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','92','DtEmissCartHab','Data de Emissão da Carteira de Habilitação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','93','DsRacaCor','Descrição Raça Cor','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','94','DsTpDeficiencia','Descrição do Tipo de Deficiência','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','95','NumTelRec','Número Telefone Recado','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','96','DtFormacao','Data da Formação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' Lower-case "values" works the same as "VALUES" because SQL keywords are not
        ' case-sensitive. The same mix appears in later statements and has no effect on what gets
        ' inserted.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('1','97','sgUFCartEleitor','Sigla UF do Título de Eleitor','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('1','98','dtPrimeiraCNH','Data da Primeira Carteira de Habilitação','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('1','99','nrRegistroOC','Orgão de Classe - Número','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' From this row nrCampo has three digits ('100'). Because it is a quoted text literal, it
        ' is sent exactly like the two-digit numbers before it.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('1','100','dsOrgaoEmissorOC','Orgão de Classe - Emissor','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('1','101','dtExpedicaoOC','Orgão de Classe - Data de Expedição','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('1','102','dtValidadeOC','Orgão de Classe - Data de Validade','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' Rows switch here from query '1' to query '2'. Within query 2 the field numbers start at
        ' 109 and end at 134.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','109','dtFimMovtoSupl','Data Fim Movimento Suplementar','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' Type code '4' appears only on this row and the next one, fields 110 and 111; no other
        ' row in this sub uses it.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','110','CdMatNum','Código Matrícula (Número)','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','111','CdMatDig','Código Matrícula (Dígito)','4')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','112','DsSitFuncional','Descrição Situação Funcional','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','113','CdSituacaoContrato','Código Situação Contrato','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','114','DsSituacaoContrato','Descrição Situação Contrato','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','115','dsTpPagamento','Descrição do Tipo de Pagamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','116','DsFaixaSalarial','Descrição Grupo Faixa Salarial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','117','CI_DESNUMSEQFAIXSAL','Descrição Número Sequêncial da Faixa Salarial','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' Each label is placed directly inside single quotes in the SQL text. A label containing
        ' an apostrophe would therefore have to write it doubled ('') to keep the statement valid;
        ' none of the labels in this sub contain one.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','118','CI_DESNUMSEQFAIXSALLIM','Descrição Número Sequêncial da Faixa Sal. Limite','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','119','CI_LOCALCONTABILCD','Código do Local Contábil','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' The row after field 120 is field 122, so this sub inserts no row for field 121 of query
        ' 2.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','120','CI_LOCALCONTABIL','Descrição Local Contábil','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','122','DsLocContraCheque','Descrição Local Contra Cheque','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','123','DsEscalaTrab','Descrição Escala Trabalho','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','124','DsEscalaRepouso','Descrição Escala Repouso','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','125','nrInscricaoConcurso','Número do Conselho Regional','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','126','DsContSind','Descrição Contribuição Sindical','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','127','dsTipoFerias','Descrição Tipo Férias','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','128','DsAgenteNocivo','Descrição Agente Nocivo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','129','dsModPgto','Descrição da Modalidade de Pagamento','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','130','dsTipoContaCorrente','Descrição Tipo Conta Corrente','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','131','dsBancoFGTS','Descrição Banco FGTS','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','132','nmAgenciaFGTS','Descrição Agência FGTS','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('2','133','DsTpAposentadoria','Descrição Tipo Aposentadoria','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' This is the last row for query 2, at field 134, the highest field number this sub uses
        ' anywhere.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " values ('2','134','dsCargo','Descrição do Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' Query 27 numbers its fields from 21. Queries 25 and 26 below reuse 21 and 22, so one
        ' nrCampo value appears under several nrQuery values. Picking out a single row therefore
        ' needs nrQuery together with nrCampo.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('27','21','DsGrDependenciaAbono','Descrição Grau de Dependência do Abono','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('27','22','CI_NUMDEPABONO','Número de Dependentes do Abono','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('27','23','DSsitAbono','Descrição da Situação do Abono','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' The queries are not inserted in numeric order: 27 comes before 25 and 26, and 6 comes
        ' last. Each statement stands on its own, so the order matters only for which rows already
        ' exist if a failure stops the sub partway.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('25','21','DsGrDepIRRF','Descrição Grau de Dependência do IRRF','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('25','22','CI_NRDEPIRRF','Número de Dependentes do IRRF','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' Query 26 uses the same two-field layout as queries 25 and 27: field 21 holds a
        ' description of the degree of dependency and field 22 holds a number of dependents.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('26','21','DsGrauDependencia','Descrição Grau de Dependência do Salário Família','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('26','22','CI_NUMDEPSALFAMILIA','Número de Dependentes do Salário Família','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' Query 6 covers fields 26 through 33, eight rows. These are the last statements the sub
        ' runs, so they are inserted only if every earlier row succeeded.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('6','26','CdCboCargo','Descrição Código CBO Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('6','27','CI_FUNCAOCARGO','Código da Função do Cargo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('6','28','CI_DESCFUNCAOCARGO','Descrição da Função do Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('6','29','cdGrupoCboFuncao','Código Grupo CBO Função do Cargo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('6','30','CI_GRUPOCBOFUNCAOCARGO','Descrição Grupo CBO Função do Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('6','31','CdCboFunCargo','Código do CBO da Função do Cargo','3')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('6','32','CI_CBOFUNCAOCARGO','Descrição da CBO da Função do Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

        ' This is the final insert. Once it succeeds the sub returns, and this statement's text
        ' stays in glbSQL for whatever code reads that global next.
        glbSQL = " INSERT INTO FD_FormataCampoQuery (nrQuery,nrCampo,nmCampo,dsCampoUsuario,tpCampo)"
        glbSQL = glbSQL & " VALUES ('6','33','DtDesatFunCargo','Data Desativação Função do Cargo','10')"
        If Not supExecutaSQL(glbSQL, 0, glbDataBaseODBC) Then VBLibrary.VB6Methods.ApplicationExit6()

    End Sub


End Module
