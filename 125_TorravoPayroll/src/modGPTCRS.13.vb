' Loads a fixed catalogue of subject codes and names into the SELLEBEXDisciplina table, sending
' one INSERT statement per subject in ascending code order. For each subject the statement text is
' built in glbSQL, which is shared at module level rather than local to the method. The text is
' then passed straight to supExecutaSQL, together with the literal 128 and glbDatabaseEmpresaODBC.
' Nothing is read back, counted or compared, so the method's only effect is the run of statements
' it sends. The method passes glbDatabaseEmpresaODBC along without assigning it, so the caller
' must set it before calling.
Imports SULibrary

Partial Module modGPTCRS


    ''' <summary>
    ''' Inserts subject codes 201 through 401 into SELLEBEXDisciplina, one row per call. That is 401 -
    ''' 201 + 1 = 201 rows, and every row has cdTipoDisciplina 10. The codes run consecutively with
    ''' no gaps or repeats, so each code appears exactly once in this method. Other records hold the
    ''' code, not the name, so an existing code must keep the subject it names. A new subject needs
    ''' a code that this list does not already use.
    ''' </summary>
    Public Sub CarregaDisciplina2()
        ' Each pair of lines rebuilds glbSQL from scratch. The plain assignment discards the
        ' previous statement, and only the second line of the pair appends to it. If the first
        ' line of any pair used += instead, the previous INSERT would stay in front and two
        ' statements would go out in one call. Because glbSQL is shared, whatever it held before
        ' this method ran is lost, and after the method returns it holds the last INSERT. The
        ' column list is named explicitly, so the statement does not depend on the column order of
        ' the table. Any other column of SELLEBEXDisciplina is left to its default or NULL.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' For code 201 the two lines together produce the text " INSERT INTO SELLEBEXDisciplina
        ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (201,'Educacao Fisica',10)". The
        ' leading space on " values" keeps it apart from the closing parenthesis of the column
        ' list once the two strings are joined. Every later fragment starts with a space for the
        ' same reason.
        glbSQL += " values (201,'Educacao Fisica',10)"
        ' The execute call comes straight after each build, and that order matters, because the
        ' next line overwrites glbSQL. If every call were gathered at the end of the method, only
        ' the INSERT for code 401 would reach the database and the other 200 statements would be
        ' lost unsent.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The values match the column list by position: first the code, then the name, then the
        ' type. Both numbers are written bare and only the name sits in single quotes, so the
        ' database reads the code and the type as numbers and the name as a string literal.
        glbSQL += " values (202,'Educacao Moral E Civica',10)"
        ' Every call passes the same three arguments: the current glbSQL text, the literal 128 and
        ' glbDatabaseEmpresaODBC. The method holds no local copy of the target, so sending these
        ' rows elsewhere means changing the third argument in each of the 201 calls, or changing
        ' the value of glbDatabaseEmpresaODBC before the call.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (203,'Educacao Tributaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Names are stored exactly as the literal spells them, including the period with no space
        ' after it. Nothing here trims, capitalises or corrects the text on the way in. Any lookup
        ' by name must therefore use this exact spelling, while a lookup by code is not affected.
        glbSQL += " values (204,'Elemen.De Admnistracao Geral',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (205,'Elem De Economia E Financas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (206,'Elem De Processamen De Dados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This method has no Try block. If supExecutaSQL raises an exception for one statement,
        ' control leaves CarregaDisciplina2 at that point and the inserts after it are never
        ' attempted. Nothing here undoes the statements already executed, so a rerun after such a
        ' stop sends the earlier codes a second time.
        glbSQL += " values (207,'Eletricidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (208,'Eletronica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (209,'Enfermagem Cirurgica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The method never checks whether a code is already present before inserting it. Whether a
        ' second run adds duplicate rows or is refused depends on the keys defined on
        ' SELLEBEXDisciplina, not on anything in this code.
        glbSQL += " values (210,'Enfermagem Em Saude Publica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (211,'Enfermagem Materno-Infantil',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (212,'Enfermagem Medica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (213,'Enfermagem Neuropsiquiatrica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (214,'Enfermagem Pediatrica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The name goes into the SQL text as a quoted literal by plain string joining, not as a
        ' parameter. A new name that contains a single quote must write it twice ('') inside the
        ' literal. Otherwise the quote ends the string early and the rest of the statement no
        ' longer parses as intended.
        glbSQL += " values (215,'Enologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (216,'Ensino Religioso',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (217,'Equipamento E Instrumental',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The double space between "Instal" and "Enologicas" is part of the stored value.
        ' Collapsing it to one space here would change the name in the table, and an exact match
        ' on the old text would then find nothing.
        glbSQL += " values (218,'Equipam E Instal  Enologicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (219,'Escultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The parentheses in 'Espanhol (Lingua Espanhola)' sit between the single quotes, so the
        ' database stores them as characters of the name, not as SQL grouping. The same holds for
        ' codes 246, 293, 300 and 395.
        glbSQL += " values (220,'Espanhol (Lingua Espanhola)',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (221,'Estagio Profissional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (222,'Estatistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (223,'Estetica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (224,'Estilistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The digit 1 here is text inside the quotes, not a number. Codes 225 and 226 begin alike
        ' and differ only in their shortened endings, but they are separate rows with separate
        ' codes.
        glbSQL += " values (225,'Estr E Func Do Ens De 1 Grau',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (226,'Estr Func Do Ens 1 E 2 Graus',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (227,'Estrut E Analise De Balancos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (228,'Estruturacao Musical',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (229,'Estudos Regionais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (230,'Estudos Riograndenses',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (231,'Etica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (232,'Exportacao E Importacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The colon is inside the quoted name, so it is stored as an ordinary character with no
        ' space on either side.
        glbSQL += " values (233,'Farmacia Hosp:Funcionamento',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (234,'Fertilizantes Do Solo',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (235,'Fibras Texteis',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (236,'Filosof Da Arte E Da Tecnica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (237,'Filosofia Da Educacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (238,'Filosofia Das Ciencias',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Fisica' is a prefix of the next name, 'Fisica Atomica E Nuclear', but the two rows have
        ' no link to each other. A search such as LIKE 'Fisica%' returns both codes, 239 and 240,
        ' while an exact match on 'Fisica' returns only 239.
        glbSQL += " values (239,'Fisica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (240,'Fisica Atomica E Nuclear',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (241,'Fisico-Quimica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (242,'Fisiologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (243,'Folclore',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (244,'Folclore Musical',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (245,'Fotomecanica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (246,'Frances (Lingua Francesa)',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (247,'Fundam De Patologia Clinica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 248 to 251 share the prefix 'Fund Da Educ-' and differ only in a shortened ending
        ' such as 'Biolog' or 'Psicol'. The hyphen is stored with no spaces around it, so all four
        ' names sort together under that prefix.
        glbSQL += " values (248,'Fund Da Educ-Aspectos Biolog',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (249,'Fund Da Educ-Aspectos Filosf',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (250,'Fund Da Educ-Aspectos Psicol',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (251,'Fund Da Educ-Asp Sociol Hist',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (252,'Fundamentos De Enfermagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (253,'Fundament De Proces De Dados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (254,'Fund De Terapia Ocupacional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Each statement's position in the method gives its code as 200 plus that position. The
        ' 55th statement, this one, carries 255, and the 201st and last carries 401.
        glbSQL += " values (255,'Geografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (256,'Gnosiologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (257,'Grego',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (258,'Harmonia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (259,'Hematologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (260,'Hidrologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (261,'Higiene',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (262,'Higiene Alimentar',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (263,'Higiene E Conservacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (264,'Higiene E Enfermagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (265,'Higiene E Profilaxia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (266,'Higiene E Seguranca Do Lar',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The abbreviation 'Segur.' keeps its period and is followed by a space, while 'Hist.Dos'
        ' below has no space after its period. Abbreviations are stored exactly as typed and do
        ' not follow one style, so text matching cannot assume a single form.
        glbSQL += " values (267,'Higiene E Segur. Do Trabalho',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (268,'Historia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (269,'Historia Da Arte',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (270,'Historia Da Filosofia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (271,'Historia Da Musica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Hist.Dos Meios De Comunicaca' is 28 characters long and ends mid-word, as do
        ' 'Morfologia Sintaxe E Estilis' and 'Noc De Comercio Internaciona'. The row holds the
        ' shortened form. This code does not check whether a longer name would fit the declared
        ' width of dsDisciplina.
        glbSQL += " values (272,'Hist.Dos Meios De Comunicaca',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (273,'Impostacao Da Voz',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (274,'Impressao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (275,'Imunologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (276,'Industrializacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (277,'Inspecao Escolar De 1 E 2 G',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (278,'Inst De Ar Cond E Ventilacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (279,'Instalacao De Refrigeracao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (280,'Instrumentacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (281,'Instrumento',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (282,'Instrumento Complementar',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (283,'Introducao A Enfermagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 284 'Int A His Dos Meios De Comun' and code 272 'Hist.Dos Meios De Comunicaca' have
        ' similar wording but are separate rows. Nothing here links them, so only the code tells
        ' them apart.
        glbSQL += " values (284,'Int A His Dos Meios De Comun',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (285,'Instalacoes Industriais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (286,'Introducao A Museologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (287,'Introducao A Pesquisa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (288,'Iniciacao As Artes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From code 289 on, code order and alphabetical order part ways. 289 'Latim' and 290
        ' 'Legislacao' come before 291 'Intr Aos Sistemas Operacion.' and 292 'Irrigacao E
        ' Drenagem'. A code therefore cannot be worked out from where a name falls alphabetically;
        ' it must be read from its literal.
        glbSQL += " values (289,'Latim',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (290,'Legislacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The trailing period in 'Operacion.' lies inside the quotes and is stored as the last
        ' character of the name.
        glbSQL += " values (291,'Intr Aos Sistemas Operacion.',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (292,'Irrigacao E Drenagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (293,'Italiano (Lingua Italiana)',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Legislacao Aplicada' at 294 and 'Nocoes  Legislacao Aplicada' at 347 end with the same
        ' words. A suffix search such as LIKE '%Legislacao Aplicada' matches both codes, 294 and
        ' 347.
        glbSQL += " values (294,'Legislacao Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (295,'Legis Bras E Comerc Exterior',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (296,'Legislacao Do Ensino',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (297,'Legislacao Farmaceutica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (298,'Leite E Derivados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (299,'Levantamentos Cadastrais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Ingles (Lingua Inglesa)' takes code 300, between 299 'Levantamentos Cadastrais' and 301
        ' 'Lingua Portuguesa'. Only the literal here sets which code a name gets; its alphabetical
        ' place plays no part.
        glbSQL += " values (300,'Ingles (Lingua Inglesa)',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (301,'Lingua Portuguesa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (302,'Linguagens De Programacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (303,'Linguistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (304,'Linguist Aplic A Ling Estran',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (305,'Linguist Aplic A  Ling Nacio',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (306,'Literatura Alema',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (307,'Literatura Espanhola',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (308,'Literatura Infantil',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (309,'Literatura Inglesa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (310,'Liter Inglesa Franc E Alema',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (311,'Literatura Italiana',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (312,'Literatura Francesa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The double space in 'Literatura  Brasileira' is stored as written. A comparison with
        ' 'Literatura Brasileira' typed with one space does not match code 313.
        glbSQL += " values (313,'Literatura  Brasileira',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (314,'Literat De Lingua Portuguesa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (315,'Logica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (316,'Maquinas E Equipamentos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (317,'Maq E Instalacoes Eletricas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (318,'Matematica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (319,'Matematica Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (320,'Matematica Financeira',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (321,'Materiais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (322,'Materiais De Construcao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (323,'Material De Protese',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (324,'Materiais De Revestimentos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (325,'Mecanica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (326,'Mecanica De Fluidos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (327,'Mecanografia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The slash in 'Mecanografia E Proces/Dados' is a plain character of the name. Codes 327
        ' 'Mecanografia' and 328 are separate rows, even though one name begins with the other.
        glbSQL += " values (328,'Mecanografia E Proces/Dados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (329,'Mercados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (330,'Microbiologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (331,'Microbiologia E Parasitologi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (332,'Microfilmagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (333,'Microscopia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (334,'Modelagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (335,'Modelagem E Fundicao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (336,'Morfologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (337,'Morfologia Sintaxe E Estilis',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (338,'Museologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (339,'Musica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (340,'Musica De Camara',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (341,'Musica Popular E Folclorica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The same word appears both in full, as 'Nocoes', and shortened, as 'Noc'. A prefix
        ' search LIKE 'Nocoes%' finds codes 344, 345, 347, 348 and 349 but not 342, 343 or 346,
        ' which begin 'Noc De'.
        glbSQL += " values (342,'Noc De Adm De Unid De Enferm',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (343,'Noc De Comercio Internaciona',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (344,'Nocoes De Construcao Civil',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (345,'Nocoes De Estrutura Musical',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (346,'Noc De Anatomia E Fisiologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This name has a double space after 'Nocoes', while codes 344, 345, 348 and 349 have a
        ' single space before 'De'. A search for 'Nocoes Legislacao' with one space does not find
        ' code 347.
        glbSQL += " values (347,'Nocoes  Legislacao Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (348,'Nocoes De Psicopatologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (349,'Nocoes De Tecnol Farmaceutic',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (350,'Nutricao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (351,'Nutricao E Dietetica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (352,'Ontologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (353,'Operacao De Computadores',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (354,'Operacoes Bancarias',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (355,'Operacoes E Sist Financeiros',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (356,'Operacoes Imobiliarias',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (357,'Operacoes Unitarias',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (358,'Orcamentos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Siderurgia' takes code 359, between 358 'Orcamentos' and 360 'Orientacao Pedagogica'.
        ' Rows ordered by cdDisciplina show it among the O names, while ordering by dsDisciplina
        ' places it with the S names.
        glbSQL += " values (359,'Siderurgia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (360,'Orientacao Pedagogica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (361,'Orientacao Vocacional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (362,'Organizacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (363,'Organizacao Agricola',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (364,'Organizacao Bancaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (365,'Organizacao Comercial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (366,'Organizacao De Empresas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (367,'Organizacao E Adm De Bibliot',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (368,'Organizacao E Adm De Creches',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 367 to 369 share the prefix 'Organizacao E Adm De' and differ only in their last
        ' word. The slash in 'Sec/Esc' is stored as a plain character.
        glbSQL += " values (369,'Organizacao E Adm De Sec/Esc',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (370,'Organiz E  Normas Tecnicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (371,'Organiz E Tecnica Comercial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (372,'Organizacao Industrial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (373,'Organiz Soc Polit Do Brasil',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (374,'Padronagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (375,'Parapsicologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (376,'Parasitologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (377,'Percepcao Musical',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (378,'Perfuracao De Cartoes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (379,'Pesquisas De Moda E Mercado',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (380,'Petroquimica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (381,'Pratica De Ensino',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (382,'Pratica De Escritorio',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (383,'Pratica De Orquestra',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (384,'Pratica De Recreacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (385,'Problema Socio-Econ Contemp',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (386,'Processamento De Dados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (387,'Processos De Fabricacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (388,'Processos Industriais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (389,'Producao Mecanica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (390,'Programacao De Computadores',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (391,'Projetos De Decoracao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (392,'Prot E Desenv Da Comunidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (393,'Prot E Higiene Das Radiacoes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (394,'Protese Fixa Remov E Total',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Protese (Odontologica)' and 394 'Protese Fixa Remov E Total' both begin with 'Protese',
        ' so LIKE 'Protese%' returns codes 394 and 395. It does not return 323 'Material De
        ' Protese', where the word comes last.
        glbSQL += " values (395,'Protese (Odontologica)',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (396,'Psicodinamica Das Cores',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (397,'Psicologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 398 uses the shortened 'Psicolog', while 397, 399, 400 and 401 spell 'Psicologia'
        ' in full. LIKE 'Psicologia%' therefore returns 397, 399, 400 and 401 but not 398.
        glbSQL += " values (398,'Psicolog Aplic E Etica Profi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (399,'Psicologia Da Educacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (400,'Psicologia Da Personalidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The type value 10 is a separate literal in each of the 201 statements, with no shared
        ' constant behind it. Changing the type of one subject means editing only that subject's
        ' literal, and changing it for all of them means editing every one.
        glbSQL += " values (401,'Psicologia Das Rel Humanas',10)"
        ' This is the 201st and final call; the method ends after it with no further statement and
        ' no return value. A pair and call appended after this line keep the method in the
        ' ascending code order that the rest of it follows.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub


End Module
