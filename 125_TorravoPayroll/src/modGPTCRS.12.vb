' Seeds SELLEBEXDisciplina with a fixed list of rows. For each row it rebuilds the INSERT text in
' the shared glbSQL variable and passes it at once to supExecutaSQL, so only one statement is ever
' held at a time. Rows go out strictly in ascending cdDisciplina order, one call per row, and
' every call passes the same 128 and glbDatabaseEmpresaODBC arguments. Of the 201 rows, 173 carry
' cdTipoDisciplina 13. The other 28 use 9, 10, 11 or 12 in short runs spread through the list.
Imports SULibrary

Partial Module modGPTCRS
    ''' <summary>
    ''' Inserts 201 fixed rows into SELLEBEXDisciplina, with codes 3618 to 3818 (3818 - 3618 + 1 = 201).
    ''' Each row is sent as its own INSERT. The sub takes no input and returns nothing. It does not
    ''' check whether a code is already present, so a second run sends the same codes again. What
    ''' happens then depends on the table's constraints and on how supExecutaSQL reports an error.
    ''' </summary>
    Public Sub CarregaDisciplina19()
        ' Each block opens with "=" rather than "+=", which throws away the text left in glbSQL by
        ' the previous block or by any earlier user of the variable. If this became "+=", the
        ' second block would send the first INSERT again with the second glued onto it. The column
        ' list names exactly three columns. Every values list must give three items in the same
        ' order: an integer code, a single-quoted description, then an integer type.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The fragment starts with a space, so the joined text reads "...cdTipoDisciplina) values
        ' (3618,...". The code and type are bare integer literals. Only the description is quoted,
        ' because it is the one text column in the list.
        glbSQL += " values (3618,'Lingua Portuguesa V',13)"
        ' The statement is sent as soon as its text is complete, so the next block can safely
        ' overwrite glbSQL. A row added later should pass the same 128 and glbDatabaseEmpresaODBC
        ' as its neighbours so it reaches the same target. No transaction is opened here and no
        ' result is checked between calls. If a call fails or raises partway, the rows already
        ' sent are not undone by this sub.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3619,'Lingua Inglesa Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Descriptions are written straight into single quotes with no escaping. A new description
        ' containing an apostrophe must have it doubled ('') to keep the statement valid. None of
        ' the texts here contain one.
        glbSQL += " values (3620,'Protese Odontologica Ix',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3621,'Protese Odontologica X',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3622,'Protese Odontologica Xi',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3623,'Medicina Do Trabalho Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3624,'Seguranca Do Trabalho Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3625,'Equipamentos E Perifericos',13)"
        ' Codes rise by exactly one per block with no gaps and no repeats. The block here follows
        ' 3624 with 3625, and the sequence continues unbroken to 3818.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3626,'Processamento De Dados V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3627,'Processamento De Dados Vi',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3628,'Processamento De Dados Vii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3629,'Processamento De Dados Viii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3630,'Processamento De Dados Ix',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3631,'Processamento De Dados X',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3632,'Processamento De Dados Xi',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3633,'Processamento De Dados Xii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3634,'Processamento De Dados Xiii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3635,'Enfermagem Traumatologica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The hyphen in 'Uti- Adulto' sits inside the quotes, so it is stored as plain text and
        ' plays no part in the SQL.
        glbSQL += " values (3636,'Enfermagem Em Uti- Adulto',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3637,'Enfermagem Em Uti- Neonatal',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3638,'Enfermagem Em Uti- Pediatrica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3639,'Introducao A Radiologia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3640,'Enfermagem Aplicada A Radiologia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3641,'Pratica De Instalacoes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3642,'Pratica De Instalacoes I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3643,'Pratica De Instalacoes Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3644,'Pratica De Instalacoes Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3645,'Instalacoes I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3646,'Instalacoes Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3647,'Instalacoes Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3648,'Quimica Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3649,'Quimica Complementar',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3650,'Eletrecidade Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3651,'Controle De Processos Industriais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The parentheses in this description are inside the single quotes, so the database reads
        ' them as characters of the text. They do not end or nest the values list.
        glbSQL += " values (3652,'Projetos De At E Bt (Alta Tensao E Baixa Tensao)',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3653,'Lingua Portuguesa Complementar',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3654,'Fisica Complementar',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3655,'Tecnologia Mecanica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3656,'Tecnologia Mecanica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3657,'Elementos De Programacao I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3658,'Elementos De Programacao Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3659,'Modelagem Para Circuitos I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3660,'Modelagem Para Circuitos Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3661,'Eletronica Geral I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3662,'Eletronica Geral Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3663,'Eletronica Geral Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3664,'Eletronica Aplicada I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3665,'Eletronica Aplicada Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3666,'Eletronica Aplicada Iii',13)"
        ' Blocks are independent of each other. Removing or reordering one changes only that row.
        ' The codes, however, are literal in each block, so moving a block does not renumber
        ' anything.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3667,'Comunicacoes I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3668,'Comunicacoes Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3669,'Topicos Especiais De Eletronica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3670,'Microprocessadores',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3671,'Higiene Do Trabalho Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3672,'Principios De Tecnicas Industriais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3673,'Psicologia Do Trabalho I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3674,'Tecnologia E Prevencao No Combate A Sinistro Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3675,'Lingua Estrangeira Moderna I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3676,'Lingua Estrangeira Moderna Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3677,'Lingua Estrangeira Moderna Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3678,'Organizacao De Empresas Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3679,'Analise Quimica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' First break from type 13: the five rows 3680 to 3684 carry cdTipoDisciplina 11. The type
        ' is written per row, so each block must be checked on its own rather than assumed from
        ' its neighbours.
        glbSQL += " values (3680,'Espanhol - Etapa I',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3681,'Espanhol - Etapa Ii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3682,'Espanhol - Etapa Iii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3683,'Espanhol - Etapa Iv',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3684,'Espanhol - Etapa V',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' From 3685 the type returns to 13 and stays there until 3721. That is 37 consecutive
        ' rows.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3685,'Analise Quimica Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3686,'Fisica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code order does not follow the numeral in the description. Here 3687 is 'Eletricidade
        ' X', 3688 is 'Vii' and 3689 is 'V', so the numerals fall while the codes rise. Anything
        ' that sorts these rows should sort on cdDisciplina, not on the text.
        glbSQL += " values (3687,'Eletricidade X',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3688,'Eletricidade Vii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3689,'Eletricidade V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3690,'Eletronica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3691,'Metalurgia Geral',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3692,'Tecnologia E Elemento De Maquinas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3693,'Gestao Da Qualidade',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3694,'Ensaio Dos Materiais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3695,'Eletronica Geral',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3696,'Nocoes Do Estudo Do Direito Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3697,'Historia Do Direito I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The description is free text and is not tied to the code in any way. Two rows can share
        ' a stem such as 'Contabilidade E Custos', yet appear at 3699 to 3701 and again at 3753
        ' and 3800.
        glbSQL += " values (3698,'Administracao E Controle Vii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3699,'Contabilidade E Custos Vi',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3700,'Contabilidade E Custos Vii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3701,'Contabilidade E Custos Viii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3702,'Fisicoquimica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3703,'Mecanica De Ajustagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3704,'Mecanica Vi',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3705,'Mecanica Vii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3706,'Analise De Circuitos Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3707,'Analise De Circuitos Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3708,'Eletronica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3709,'Principios De Tecnologia Industrial Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3710,'Topicos De Eletronica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3711,'Introducao A Eletricidade',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3712,'Pneumatica E Hidraulica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3713,'Projetos I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3714,'Projetos Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3715,'Desenho V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3716,'Matematica Complementar',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' Worked example of the code pattern: the Nth block from the top carries code 3617 + N.
        ' This is block 100, so its code is 3617 + 100 = 3717, and that value appears on the next
        ' line.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3717,'Psicologia Das Relacoes Humanas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3718,'Administracao Recursos Humanos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3719,'Teoria Da Organizacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3720,'Sistema Gestao De Qualidade',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3721,'Problemas Sociais Economicos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The digit in 'Didatica De 1 Serie' is part of the quoted text, not a number column. This
        ' starts a run of five rows, 3722 to 3726, all with cdTipoDisciplina 10.
        glbSQL += " values (3722,'Didatica De 1 Serie',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3723,'Didatica De 2 Serie',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3724,'Didatica De 3 Serie',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3725,'Didatica De 4 Serie',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3726,'Didatica De Jardim',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' With 3727 the type goes back to 13. It stays there for 46 rows, through 3772.
        glbSQL += " values (3727,'Tecnologia Mecanica A',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3728,'Pratica Industrial A',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3729,'Eletricidade C',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3730,'Qualidade Total',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3731,'Pratica Mecanica B',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3732,'Desenho Mecanico B',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3733,'Desenho Eletrico Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3734,'Tecnologia De Instalacoes I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3735,'Medidas Eletrica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3736,'Organizacao Empresarial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3737,'Eletronicai',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3738,'Instalacoes Eletricas Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3739,'Desenho Eletrico Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3740,'Medidas Eletrica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3741,'Administracao Rec Humanos Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3742,'Quimicq Inorganica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3743,'Educacao Fisica V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3744,'Estagio Supervisionado Em Introducao A Enfermagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The comma after 'Natal' falls inside the quotes, so the values list still has exactly
        ' three items: 3745, the whole quoted text, and 13.
        glbSQL += " values (3745,'Uti-Neo Natal, Pediatria E Adulta',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3746,'Estagio Supervisionado Em Uti',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3747,'Estagio Supervisionado Em Saude Publica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3748,'Hardware',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3749,'Seguranca Do Trabalho Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3750,'Seguranca Do Trabalho V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3751,'Legislacao Ambiental',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3752,'Nocoes De Direito Do Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3753,'Contabilidade E Custos V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3754,'Projeto Visual',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3755,'Programacao Avancada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3756,'Projeto Software',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3757,'Literatura Inglesa',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3758,'Estagio Supervisionado Em Enfermagem Medica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' At 50 characters this is the longest description in the sub, next to 49 for 3744 and 48
        ' for 3652. Any limit placed on dsDisciplina must still fit it, or this single INSERT is
        ' the one that fails.
        glbSQL += " values (3759,'Estagio Superv Em Noc De Adminde Unidade De Enferm',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3760,'Estagio Supervisionado Em Neuropsiquiatria',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3761,'Materno Infantil',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3762,'Eletricidade Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3763,'Tecnicas De Comunicacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3764,'Teoria E Tecnica Profissional',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3765,'Relacoes Interpessoais No Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3766,'Geografia Aplicada Ao Turismo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3767,'Historia Aplicada Ao Turismo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3768,'Historia Da Arte Aplicada Ao Turismo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3769,'Manifestacao Da Cultura Popular',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3770,'Ecologia E Preservacao Ambiental',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3771,'Sociologia Do Turismo',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3772,'Administracao E Promocao Turisticas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3773 is the first of four rows with cdTipoDisciplina 9. It sits alone between runs of
        ' type 13. The others are 3801, 3808 and 3810.
        glbSQL += " values (3773,'Lingua Kaingang',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The type returns to 13 for the eight rows 3774 to 3781.
        glbSQL += " values (3774,'Protese Parcial Fixa I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3775,'Protese Parcial Fixa Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3776,'Protese Total',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3777,'Protese Parcial Removivel',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3778,'Aparelhos Ortodonticos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3779,'Organizacao De Empresas Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3780,'Maquinas E Inst Eletricas Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3781,'Maquinas E Inst Eletricas V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3782 and 3783 are the only two rows in this sub with cdTipoDisciplina 12.
        glbSQL += " values (3782,'Lingua Portuguesa Etapa 4',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3783,'Educacao Fisica Etapa 4',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 3784 to 3790, seven consecutive rows carry type 11. Together with 3680 to 3684,
        ' that makes twelve type 11 rows in all.
        glbSQL += " values (3784,'Ciencias Fisicas E Biologicas Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3785,'Maquinas Agricolas Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3786,'Maquinas Agricolas Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3787,'Culturas Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3788,'Culturas Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3789,'Tecnicas Comerciais 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3790,'Tecnicas Comerciais 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' The type returns to 13 for 3791 to 3794.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3791,'Nocoes De Farmacologia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3792,'Fruticultura E Silvicultura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3793,'Fruticultura Sistemas Agroflorestais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3794,'Matematica Financeira Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3795 and 3796 both carry type 10. The pair is surrounded by type 13 rows on both sides.
        glbSQL += " values (3795,'Informatica Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3796,'Eletromagnetismo',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 3797 to 3800 the type is 13 again.
        glbSQL += " values (3797,'Contabilidade Geral',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3798,'Contabilidade Comercial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3799,'Analise E Estrutura Do Balanco',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3800,'Contabilidade E Custos (Industrial)',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3801 carries type 9 between two type 13 rows, 3800 and 3802.
        glbSQL += " values (3801,'Humanismo E Ecumenismo',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The type returns to 13 for the four rows 3802 to 3805.
        glbSQL += " values (3802,'Exportacao E Importacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3803,'Enfermagem Em Centro Cirurgico',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3804,'Fundamentos De Computacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3805,'Fundamentos Da Industria De Alimentos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3806 and 3807 carry type 10. The next four rows alternate between 9 and 10 before 13
        ' resumes.
        glbSQL += " values (3806,'Desenho Tecnico Basico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3807,'Desenho De Arquitetura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3808 and 3809 share the exact description 'Relacoes Interpessoais' and differ only in
        ' code and type: 9 here, 10 in the next block. A lookup by description alone would match
        ' both rows. Only cdDisciplina tells them apart.
        glbSQL += " values (3808,'Relacoes Interpessoais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Second row with the description 'Relacoes Interpessoais'. Its code is 3809 and its type
        ' is 10, against 3808 and 9 in the previous block.
        glbSQL += " values (3809,'Relacoes Interpessoais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3810 is the fourth and last type 9 row in this sub. That brings the non-13 rows to 28:
        ' four of type 9, ten of type 10, twelve of type 11 and two of type 12.
        glbSQL += " values (3810,'Orientacao Sexual',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The last eight rows, 3811 to 3818, all carry type 13.
        glbSQL += " values (3811,'Metrologia I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3812,'Calculo Aplicado I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3813,'Tecnologia Dos Materiais I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3814,'Tecnologia Aplicada I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3815,'Limpeza E Organizacao Do Local Do Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3816,'Utilizacao De Fontes De Recursos Naturais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3817,'Tratamento De Efluentes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' The final statement is built here. When the sub returns, glbSQL still holds the INSERT
        ' for 3818, so any caller reading glbSQL afterwards sees that text.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (3818,'Monitoracao Ambiental',13)"
        ' This is the 201st call. After it returns the sub ends and reports no count or status.
        ' Callers that need to confirm the rows exist must query SELLEBEXDisciplina themselves.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub
End Module
