' Upgrade step for a company database that builds a reference list of banks and links the existing
' BANCO table to it, plus two smaller fixes. AtualizarBaseEmpresa runs everything in a fixed
' order. It rewrites one stored bank name, creates BANCO_LISTA, adds its unique key on
' CodigoCompensacao, adds a BancoId foreign key column to BANCO, seeds the list through
' AdicionarBanco, and then adds DsComplemento to the fixed-movement tables. SQL-side checks skip a
' table, key, foreign key or row that already exists, and the DsComplemento columns are added only
' when AuditaBaseDados reports stError. All SQL goes to the company connection
' glbDatabaseEmpresaODBC.
Option Strict Off
Option Explicit On

Imports SULibrary.modSUSQL

''' <summary>
''' Version upgrade built on the clsVersaoBase contract: the two overrides are its entry points, and
''' only the company-database one does any work here.
''' </summary>
Public Class BankListUpgrade
    Inherits clsVersaoBase

    ''' <summary>
    ''' No change is applied through this entry point for this upgrade.
    ''' </summary>
    Public Overrides Sub AtualizarGPG()

    End Sub

    ''' <summary>
    ''' Order matters here. The unique key and the foreign key both need BANCO_LISTA to exist, and
    ''' seeding comes after the unique key, so the key is already enforced when rows go in. The
    ''' credit-installation rename and the MovimentoFixo change do not depend on the list.
    ''' </summary>
    Public Overrides Sub AtualizarBaseEmpresa()

        AtualizarInstalacaoCredito()

        ' Creates the table only when no user table of that name exists yet.
        CriarTabelaListaBancos()
        ' Needs the table from the previous call, because the ALTER TABLE targets BANCO_LISTA.
        CriarChaveUnicaListaBancos()
        ' Must follow table creation, because the new column references BANCO_LISTA(Id).
        CriarCampoBancoReferenciaTabelaBanco()
        ' Seeding is last, so each insert lands in the finished table with its unique key in
        ' place.
        AdicionarBancosNaLista()

        ' Independent of the bank list; it adds DsComplemento to both fixed-movement tables.
        AjustaTabelaMovimentoFixo()

    End Sub

    ''' <summary>
    ''' Adds a varchar(8) DsComplemento to MovimentoFixo and to its history table, each only when
    ''' AuditaBaseDados returns stError for that column. The length 8 passed to the audit matches
    ''' the column added. The two tables are checked and altered separately, so one can change while
    ''' the other stays as it is.
    ''' </summary>
    Private Sub AjustaTabelaMovimentoFixo()

        If AuditaBaseDados("GP", "MovimentoFixo", "DsComplemento", "A", 8) = enStatus.stError Then
            ' NOT NULL with DEFAULT '' makes SQL Server fill every existing row with an empty
            ' string, which is what lets a non-null column be added to a table that already holds
            ' data. The mode here is the literal 0 rather than an enExecucaoSQL member.
            Call funExecutaSQLEx(" ALTER TABLE MovimentoFixo add DsComplemento varchar(8)  not null DEFAULT '' ", 0, glbDatabaseEmpresaODBC)
        End If

        ' The history table gets the identical column definition, so both tables end with matching
        ' DsComplemento columns.
        If AuditaBaseDados("GP", "MovimentoFixo_Historico", "DsComplemento", "A", 8) = enStatus.stError Then
            Call funExecutaSQLEx(" ALTER TABLE MovimentoFixo_historico add DsComplemento varchar(8)  not null DEFAULT '' ", 0, glbDatabaseEmpresaODBC)
        End If

    End Sub

    ''' <summary>
    ''' Rewrites the stored NmBanco value in INSTALACAOCREDITOBANCARIO from the short all-caps form
    ''' to a longer spelling. Only rows equal to the old value, under the column's collation, match,
    ''' so a second run updates zero rows.
    ''' </summary>
    Private Sub AtualizarInstalacaoCredito()

        Dim querySQL = "UPDATE INSTALACAOCREDITOBANCARIO SET NmBanco = 'Bradesco S.A.' WHERE NmBanco = 'BRADESCO'"
        Call funExecutaSQLEx(querySQL, enExecucaoSQL.esFailOnError, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Creates BANCO_LISTA with an identity Id as primary key, the compensation code, a name of up
    ''' to 100 characters and the ISPB number, all non-null.
    ''' </summary>
    Public Sub CriarTabelaListaBancos()
        ' The guard looks for a user table (type U) named dbo.BANCO_LISTA. A table that already
        ' exists is skipped and is not compared with this definition.
        Dim querySQL = "IF  NOT EXISTS (SELECT * FROM sys.objects  WHERE object_id = OBJECT_ID(N'[dbo].[BANCO_LISTA]') AND type in (N'U'))
                        BEGIN
                            CREATE TABLE BANCO_LISTA
                                (
                                    Id int identity(1,1) not null,
                                    CodigoCompensacao integer not null,
                                    Banco Varchar(100) not null,
                                    CodigoISPB integer not null,
                                    primary key(Id)
                                )
                        END"
        Call funExecutaSQLEx(querySQL, enExecucaoSQL.esFailOnError, glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' Adds UN_CodigoCompensacao, so no two list rows can share a compensation code. AdicionarBanco
    ''' also looks rows up by that code.
    ''' </summary>
    Private Sub CriarChaveUnicaListaBancos()
        ' The guard matches the constraint name without filtering by table, so a constraint with
        ' this name on any table also skips the ALTER.
        Dim querySQL = "IF NOT EXISTS(SELECT CONSTRAINT_NAME  FROM INFORMATION_SCHEMA.TABLE_CONSTRAINTS WHERE CONSTRAINT_NAME='UN_CodigoCompensacao')
                        BEGIN
	                        ALTER TABLE BANCO_LISTA
                            ADD CONSTRAINT UN_CodigoCompensacao UNIQUE(CodigoCompensacao)
                        END"
        Call funExecutaSQLEx(querySQL, enExecucaoSQL.esFailOnError, glbDatabaseEmpresaODBC)
    End Sub

    ''' <summary>
    ''' Adds a nullable BancoId to BANCO with a foreign key to BANCO_LISTA(Id), letting a bank row
    ''' point at one list entry. Existing rows get NULL, and nothing here fills the column.
    ''' </summary>
    Private Sub CriarCampoBancoReferenciaTabelaBanco()
        ' The foreign key has no explicit name, so SQL Server generates one that starts with
        ' FK__BANCO__BancoId followed by a generated suffix; the LIKE prefix match is how the
        ' guard recognises it later. The guard tests for the key, not for the column.
        Dim querySQL = "IF NOT EXISTS (SELECT name FROM sys.foreign_keys WHERE name Like 'FK__BANCO__BancoId%')
	                    BEGIN
		                    ALTER TABLE BANCO 
			                    ADD BancoId int,
			                    FOREIGN KEY(BancoId) REFERENCES BANCO_LISTA(Id)
	                    END"
        Call funExecutaSQLEx(querySQL, enExecucaoSQL.esFailOnError, glbDatabaseEmpresaODBC)
    End Sub
    ''' <summary>
    ''' Seeds the list with one AdicionarBanco call per entry. Each call runs its own guarded
    ''' insert, so an entry already present by code is skipped while the others still go in. The
    ''' order of the calls only decides which identity Id each newly inserted row receives.
    ''' </summary>
    Private Sub AdicionarBancosNaLista()

        'https://www.gov.br/bcb/pt-br/estabilidadefinanceira/acessoasistemasdobc/sisbacen/codigosdebancosparao-sistema-financeiro-nacional-sfn
        AdicionarBanco(001, "BANCO DO BRASIL S.A", 00000000)
        ' If this call and the previous one both insert into a newly created table, they get Id 1
        ' and Id 2 from identity(1,1).
        AdicionarBanco(237, "BRADESCO S.A", 60746948)
        AdicionarBanco(335, "Banco Digio S.A", 27098060)
        AdicionarBanco(260, "NU PAGAMENTOS S.A (NUBANK)", 18236120)
        AdicionarBanco(290, "Pagseguro Internet S.A", 08561701)
        AdicionarBanco(323, "Mercado Pago - conta do Mercado Livre", 10573521)
        AdicionarBanco(637, "BANCO SOFISA S.A (SOFISA DIRETO)", 60889128)
        ' VB integer literals are decimal and leading zeros are dropped, so 077 arrives as 77.
        AdicionarBanco(077, "BANCO INTER S.A", 416968)
        AdicionarBanco(341, "ITAÚ UNIBANCO S.A", 60701190)
        ' Likewise 00360305 is passed and stored as 360305; code that needs a fixed eight-digit
        ' ISPB has to pad the value itself.
        AdicionarBanco(104, "CAIXA ECONÔMICA FEDERAL (CEF)", 00360305)
        AdicionarBanco(033, "BANCO SANTANDER BRASIL S.A", 90400888)
        AdicionarBanco(212, "BANCO ORIGINAL S.A", 92894922)
        AdicionarBanco(756, "BANCOOB (BANCO COOPERATIVO DO BRASIL)", 02038232)
        AdicionarBanco(655, "BANCO VOTORANTIM S.A", 59588111)
        AdicionarBanco(041, "BANRISUL – BANCO DO ESTADO DO RIO GRANDE DO SUL S.A", 92702067)
        AdicionarBanco(422, "BANCO SAFRA S.A", 58160789)
        AdicionarBanco(070, "BANCO DE BRASÍLIA (BRB)", 00000208)
        AdicionarBanco(136, "UNICRED COOPERATIVA", 00315557)
        AdicionarBanco(741, "BANCO RIBEIRÃO PRETO", 00517645)
        AdicionarBanco(739, "BANCO CETELEM S.A", 00558456)
        AdicionarBanco(743, "BANCO SEMEAR S.A", 00795423)
        AdicionarBanco(100, "PLANNER CORRETORA DE VALORES S.A", 00806535)
        AdicionarBanco(096, "BANCO B3 S.A", 00997185)
        AdicionarBanco(747, "BANCO RABOBANK INTERNACIONAL DO BRASIL S.A", 01023570)
        AdicionarBanco(748, "SICREDI S.A", 01181521)
        AdicionarBanco(752, "BNP PARIBAS BRASIL S.A", 01522368)
        AdicionarBanco(091, "UNICRED CENTRAL RS", 01634601)
        AdicionarBanco(399, "KIRTON BANK", 01701201)
        AdicionarBanco(108, "PORTOCRED S.A", 01800019)
        AdicionarBanco(757, "BANCO KEB HANA DO BRASIL S.A", 02318507)
        AdicionarBanco(102, "XP INVESTIMENTOS S.A", 02332886)
        AdicionarBanco(084, "UNIPRIME NORTE DO PARANÁ", 02398976)
        AdicionarBanco(180, "CM CAPITAL MARKETS CCTVM LTDA", 02685483)
        AdicionarBanco(066, "BANCO MORGAN STANLEY S.A", 02801938)
        AdicionarBanco(015, "UBS BRASIL CCTVM S.A", 02819125)
        AdicionarBanco(143, "TREVISO CC S.A", 02992317)
        AdicionarBanco(062, "HIPERCARD BM S.A", 03012230)
        AdicionarBanco(074, "BCO. J.SAFRA S.A", 03017677)
        AdicionarBanco(099, "UNIPRIME CENTRAL CCC LTDA", 03046391)
        AdicionarBanco(025, "BANCO ALFA S.A.", 03323840)
        AdicionarBanco(075, "BCO ABN AMRO S.A", 03532415)
        AdicionarBanco(040, "BANCO CARGILL S.A", 03609817)
        AdicionarBanco(190, "SERVICOOP", 03973814)
        AdicionarBanco(063, "BANCO BRADESCARD", 04184779)
        AdicionarBanco(191, "NOVA FUTURA CTVM LTDA", 04257795)
        AdicionarBanco(064, "GOLDMAN SACHS DO BRASIL BM S.A", 04332281)
        AdicionarBanco(097, "CCC NOROESTE BRASILEIRO LTDA", 04632856)
        AdicionarBanco(016, "CCM DESP TRÂNS SC E RS", 04715685)
        AdicionarBanco(012, "BANCO INBURSA", 04866275)
        AdicionarBanco(003, "BANCO DA AMAZONIA S.A", 04902979)
        AdicionarBanco(060, "CONFIDENCE CC S.A", 04913129)
        AdicionarBanco(037, "BANCO DO ESTADO DO PARÁ S.A", 04913711)
        AdicionarBanco(159, "CASA CREDITO S.A", 05442029)
        AdicionarBanco(172, "ALBATROSS CCV S.A", 05452073)
        AdicionarBanco(085, "COOP CENTRAL AILOS", 05463212)
        AdicionarBanco(114, "CENTRAL COOPERATIVA DE CRÉDITO NO ESTADO DO ESPÍRITO SANTO", 05790149)
        AdicionarBanco(036, "BANCO BBI S.A", 06271464)
        AdicionarBanco(394, "BANCO BRADESCO FINANCIAMENTOS S.A", 07207996)
        AdicionarBanco(004, "BANCO DO NORDESTE DO BRASIL S.A.", 07237373)
        AdicionarBanco(320, "BANCO CCB BRASIL S.A", 07450604)
        AdicionarBanco(189, "HS FINANCEIRA", 07512441)
        AdicionarBanco(105, "LECCA CFI S.A", 07652226)
        AdicionarBanco(076, "BANCO KDB BRASIL S.A.", 07656500)
        AdicionarBanco(082, "BANCO TOPÁZIO S.A", 07679404)
        AdicionarBanco(286, "CCR DE OURO", 07853842)
        AdicionarBanco(093, "PÓLOCRED SCMEPP LTDA", 07945233)
        AdicionarBanco(273, "CCR DE SÃO MIGUEL DO OESTE", 08253539)
        AdicionarBanco(157, "ICAP DO BRASIL CTVM LTDA", 09105360)
        AdicionarBanco(183, "SOCRED S.A", 09210106)
        AdicionarBanco(014, "NATIXIS BRASIL S.A", 09274232)
        AdicionarBanco(130, "CARUANA SCFI", 09313766)
        AdicionarBanco(127, "CODEPE CVC S.A", 09512542)
        AdicionarBanco(079, "BANCO ORIGINAL DO AGRONEGÓCIO S.A", 09516419)
        AdicionarBanco(081, "BBN BANCO BRASILEIRO DE NEGOCIOS S.A", 10264663)
        AdicionarBanco(118, "STANDARD CHARTERED BI S.A", 11932017)
        AdicionarBanco(133, "CRESOL CONFEDERAÇÃO", 10398952)
        AdicionarBanco(121, "BANCO AGIBANK S.A", 10664513)
        AdicionarBanco(083, "BANCO DA CHINA BRASIL S.A", 10690848)
        AdicionarBanco(138, "GET MONEY CC LTDA", 10853017)
        AdicionarBanco(024, "BCO BANDEPE S.A", 10866788)
        AdicionarBanco(095, "BANCO CONFIDENCE DE CÂMBIO S.A", 11703662)
        AdicionarBanco(094, "BANCO FINAXIS", 11758741)
        AdicionarBanco(276, "SENFF S.A", 11970623)
        AdicionarBanco(137, "MULTIMONEY CC LTDA", 12586596)
        AdicionarBanco(092, "BRK S.A", 12865507)
        AdicionarBanco(047, "BANCO BCO DO ESTADO DE SERGIPE S.A", 13009717)
        AdicionarBanco(144, "BEXS BANCO DE CAMBIO S.A.", 13059145)
        AdicionarBanco(126, "BR PARTNERS BI", 13220493)
        AdicionarBanco(301, "BPP INSTITUIÇÃO DE PAGAMENTOS S.A", 13370835)
        AdicionarBanco(173, "BRL TRUST DTVM SA", 13486793)
        AdicionarBanco(119, "BANCO WESTERN UNION", 13720915)
        AdicionarBanco(254, "PARANA BANCO S.A", 14388334)
        AdicionarBanco(268, "BARIGUI CH", 14511781)
        AdicionarBanco(107, "BANCO BOCOM BBM S.A", 15114366)
        AdicionarBanco(412, "BANCO CAPITAL S.A", 15173776)
        AdicionarBanco(124, "BANCO WOORI BANK DO BRASIL S.A", 15357060)
        AdicionarBanco(149, "FACTA S.A. CFI", 15581638)
        AdicionarBanco(197, "STONE PAGAMENTOS S.A", 16501555)
        AdicionarBanco(142, "BROKER BRASIL CC LTDA", 16944141)
        AdicionarBanco(389, "BANCO MERCANTIL DO BRASIL S.A.", 17184037)
        AdicionarBanco(184, "BANCO ITAÚ BBA S.A", 17298092)
        AdicionarBanco(634, "BANCO TRIANGULO S.A (BANCO TRIÂNGULO)", 17351180)
        AdicionarBanco(545, "SENSO CCVM S.A", 17352220)
        AdicionarBanco(132, "ICBC DO BRASIL BM S.A", 17453575)
        AdicionarBanco(298, "VIPS CC LTDA", 17772370)
        AdicionarBanco(129, "UBS BRASIL BI S.A", 18520834)
        AdicionarBanco(128, "MS BANK S.A BANCO DE CÂMBIO", 19307785)
        AdicionarBanco(194, "PARMETAL DTVM LTDA", 20155248)
        AdicionarBanco(310, "VORTX DTVM LTDA", 22610500)
        AdicionarBanco(163, "COMMERZBANK BRASIL S.A BANCO MÚLTIPLO", 23522214)
        AdicionarBanco(280, "AVISTA S.A", 23862762)
        AdicionarBanco(146, "GUITTA CC LTDA", 24074692)
        AdicionarBanco(279, "CCR DE PRIMAVERA DO LESTE", 26563270)
        AdicionarBanco(182, "DACASA FINANCEIRA S/A", 27406222)
        AdicionarBanco(278, "GENIAL INVESTIMENTOS CVM S.A", 27652684)
        AdicionarBanco(271, "IB CCTVM LTDA", 27842177)
        AdicionarBanco(021, "BANCO BANESTES S.A", 28127603)
        AdicionarBanco(246, "BANCO ABC BRASIL S.A", 28195667)
        AdicionarBanco(751, "SCOTIABANK BRASIL", 29030467)
        AdicionarBanco(208, "BANCO BTG PACTUAL S.A", 30306294)
        AdicionarBanco(746, "BANCO MODAL S.A", 30723886)
        AdicionarBanco(241, "BANCO CLASSICO S.A", 31597552)
        AdicionarBanco(612, "BANCO GUANABARA S.A", 31880826)
        AdicionarBanco(604, "BANCO INDUSTRIAL DO BRASIL S.A", 31895683)
        AdicionarBanco(505, "BANCO CREDIT SUISSE (BRL) S.A", 32062580)
        AdicionarBanco(196, "BANCO FAIR CC S.A", 32648370)
        AdicionarBanco(300, "BANCO LA NACION ARGENTINA", 33042151)
        AdicionarBanco(477, "CITIBANK N.A", 33042953)
        AdicionarBanco(266, "BANCO CEDULA S.A", 33132044)
        AdicionarBanco(122, "BANCO BRADESCO BERJ S.A", 33147315)
        AdicionarBanco(376, "BANCO J.P. MORGAN S.A", 33172537)
        AdicionarBanco(473, "BANCO CAIXA GERAL BRASIL S.A", 33466988)
        AdicionarBanco(745, "BANCO CITIBANK S.A", 33479023)
        AdicionarBanco(120, "BANCO RODOBENS S.A", 33603457)
        AdicionarBanco(265, "BANCO FATOR S.A", 33644196)
        AdicionarBanco(007, "BNDES (Banco Nacional do Desenvolvimento Social)", 33657248)
        AdicionarBanco(188, "ATIVA S.A INVESTIMENTOS", 33775974)
        AdicionarBanco(134, "BGC LIQUIDEZ DTVM LTDA", 33862244)
        AdicionarBanco(641, "BANCO ALVORADA S.A", 33870163)
        AdicionarBanco(029, "BANCO ITAÚ CONSIGNADO S.A", 33885724)
        AdicionarBanco(243, "BANCO MÁXIMA S.A", 33923798)
        AdicionarBanco(078, "HAITONG BI DO BRASIL S.A", 34111187)
        AdicionarBanco(111, "BANCO OLIVEIRA TRUST DTVM S.A", 36113876)
        AdicionarBanco(017, "BNY MELLON BANCO S.A", 42272526)
        AdicionarBanco(174, "PERNAMBUCANAS FINANC S.A", 43180355)
        AdicionarBanco(495, "LA PROVINCIA BUENOS AIRES BANCO", 44189447)
        AdicionarBanco(125, "BRASIL PLURAL S.A BANCO", 45246410)
        AdicionarBanco(488, "JPMORGAN CHASE BANK", 46518205)
        AdicionarBanco(065, "BANCO ANDBANK S.A", 48795256)
        AdicionarBanco(492, "ING BANK N.V", 49336860)
        AdicionarBanco(250, "BANCO BCV", 50585090)
        ' Only the compensation code is unique in BANCO_LISTA; no constraint here prevents two
        ' entries from sharing an ISPB number.
        AdicionarBanco(145, "LEVYCAM CCV LTDA", 50579044)
        AdicionarBanco(494, "BANCO REP ORIENTAL URUGUAY", 51938876)
        AdicionarBanco(253, "BEXS CC S.A", 52937216)
        AdicionarBanco(269, "HSBC BANCO DE INVESTIMENTO", 53518684)
        AdicionarBanco(213, "BCO ARBI S.A", 54403563)
        AdicionarBanco(139, "INTESA SANPAOLO BRASIL S.A", 55230916)
        AdicionarBanco(018, "BANCO TRICURY S.A", 57839805)
        AdicionarBanco(630, "BANCO INTERCAP S.A", 58497702)
        AdicionarBanco(224, "BANCO FIBRA S.A", 58616418)
        AdicionarBanco(600, "BANCO LUSO BRASILEIRO S.A", 59118133)
        AdicionarBanco(623, "BANCO PAN", 59285411)
        AdicionarBanco(204, "BANCO BRADESCO CARTOES S.A", 59438325)
        AdicionarBanco(479, "BANCO ITAUBANK S.A", 60394079)
        AdicionarBanco(456, "BANCO MUFG BRASIL S.A", 60498557)
        AdicionarBanco(464, "BANCO SUMITOMO MITSUI BRASIL S.A", 60518222)
        AdicionarBanco(613, "OMNI BANCO S.A", 60850229)
        AdicionarBanco(652, "ITAÚ UNIBANCO HOLDING BM S.A", 60872504)
        AdicionarBanco(653, "BANCO INDUSVAL S.A", 61024352)
        AdicionarBanco(069, "BANCO CREFISA S.A", 61033106)
        AdicionarBanco(370, "BANCO MIZUHO S.A", 61088183)
        AdicionarBanco(249, "BANCO INVESTCRED UNIBANCO S.A", 61182408)
        AdicionarBanco(318, "BANCO BMG S.A", 61186680)
        AdicionarBanco(626, "BANCO FICSA S.A", 61348538)
        AdicionarBanco(270, "SAGITUR CC LTDA", 61444949)
        AdicionarBanco(366, "BANCO SOCIETE GENERALE BRASIL", 61533584)
        AdicionarBanco(113, "MAGLIANO S.A", 61723847)
        AdicionarBanco(131, "TULLETT PREBON BRASIL CVC LTDA", 61747085)
        AdicionarBanco(011, "C.SUISSE HEDGING-GRIFFO CV S.A (Credit Suisse)", 61809182)
        AdicionarBanco(611, "BANCO PAULISTA", 61820817)
        AdicionarBanco(755, "BOFA MERRILL LYNCH BM S.A", 62073200)
        AdicionarBanco(089, "CCR REG MOGIANA", 62109566)
        AdicionarBanco(643, "BANCO PINE S.A", 62144175)
        AdicionarBanco(140, "EASYNVEST - TÍTULO CV S.A", 62169875)
        AdicionarBanco(707, "BANCO DAYCOVAL S.A", 62232889)
        AdicionarBanco(288, "CAROL DTVM LTDA", 62237649)
        AdicionarBanco(101, "RENASCENCA DTVM LTDA", 62287735)
        AdicionarBanco(487, "DEUTSCHE BANK S.A BANCO ALEMÃO", 62331228)
        AdicionarBanco(233, "BANCO CIFRA", 62421979)
        AdicionarBanco(177, "GUIDE", 65913436)
        AdicionarBanco(633, "BANCO RENDIMENTO S.A", 68900810)
        AdicionarBanco(218, "BANCO BS2 S.A", 71027866)
        AdicionarBanco(292, "BS2 DISTRIBUIDORA DE TÍTULOS E INVESTIMENTOS", 28650236)
        AdicionarBanco(169, "BANCO OLÉ BONSUCESSO CONSIGNADO S.A", 71371686)
        AdicionarBanco(293, "LASTRO RDV DTVM LTDA", 71590442)
        AdicionarBanco(285, "FRENTE CC LTDA", 71677850)
        AdicionarBanco(080, "B&T CC LTDA", 73622748)
        AdicionarBanco(753, "NOVO BANCO CONTINENTAL S.A BM", 74828799)
        AdicionarBanco(222, "BANCO CRÉDIT AGRICOLE BR S.A", 75647891)
        AdicionarBanco(754, "BANCO SISTEMA", 76543115)
        AdicionarBanco(098, "CREDIALIANÇA CCR", 78157146)
        AdicionarBanco(610, "BANCO VR S.A", 78626983)
        AdicionarBanco(712, "BANCO OURINVEST S.A", 78632767)
        AdicionarBanco(010, "CREDICOAMO", 81723108)
        AdicionarBanco(283, "RB CAPITAL INVESTIMENTOS DTVM LTDA", 89960090)
        AdicionarBanco(217, "BANCO JOHN DEERE S.A", 91884981)
        AdicionarBanco(117, "ADVANCED CC LTDA", 92856905)
        ' A code appended to this list is inserted on the next run, since only missing codes are
        ' added. Changing the name or ISPB of a code already stored has no effect on that
        ' database.
        AdicionarBanco(336, "BANCO C6 S.A - C6 BANK", 28326000)
        AdicionarBanco(654, "BANCO A.J. RENNER S.A", 92874270)

    End Sub
    ''' <summary>
    ''' Inserts one bank into BANCO_LISTA unless a row with the same compensation code exists. The
    ''' check and the insert are sent together as one SQL batch.
    ''' </summary>
    Private Sub AdicionarBanco(CodigoCompensacao As Integer, Nome As String, CodigoIspb As Integer)
        ' {0} and {1} both receive the code and {3} the ISPB number, all as unquoted integers. {2}
        ' is the name inside single quotes with each apostrophe doubled by Replace, so a name D'X
        ' becomes 'D''X' in the SQL.
        Dim querySQL = String.Format("IF NOT EXISTS(SELECT CodigoCompensacao FROM BANCO_LISTA WHERE CodigoCompensacao ={0})
	                    BEGIN
		                    INSERT INTO BANCO_LISTA(CodigoCompensacao,Banco,CodigoISPB) Values({1},'{2}', {3})
	                    END", CodigoCompensacao, CodigoCompensacao, Replace(Nome, "'", "''"), CodigoIspb)
        Call funExecutaSQLEx(querySQL, enExecucaoSQL.esFailOnError, glbDatabaseEmpresaODBC)
    End Sub

End Class
