' Writes a fixed list of subject rows into SELLEBEXDisciplina, one INSERT statement at a time.
' Each row is first built as text in the shared string glbSQL and then passed to supExecutaSQL
' along with the constant 128 and the glbDatabaseEmpresaODBC target. Each row follows the same
' three steps: assign the column list, append the values clause, then execute. That way the
' statement text is complete before the call that runs it. Because glbSQL is module-wide state, it
' is overwritten at the start of every row and still holds the last statement when the routine
' returns. The routine reads nothing back between calls and returns nothing.
Imports SULibrary

Partial Module modGPTCRS

  ''' <summary>
  ''' Loads subject codes 402 through 602 into SELLEBEXDisciplina, 201 rows in all, every one filed
  ''' under cdTipoDisciplina 10. Codes below 402 and above 602 are not written here. Each row is its
  ''' own INSERT with its own call, so a failure on one row does not undo rows already written by
  ''' earlier calls.
  ''' </summary>
  Public Sub CarregaDisciplina3()

    ' The column list fixes the order cdDisciplina, dsDisciplina, cdTipoDisciplina, and every
    ' values clause below must supply its three values in that same order: numeric code, quoted
    ' description, then the type. Assigning with = instead of appending throws away whatever
    ' glbSQL held before, so no text from an earlier caller of glbSQL leaks into this statement.
    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The leading space in " values" keeps the closing parenthesis of the column list apart from
    ' the keyword. After these two lines, glbSQL reads " INSERT INTO SELLEBEXDisciplina
    ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (402,'Psicolog Das Rel Hum E
    ' Etica',10)", which is the complete text the next call receives.
    glbSQL = glbSQL & " values (402,'Psicolog Das Rel Hum E Etica',10)"
    ' This routine has no Try block or On Error handler of its own. Whether the blocks after a
    ' failed statement still run therefore depends entirely on how supExecutaSQL deals with the
    ' failure. The arguments 128 and glbDatabaseEmpresaODBC are identical on every call in this
    ' routine.
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    ' Every block must start with this plain assignment. If a new block copied only the append and
    ' call lines, it would extend the previous row's statement instead of starting a new one. The
    ' result would be a single string with two values clauses.
    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Descriptions are inline SQL string literals delimited by single quotes. A name containing an
    ' apostrophe would end the literal early unless the apostrophe were written twice. None of the
    ' descriptions in this routine contain one, so none needs escaping.
    glbSQL = glbSQL & " values (403,'Psicologia Evolutiva',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Codes rise by exactly one per block from 402 onward, so a block's code equals 402 plus the
    ' number of blocks above it. For this block that is 402 + 2 = 404. Nothing renumbers the rows,
    ' so inserting or deleting a block in the middle leaves a gap or duplicate that must be
    ' handled by hand.
    glbSQL = glbSQL & " values (404,'Psicologia E Etica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (405,'Publicidade',10)"
    ' Nothing here checks whether a code already exists before inserting it. Running the routine a
    ' second time sends the same statements again, and what happens then rests entirely on the
    ' rules of the table itself.
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (406,'Puericultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (407,'Quimica',10)"
    ' Quimica (407), Quimica E Enoquimica (408), Quimica Inorganica (409), Quimica Organica (410)
    ' and Enoquimica (514) are separate rows with separate codes. Nothing in these statements
    ' links them, so anything keyed on cdDisciplina treats them as unrelated entries.
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (408,'Quimica E Enoquimica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (409,'Quimica Inorganica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (410,'Quimica Organica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (411,'Radiologia',10)"
    ' The type value 10 is written as a bare number, not a quoted string, exactly like the code.
    ' Only the description is quoted, which matches the column order fixed in the column list.
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (412,'Recreacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (413,'Recreacao Infantil',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (414,'Recursos Audio-Visuais',10)"
    ' The hyphen in "Audio-Visuais" lies inside the quotes, so it is stored as an ordinary
    ' character and never read as SQL syntax.
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (415,'Redacao E Edicao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (416,'Redacao E Expressao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Abbreviated names such as "Exp Em Ling Ingles" are stored exactly as typed. The routine does
    ' not expand or normalise text, so any match on dsDisciplina needs this exact spelling,
    ' including its capitalisation and abbreviations.
    glbSQL = glbSQL & " values (417,'Redacao E Exp Em Ling Ingles',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' This row differs from code 417 only in its final word. The code is what keeps the two rows
    ' apart, since their descriptions share everything up to that last word.
    glbSQL = glbSQL & " values (418,'Redacao E Exp Em Ling Portug',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (419,'Relacoes Humanas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (420,'Rel Publicas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' "Rel Publ E Hum No Trabalho" shortens words differently from "Rel Publicas" just above. Each
    ' description is literal text, and nothing derives one name from another.
    glbSQL = glbSQL & " values (421,'Rel Publ E Hum No Trabalho',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (422,'Rotogravura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (423,'Saude Publica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (424,'Seguros',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (425,'Servico Social',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' "Sintaxe" (426) and "Sintaxe E Estilistica" (427) are two rows, so a search on the prefix
    ' "Sintaxe" would return both.
    glbSQL = glbSQL & " values (426,'Sintaxe',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (427,'Sintaxe E Estilistica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (428,'Sistema Fonetico',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The three "Sist Fonet" and "Sistema Fonetico" entries (428 to 430) differ only in their
    ' wording after the first words. Each carries its own code, so they must stay distinct even
    ' though their descriptions overlap.
    glbSQL = glbSQL & " values (429,'Sist Fonet Em Lingua Estrang',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (430,'Sist Fonet Em Ling Nacional',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Sociologia (431) and Sociologia Da Educacao (467) are two rows with different codes. The
    ' shorter name is a prefix of the longer, so a starts-with match on the description would find
    ' both.
    glbSQL = glbSQL & " values (431,'Sociologia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (432,'Solos',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' From 402 to 465 the descriptions mostly run in alphabetical order, from "Psicolog..." to
    ' "Zootecnia". Code 433 "Metalurgia", 446 "Climatologia" and 453 "Psicultura" break that
    ' order. Rows are placed by code, not by name, so a new entry needs no alphabetical slot.
    glbSQL = glbSQL & " values (433,'Metalurgia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (434,'Taquigrafia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (435,'Teatro',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (436,'Tecelagem',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The description packs several abbreviated words into one literal. Only the quote marks limit
    ' the text, so spaces and abbreviations have no effect on the SQL.
    glbSQL = glbSQL & " values (437,'Tecnica De Prom De Turis Int',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (438,'Tecnica Ocupacional',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (439,'Tecnica Vocal',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (440,'Tecnica De Fotografia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (441,'Tecnica De Hotelaria',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (442,'Tecnicas De Secretariado',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (443,'Tecnica E Pratica De Turismo',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The slash in "Meca/Cont" lies inside the quotes and is stored as a character. It is not a
    ' division operator in this statement.
    glbSQL = glbSQL & " values (444,'Tecnica Mec E Proc Meca/Cont',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (445,'Tecnica Orcam E Cont Publ',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Code 446 falls in the middle of the "Tecnica..." run, which shows again that the codes
    ' follow no alphabetical rule.
    glbSQL = glbSQL & " values (446,'Climatologia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (447,'Tecnicas De Laboratorios',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (448,'Tecnicas De Operacoes',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (449,'Tecnicas De Programacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' As at code 444, the slash in "Pro/Dad" is literal text inside the string.
    glbSQL = glbSQL & " values (450,'Tecnicas De Sist De Pro/Dad',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (451,'Trabalho Metalurgico',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (452,'Tecnicas Gerais',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Code 453 sits between two "Tecnica..." entries although its name starts with P. Placement
    ' follows the code sequence only.
    glbSQL = glbSQL & " values (453,'Psicultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (454,'Tecnicas Medicas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (455,'Telecomunicacoes',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (456,'Telefonia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (457,'Teoria E Fundam Da Recreacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The period in "Tecn.Da" has no space after it. It is stored exactly that way, so the
    ' spelling must match exactly wherever this description is compared.
    glbSQL = glbSQL & " values (458,'Teoria E Tecn.Da Comunicacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (459,'Termodinamica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (460,'Topografia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (461,'Turismo',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (462,'Urbanizacao De Glebas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (463,'Vestuario',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (464,'Viticultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Code 465 is the last entry of the roughly alphabetical run. From 466 to 602 the descriptions
    ' follow no alphabetical order at all.
    glbSQL = glbSQL & " values (465,'Zootecnia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (466,'Filosofia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (467,'Sociologia Da Educacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' There are two spaces between "Educacao" and "Para". The literal keeps both, so the stored
    ' value contains the double space, and an exact comparison must include it.
    glbSQL = glbSQL & " values (468,'Educacao  Para O Transito',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The leading asterisk, the periods, the digits and the slash all lie inside the quotes. They
    ' are stored as characters, not read as SQL operators or as a second value, so this row still
    ' supplies exactly three values.
    glbSQL = glbSQL & " values (469,'*Prog.Saude Pa.Cfe 2264/74',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (470,'Fundamentos Da Educacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (471,'Iniciacao A Eletromecanica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Eletrotecnica (472), Iniciacao A Eletrotecnica (488), Eletrotecnica Fundamental (498) and
    ' Fundamentos De Eletrotecnica (573) are four separate rows. Their similar names do not merge
    ' them.
    glbSQL = glbSQL & " values (472,'Eletrotecnica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (473,'Manutencao Mecanica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (474,'Medidas Eletricas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (475,'Manutencao De Maq Eletricas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The longest descriptions in this routine, this one and the one for code 402, are 28
    ' characters. Text is written exactly as given, including the word ending "Transformadore".
    glbSQL = glbSQL & " values (476,'Manutencao De Transformadore',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (477,'Mecanica Tecnica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (478,'Instalacoes Eletricas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (479,'Manut De Maquina E Aparelhos',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (480,'Maquinas Eletricas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (481,'Iniciacao A Eletronica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The electronics entries are spread across several codes: 481 to 487, 497 and 572. Related
    ' subjects are not grouped into a code range, so a range of codes cannot be used to select a
    ' topic.
    glbSQL = glbSQL & " values (482,'Eletronica Geral',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (483,'Fundamentos De Eletronica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (484,'Desenho Tec De Eletronica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (485,'Elementos De Telefonia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (486,'Eletronica Industrial',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (487,'Eletronica Aplicada',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (488,'Iniciacao A Eletrotecnica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (489,'Projetos E Orcamentacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' "Transformadores" (490) and "Manutencao De Transformadore" (476) are distinct rows. Matching
    ' on the text "Transformadore" would find both.
    glbSQL = glbSQL & " values (490,'Transformadores',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (491,'Eletroquimica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (492,'Iniciacao A Mecanica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Each block is self-contained: it builds its statement from nothing and runs it right away.
    ' Reordering whole blocks therefore changes only the order in which rows arrive, not their
    ' contents.
    glbSQL = glbSQL & " values (493,'Elementos De Maquinas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (494,'Projetos De Const Mecanica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (495,'Orcamento E Cronograma',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (496,'Iniciacao A Telecomunicacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (497,'Analise Circuito Eletronicos',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (498,'Eletrotecnica Fundamental',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (499,'Desenho Tec De Telecomunic',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Code 500 is handled like every other code. The numbers carry no grouping in this routine,
    ' and the type argument is 10 here just as everywhere else.
    glbSQL = glbSQL & " values (500,'Estenografia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' "Intr. A" contains a period followed by a space, both stored as written. Periods inside the
    ' quotes never end the literal; only a single quote would.
    glbSQL = glbSQL & " values (501,'Intr. A Pratica Profissional',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (502,'Nocoes Rel Humanas E Etica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (503,'Comp Em Maq De Escrit E Arq',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Codes 504 and 505 both contain the abbreviation "Cpd", but they are independent rows with
    ' independent codes.
    glbSQL = glbSQL & " values (504,'Organizacao E Legisl De Cpd',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' "Administ.De" has no space after the period, while code 584 writes "Administ.Pessoal" the
    ' same way. The stored spacing differs from similar names elsewhere, such as "Intr. A".
    glbSQL = glbSQL & " values (505,'Administ.De Materiais De Cpd',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (506,'Digitacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (507,'Processos Mec De Escritur',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (508,'Biblioteconomia Arquivistica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (509,'Motores Endotermicos',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (510,'Didatica Da Educ Artistica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (511,'Contabilidade Geral',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' A block's statement is finished and executed before the next assignment replaces glbSQL.
    ' Moving a call below the following assignment would run the next row's column list with no
    ' values clause.
    glbSQL = glbSQL & " values (512,'Biologia E Higiene',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (513,'Historia Da Educacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (514,'Enoquimica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (515,'Organizacao Hospitalar',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (516,'Didatica Dos Trab Manuais',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (517,'Didatica Do Desenho',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (518,'Zoologia',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Zoologia (518) and Botanica (519) sit next to each other by code, but adjacency carries no
    ' meaning. Another zoology-related name, Zootecnia, is at 465.
    glbSQL = glbSQL & " values (519,'Botanica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (520,'Doutrina Social',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (521,'Foto Cinema',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (522,'Matematica Contabil',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (523,'Horticultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (524,'Fruticultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (525,'Silvicultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (526,'Bovinocultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (527,'Apicultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' "Defesa Sanit E Ovinocultura" (528) and "Ovinocultura" (569) are different rows. The second
    ' is a suffix of the first, so an ends-with or contains match on the description finds both.
    glbSQL = glbSQL & " values (528,'Defesa Sanit E Ovinocultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (529,'Comutacao Telefonica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (530,'Microondas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (531,'Telecomunicacao Aplicada',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (532,'Sist De Telecomunicacoes',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (533,'Sistemas Telegraficos',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (534,'Multiplex',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (535,'Introducao A Comunicacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Code 536 is entered the same way as all the others. Any change to the column list on the
    ' line above must also be made in every other block, because each block repeats the list on
    ' its own.
    glbSQL = glbSQL & " values (536,'Resistencia Dos Materiais',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (537,'Materiais De Ensaio',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (538,'Tecnol Mecanica E Manutencao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (539,'Psicologia Da Aprendizagem',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (540,'Contabilidade Industrial',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (541,'Contabilidade Publica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (542,'Pastagens',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (543,'Doencas De Animais Domestico',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (544,'Desenho Aplicado',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The parentheses in "Educacional(Da Educ)" lie inside the quotes. They therefore do not close
    ' the values list, which still ends at the ",10)" after the closing quote.
    glbSQL = glbSQL & " values (545,'Biolog. Educacional(Da Educ)',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (546,'Didatica Da Educ Plastica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (547,'Prospeccao Profissional',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (548,'Iniciacao As Edificacoes',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (549,'Materiais De Const E Ensaios',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (550,'Processos Maq E Equipamentos',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (551,'Projetos De Edificacoes',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' "Orcamento E Programa" (552) and "Orcamento E Cronograma" (495) share a prefix but are
    ' separate entries with their own codes.
    glbSQL = glbSQL & " values (552,'Orcamento E Programa',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (553,'Documentacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (554,'Estatistica Aplic A Educacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (555,'Didatica Geral',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (556,'Tecnica Profissional',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (557,'Tecnica De Turismo',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Tecnologia Mecanica (558), Tecnol Mecanica E Manutencao (538) and Tecnol Dos Mat Maq E Equip
    ' (577) write the same opening word in full or abbreviated form. No normalisation links them.
    glbSQL = glbSQL & " values (558,'Tecnologia Mecanica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (559,'Olericultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (560,'Cunicultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (561,'Culturas Regionais',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (562,'Forrageiras',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (563,'Suinocultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (564,'Avicultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (565,'Informatica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (566,'Maquinas E Motores',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (567,'Didatica De Recursos Audiov',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (568,'Metodologia Cientifica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' This is the stand-alone form of the name that also ends code 528. The two rows are kept
    ' apart only by their codes.
    glbSQL = glbSQL & " values (569,'Ovinocultura',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (570,'Tratamento De Superficie',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (571,'Equipamento De Forca',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (572,'Eletronica Digital',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (573,'Fundamentos De Eletrotecnica',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (574,'Didatica Da Educ Pre-Escolar',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' "1G" and "Pre-Esc" are ordinary characters inside the literal. A digit inside quotes is
    ' text, unlike the bare numbers 575 and 10 around it.
    glbSQL = glbSQL & " values (575,'Estr Func Do Ens 1G Pre-Esc',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (576,'Mecanica Aplicada',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (577,'Tecnol Dos Mat Maq E Equip',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (578,'Floricultura E Jardinagem',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (579,'Fundamentos Educ Pre-Escolar',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (580,'Desenvolv Do Pre-Escolar',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The description ends with a period just before the closing quote. That period is part of the
    ' stored value, so it must be included wherever this description is compared.
    glbSQL = glbSQL & " values (581,'Didatica Da Comunic. E Expr.',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (582,'Instalacoes Hidro-Sanitarias',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (583,'Adubos E Adubacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (584,'Administ.Pessoal E Materiais',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (585,'Tecnica De Venda',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (586,'Nocoes De Adm Hospitalar',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (587,'Didatica De Educ Moral E Civ',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (588,'Noc De Organ E Func De Farma',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (589,'Arquitetura Paisagista',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' The hyphen in "Fito-Sanitaria" is stored as text, the same as in the other hyphenated names
    ' at codes 414, 574, 575 and 582.
    glbSQL = glbSQL & " values (590,'Fito-Sanitaria',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (591,'Cons E Recuperacao De Solos',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (592,'Mecanizacao Florestal',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (593,'Exploracao Florestal',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (594,'Identificacao De Especies',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (595,'Didatica De Alfabetizacao',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (596,'Mecanizacao Agricola',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (597,'Produtos Agropecuarios',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' Each block rebuilds the full statement, so a change to the table or column names must be
    ' repeated in all 201 blocks. Any block left unchanged would still write to the old names.
    glbSQL = glbSQL & " values (598,'Analises Clinicas',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (599,'Operacoes E Sist Financeiros',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (600,'Organizacao De Pessoal E Mat',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    glbSQL = glbSQL & " values (601,'Tecnica Comerc E Contr Adm',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
    ' This is the last row the routine writes. After this call returns, glbSQL still holds this
    ' code 602 statement, so any later code that appends to glbSQL without assigning it first
    ' would build on this text.
    glbSQL = glbSQL & " values (602,'Vitrinismo',10)"
    supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

  End Sub

End Module
