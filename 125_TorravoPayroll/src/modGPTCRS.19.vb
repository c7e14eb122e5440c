' Writes a fixed catalogue of subject rows into SELLEBEXDisciplina as straight-line code, with no
' loop, branch or error handler. Every row takes the same path. The statement text is built up in
' glbSQL, which is not declared in this method. supExecutaSQL then runs it against
' glbDatabaseEmpresaODBC with odtModoRetorno.odtNENHUM. The rows fall into blocks by
' cdTipoDisciplina: a long run with 10, a run with 12, then a short mixed tail that uses 9, 4, 10
' and 8. Nothing here catches an exception, so if supExecutaSQL throws on a row, the method ends
' there and no later row is attempted.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Loads 201 fixed subjects, codes 1005 through 1205, each used exactly once with no gaps, in
    ''' ascending order. Every row is a separate INSERT sent through supExecutaSQL to
    ''' glbDatabaseEmpresaODBC. Nothing here reads SELLEBEXDisciplina first, so a code that is already
    ''' present is handled only by the table and by supExecutaSQL. No transaction is opened in this
    ''' method, so rows inserted before a failing statement are not undone here.
    ''' </summary>
    Public Sub CarregaDisciplina6()
        ' Every entry follows the same two steps. The first line assigns glbSQL with = rather than
        ' &, which discards the previous statement, and the second line appends the values clause.
        ' If a new entry started with &, the old statement would run into the new text. The values
        ' must follow the column order: code, name, type code. For 1005 the text sent is " INSERT
        ' INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina) values
        ' (1005,'Literatura V',10)". All 153 rows from 1005 through 1157 use type code 10.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1005,'Literatura V',10)"
        ' supExecutaSQL is handed glbSQL only after both assignments have run, so it sees a whole
        ' statement. If the call were moved between the two assignments, it would send only the
        ' column list with no values clause. Every later entry keeps this same order of three
        ' lines.
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        ' The codes rise by exactly one per entry in the order the entries appear. An entry's
        ' position is therefore its code minus 1005, plus one. For example, 1006 is the second
        ' entry and 1205 is the 201st. If a row were inserted in the middle with a new code, every
        ' later code would have to move to keep that mapping.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The code and the type code are written bare, so the database receives them as numbers.
        ' Only the subject name sits inside single quotes. A name that itself contained a single
        ' quote would end the literal early, so such a name would need the quote doubled ('')
        ' inside the string.
        glbSQL = glbSQL & " values (1006,'Literatura Vi',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Roman numerals are stored in mixed case, such as 'Vi', 'Ii' and 'Iii', exactly as
        ' written. A lookup that compares dsDisciplina with 'Historia VI' finds this row only if
        ' the database compares text without regard to case.
        glbSQL = glbSQL & " values (1007,'Historia V',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1008,'Historia Vi',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The periods in 'L.E.M.' are plain characters inside the quoted literal and need no
        ' escaping. This row is a separate subject with its own code. Nothing in this method links
        ' it to the numbered Lingua Francesa rows that follow.
        glbSQL = glbSQL & " values (1009,'L.E.M. Lingua Francesa',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1010,'Lingua Francesa I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1011,'Lingua Francesa Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1012,'Lingua Francesa Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        ' Some entries are separated by a blank line and some are not. Blank lines change nothing
        ' in how the statements run, so entries can be regrouped visually without any effect on
        ' the rows written.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1013,'Lingua Francesa Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1014,'Lingua Francesa V',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1015,'Lingua Francesa Vi',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Sociologia has only two levels here, at 1016 and 1017. A higher level added later would
        ' need a new code outside this method's range, since the range 1005 to 1205 is fully used.
        glbSQL = glbSQL & " values (1016,'Sociologia I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1017,'Sociologia Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Levels of one subject are not always adjacent. 'Educacao Artistica Iii' is 1018, while
        ' 'Educacao Artistica Iv' is 1142, more than a hundred codes later. A query over a code
        ' range therefore does not gather a whole series; matching on the name text is needed for
        ' that.
        glbSQL = glbSQL & " values (1018,'Educacao Artistica Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1019,'Geografia V',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1020,'Geografia Vi',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This heading row for Lingua Espanhola mirrors the Francesa heading at 1009. Its six
        ' numbered levels follow directly, from 1022 to 1027.
        glbSQL = glbSQL & " values (1021,'L.E.M. Lingua Espanhola',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1022,'Lingua Espanhola I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1023,'Lingua Espanhola Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1024,'Lingua Espanhola Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1025,'Lingua Espanhola Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1026,'Lingua Espanhola V',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1027,'Lingua Espanhola Vi',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1028,'Org. E Tecnica Comercial',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1029,'Org. E Tecnica Comercial I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1030,'Org. E Tecnica Comercial Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1031,'Estatistica I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1032,'Estatistica Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Mecanografia Iii' stands alone at 1033. The longer 'Mecanografia E Proc/Dados' series
        ' is spread across 1047, 1048 and 1122, so this name and that series are separate rows.
        glbSQL = glbSQL & " values (1033,'Mecanografia Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1034,'Org. E Tecnica Comercial Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1035,'Economia E Mercado I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1036,'Economia E Mercado Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1037,'Contabilidade E Custos Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Estagio' has no level suffix. It is the only row in this method with that exact text,
        ' so a lookup by this name returns one row.
        glbSQL = glbSQL & " values (1038,'Estagio',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1039,'Matematica Instrumental',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1040,'Psicologia I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1041,'Psicologia Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This name holds two spaces between 'Tec' and 'Comercial', while 1043 and 1045 hold one.
        ' Each literal is stored exactly as written. An exact match on dsDisciplina must reproduce
        ' the spacing of the particular row it wants, or it will miss that row.
        glbSQL = glbSQL & " values (1042,'Organizacao Tec  Comercial I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1043,'Organizacao Tec Comercial Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Here the numeral follows 'Comercial' with no space, as 'Comercialiii'. The same joined
        ' form appears at 1107 ('Humanasiii'), 1122 ('Dadosiii') and 1141 ('Brasilii'). A search
        ' for a spaced form such as 'Comercial Iii' does not find these rows.
        glbSQL = glbSQL & " values (1044,'Organizacao Tec Comercialiii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1045,'Organizacao Tec Comercial Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1046,'Estudos Contemporaneos',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The slash in 'Proc/Dados' is ordinary text inside the quotes and has no meaning to the
        ' SQL statement.
        glbSQL = glbSQL & " values (1047,'Mecanografia E Proc/Dados I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1048,'Mecanografia E Proc/Dados Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1049,'Psicologia Das Rel Humanas I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1050,'Psicologia Das Rel Humana Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1051,'Desenho I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1052,'Desenho Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1053,'Desenho Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1054,'Desenho Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1055,'Desenho V',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1056,'Desenho Vi',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1057,'Desenho Vii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1058,'Historia Da Arte I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1059,'Historia Da Arte Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1060,'Historia Da Arte Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The Materiais series changes wording partway through. 1061 and 1062 read 'Materiais E
        ' Revestimento', while 1063 reads 'Material De Revestimento Iii'. 1064 and 1065 return to
        ' the first wording, and level VI comes at 1067 because 1066 belongs to another subject. A
        ' lookup by name prefix alone catches only some levels.
        glbSQL = glbSQL & " values (1061,'Materiais E Revestimento I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1062,'Materiais E Revestimento Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1063,'Material De Revestimento Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1064,'Materiais E Revestimento Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1065,'Materiais E Revestimento V',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This row continues the Psicologia Das Rel Humanas series of 1049 and 1050, but in the
        ' abbreviated form 'Rel. Hum.'. Level IV follows at 1068. Matching all four levels by text
        ' needs both spellings.
        glbSQL = glbSQL & " values (1066,'Psicologia Das Rel. Hum. Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1067,'Materiais E Revestimento Vi',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1068,'Psicologia Das Rel. Hum. Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1069,'Desenho Viii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1070,'Desenho Ix',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1071,'Equipamento E Instrumental I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The first word here is 'Equipament', while 1071 reads 'Equipamento'. The two literals
        ' differ by one letter, so an exact match for one never returns the other.
        glbSQL = glbSQL & " values (1072,'Equipament E Instrumental Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1073,'Material De Protese I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1074,'Material De Protese Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1075,'Projetos De Decoracao I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This row reads 'Anat. E Escultura Dental I'. Its second level at 1078 reads 'Anat.E
        ' Escultura Dentaria Ii', with no space after the period and a different last word. As
        ' stored, the two rows share no common full prefix beyond 'Anat.'.
        glbSQL = glbSQL & " values (1076,'Anat. E Escultura Dental I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1077,'Projetos De Decoracao Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1078,'Anat.E Escultura Dentaria Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1079,'Projetos De Decoracao Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 1079 to 1085, Projetos De Decoracao and Protese Odontologica A alternate codes.
        ' 1079 is Projetos III, 1080 Protese A-I, 1081 Projetos IV, 1082 A-II, 1083 Projetos V-A,
        ' 1084 A-III and 1085 A-IV. Sorting by code therefore interleaves the two series.
        glbSQL = glbSQL & " values (1080,'Protese Odontologica A-I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1081,'Projetos De Decoracao Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1082,'Protese Odontologica A-Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1083,'Projetos De Decoracao V-A',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1084,'Protese Odontologica A-Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1085,'Protese Odontologica A-Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The Protese Odontologica letter groups run in blocks of four levels. B uses 1086 to 1089
        ' and C uses 1090 to 1093. D has only two levels, at 1095 and 1096, after the Projetos V-B
        ' row at 1094.
        glbSQL = glbSQL & " values (1086,'Protese Odontologica B-I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1087,'Protese Odontologica B-Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1088,'Protese Odontologica B-Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1089,'Protese Odontologica B-Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1090,'Protese Odontologica C-I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1091,'Protese Odontologica C-Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1092,'Protese Odontologica C-Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1093,'Protese Odontologica C-Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Projetos De Decoracao level V is split into two rows by a letter suffix: V-A at 1083 and
        ' V-B here at 1094. Each suffix is part of the name text, not a separate column.
        glbSQL = glbSQL & " values (1094,'Projetos De Decoracao V-B',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1095,'Protese Odontologica D-I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1096,'Protese Odontologica D-Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1097,'Quimica Organica I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1098,'Quimica Organica Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1099,'Bioquimica I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1100,'Fisica Vii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1101,'Bioquimica Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1102,'Bromatologia I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1103,'Bromatologia Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1104,'Bromatologia Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1105,'Noc Anatom Fisiol Humanas I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1106,'Noc Anatom Fisiol Humanas Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Only level III of this series has its numeral joined to the word, as 'Humanasiii'.
        ' Levels I, II and IV, at 1105, 1106 and 1108, keep the space.
        glbSQL = glbSQL & " values (1107,'Noc Anatom Fisiol Humanasiii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1108,'Noc Anatom Fisiol Humanas Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1109,'Higiene Alimentar I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1110,'Higiene Alimentar Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1111,'Nutricao E Dietetica I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1112,'Nutricao E Dietetica Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1113,'Nutricao E Dietetica Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1114,'Nutricao E Dietetica Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1115,'Nutricao E Dietetica V-A',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1116,'Nutricao E Dietetica V-B',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1117,'Nutricao E Dietetica Vi-A',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1118,'Nutricao E Dietetica Vi-B',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1119,'Administracao Aplicada I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1120,'Administracao Aplicada Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1121,'Introd. A Metod. Cientifica',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1122,'Mecanografia E Proc/Dadosiii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1123,'Literatura Brasileira I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1124,'Literatura Brasileira Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1125,'Literatura Brasileira Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1126,'Literatura Brasileira Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1127,'Metodologia Da Linguagem',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The Metodologia subjects are written in two forms. Some use the full word, at 1127,
        ' 1128, 1134, 1156 and 1157. Others use the abbreviation 'Metodol.', at 1132, 1133 and
        ' 1135. A search for 'Metodologia%' misses the abbreviated rows.
        glbSQL = glbSQL & " values (1128,'Metodologia Da Alfabetizacao',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Plasticultura' is inserted here with type code 10 and again at 1202 with type code 9.
        ' The text is identical but the codes differ, so a lookup by dsDisciplina returns two rows
        ' unless it also filters on code or type.
        glbSQL = glbSQL & " values (1129,'Plasticultura',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1130,'Topografia-Irrig. E Drenagem',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1131,'Redacao',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1132,'Metodol. De Estudos Sociais',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1133,'Metodol. Educacao Artistica',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1134,'Metodologia Da Matematica',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1135,'Metodol. De Ciencia Naturais',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' As with 1042 and 1143, this name holds two spaces, here between 'Datilograf' and 'E'.
        ' The next row, 1137, instead joins the words with a period and no space ('Datilograf.E').
        ' Exact-text lookups must use the form stored for each row.
        glbSQL = glbSQL & " values (1136,'Datilograf  E Mecanografia I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1137,'Datilograf.E Mecanografia Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1138,'Nocoes De Bibl. E Arquivo I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1139,'Nocoes De Bibl. E Arquivo Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1140,'Org Soc Politica Do Brasil I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1141,'Org Soc Politica Do Brasilii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1142,'Educacao Artistica Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This name holds two spaces after 'Educacao', while level II at 1144 has one. The stored
        ' text keeps that difference.
        glbSQL = glbSQL & " values (1143,'Educacao  Moral E Civica I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1144,'Educacao Moral E Civica Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1145,'Relacoes Humanas I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1146,'Relacoes Humanas Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1147,'Direito E Legislacao I',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1148,'Direito E Legislacao Ii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1149,'Direito E Legislacao Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1150,'Direito E Legislacao Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Filosofia appears here only at levels III and IV, at 1151 and 1152. The separate
        ' 'Filosofia (Oportunidade ...)' rows at 1176 to 1178 carry type 12 and are distinct text.
        glbSQL = glbSQL & " values (1151,'Filosofia Iii',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1152,'Filosofia Iv',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1153,'Ergonomia',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1154,'Princ Tecnologia Industrial',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1155,'Introducao A Informatica',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1156,'Metodologia De Ciencias',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1157,'Metodologia De Portugues',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From this row cdTipoDisciplina changes from 10 to 12 for 33 rows. That is eleven
        ' subjects, each written three times with numbers 01, 02 and 03. Tracing the codes, 1158 +
        ' 11 × 3 − 1 = 1190, so the last type 12 row is Biologia 03 at 1190.
        glbSQL = glbSQL & " values (1158,'Lingua Portuguesa(Oport. 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1159,'Lingua Portuguesa(Oport. 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1160,'Lingua Portuguesa(Oport. 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1161,'Literatura (Oportunidade 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1162,'Literatura (Oportunidade 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1163,'Literatura (Oportunidade 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The foreign language rows number their entries as 'Op.1' to 'Op.3' rather than 'Oport.
        ' 01' or 'Oportunidade 01'. Their punctuation also varies: 1164 has a space before the
        ' parenthesis, while 1165 and 1166 have a period and no space.
        glbSQL = glbSQL & " values (1164,'Lingua Estrang. Moder (Op.1)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1165,'Lingua Estrang. Moder.(Op.2)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1166,'Lingua Estrang. Moder.(Op.3)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Here the parenthesis follows the name directly and 'Oport.01' has no inner space. Lingua
        ' Portuguesa at 1158 writes 'Oport. 01' with a space, and Literatura writes 'Oportunidade
        ' 01'. Each form is stored as written.
        glbSQL = glbSQL & " values (1167,'Educacao Artistica(Oport.01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1168,'Educacao Artistica(Oport.02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1169,'Educacao Artistica(Oport.03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1170,'Geografia (Oportunidade 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1171,'Geografia (Oportunidade 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1172,'Geografia (Oportunidade 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1173,'Historia (Oportunidade 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1174,'Historia (Oportunidade 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1175,'Historia (Oportunidade 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1176,'Filosofia (Oportunidade 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1177,'Filosofia (Oportunidade 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1178,'Filosofia (Oportunidade 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1179,'Matematica (Oportunidade 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1180,'Matematica (Oportunidade 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1181,'Matematica (Oportunidade 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1182,'Fisica (Oportunidade 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1183,'Fisica (Oportunidade 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1184,'Fisica (Oportunidade 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1185,'Quimica (Oportunidade 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1186,'Quimica (Oportunidade 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1187,'Quimica (Oportunidade 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1188,'Biologia (Oportunidade 01)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1189,'Biologia (Oportunidade 02)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1190,'Biologia (Oportunidade 03)',12)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Past 1190 the type code changes in small groups. 1191 and 1192 use 9, 1193 and 1194 use
        ' 4, and 1195 uses 10. Then 1196 to 1198 use 9, 1199 to 1201 use 10, 1202 and 1203 use 9,
        ' and 1204 and 1205 use 8.
        glbSQL = glbSQL & " values (1191,'Datilografia',9)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1192,'Orientacao Educacional',9)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Frances' uses type code 4, unlike the Lingua Francesa rows at 1009 to 1015, which use
        ' 10. Rows that look alike by subject can still fall under different types.
        glbSQL = glbSQL & " values (1193,'Frances',4)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1194,'Educacao Artistica',4)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Construcao Civil is the only row in this tail block that returns to type code 10 between
        ' the 4 and 9 groups.
        glbSQL = glbSQL & " values (1195,'Construcao Civil',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1196,'Comunicacao E Expressao',9)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1197,'Integracao Social',9)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Documentacao Medica' is inserted here with type code 9 and again in the next entry,
        ' 1199, with type code 10. The name alone does not identify one row.
        glbSQL = glbSQL & " values (1198,'Documentacao Medica',9)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Same text as 1198, but with type 10. A caller that needs one of these two rows must
        ' select by cdDisciplina, or by the name together with cdTipoDisciplina.
        glbSQL = glbSQL & " values (1199,'Documentacao Medica',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1200,'Politica De Saude',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1201,'Fund. Da Administracao Saude',10)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Second 'Plasticultura' row, with type 9 this time. The first, at 1129, used type 10.
        glbSQL = glbSQL & " values (1202,'Plasticultura',9)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1203,'Psicultura',9)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1204 and 1205 are the only rows in this method with type code 8.
        glbSQL = glbSQL & " values (1204,'Jardim De Infancia Nivel A',8)"
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1205,'Jardim De Infancia Nivel B',8)"
        ' This is the last call. When the method returns, glbSQL still holds the INSERT for 1205,
        ' so any routine that reads glbSQL before assigning it sees that text. A further row added
        ' after this one would take 1206 to keep the codes consecutive.
        supExecutaSQL(glbSQL, odtModoRetorno.odtNENHUM, glbDatabaseEmpresaODBC)

    End Sub

End Module
