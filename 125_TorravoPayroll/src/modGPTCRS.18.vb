' Loads a fixed block of discipline records into the SELLEBEXDisciplina table, with one INSERT
' written out for each record. Every record goes through the same three steps. The column list is
' assigned to glbSQL, the values clause is appended, and the finished text is passed to
' supExecutaSQL along with the constant 128 and glbDatabaseEmpresaODBC. glbSQL is the only state
' the steps share, and each record's first assignment replaces whatever the previous record left
' there. The steps for one record must therefore stay together and in that order. The records use
' four type codes (9, 10, 11 and 12), which appear in runs rather than sorted by type.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Inserts 201 fixed rows into SELLEBEXDisciplina, one statement each, in ascending code order:
    ''' 1004 - 804 + 1 = 201, with no gaps in the codes. Nothing here checks whether a code is
    ''' already in the table, so a second run sends the same 201 INSERTs again. No transaction is
    ''' begun or committed in this method. Nothing returned by supExecutaSQL is read, so every
    ''' statement is issued no matter how the one before it went.
    ''' </summary>
    Public Sub CarregaDisciplina5()
        ' The plain "=" here, not "+=", is what throws away the previous statement. With "+=" the
        ' new INSERT would be appended to the old text, and supExecutaSQL would receive two
        ' statements run together as one malformed string. After this line and the next, glbSQL
        ' reads " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)
        ' values (804,'Radiologia',12)". The leading space of the second fragment keeps the
        ' closing parenthesis apart from the VALUES keyword.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Values are matched by position, so they must follow the column list: the integer code
        ' first, then the description as a single-quoted string literal, then the integer type
        ' code. Only the description is quoted, so the code and the type reach the database as
        ' numeric literals.
        glbSQL += " values (804,'Radiologia',12)"
        ' Each call receives the text just built, the literal 128 and glbDatabaseEmpresaODBC. The
        ' last two are identical in every call in this method. Changing either one therefore means
        ' editing every call, not one shared place.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        ' Codes 804 to 812 form the opening run of nine type-12 records. Across the whole method
        ' the runs are 9, 1, 5, 69, 6, 11, 33, 6, 48, 1, 9, 1, 1 and 1 records long, which adds up
        ' to 201. That gives 23 records of type 12, 152 of type 10, 14 of type 11 and 12 of type
        ' 9.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (805,'Reabilitacao',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (806,'Regencia Coral',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (807,'Seguranca Do Trabalho',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (808,'Surfacagem',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (809,'Tecnica Vocal',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Zootecnia-Supletivo' keeps its hyphen as an ordinary character of the literal. It is a
        ' different record from 'Zootecnia Geral' at 854, which has type 10 rather than 12.
        glbSQL += " values (810,'Zootecnia-Supletivo',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (811,'Microbiologia E Parasitologi',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Fisica' at 812 is a type-12 record, separate from the numbered 'Fisica I' to 'Fisica
        ' Vi' records of type 10 further down. An exact match on the text 'Fisica' finds only this
        ' one.
        glbSQL += " values (812,'Fisica',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 813 is the only type-10 record inside the opening type-12 stretch. The run breaks here
        ' for one record and resumes at 814. Code that assumed 804 to 818 all share a type would
        ' give 'Lingua Hebraica' the wrong type.
        glbSQL += " values (813,'Lingua Hebraica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 814 to 818 make up the second type-12 run, five records long. It closes the first
        ' type-12 group before the long type-10 stretch starts at 819.
        glbSQL += " values (814,'Sociologia',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (815,'Adminstracao',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Enfermagem Materno-Infantil' (816) and 'Nocoes De Enfermagem' (818) are type 12.
        ' 'Enfermagem' (835) and 'Enfermagem Medico-Cirurgica' (840) come later with type 10, so
        ' records whose text starts with the same word do not share a type.
        glbSQL += " values (816,'Enfermagem Materno-Infantil',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (817,'Historia Da Musica',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (818,'Nocoes De Enfermagem',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 819 opens the longest run in the method: 69 consecutive type-10 records, codes 819
        ' through 887, with no other type in between.
        glbSQL += " values (819,'Administracao Turistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (820,'Agricultura Geral',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (821,'Agropecuaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Descriptions are stored exactly as written, abbreviations included. 'Anal Quim Proc Quim
        ' Industr' goes in with its shortened words, because nothing expands, trims or reformats
        ' the text before it is placed in the SQL.
        glbSQL += " values (822,'Anal Quim Proc Quim Industr',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (823,'Ciencias Sociais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (824,'Construcao Em Edificacoes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (825,'Contabilidade Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (826,'Criacao De Animais Domestico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The 'Desenho Area De ...' records take consecutive codes 827 to 831, followed by
        ' 'Desenho Geometrico' at 832. The related 'Desenho Tecnico Mecanico' sits far away at
        ' 887. All of them are type 10.
        glbSQL += " values (827,'Desenho Area De Agricultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (828,'Desenho Area De Arquitetura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (829,'Desenho Area De Const Civil',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (830,'Desenho Area De Maquinas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (831,'Desenho Area De Mecanica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (832,'Desenho Geometrico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (833,'Didatica Usual',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (834,'Economia Domestica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Enfermagem' on its own is a separate record from the longer Enfermagem descriptions at
        ' 816, 818 and 840. Each has its own code.
        glbSQL += " values (835,'Enfermagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The blank line before this statement only separates text in the source. The sequence
        ' continues from 835 to 836 with the same table, columns and type code, and nothing runs
        ' between the two calls.
        glbSQL += " values (836,'Geologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (837,'Filos E Hist Da Educacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (838,'Fonoaudiologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (839,'Fruticultura E Silvicultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (840,'Enfermagem Medico-Cirurgica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (841,'Mecanica Agricola',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (842,'Mecanica De Solos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (843,'Metodologia Do Ens De 1 Grau',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Mineralogia E Geologia' (844) and 'Mineralogia' (885) are separate type-10 records. A
        ' search on text starting with 'Mineralogia' returns both.
        glbSQL += " values (844,'Mineralogia E Geologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (845,'Nocoes De Agricultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (846,'Olericultura E Floricultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (847,'Pecuaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (848,'Prep E Pres De Prod Agrop',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (849,'Princip E Tecn De Lideranca',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (850,'Proc Quimicos E Industriais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (851,'Proj Dec E Mat De Revestim',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (852,'Rel Hum Aplicadas As Rel Pub',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The comma in 'Soc, Econ E Adm Rural' stays part of the string because it sits between
        ' the single quotes. SQL splits the value list only on commas outside quotes, so this
        ' record still supplies exactly three values.
        glbSQL += " values (853,'Soc, Econ E Adm Rural',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (854,'Zootecnia Geral',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Periods inside the literal, as in 'Elem. De Econ.E Geog.Humanas', need no escaping. The
        ' one character that would end the literal early is a single quote. The text is
        ' concatenated directly into glbSQL, so a description containing an apostrophe would need
        ' it written as two quotes ('') for the statement to parse.
        glbSQL += " values (855,'Elem. De Econ.E Geog.Humanas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (856,'Danca',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (857,'Iniciacao As Artes Aplicadas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (858,'Fundamentos Ciencias Sociais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (859,'Educacao Familiar',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Defesa Sanitaria Animal' appears twice in this method: here as 860 with type 10, and
        ' again as 889 with type 11. The code, not the description, tells the two apart, so a
        ' lookup by description alone matches both rows.
        glbSQL += " values (860,'Defesa Sanitaria Animal',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (861,'Teoria E Prat Fonoaudiolog',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (862,'Econ E Admin Agropecuaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (863,'Fabricacao Mecanica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (864,'Sistemas Eletronicos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (865,'Tecnol Dos Mat De Construcao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (866,'Projetos De Construcao Civil',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (867,'Quimica Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (868,'Mercadologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (869,'Tecnicas Comerciais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (870,'Elem E Serv De Cred E Financ',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (871,'Instr E Tecnicas De Trabalho',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (872,'Fund De Nutricao E Dietetica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (873,'Orientacao Educacional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (874,'Medidas Educacionais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The parentheses in 'Legislacao Ensino (1 E 2 G)' are plain characters of the string
        ' literal. They do not pair with the parentheses that wrap the value list, because they
        ' sit inside the quotes.
        glbSQL += " values (875,'Legislacao Ensino (1 E 2 G)',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (876,'Supervisao Escolar D 1 E 2 G',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (877,'Tecnologia Educacional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (878,'Maquinas Termicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (879,'Eletromecanica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Geografia Humana' (880) is its own type-10 record, apart from the numbered Geografia
        ' series that starts at 924.
        glbSQL += " values (880,'Geografia Humana',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (881,'Literatura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (882,'Orientacao Ocupacional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (883,'Psicol E Seguran Do Trabalho',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (884,'Psicologia Do Trabalho',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (885,'Mineralogia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The two spaces between 'Anatomia' and 'Estrutura' are inside the literal and are stored
        ' as they are. An exact-match search typed with a single space would not find this record.
        glbSQL += " values (886,'Anatomia  Estrutura Dentaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (887,'Desenho Tecnico Mecanico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 888 starts a six-record type-11 run, codes 888 to 893. These are the first type-11
        ' records in the method.
        glbSQL += " values (888,'Educacao Basica',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This has the same description as 860 but a different type (11 here, 10 there). The code
        ' and the type are what separate the two rows.
        glbSQL += " values (889,'Defesa Sanitaria Animal',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (890,'Pecuaria Leiteira',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (891,'Avicultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (892,'Conservacao Do Solo',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (893,'Nivelamento De Solo',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 894 to 904 are eleven type-9 records, the first of that type here. The only other
        ' type-9 record in the method is 1002.
        glbSQL += " values (894,'Iniciacao As Tecnicas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (895,'Culturas Regionais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Administracao Rural' is inserted again at 943 with type 11. As with 860 and 889, the
        ' two rows share their text and differ in code and type.
        glbSQL += " values (896,'Administracao Rural',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (897,'Plantas Medicinais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (898,'Suinocultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (899,'Jardinagem',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (900,'Silvicultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (901,'Fruticultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (902,'Apicultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Olericultura' here (903, type 9) appears again at 942 with type 11. 'Olericultura E
        ' Floricultura' at 846 is a third, separate record.
        glbSQL += " values (903,'Olericultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (904,'Bovino Cultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 905 begins a 33-record type-10 run, codes 905 to 937. It is made of numbered series:
        ' each subject gets its I, II and, for most, III entries in consecutive codes before the
        ' next subject starts.
        glbSQL += " values (905,'Lingua Portuguesa I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Roman numerals are written in title case ('Ii', 'Iii', 'Iv') and stored that way. Code
        ' that compares against 'II' depends on whether the database compares text with case
        ' sensitivity.
        glbSQL += " values (906,'Lingua Portuguesa Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (907,'Lingua Portuguesa Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (908,'Literatura I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (909,'Literatura Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (910,'Lingua Inglesa I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (911,'Lingua Inglesa Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (912,'Lingua Inglesa Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (913,'Educacao Artistica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (914,'Educacao Artistica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (915,'Educacao Fisica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (916,'Educacao Fisica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (917,'Educacao Fisica Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (918,'Ensino Religioso I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (919,'Ensino Religioso Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (920,'Ensino Religioso Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (921,'Historia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (922,'Historia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (923,'Historia Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (924,'Geografia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (925,'Geografia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (926,'Matematica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (927,'Matematica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (928,'Matematica Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (929,'Biologia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (930,'Biologia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (931,'Biologia Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (932,'Fisica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (933,'Fisica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (934,'Fisica Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (935,'Quimica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (936,'Quimica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (937,'Quimica Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 938 to 943 form the second type-11 run, six records, placed between the two type-10
        ' blocks of numbered series.
        glbSQL += " values (938,'Manutencao De Maquinas',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (939,'Manutencao E Cons.De Pomares',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (940,'Tecnicas Domesticas',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (941,'Tecnicas Industriais',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the second 'Olericultura' record, with type 11. Its type-9 twin is 903.
        glbSQL += " values (942,'Olericultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (943,'Administracao Rural',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 944 starts a 48-record type-10 run, codes 944 to 991. It continues the numbered series
        ' at IV, V and VI where the 905 block stopped, and adds new ones such as Lingua Alema and
        ' Tecnicas De Secretariado.
        glbSQL += " values (944,'Lingua Portuguesa Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (945,'Lingua Portuguesa V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (946,'Lingua Portuguesa Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (947,'Matematica Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (948,'Matematica V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (949,'Matematica Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (950,'Comercializacao I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (951,'Comercializacao Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (952,'Lingua Inglesa Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (953,'Lingua Inglesa V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (954,'Lingua Alema I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (955,'Lingua Alema Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (956,'Lingua Alema Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (957,'Lingua Alema Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (958,'Lingua Alema V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (959,'Educacao Fisica Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (960,'Educacao Fisica V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (961,'Educacao Fisica Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (962,'Tecnicas De Secretariado I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (963,'Tecnicas De Secretariado Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (964,'Tecnicas De Secretariado Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (965,'Tecnicas De Secretariado Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (966,'Redacao E Expressao I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (967,'Redacao E Expressao Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (968,'Mecanografia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (969,'Mecanografia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (970,'Contabilidade E Custos I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (971,'Contabilidade E Custos Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (972,'Contabilidade E Custos Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Literatura Iii lands at 973, 64 codes after Literatura Ii (909). The codes between them
        ' are other subjects, so the series itself has no entry missing between II and III.
        glbSQL += " values (973,'Literatura Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (974,'Lingua Inglesa Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (975,'Ensino Religioso Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (976,'Ensino Religioso V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (977,'Ensino Religioso Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (978,'Historia Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (979,'Biologia Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (980,'Biologia V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (981,'Biologia Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (982,'Fisica Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (983,'Fisica V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (984,'Fisica Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (985,'Quimica Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (986,'Quimica V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (987,'Quimica Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (988,'Filosofia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (989,'Filosofia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (990,'Geografia Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (991,'Geografia Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 992 and 993 carry the identical text 'Lingua Portuguesa' in adjacent codes, with types
        ' 11 and 12. 992 is the last type-11 record before 1003.
        glbSQL += " values (992,'Lingua Portuguesa',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (993,'Lingua Portuguesa',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 993 to 1001 are the closing type-12 run, nine records. It covers the unnumbered language
        ' and literature subjects.
        glbSQL += " values (994,'Literatura Brasileira',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (995,'Ling Port E Liter Brasileira',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (996,'Lingua Estrangeira Moderna',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (997,'Lingua Inglesa',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (998,'Lingua Francesa',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (999,'Lingua Espanhola',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1000 is the first four-digit code. Codes are bare integer literals with no padding or
        ' quotes, so 1000 to 1004 are written the same way as 804.
        glbSQL += " values (1000,'Lingua Italiana',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1001,'Lingua Alema',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The final three records each use a different type: 1002 is type 9, 1003 is type 11 and
        ' 1004 is type 10. A record's type therefore cannot be inferred from its neighbours.
        glbSQL += " values (1002,'Comunicacao (Area De Estudo)',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1003,'Ciencias Fisicas E Biologica',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the last statement. Each record overwrites glbSQL and nothing clears it
        ' afterwards, so glbSQL still holds this INSERT for code 1004 when the method returns. Any
        ' code that reads glbSQL next sees this text until it assigns its own.
        glbSQL += " values (1004,'Literatura Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
