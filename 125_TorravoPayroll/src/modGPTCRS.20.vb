' Inserts a fixed catalogue of subject rows into the SELLEBEXDisciplina table of the database
' reached through glbDatabaseEmpresaODBC. CarregaDisciplina7 builds each statement as text in the
' shared global glbSQL and hands it straight to supExecutaSQL, so building and sending alternate
' one row at a time. Nothing is read back from the database. Each row carries three literals in
' column-list order: a numeric code, a quoted description and a numeric type value, which is 9,
' 10, 11 or 12. After the sub returns, glbSQL still holds the last statement it built, and any
' later reader of that global will see it.
Imports System.Data.Odbc

Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports SULibrary.modSUBMP
Imports SULibrary.modSUDialog
Imports SULibrary.modSUExportarXLS_CSV
Imports SULibrary.modSUTEXTO
Imports SULibrary.modSUDATASET
Imports SULibrary.modSUDATAVIEW
Imports GP.Comum
Imports GP.Dominio
Imports GP.Global
Imports GP.DAO
Imports SUControls.Login
Imports SUControls

Partial Module modGPTCRS

    ''' <summary>
    ''' Adds 201 subjects to SELLEBEXDisciplina. Their codes run from 1206 to 1406 with no gaps, one
    ''' INSERT per subject in ascending code order. Every block repeats the same three steps: assign
    ''' glbSQL with "=", append the VALUES clause with "+=", then execute. The plain "=" is what
    ''' clears the previous statement out of the shared glbSQL. A block that started with "+=" would
    ''' glue two INSERTs into one string that is not valid SQL. No step checks whether a code
    ''' already exists before inserting it, so running this again on a database that already holds
    ''' these rows sends all 201 INSERTs a second time.
    ''' </summary>
    Public Sub CarregaDisciplina7()

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Values match the column list by position: 1206 goes to cdDisciplina, 'Maquinas Motrizes'
        ' to dsDisciplina and 10 to cdTipoDisciplina. Under standard INSERT rules, any column of
        ' SELLEBEXDisciplina not named in the list takes the table's default, or NULL if it has
        ' none.
        glbSQL += " values (1206,'Maquinas Motrizes',10)"
        ' Every execute call in this sub passes the literal 128 and glbDatabaseEmpresaODBC
        ' unchanged, so the text in glbSQL is the only thing that differs between calls. The call
        ' must come after the += line. One line earlier, it would send the column list with no
        ' VALUES clause.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The leading space in " values" keeps the keyword apart from the closing parenthesis of
        ' the column list once the two pieces are joined into one string.
        glbSQL += " values (1207,'Ensaios Mecanicos',10)"
        ' No result of supExecutaSQL is checked here, so the next block runs whatever this call
        ' did. If the call raises an exception instead, the sub ends there. Nothing in this method
        ' undoes the rows already sent, which at this point would be 1206 and 1207.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' A row's position in the run is its code minus 1205. For this row that gives 1208 - 1205
        ' = 3, the third statement sent.
        glbSQL += " values (1208,'Projetos Mecanicos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Worked count for this row: 1209 - 1205 = 4 statements sent so far, including this one,
        ' and 1406 - 1209 = 197 still to go.
        glbSQL += " values (1209,'Projetos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Periods inside the quotes, as in 'Cons.Manut.De Maqs.Agricolas', are plain characters to
        ' SQL. Only a single quote inside the text would end the literal early, and no description
        ' in this sub contains one.
        glbSQL += " values (1210,'Cons.Manut.De Maqs.Agricolas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' In VB, += on a String builds a new string from the old value plus the literal, and
        ' glbSQL then refers to that combined text. The header assigned just above is therefore
        ' kept, with the VALUES part placed after it.
        glbSQL += " values (1211,'Prep.Cons.Prods.Agropecuario',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Geometria Descritiva' here (1212, type 10) and the later plain 'Geometria' (1261, type
        ' 9) are different texts with different type values. They are separate rows with nothing
        ' linking them.
        glbSQL += " values (1212,'Geometria Descritiva',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1213,'Perspectiva',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1214,'Instalacoes Hidraulicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code and type are written without quotes, so the database receives numeric literals.
        ' Only dsDisciplina gets a string literal.
        glbSQL += " values (1215,'Concreto',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Materiais De Construcao I' and 'Ii', at 1216 and 1217, show how numbered parts are
        ' written in this list. The numeral is part of the description text, and each part gets
        ' its own code.
        glbSQL += " values (1216,'Materiais De Construcao I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1217,'Materiais De Construcao Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Topografia I, Ii and Iii take the consecutive codes 1218, 1219 and 1220. The three are
        ' independent inserts, tied together only by their description text.
        glbSQL += " values (1218,'Topografia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1219,'Topografia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1220,'Topografia Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1221 - 1205 = 16, so this is the sixteenth INSERT of the run.
        glbSQL += " values (1221,'Constr.De Vias De Transporte',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1222,'Constr.Obras Hidr.Saneamento',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1223,'Projeto Vias De Transporte',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1224,'Proj.Obras Hidr.E Saneamento',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1225,'Estabilidade Das Construcoes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1226,'Custos E Orcamentos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Televisao' at 1227 is statement 1227 - 1205 = 22. Like every row up to 1235, it carries
        ' type 10.
        glbSQL += " values (1227,'Televisao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1228,'Tecnicas Digitais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1229,'Pratica Profissional I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1230,'Pratica Profissional Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1231,'Pratica Profissional Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1232,'Tecnologia Mecanica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1233,'Tenologia Mecanica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1234,'Alfabetiz. Com Educ Especial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1235 - 1205 = 30, so by this point thirty rows have been sent. All thirty use type 10,
        ' which makes 1206 to 1235 an unbroken same-type stretch of 30 codes.
        glbSQL += " values (1235,'Ciencias',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Type 11 first appears at 1236. The type is a separate literal in each row, so one row's
        ' value says nothing about the next; 1237 goes back to 10.
        glbSQL += " values (1236,'Suinocultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1237,'Desenho Topografico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1238,'Tecnologia Mecanica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1239,'Vias Urbanas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1240,'Terraplanagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1241,'Obras Completas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1242,'Pratica Profissional Digital',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1243,'Pratica Profis. Industrial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1244,'Biologia E Programa De Saude',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The 'Fundam Da Educ' rows run from 1245 to 1249: three psychology parts, then sociology
        ' and philosophy. Similar texts at 1267 and at 1342 to 1344 are separate rows with their
        ' own codes.
        glbSQL += " values (1245,'Fundam Da Educ Psicologia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1246,'Fundam Da Educ Psicologia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1247,'Fund Da Educ Psicologia Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1248,'Fundam Da Educ Sociologia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1249,'Fundamen Da Educ Filosofia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1250,'Didatica I',10)"
        ' If this call raised an exception, the 44 rows from 1206 to 1249 would already have been
        ' sent. No later statement in this sub would run, including this one's successors 1251 to
        ' 1406.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1251,'Didatica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Running tally through 1252: 1252 - 1205 = 47 rows. Of these, 46 have type 10 and one
        ' (1236) has type 11; no type 9 or 12 row has been sent yet.
        glbSQL += " values (1252,'Estagio Supervisionado',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1253 is the first type 9 row. Its neighbours 1252 and 1254 both have type 10, so type
        ' values in this list are not grouped by code range.
        glbSQL += " values (1253,'Historia Do Brasil 1',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The Didatica Especial rows, 1254 to 1260, form an unbroken block of 1260 - 1254 + 1 = 7
        ' codes, all with type 10.
        glbSQL += " values (1254,'Didatica Especial',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1255,'Didatica Espec.De Linguagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1256,'Didatica Espec.De Matematica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1257,'Didatica Esp.Estudos Sociais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1258,'Didatica Especial De Ciencia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1259,'Didatica Esp.De Educ.Fisica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1260,'Didatic.Esp.Ensino Religioso',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1261 - 1205 = 56, so this is the fifty-sixth INSERT. It is the second row with type 9,
        ' after 1253.
        glbSQL += " values (1261,'Geometria',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1262,'Prev.Acidentes No Trabalho',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1263,'Nocoes De Contabilidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1264,'Historia I',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1265,'Historia Ii',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1266,'Didatica De Ciencias',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1267,'Fund.Da Educ-Asp.Sociologico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1268,'Eletricidade I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1269,'Eletricidade Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1270,'Eletricidade Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1271,'Mecanica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1272,'Mecanica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1273,'Mecanica Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Educacao Ambiental' appears here as 1274 with type 10, and again as 1311 with type 9.
        ' The description is not unique in this data; the code is what tells the two rows apart.
        glbSQL += " values (1274,'Educacao Ambiental',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1275 is the fifth type 9 row of the run, after 1253, 1261, 1264 and 1265.
        glbSQL += " values (1275,'Historia E Geografia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Did.De Matematica E Ciencias' is inserted twice: as 1276 with type 10 here, and as 1341
        ' with type 9 later. Both rows end up in the table with the same description.
        glbSQL += " values (1276,'Did.De Matematica E Ciencias',10)"
        ' Running tally through 1276: 71 rows (1276 - 1205). Five have type 9, one has type 11 and
        ' the remaining 65 have type 10.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1277 is the only row in this sub with type 12. The other 200 rows use 9, 10 or 11.
        glbSQL += " values (1277,'Psicologia',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The three parts of this series, 1278 to 1280, are punctuated differently: 'Maqs E',
        ' 'Maqs. E' and 'Maqs.E'. Each is stored exactly as written, so an exact text search must
        ' match each spelling separately.
        glbSQL += " values (1278,'Maqs E Instal Eletricas I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1279,'Maqs. E Instal. Eletricas Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1280,'Maqs.E Instal. Eletricas Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1281,'Analise Quimica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1282,'Analise Quimica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1283,'Analise Quimica Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1284,'Analise Quimica Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1285 to 1289 are five consecutive type 9 rows. 1290 goes back to type 10, and 1291 is
        ' type 9 again.
        glbSQL += " values (1285,'Laticinios',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1286,'Inds.Prods.Suinos Embutidos',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1287,'Industrias Rurais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1288,'Padaria',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1289,'Prep E Pres De Prod Agrop',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1290,'Administracao E Comercio',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1290 is a lone type 10 row between 1289 and 1291, both type 9. This shows again that
        ' neighbouring codes can carry different types.
        glbSQL += " values (1291,'Praticas Integ.Agropecuarias',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 1292 to 1298 the run has 1298 - 1292 + 1 = 7 consecutive type 10 rows, broken by
        ' the type 9 row at 1299.
        glbSQL += " values (1292,'Contabilidade E Custos V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The parentheses in 'Lingua Portuguesa (Portugues)' are inside the quotes, so SQL treats
        ' them as text, not grouping. The literal is 29 characters long, so dsDisciplina must
        ' accept at least that length for this statement to go through as written.
        glbSQL += " values (1293,'Lingua Portuguesa (Portugues)',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'Educacao Religiosa' appears here as 1294 with type 10, and again as 1303 with type 9.
        glbSQL += " values (1294,'Educacao Religiosa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 'L.E.M. Lingua Alema' appears here as 1295 with type 10, and again as 1351 with type 9.
        ' The periods inside the quotes are plain text.
        glbSQL += " values (1295,'L.E.M. Lingua Alema',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1296,'Psicomotricidade',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1297,'Metodol Da Educ. Pre-Escolar',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1298,'Teoria E Princ Da Ed Pre-Esc',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1299 is type 9 while both 1298 and 1300 are type 10, so this row breaks an otherwise
        ' continuous type 10 stretch.
        glbSQL += " values (1299,'Redacao E Expressao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Running tally through 1300: 95 rows. Twelve have type 9, one has type 11, one has type
        ' 12 and the other 81 have type 10.
        glbSQL += " values (1300,'Redacao Tecnica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1301 to 1306 are six consecutive type 9 rows. This is the longest run of type 9 in the
        ' sub; the next longest is the five rows from 1285 to 1289.
        glbSQL += " values (1301,'Prat Integr Em Agropecuarias',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1302,'Lingua Estrangeira Moderna',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1303,'Educacao Religiosa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1304,'Informatica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1305,'Comunic Em Lingua Portuguesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1306 - 1205 = 101, so this is the middle statement of the 201: exactly 100 rows come
        ' before it and 100 after.
        glbSQL += " values (1306,'Comunicac Em Lingua Inglesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1307 goes back to type 10 after the six type 9 rows. 1307 - 1205 = 102 statements have
        ' now been sent.
        glbSQL += " values (1307,'Manut.De Maquinas Agricolas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1308,'Prats.Integr.Em Agropecuaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1309,'Nocoes De Puericultura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1310 and 1311 are a pair of type 9 rows between the type 10 rows 1309 and 1312.
        glbSQL += " values (1310,'Pratica Agricola Orientada',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the second 'Educacao Ambiental' row, 1311 with type 9. The first was 1274 with
        ' type 10.
        glbSQL += " values (1311,'Educacao Ambiental',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 1312 through 1329 there are 1329 - 1312 + 1 = 18 consecutive type 10 rows, ending
        ' before the type 9 block at 1330.
        glbSQL += " values (1312,'Fruticult Sis.Agroflorestais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1313,'Admin.E Economia Florestal',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1314,'Administracao Hoteleira',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1315,'Analises Metereologicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1316,'Analise De Metodos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1317,'Administracao Agropecuaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1318,'Classificacao E Catalogacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1319,'Comunicacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1320,'Comunicacao Visual',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1321,'Desenho Tecnico-Arquitetura',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1322,'Desenho Tecnico-Const. Civil',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1323,'Documentacao E Arquivo',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1324,'Fundam.De Assistencia Social',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1325,'Historia Meio De Comunicacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1326,'Interpretacao De Plantas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1327,'Inst.Aparelhos Metereologico',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1328,'Literatura Lingua Espanhola',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1329,'Maquetaria',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1330, 1331 and 1332 are three consecutive type 9 rows. The slash in
        ' 'Magist.P/Deficientes Mentais' sits inside the literal and is stored as text.
        glbSQL += " values (1330,'Magist.Def.Audio-Comunicacao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1331,'Magist.P/Deficientes Mentais',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1332,'Magist.P/Educ. Pre-Escolar',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1333 to 1340 give 1340 - 1333 + 1 = 8 consecutive type 10 rows before the type 9 row at
        ' 1341.
        glbSQL += " values (1333,'Maquinas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1334,'Metereologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1335,'Metod.Tec.Obs.Metereologicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1336,'Organiz. Tecnicas De Arquivo',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1337,'Planej.Controle Da Producao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1338,'Planej.Projs.Inds.Quimicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1339,'Terapia Ocupacional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1340,'Zootecnia E Economia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This repeats the description of 1276 under a new code and with type 9 instead of 10. The
        ' table receives two rows with identical dsDisciplina.
        glbSQL += " values (1341,'Did.De Matematica E Ciencias',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1342 to 1344 are a trio of 'Fund. Da Educacao' rows, all type 10. Their texts differ
        ' from the 'Fundam Da Educ' rows at 1245 to 1249, so they do not repeat those
        ' descriptions.
        glbSQL += " values (1342,'Fund. Da Educacao Psicologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1343,'Fund. Da Educacao Filosofia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1344,'Fund. Da Educacao Sociologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1345,'Didatica Esp. Educ Artistica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1346 is a single type 9 row between 1345 and 1347, which have types 10 and 11.
        glbSQL += " values (1346,'Rendimento Escolar',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1347 is the second of the three type 11 rows in this sub, after 1236.
        glbSQL += " values (1347,'Ensino Globalizado',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1348 and 1349 form another adjacent pair of type 9 rows, followed by type 10 at 1350.
        glbSQL += " values (1348,'Prat De Comercio E Servico',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1349,'Prat Integr Do Lar',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The digit 1 in 'Didatica Especial Da 1 Serie' is inside the quotes, so it is stored as
        ' text and not read as a number.
        glbSQL += " values (1350,'Didatica Especial Da 1 Serie',10)"
        ' Running tally through 1350: 145 rows (1350 - 1205). Of these, 27 have type 9, two have
        ' type 11, one has type 12 and the other 115 have type 10.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Second 'L.E.M. Lingua Alema' row: 1351 with type 9, against 1295 with type 10 earlier.
        glbSQL += " values (1351,'L.E.M. Lingua Alema',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' From 1352 through 1383 every row has type 10, which is 1383 - 1352 + 1 = 32 consecutive
        ' rows. That is the longest same-type stretch in the run, two more than the 30 from 1206
        ' to 1235.
        glbSQL += " values (1352,'Lingua Estrangeira',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1353,'Elementos De Filosofia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1354,'Cien Fis E Biol E Prog Saude',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1355,'Materiais Proteticos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The spaces after the periods in 'Agr. Cult. Agric I. Oler Jar' are kept exactly as
        ' written, since everything between the quotes goes into dsDisciplina unchanged.
        glbSQL += " values (1356,'Agr. Cult. Agric I. Oler Jar',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1357,'Higiene Alimentar Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1358,'Nutricao E Dietetica Vii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1359,'Introducao A Psicologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1360,'Introducao A Metodologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1361,'Genetica Animal Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1362,'Ling Portug E Lit Nacional',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1363,'Matematica Financeira I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1364,'Matematica Financeira Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1365,'Portugues Lingua E Literat',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1366,'Fisica Instrumental',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1367,'Ling Portug E Lit Brasil. I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1368,'Ling Port E Lit Brasil Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1369,'Ling Port E Lit Brasil Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1370,'Ling Port E Lit Brasil Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1371,'Relacoes Humanas Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1372,'Computacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1373,'Metodologia Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1374,'Quimica Agricola',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1375,'Atividade Religiosa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1376,'Anatomia E Fisiologia',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1377,'Ling Port E Liter Brasil. V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1378,'Alimentos E Alimentacao',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1379,'Fundamentos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1380,'Atividades Agropecuarias',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1381,'Higiene E Medicina Trabalh',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1382,'Tecnica Prev Comb Sinistro',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1383 closes the 32-row type 10 stretch that began at 1352. 1383 - 1205 = 178 statements
        ' have been sent by here.
        glbSQL += " values (1383,'Prevencao Controle Perdas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1384 and 1385 are both type 9. They come right after the long type 10 stretch and right
        ' before the type 11 row at 1386.
        glbSQL += " values (1384,'Ciencias E Prog. De Saude',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1385,'Cienc Fisica Biol.Prog.Saude',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1386 is the third and last type 11 row of the sub, after 1236 and 1347.
        glbSQL += " values (1386,'Curriculo Por Atividades',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1387,'Construcao I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1388,'Construcao Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1389,'Calculos',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1390, 1391 and 1392 are three consecutive type 9 rows. The hyphens in
        ' 'Portugues-Educ.Art-Educ.Fisi' are characters inside the literal, not SQL operators.
        glbSQL += " values (1390,'Portugues-Educ.Art-Educ.Fisi',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1391,'Matematica-Cien.Fisic.Biolog',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1392,'Compostagem',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Materiais De Revestimentos A, B and C take 1393 to 1395. The D-I and D-Ii parts follow
        ' at 1396 and 1397, all with type 10.
        glbSQL += " values (1393,'Materiais De Revestimentos A',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1394,'Materiais De Revestimentos B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1395,'Materiais De Revestimentos C',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' In 'Materiais De Revest. D-I', the hyphen and the part numeral are both plain text. The
        ' row differs from 1397 only by that final numeral.
        glbSQL += " values (1396,'Materiais De Revest. D-I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1397,'Materiais De Revest. D-Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The Projeto De Decoracao rows run from A-I at 1398 to E-Ii at 1405, which is 1405 - 1398
        ' + 1 = 8 rows, all type 10.
        glbSQL += " values (1398,'Projeto De Decoracao A-I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1399,'Projeto De Decoracao A-Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1400 - 1205 = 195, so after this statement only 1401 to 1406, six rows, remain.
        glbSQL += " values (1400,'Projeto De Decoracao A-Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1401,'Projeto De Decoracao B',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1402,'Projeto De Decoracao C',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1403,'Projeto De Decoracao D',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1404,'Projeto De Decoracao E-I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL += " values (1405,'Projeto De Decoracao E-Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        'Atualiza Disciplinas
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Last row: 1406 - 1205 = 201, the full count of the run. 1406 has type 9, ending the 13
        ' type 10 rows from 1393 to 1405. Across all 201 rows: 163 have type 10, 34 have type 9, 3
        ' have type 11 and 1 has type 12.
        glbSQL += " values (1406,'Leitura',9)"
        ' This is the last statement the sub sends. It is a Sub, so callers get no count or status
        ' back, and glbSQL is left holding this INSERT for code 1406. Every row's data lives only
        ' in these literals, so changing a row means editing its own text above.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
