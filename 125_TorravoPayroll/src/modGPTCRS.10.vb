' Seeds the subject table SELLEBEXDisciplina with a hard-coded list by repeating one three-step
' pattern for each row. First it assigns the fixed INSERT column clause to the shared glbSQL
' string, then it appends that row's values clause, and then it hands glbSQL to supExecutaSQL
' along with the literal 128 and glbDatabaseEmpresaODBC. Control runs straight down with no loops,
' branches or error handling, so rows are sent strictly in code order, one statement per call. The
' only state carried from row to row is glbSQL, and each row overwrites it before use. The routine
' is a Sub, so callers get no value back from it.
Imports SULibrary

Partial Friend Module modGPTCRS
    ''' <summary>
    ''' Loads one fixed batch of subject rows into SELLEBEXDisciplina: codes 3216 through 3416 with no
    ''' gaps, 201 rows in all. Each row is built into glbSQL and sent as its own INSERT through
    ''' supExecutaSQL. This method opens no transaction, so if one statement fails, the rows sent
    ''' before it are not undone here. Nothing checks whether a code already exists before inserting
    ''' it. The result of running this method twice depends on the table's constraints and on
    ''' supExecutaSQL, not on this code.
    ''' </summary>
    Public Sub CarregaDisciplina17()


        ' A plain assignment, not &=, is what clears glbSQL of whatever it held before, whether
        ' that is text left by an earlier caller or by the previous row. Every block in this
        ' method repeats this same assignment. So each statement starts from exactly the same
        ' column clause and carries exactly one values clause.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The value list must stay in the same order as the column list above: code, name, type.
        ' Swapping two entries would store a number in the name column or text in a numeric one.
        ' The leading space keeps this piece separate from the closing parenthesis of the first
        ' piece. For this row the joined text is " INSERT INTO SELLEBEXDisciplina
        ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (3216,'Equipamentos E
        ' Perifericos',10)".
        glbSQL &= " values (3216,'Equipamentos E Perifericos',10)"
        ' The statement reaches the database only through this call; building glbSQL by itself
        ' writes nothing. The second and third arguments are the same literal 128 and the same
        ' glbDatabaseEmpresaODBC on every call in this method, so all rows go through one
        ' identical path. There is no Try block here. An exception raised by any call leaves the
        ' method at once, and no later row in the list is sent.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)



        ' From here on every row is the same three lines, with only the values clause changed. A
        ' block copied without its first line would leave the previous statement in glbSQL and add
        ' a second values clause after it. The result would be one INSERT with two values clauses
        ' in a row, which is not valid INSERT syntax.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes climb by exactly one per block, so a row's position is its code minus 3215. For
        ' example, 3216 is row 1, 3217 is row 2 and 3416 is row 201. That rule makes it quick to
        ' find a row, or to see whether a block was dropped, when editing the list.
        glbSQL &= " values (3217,'Processamento De Dados Ix',10)"
        ' The call has to come after the append. If it came one line earlier, glbSQL would hold
        ' only the column clause with no values. This row's values would then be built but never
        ' sent, because the next block's assignment overwrites them.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Each block depends only on the text it builds, never on the result of an earlier block.
        ' Blocks can therefore be reordered without changing any statement's text, though the
        ' order in which rows reach the table changes with them.
        glbSQL &= " values (3218,'Processamento De Dados X',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3219,'Processamento De Dados Xi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Names are stored exactly as written between the quotes, including abbreviations, capital
        ' letters and spacing. This method trims, expands and re-cases nothing.
        glbSQL &= " values (3220,'Tec E Prev No Comb Sinist Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Each name sits inside single quotes in the SQL text, and no escaping is applied here. A
        ' name that itself held a single quote would end the literal early unless the quote were
        ' doubled. None of the names in this list contains one.
        glbSQL &= " values (3221,'Direito Do Trabalho',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Only the name is quoted. The code and the type are written as bare numbers, so the
        ' database receives them as numeric literals. Wrapping 3222 or 10 in quotes would turn
        ' them into text and leave any conversion to the database.
        glbSQL &= " values (3222,'Legislacao Ambiental',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3223,'Seguranca Do Trabalho I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3224,'Seguranca Do Trabalho Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3225,'Seguranca Do Trabalho Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3226,'Seguranca Do Trabalho Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3227,'Seguranc Ado Trabalho V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3228,'Organizacao De Laboratorio',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3229,'Protese Odontologica Vii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3230,'Protese Odontologica Viii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3231,'Protese Odontologica Ix',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3232,'Protese Odontologica X',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3233,'Protese Odontologica Xi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The type value is written into each row rather than worked out from the code. The first
        ' 18 rows, 3216 to 3233, all carry 10, and from 3234 the value switches to 12. Changing
        ' the type of one subject therefore means editing that subject's own line; there is no
        ' range rule to change.
        glbSQL &= " values (3234,'Administr E Economia Rural',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This name differs from row 3234 only by the period after Administr. Nothing in this
        ' method compares or merges names, so both go to the table as separate text values, each
        ' under its own code.
        glbSQL &= " values (3235,'Administr. E Economia Rural',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The hyphen and the spaces around it are part of the quoted literal and carry no SQL
        ' meaning there, so ' - Etapa 2' is stored just as written.
        glbSQL &= " values (3236,'Culturas - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3237,'Culturas - Etapa 4',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3238,'Criacoes - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3239,'Criacoes - Etapa 4',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3240,'Oficinas Rurais - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3241,'Oficinas Rurais - Etapa 4',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3242,'Maquinqs Agricolas - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3243,'Maquinas Agricolas - Etapa 4',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3244,'Construcoes E Instalacoes',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3245,'Ecologia E Conserv De Solo',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3246,'Administracao Rural- Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3247,'Administracao Rural- Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3248 is the first row in the list with type 9. Types are not grouped by code: the value
        ' 9 turns up again at 3292, 3302, 3321, 3340, 3349, 3370, 3413 and 3414.
        glbSQL &= " values (3248,'Artes',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Type 13 first appears at 3249. It covers only this row and 3250 before type 12 returns
        ' at 3251.
        glbSQL &= " values (3249,'Organizacao Industrial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3250,'Tecnica De Uso De Equipamento De Medicao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Rows 3251 to 3253 go back to type 12 after the two type-13 rows, so the types are
        ' interleaved when the list is read in code order. To get rows of one type, a query has to
        ' filter on cdTipoDisciplina rather than on a range of codes.
        glbSQL &= " values (3251,'Industrias Caseiras - Etapa 4',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3252,'Teclado Funcional',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Single-word names need the same quotes as longer ones. The literal is what marks the
        ' whole value as one text item for dsDisciplina.
        glbSQL &= " values (3253,'Contraponto',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Starts the longest unbroken type-13 run so far: 3254 through 3291, which is 3291 − 3254
        ' + 1 = 38 rows. The run ends when 3292 brings type 9.
        glbSQL &= " values (3254,'Desenho Eletrico I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3255,'Tecnicas Dos Materiais I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3256,'Higiene E Segur Do Trabalho',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3257,'Mecanica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3258,'Tecnica Mecanica A',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Row 3259 is the 44th block, since 3259 − 3215 = 44. The blocks are independent, so
        ' removing one drops only that subject. It would also leave a gap in the otherwise
        ' continuous run of codes.
        glbSQL &= " values (3259,'Tecnologia Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3260,'Eletricidade A',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3261,'Pratica Predial A',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3262,'Desenho Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3263,'Desenho Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3264,'Maquinas E Equuipamentos Para Construcao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3265,'Redacao E Expressao I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Each name is tied to its code only by sitting in the same values clause. Editing one
        ' literal changes just that stored name and no other row.
        glbSQL &= " values (3266,'Filosofia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3267,'Sociologia I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3268,'Gestao Das Relacoes Humanas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3269,'Organizacoao Empresa Publicas E Privadas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3270,'Administarcao De Recursos Humanos I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3271,'Nocoes De Marketing',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3272,'Sociologia Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3273,'Contabilidade Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3274,'Mecanica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3275,'Maquinas E Instalacoes Eletricas I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3276,'Maquinas E Instalacoes Eletricas Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Rows 3275, 3276 and 3277 share one stem and differ only in the trailing roman numeral.
        ' That numeral is plain text; the method gives it no order or level beyond the code each
        ' row receives.
        glbSQL &= " values (3277,'Maquinas E Instalacoes Eletricas Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3278,'Mecanica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3279,'Mecanica Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3280,'Mecanica V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Rows 3281 and 3282 carry type 13, while rows 3217 to 3219, which have a similar stem,
        ' carry 10. Similar wording under different codes and types is common in this list, so the
        ' code is what tells rows apart.
        glbSQL &= " values (3281,'Processamento De Dados Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3282,'Processamento De Dados Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3283,'Producao Mecanica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3283 to 3287 are five rows with one stem, each sent as its own INSERT. If one of them
        ' fails, the others keep whatever their own calls did.
        glbSQL &= " values (3284,'Producao Mecanica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3285,'Producao Mecanica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3286,'Producao Mecanica Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3287,'Producao Mecanica V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3288,'Desenho Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Row 3289 is block 3289 − 3215 = 74. Together with 3290 and 3291 it closes the type-13
        ' run that began at 3254.
        glbSQL &= " values (3289,'Processamento Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3290,'Organizacao E Normas I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3291,'Organizacao E Normas Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This name is sent twice in a row: here with type 9, and in the next block under 3293
        ' with type 10. Their codes differ, so within this batch a row is identified by
        ' cdDisciplina, not by dsDisciplina.
        glbSQL &= " values (3292,'Ciencias Fisicas E Quimica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The second copy of the previous name, now with type 10. It opens a type-10 run from 3293
        ' to 3308 that is broken only once, at 3302, by type 9.
        glbSQL &= " values (3293,'Ciencias Fisicas E Quimica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3294,'Quimica Analitica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3295,'Quimica Analitica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3296,'Pratica De Instalacoes Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3297,'Projetos Alta Tensao E Baixa Tensao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3298,'Controle De Processos Industriais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3299,'Pneumatica Hidraulica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3300,'Modelagem Para Circuitos I',10)"
        ' When this call returns, 85 calls have been made, since 3300 − 3215 = 85. Each block runs
        ' on its own, so those rows stay as their calls left them even if a later block stops the
        ' method.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3301,'Introducao A Eletricidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3302 breaks the type-10 run with type 9, while its neighbours 3301 and 3303 are both 10.
        ' The type column simply takes the literal written on each line.
        glbSQL &= " values (3302,'Elementos De Programacao I',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3300 and 3303 share a stem, as do 3302 and 3304, yet neither pair has consecutive codes.
        ' Numbering follows list position, not subject grouping, so a subject's second part need
        ' not sit right after its first.
        glbSQL &= " values (3303,'Modelagem Para Circuitos Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3304,'Elementos De Programacao Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3305,'Topicos Especiais De Eletronica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3306,'Topicos Especiais De Eletronica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3307,'Higiene Do Trabalho I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3308,'Higiene Do Trabalho Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 3309 to 3319 every row has type 13, which is 3319 − 3309 + 1 = 11 rows.
        glbSQL &= " values (3309,'Nutricao E Dietetica V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3310,'Nutricao E Dietetica Vi',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3311,'Estatistica Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3312,'Mecanografia E Processamento De Dados Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3313,'Economia E Mercados Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3314,'Direito E Legislacao Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3315,'Contabilidade E Custos Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3316,'Redacao Oficial I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3317,'Redacao Oficial Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3318,'Redacao Oficial Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3319,'Redacao Oficial Iv',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3320 switches to type 10 for a single row. Type 9 follows at 3321, and type 13 resumes
        ' at 3322.
        glbSQL &= " values (3320,'Fundamentos De Eletricidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3321,'Lingua Guarani',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3322 to 3324 hold type 13. The blank line after 3322's block has no effect; only the
        ' order of statements inside each block matters.
        glbSQL &= " values (3322,'Redacao Tecnica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3323,'Redacao Tecnica Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3324,'Redacao Tecnica Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3325 and 3326 are type 10 and sit between two stretches of type 13.
        glbSQL &= " values (3325,'Fundamentos Da Educacao I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3326,'Fundamentos Da Educacao Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3327,'Organizacao E Normas Tecnicas',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3328,'Jardinagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3328 to 3339 are type 13, twelve rows (3339 − 3328 + 1). Counting 3327, which is also
        ' 13, this type-13 stretch runs from 3327 to 3339.
        glbSQL &= " values (3329,'Olericultura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3330,'Avicultura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3331,'Forrageira',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3332,'Piscicultura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Short one-word names like this one follow the same template as the longer names. No
        ' block in this method handles names differently by length or content.
        glbSQL &= " values (3333,'Suinocultura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3334,'Ovinocultura',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3335,'Administracao Rural',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3336,'Bovinocultura De Leite',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3337,'Bovinocultura De Corte',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3338,'Defesa Sanitaria Vegetal',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3339,'Culturas Regionais',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Same pattern as 3292 and 3293: this name is stored under 3340 with type 9, and again in
        ' the next block under 3341 with type 10.
        glbSQL &= " values (3340,'Fundamentos De Laboratorio',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3341,'Fundamentos De Laboratorio',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3342,'Matematica Financeira Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3343,'Redacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3344 is a single type-10 row between the type-13 rows 3343 and 3345.
        glbSQL &= " values (3344,'Comercializacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This name is 49 characters long and still fits on one line, because each name is a
        ' single literal. The method checks no length, so whether a name fits dsDisciplina depends
        ' only on how that column is defined.
        glbSQL &= " values (3345,'Nocoes De Administracao De Unidades De Enfermagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3346,'Mecanografia E Processamento De Dados I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3347,'Mecanografia E Processamento De Dados Ii',13)"

        ' The blank line between the append and the call changes nothing. The append runs first,
        ' so the call still sees glbSQL with both clauses.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3348,'Organizacao E Tecnica Comercial V',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3349,'Praticas De Saude',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Type 1 first appears here and holds for 15 rows, 3350 through 3364 (3364 − 3350 + 1 =
        ' 15). It is the smallest type value anywhere in the list.
        glbSQL &= " values (3350,'Lingua Portuguesa',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3351,'Literatura Infantil',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Row 3352 is block 137, since 3352 − 3215 = 137. It uses the same column clause as row 1,
        ' so any change to that clause has to be made in every block, not just the first.
        glbSQL &= " values (3352,'Matematica',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3353,'Educacao Artistica',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3354,'Psicomotricidade',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3355,'Ensino Religioso',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The parentheses inside this name are enclosed by the single quotes, so they are text and
        ' do not close the values list. Only the parenthesis after ',1' ends it.
        glbSQL &= " values (3356,'Estrutura E Funcionamento De 1 Grau (Pre)',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3357,'Fundamentos Da Educacao-Filosoficos',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3358,'Fundamentos Da Educacao-Biologicos',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3359,'Fundamentos Da Educacao-Psicologicos',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The space after the hyphen is kept as part of the stored name, since nothing trims inner
        ' spaces.
        glbSQL &= " values (3360,'Fundamentos Da Educacao- Sociologicoa',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3361,'Didatica',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3362,'Teoria E Principios Da Educacao Pre-Escolar',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3363,'Metodologia Da Educacao Pre-Escolar',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3364,'Pratica De Ensino Pre-Escolar',1)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3365,'Microbiologia E Bioquimica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3366 and 3367 use type 13, while 3368 and 3369, with a longer spelling of a similar
        ' name, use type 10. Codes and types are set independently on each row.
        glbSQL &= " values (3366,'Administracao Aplicada A Organi E Seus Recursos I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3367,'Administracao Aplicada A Organi E Seus Recursos Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3368,'Admin Aplicada A Organizacao E Seus Recursos I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3369,'Administ Aplicada A Organizacao E Seus Recursos Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3370 is another lone type-9 row, set between the type-10 row 3369 and the type-13 run
        ' that follows.
        glbSQL &= " values (3370,'Proposta Construtivista',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Starts the longest type-13 stretch in the list: 3371 through 3412, which is 42 rows
        ' (3412 − 3371 + 1). It ends at the two type-9 rows 3413 and 3414.
        glbSQL &= " values (3371,'Acabamento De Tinturaria',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3372,'Administracao De Produtos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3373,'Anatomia Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3374,'Anatomia Radiologica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3375,'Aplicativos De Bancos De Dados',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3376,'Controle De Qualidade I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3377,'Controle De Qualidade Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3378,'Controle Dimencional',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Row 3379 is block 3379 − 3215 = 164, so 201 − 164 = 37 blocks remain after it.
        glbSQL &= " values (3379,'Cnc E Tecnologia Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3380,'Desenho De Moda',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3381,'Elementos De Maquinas Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3382,'Enfermagem Medica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3383,'Enfermagem Neonatologica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3384,'Enfermagem Obstetrica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3385,'Fiacao',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3386,'Fibras Texteis',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3387,'Fisica Das Radiacoes Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3388,'Higiene Industrial',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3389,'Idraulica E Pneumatica',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3390,'Informatica Aplicada Ao Vestiario',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3391,'Introducao A Infermagem I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Rows 3391 and 3392 share a stem but not an identical spelling, so they go in as two
        ' unrelated text values. Nothing here links one to the other.
        glbSQL &= " values (3392,'Introducao A Enfermagem Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3393,'Malharia E Meias',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3394,'Modelagem I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3395,'Modelagem Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3396,'Modelagem Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3397,'Oficina De Costura I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3398,'Oficina De Costura Ii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3399,'Operacao De Computadores I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3400,'Operacao De Computadores Iii',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3401,'Padronagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3402,'Projetos Mecanicos',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3403,'Psicologia Aplicada I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3404,'Redes De Informacoes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The colon in this name sits inside the quoted literal. It is stored as ordinary text,
        ' with no space after it, exactly as written.
        glbSQL &= " values (3405,'Retificao:Maquinas Especiais E Tecnica Aplicada',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3406,'Saude Publica I',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3407,'Tecelagem',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3408,'Tecnicas Radiologicas Ii:Contrastados',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The spaces on both sides of the colon and the parentheses around the last word are all
        ' inside the quotes, and are stored unchanged.
        glbSQL &= " values (3409,'Tecnicas Radiologicas Iii : (Ccc)',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3410,'Tecnologias Das Fermentacoes',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3410 to 3412 finish the type-13 stretch that began at 3371.
        glbSQL &= " values (3411,'Tecnologia De Carnes E Derivados',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3412,'Tecnologia De Leite E Derivados',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3413 and 3414 are two consecutive type-9 rows. They are the only pair of adjacent codes
        ' in the list that both carry type 9.
        glbSQL &= " values (3413,'Parecer Discritivo',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL &= " values (3414,'Participacao Comunitaria',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 3415 is a single type-13 row after the type-9 pair. The list then ends with one more
        ' change of type, to 10 at 3416.
        glbSQL &= " values (3415,'Datilografia',13)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The final row reuses the name of row 3248, which was stored with type 9. Here the name
        ' gets type 10 under a new code, the same same-name, different-type pattern seen at
        ' 3292/3293 and 3340/3341.
        glbSQL &= " values (3416,'Artes',10)"
        ' This is the last statement of the method. Afterwards glbSQL still holds this row's full
        ' INSERT text, because nothing clears it. The method returns without reading any result
        ' from the calls it made.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
