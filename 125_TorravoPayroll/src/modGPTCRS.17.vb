' Loads a fixed set of code, name and type rows into the SELLEBEXDisciplina table. It builds one
' INSERT statement at a time in the shared global glbSQL and passes each finished text to
' supExecutaSQL, together with the number 128 and the glbDatabaseEmpresaODBC connection. Control
' runs straight through CarregaDisciplina4 with no loop, no branch and no read from the database,
' so the rows are sent one at a time in ascending code order. The code needs each statement to be
' fully built in glbSQL before its execute call, and each next block to reset glbSQL before it
' starts building again.
Partial Module modGPTCRS

    ''' <summary>
    ''' Inserts 201 rows into SELLEBEXDisciplina, with codes 603 through 803 in steps of one and no
    ''' gaps. Each row has a name and a type code: 111 rows carry type 10, 89 carry type 12 and one
    ''' carries type 5. Nothing here checks for existing rows first, so a second call sends every
    ''' insert again with the same codes.
    ''' </summary>
    Public Sub CarregaDisciplina4()

        ' Assigning with = instead of & discards whatever glbSQL held on entry, since the global
        ' is shared and may still carry another routine's statement. Every block in this sub opens
        ' the same way, and that is what keeps the 201 statements separate. A block that began
        ' with glbSQL & would glue its INSERT onto the previous one and send two statements as a
        ' single text.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' After this line glbSQL reads " INSERT INTO SELLEBEXDisciplina
        ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (603,'Historia Da Brigada
        ' Militar',10)". The leading space of this fragment keeps the closing parenthesis of the
        ' column list apart from the values keyword. The three values match the columns by
        ' position: code first, then the quoted name, then the type.
        glbSQL = glbSQL & " values (603,'Historia Da Brigada Militar',10)"
        ' Call discards any value supExecutaSQL might return, so this sub never learns whether an
        ' insert succeeded and goes straight on to the next block. No transaction is started here,
        ' so nothing in this sub takes back rows already sent if a later statement is rejected.
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (604,'Instrucao Geral',10)"
        ' The arguments after glbSQL never change from block to block: the fixed number 128 and
        ' the global glbDatabaseEmpresaODBC, which this sub reads at each call but never assigns.
        ' Editing the 128 in one block affects only that one insert, so a change meant for the
        ' whole load has to be made in all 201 calls.
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Codes climb by exactly one per block, so a row's position in the load is its code minus
        ' 602. Code 605 is the third row, and 803 is the 201st. Inserting or deleting a block in
        ' the middle without renumbering the blocks after it would leave either a gap or a
        ' repeated code.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (605,'Ordem Unida',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Each name is placed between single quotes by plain concatenation, with no escaping. None
        ' of the names in this sub contains an apostrophe. A new name that did would end the
        ' literal early and leave the rest of the text as broken SQL, unless the apostrophe were
        ' written twice, as SQL requires inside a quoted string.
        glbSQL = glbSQL & " values (606,'Doutrina Do Cooperativismo',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The code and the type are written as bare digits, so they reach the database as numeric
        ' literals; the name is the only quoted value. Quoting a code or type here would turn it
        ' into a string literal and leave any conversion to the database.
        glbSQL = glbSQL & " values (607,'Radioterapia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (608,'Nocoes De Anatomia',10)"
        ' Each block is three steps in a fixed order. If the Call moved above the second
        ' assignment, it would execute a text that stops after the column list, with no values
        ' clause. The values appended afterwards would then be overwritten by the next block's
        ' first assignment and never sent.
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Every value is a literal written into the source, so the statement text is identical on
        ' every run and no outside input reaches the SQL. Changing the data means editing these
        ' strings and numbers directly.
        glbSQL = glbSQL & " values (609,'Nocoes De Fisiologia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Names are stored exactly as written. Abbreviated forms such as Noc and Rel are kept, and
        ' nothing in this sub trims, expands or changes the case of any name.
        glbSQL = glbSQL & " values (610,'Noc Psicologia Rel Humanas',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' 'Primeiros Socorros' appears twice in this load: here as code 611 with type 10, and
        ' again as code 794 with type 12. The two rows differ only in code and type, so anything
        ' that looks rows up by dsDisciplina alone gets two matches for this name.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (611,'Primeiros Socorros',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (612,'Nocoes De Higiene E Saude',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (613,'Organizacao Desportiva',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (614,'Desportos',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (615,'Nocoes De Recreacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (616,'Didatica Dos Desportos',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' 'Noc De Condicionament Fisico' is 28 characters (3 + 1 + 2 + 1 + 14 + 1 + 6). Many names
        ' here stop at exactly that length. Nothing in this sub compares a name's length with
        ' anything before sending it.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (617,'Noc De Condicionament Fisico',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (618,'Materias Primas',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (619,'Polpas',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (620,'Producao Do Papel',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (621,'Quimica Analitica Aplicada',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' The period in 'Anal. E Controle Industrial' is ordinary text inside the quoted literal
        ' and means nothing to SQL there. The same holds for the periods, slashes, hyphens and
        ' parentheses in later names.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (622,'Anal. E Controle Industrial',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (623,'Fisica Aplicada',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (624,'Viveiros Florestais',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (625,'Identif Essencias Florestais',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (626,'Solos E Conservacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (627,'Metodos Silviculturais',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (628,'Protecao Florestal',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (629,'Expl E Industrializ Florest',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (630,'Medicao De Povoam Florestais',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (631,'Administ Legislacao Aplicada',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (632,'Legislacao Florestal',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' 'Adm.E Legislacao Trabalhista' has no space after the period and is stored that way. An
        ' exact comparison with a spelling such as 'Adm. E' would not match this row.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (633,'Adm.E Legislacao Trabalhista',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (634,'Nocoes De Topografia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Five abbreviated words joined by periods make up this name, which ends at 28 characters:
        ' Des. reaches 4, Tec. 8, Constr. 15, Instal. 22 and Rurais 28. No separators other than
        ' the periods are stored.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (635,'Des.Tec.Constr.Instal.Rurais',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (636,'Rusticas',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (637,'Nutricao Animal',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (638,'Introd A Protese Odontologic',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (639,'Psicopedagogia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (640,'Did Ed P-Esc Org Cur P-Esc',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' The name for code 641 has two spaces before the opening parenthesis, and both are kept
        ' in the stored value. An exact comparison with a single-spaced spelling would fail. The
        ' parentheses themselves are part of the text.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (641,'Prat Educ Pre-Esc  (Estagio)',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (642,'Quimica Analit Qualitativa',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (643,'Quimica Analit Quantitativa',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (644,'Metrologia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (645,'Tecnologia Organica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (646,'Tecnologia Inorganica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (647,'Saude Humana',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (648,'Sistemas De Saude',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (649,'Tecnologia Basica De Saude',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (650,'Administ Aplic Organiz Recur',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (651,'Organiz Legal Do Trabalho',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (652,'Comercializacao-Mercadologia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 653 also carries a doubled space, between Estrutu and Dental. As with code 641, the
        ' stored value keeps both spaces exactly as the literal spells them.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (653,'Noc Anatomia Estrutu  Dental',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (654,'Genetica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (655,'Economia E Adminis Agricola',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (656,'Formas De Expres E Comunic',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (657,'Veiculos De Comunic Social',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (658,'Introducao A Pedagogia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (659,'Nocoes De Estatistica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (660,'Educacao Audiovisual',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (661,'Educacao Para O Lazer',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (662,'Recreacao E Jogos',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (663,'Hist Mus E Noc Estrut Music',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (664,'Psicologia Social',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (665,'Teoria Da Comunicacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (666,'Desenvolviment De Comunidade',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (667,'Dinamica De Grupo',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (668,'Ling Port E Liter Brasileira',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (669,'Atletismo',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (670,'Ginastica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' 'Jogos' is the shortest name in this sub, at five characters. Lengths run from 5 up to
        ' 30, and the statement has the same shape whatever the length.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (671,'Jogos',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (672,'Natacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' 'Nocoes De Primeiros Socorros' (code 673) is a different string from 'Primeiros
        ' Socorros' (codes 611 and 794). An exact match on the shorter name returns only those two
        ' rows. A substring match on 'Primeiros Socorros' returns all three.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (673,'Nocoes De Primeiros Socorros',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (674,'Extensao Rural',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (675,'Profilaxia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (676,'Geometria',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (677,'Cultura Geral',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (678,'Atividades Cientifico Cultur',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (679,'Cultura Hebraica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' The name for code 680 starts with an asterisk and contains a slash and several periods.
        ' Inside the quoted literal none of these act as operators, so the asterisk is stored as
        ' the first character of the name.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (680,'*Prep.P/O Trab.Cfe.Leg.Vig.',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (681,'Drenagem',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (682,'Pavimentacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (683,'Biblioteconomia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (684,'Metalografia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (685,'Transmissao E Irradiacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (686,'Planejamento',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (687,'Tecnologia Farmaceutica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 688 closes the first unbroken run of type 10. Codes 603 through 688 make 688 - 603
        ' + 1 = 86 rows, all with type 10.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (688,'Didatica E Pratica De Ensino',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 689, the 87th row, is the first to carry type 12, and type 10 resumes with the very
        ' next code. Only the last value in the values list changes with the type; the column list
        ' is the same for every row.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (689,'Agricultura',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Codes 690 through 706 form the second run of type 10. These 17 rows bring the type 10
        ' count to 86 + 17 = 103 by code 706.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (690,'Pratica De Comercio',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (691,'Desenho E Plastica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (692,'Tecnica De Divulgacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' The parentheses in 'Did Esp( Est Soc E Ling)' are plain characters inside the literal,
        ' not SQL grouping. The space after the opening parenthesis is stored along with them.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (693,'Did Esp( Est Soc E Ling)',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (694,'Did Esp Dir De Matematica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (695,'Cult Regionais E Forrageiras',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' The digits in 'Adm Escolar De 1 E 2 Graus' belong to the quoted name and are not
        ' separate values. Only the first and last entries of each values list are numbers.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (696,'Adm Escolar De 1 E 2 Graus',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (697,'Elementos De Estatistica',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (698,'Elem De Admin E Organizacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (699,'Higiene Rural',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 700 is row 98 (700 - 602), inside the second type 10 run. Its block is built
        ' exactly like the one for code 603. A block can be moved to another position as long as
        ' its code still keeps the step-by-one sequence.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (700,'Filosofia E Hist Da Educacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' 'Agricultura Especial' here, with type 10, and 'Agricultura' at code 689, with type 12,
        ' are separate rows. Nothing in this sub relates them.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (701,'Agricultura Especial',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (702,'Tec Materiais Proteticos',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (703,'Elementos De Economia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (704,'Laticinios',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (705,'Educacao Musical',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (706,'Nocoes Gerais De Comercio',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 707, the 105th row, is the second row with type 12. It sits between two type 10
        ' runs.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (707,'Administ. E Economia Rural',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 708 is a single type 10 row between two type 12 rows. It takes the type 10 count
        ' from 103 to 104.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (708,'Defesa Sanitaria Vegetal',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 709, the 107th row, is the third type 12 row so far, after codes 689 and 707.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (709,'Analise Quimica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Codes 710 through 716 are the last seven rows written with type 10.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (710,'Proj De Maq E Apar Eletricos',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (711,'Edificacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (712,'Encadernacao',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (713,'Tornearia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (714,'Higiene Industrial',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (715,'Tecnologia',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' With code 716 the type 10 count reaches 104 + 7 = 111, and no later block uses type 10.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (716,'Maquinas E Matrizes',10)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 717, the 115th row (717 - 602), is the only row with type 5. Its name, 'Educacao
        ' Especial-Ensino Medio', is 30 characters long, longer than any other name in this sub.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (717,'Educacao Especial-Ensino Medio',5)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Every row from code 718 through 803 has type 12, which is 803 - 718 + 1 = 86 rows. Added
        ' to codes 689, 707 and 709, that gives 86 + 3 = 89 rows of type 12.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (718,'Anatomia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (719,'Anatom. E Fisiologia Humana',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (720,'Artes Cenicas',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (721,'Biologia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (722,'Canto Coral',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (723,'Ciencias Fisicas E Biologica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (724,'Cinesiologia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (725,'Construcao E Instalacoes',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (726,'Contatologia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (727,'Criacoes',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (728,'Culturas',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (729,'Des Arq Noc De Constr Civil',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (730,'Desenho E Topografia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (731,'Didatica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (732,'Dir E Legislacao Trabalhista',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (733,'Ecolog.E Conservacao Do Solo',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (734,'Economia E Mercados',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (735,'Educacao Artistica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (736,'Educacao Fisica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (737,'Educacao Moral E Civica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (738,'Enfermagem Cirurgica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (739,'Enfermagem Em Saude Publica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (740,'Enfermagem Medica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' The name for code 741 has two spaces between Enfermag and Neuro-Psiquiatrica, and the
        ' stored value keeps both.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (741,'Enfermag  Neuro-Psiquiatrica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (742,'Ensino Religioso',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Names in this sub are written without accented letters, as in Espanhol, Frances and
        ' Ingles. Each one is sent exactly as its literal spells it.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (743,'Espanhol',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (744,'Estudos Regionais',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (745,'Estrut E Func Ens De 1 Grau',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (746,'Expressao Corporal',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (747,'Expres E Anal De Mater',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (748,'Filosofia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (749,'Fisioterapia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (750,'Frances',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (751,'Forma E Analise',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 752 is row 150 (752 - 602). After this block, 803 - 752 = 51 blocks remain, all
        ' with type 12.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (752,'Fundamentos Da Educacao',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (753,'Geografia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (754,'Harmonia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (755,'Higiene E Profilaxia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (756,'Historia',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (757,'Historia Da Arte',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (758,'Improvisacao Em Grupo',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (759,'Industrias Caseiras',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (760,'Industrias E Instalacoes',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (761,'Ingles',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (762,'Instrumento',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (763,'Introducao A Enfermagem',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (764,'Introducao A Musica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (765,'Irrigacao E Drenagem',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' 'Legislacao' (code 766) and 'Legislacao Florestal' (code 632) share a prefix but are
        ' separate rows with types 12 and 10. A prefix search on 'Legislacao' returns both rows,
        ' but not 'Legis Trab E Previdenciaria' at code 767.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (766,'Legislacao',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (767,'Legis Trab E Previdenciaria',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (768,'Literatura',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (769,'Maquinas Agricolas',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (770,'Manejo Manut Maq E Equim Agr',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (771,'Manifesta Musicais Populares',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (772,'Massagem',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (773,'Matematica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (774,'Materiais E Equipam Oticos',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (775,'Metod E Sist De Inic Musical',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (776,'Montagem',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (777,'Musica De Camara',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (778,'Noc Admin Unidade Enfermagem',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (779,'Nocoes Anat Fisiolog Humanas',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (780,'Noc De Patol Aplic',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Three spaces follow Nocoes in the name for code 781, so the name still totals 28
        ' characters. All three spaces are stored.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (781,'Nocoes   Rel Humanas E Etica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (782,'Nutricao E Dietetica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (783,'Oficinas Rurais',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (784,'Operacoes Imobiliarias',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (785,'Optometria',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (786,'Org De Estruturas Musicais',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (787,'Organizacao E Normas',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (788,'Org Soc Politica Do Brasil',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' The name for code 789 has two spaces between E and Tecnica. The stored value keeps them.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (789,'Organiz E  Tecnica Comercial',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (790,'Portugues',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (791,'Percep E Expressao Musical',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (792,'Pesquisa Em Musica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (793,'Pratica De Conjunto Instrum',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' This second 'Primeiros Socorros' row shows that names in this load are not unique. Only
        ' the codes are all distinct, and the step-by-one numbering is what guarantees that.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (794,'Primeiros Socorros',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (795,'Problema Socio-Econ Contemp',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Code 796 has two spaces between Protecao and Higiene. An exact comparison needs both
        ' spaces.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (796,'Protecao  Higiene Radiacoes',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (797,'Psicologia Da Arte',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (798,'Psic Aplic E Etica Profissio',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (799,'Psicologia E Etica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (800,'Psicolog E Tecnica De Venda',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' Six names start with 'Quimica': codes 621, 642, 643, 801, 802 and 803. A prefix search
        ' on dsDisciplina finds all six, split evenly between type 10 (621, 642, 643) and type 12
        ' (801, 802, 803).
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (801,'Quimica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (802,'Quimica Inorganica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


        ' This is the last block. When the sub returns, glbSQL still holds the INSERT for code
        ' 803, so code that reads glbSQL afterwards sees this statement rather than an empty
        ' string.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (803,'Quimica Organica',12)"
        Call supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)


    End Sub


End Module
