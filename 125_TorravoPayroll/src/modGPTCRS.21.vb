' Fills one fixed block of the SELLEBEXDisciplina table with hard-coded subject rows, each giving
' a numeric code, a display name and a numeric type. Control runs straight down the sub with no
' loop, branch or result check. Each step stores one complete INSERT text in glbSQL and then
' passes it to supExecutaSQL together with the literal 128 and glbDatabaseEmpresaODBC. Because
' glbSQL is not a local, its value is shared with any other code that reads it, and each step
' replaces it. The sub never assigns glbDatabaseEmpresaODBC, so that variable must already hold
' the intended value when the sub is called.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' Inserts subject codes 1407 through 1607 into SELLEBEXDisciplina, one row per code with no gaps:
    ''' 1607 - 1407 + 1 = 201 rows. The statements run one after another with no transaction opened
    ''' here. If a later insert fails, nothing in this sub removes the rows already written. No step
    ''' checks whether a code already exists. Running the sub twice sends the same 201 INSERTs
    ''' again, and the result depends on the table's constraints. Codes are the only thing that
    ''' tells rows apart, because several names repeat with a different type further down.
    ''' </summary>
    Sub CarregaDisciplina8()

        ' Every row is sent in two steps: the text is first stored in glbSQL and then passed to
        ' the call beneath it. Keep each pair together and in this order. If an assignment were
        ' removed or placed after its call, that call would send whatever glbSQL then held, such
        ' as the previous row's statement. The column list fixes the order as code, name, type,
        ' and each values tuple must follow that order.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1407,'Alfabetizacao',11)"
        ' The second and third arguments are the literal 128 and glbDatabaseEmpresaODBC in every
        ' call of this sub, so pointing these rows at another target means editing each call. The
        ' sub has no Try block, so an exception raised from supExecutaSQL ends it at that row. A
        ' failure reported any other way goes unchecked here, because no return value is read.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Names sit directly inside single-quoted SQL literals. A new name must not contain an
        ' apostrophe unless it is doubled (''), which is how standard SQL writes a quote inside a
        ' literal. None of the names in this sub contains one. Names are also written without
        ' accented letters throughout, as in 'Pos Alfabetizacao'.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1408,'Pos Alfabetizacao',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1409 to 1411 are the first three rows of type 10. The type does not follow code
        ' ranges: it is 11 for 1407 and 1408, 10 here, and 11 again at 1412. The type of any code
        ' can therefore only be read from its own tuple and never inferred from its neighbours.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1409,'Introd A Proces De Dados',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1410,'Organizacao E Normas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Roman numerals take title case like every other word, as in 'Iv' here and 'Ii' or 'Iii'
        ' below. New rows should keep that form so that names match the existing ones letter for
        ' letter.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1411,'Org. E Tecnica Comercial Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Code 1412 is a lone type-11 row between the type-10 run above and the type-12 run that
        ' starts at 1413.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1412,'Silvicultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1413,'Portugues I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1414,'Portugues Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1415,'Portugues Iii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1416,'Literatura I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1417,'Literatura Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1418,'Literatura Iii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Series in this run have two or three members. Ingles, Fisica, Quimica and Biologia stop
        ' at Ii, while Portugues, Literatura and Matematica reach Iii, so no fixed stride maps a
        ' subject and numeral to a code here.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1419,'Ingles I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1420,'Ingles Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1421,'Matematica I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1422,'Matematica Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1423,'Matematica Iii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1424,'Fisica I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1425,'Fisica Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1426,'Quimica I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1427,'Quimica Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1428,'Biologia I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1429,'Biologia Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Code 1430 is a single type-11 row between the type-12 runs 1413–1429 and 1431–1433, so
        ' selecting this block by a code range returns mixed types. At 28 characters its name is
        ' as long as any in the sub. Several other abbreviated names, such as the one at 1441,
        ' also come to exactly 28, so check the column's width before adding a longer one.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1430,'Ativ.De Sistemat.E Intermed.',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1431,'Educacao Fisica I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1432,'Educacao Fisica Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1433,'Educacao Fisica Iii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1434 and 1435 are the first of the 14 type-9 rows in this sub; the others are 1442
        ' to 1446, 1527, 1528, 1541 to 1544 and 1558. None of the type-9 names carries a numeral
        ' or an Etapa number.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1434,'Tecnologia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1435,'Agricultura',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Code 1436 is a lone type-10 row, and the type switches back to 11 for the next two
        ' codes.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1436,'Literatura Judaica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1437 and 1438 carry type 11, and then 1439 to 1441 return to type 10.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1437,'Psicultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1438,'Zootecnia Geral',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' With 1409 to 1411 and 1436, these three bring the type-10 rows so far to seven of the
        ' sub's 25.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1439,'Laboratorio De Prod. Textual',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1440,'Tecnico Economia Domestica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1441,'Tecn.Preven.Combate Sinistro',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1442 to 1446 are five consecutive type-9 rows, the longest type-9 run in the sub;
        ' the other type-9 runs hold one, two or four rows.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1442,'Linguagem',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1443,'Artes Aplicadas',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1444,'Lingua Nacional',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1445,'Educacao Plastica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1446,'Ensino Globalizado',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' A 40-row type-11 block starts here and ends at 1486. It holds ten subjects with four
        ' Etapa numbers each, in this order: Portugues, Educacao Artistica, Geografia, Historia,
        ' Ospb, Emc, Matematica, Ciencias, Educacao Fisica, Ensino Religioso. A code is 1447 + 4 ×
        ' position + (Etapa - 1), counting positions from 0. For Historia, position 3, Etapa 2,
        ' this gives 1447 + 12 + 1 = 1460, the code used below.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1447,'Portugues - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1448,'Portugues - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1449,'Portugues - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1450,'Portugues - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Educacao Artistica occupies position 1 of the block, so its four rows are 1451 to 1454.
        ' The same 28-character name pattern recurs with type 12 at 1511 to 1513 and with Etapa 5
        ' to 9 at 1591 to 1595.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1451,'Educacao Artistica - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1452,'Educacao Artistica - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1453,'Educacao Artistica - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1454,'Educacao Artistica - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Geografia sits at position 2 here, before Historia. In the type-12 block from 1487 these
        ' two swap places, so offsets worked out for one block do not carry over to the other.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1455,'Geografia - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1456,'Geografia - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1457,'Geografia - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1458,'Geografia - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1459,'Historia - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1460,'Historia - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1461,'Historia - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1462,'Historia - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Ospb and Emc, at positions 4 and 5, exist only in this type-11 block; neither name
        ' appears again in the sub.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1463,'Ospb - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1464,'Ospb - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1465,'Ospb - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1466,'Ospb - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1467,'Emc - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1468,'Emc - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1469,'Emc - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1470,'Emc - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' 'Matematica - Etapa 1' is code 1471 here with type 11 and code 1493 with type 12.
        ' 'Matematica - Etapa 5' to 'Etapa 9' come much later, at 1576 to 1580. Looking a row up
        ' by name alone can therefore match more than one code.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1471,'Matematica - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1472,'Matematica - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1473,'Matematica - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1474,'Matematica - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1475,'Ciencias - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1476,'Ciencias - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1477,'Ciencias - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1478,'Ciencias - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Educacao Fisica is at position 8 and covers 1479 to 1482, since 1447 + 4 × 8 = 1479 for
        ' Etapa 1.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1479,'Educacao Fisica - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1480,'Educacao Fisica - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1481,'Educacao Fisica - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1482,'Educacao Fisica - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Ensino Religioso, position 9, fills the last four codes of the block, 1483 to 1486. The
        ' same names return with type 12 at 1532 to 1534, but only for Etapa 1 to 3.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1483,'Ensino Religioso - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1484,'Ensino Religioso - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1485,'Ensino Religioso - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1486,'Ensino Religioso - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' A 33-row type-12 block starts here and ends at 1519. Its first 27 rows are nine subjects
        ' with Etapa 1 to 3 each: Portugues, Literatura, Matematica, Historia, Geografia, Fisica,
        ' Quimica, Biologia, Educacao Artistica. A code is 1487 + 3 × position + (Etapa - 1), so
        ' Fisica, position 5, Etapa 3 gives 1487 + 15 + 2 = 1504. 'Portugues - Etapa 1' here has
        ' the same name as code 1447 and differs only in type.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1487,'Portugues - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1488,'Portugues - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1489,'Portugues - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Literatura, position 1, spans 1490 to 1492. It has no counterpart in the type-11 block
        ' above, which goes from Portugues straight to Educacao Artistica.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1490,'Literatura - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1491,'Literatura - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1492,'Literatura - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1493,'Matematica - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1494,'Matematica - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1495,'Matematica - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Historia takes position 3 here, at 1496 to 1498, one place ahead of Geografia at 1499 to
        ' 1501.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1496,'Historia - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1497,'Historia - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1498,'Historia - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1499,'Geografia - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1500,'Geografia - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1501,'Geografia - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Fisica, Quimica and Biologia, at positions 5 to 7, appear with Etapa numbers only in
        ' this block; their nine rows are 1502 to 1510.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1502,'Fisica - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1503,'Fisica - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1504,'Fisica - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1505,'Quimica - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1506,'Quimica - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1507,'Quimica - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1508,'Biologia - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1509,'Biologia - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1510,'Biologia - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Educacao Artistica, position 8, ends the stride-3 part of the block at 1513, since 1487
        ' + 24 + 2 = 1513.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1511,'Educacao Artistica - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1512,'Educacao Artistica - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1513,'Educacao Artistica - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' From 1514 to 1519 Ingles and Espanhol alternate instead of following each other. Ingles
        ' holds 1514, 1516 and 1518, and Espanhol holds 1515, 1517 and 1519. A code here is 1514 +
        ' 2 × (Etapa - 1), plus 1 for Espanhol, so Espanhol Etapa 3 gives 1514 + 4 + 1 = 1519.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1514,'Ingles - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1515,'Espanhol - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1516,'Ingles - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1517,'Espanhol - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1518,'Ingles - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1519,'Espanhol - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1520,'Biologia Aplicada',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1521,'Culturas I-Oleric/Jardinagem',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1522,'Culturas Ii-Regionais/Tempor',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1523,'Culturas Iii-Cult. Perenes',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1524,'Criacoes I-Animais Peq.Porte',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1525,'Criacoes Ii-Anim.Medio Porte',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1526,'Criacoes Iii-Anim.Gde. Porte',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1527 and 1528 are type 9, which brings the type-9 rows so far to nine.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1527,'Portugues Ed.Fis.Ed.Artist',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1528,'Ciencias E Matematica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1529 to 1537 are nine type-12 rows: three subjects with Etapa 1 to 3 each. The
        ' 'Lingua Estrang.Mod.' names put a plain space, not ' - ', before 'Etapa'. A text match
        ' on ' - Etapa' therefore misses 1529 to 1531 but finds 1532 to 1537.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1529,'Lingua Estrang.Mod. Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1530,'Lingua Estrang.Mod. Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1531,'Lingua Estrang.Mod. Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' These Ensino Religioso rows repeat the names of 1483 to 1485, with type 12 instead of
        ' 11.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1532,'Ensino Religioso - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1533,'Ensino Religioso - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1534,'Ensino Religioso - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1535 to 1537 are the type-12 counterparts of 1479 to 1481. They close the last
        ' type-12 run of the sub, which holds 62 such rows in total.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1535,'Educacao Fisica - Etapa 1',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1536,'Educacao Fisica - Etapa 2',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1537,'Educacao Fisica - Etapa 3',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1538 to 1540 are type 10. Codes 1539 and 1540 share the prefix 'Ling. Estr. Mod.',
        ' spelled with spaces, unlike 'Lingua Estrang.Mod.' at 1529 to 1531.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1538,'Nocoes Basicas De Direito',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1539,'Ling. Estr. Mod. Ingles',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1540,'Ling. Estr. Mod. Frances',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1541 to 1544 are four type-9 rows. 'Redacao' at 1542 is a separate name from
        ' 'Redacao I' and 'Redacao Ii' at 1574 and 1575, which carry type 10.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1541,'Estudos Continuos',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1542,'Redacao',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1543,'Artesanato',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1544,'Instrucao Militar',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1545 to 1557 are 13 type-11 rows: 1545 on its own, then six subjects with Bloco 3
        ' and Bloco 4 each. The six are, in order, Portugues, Educacao Artistica, Matematica,
        ' Ciencias, Geografia, Historia. For those twelve rows a code is 1546 + 2 × position +
        ' (Bloco - 3), so Ciencias, position 3, Bloco 4 gives 1546 + 6 + 1 = 1553.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1545,'Curric.Ativid.-Alfabetizacao',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1546,'Portugues - Bloco 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1547,'Portugues - Bloco 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1548,'Educacao Artistica - Bloco 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1549,'Educacao Artistica - Bloco 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1550,'Matematica - Bloco 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1551,'Matematica - Bloco 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1552,'Ciencias - Bloco 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1553,'Ciencias - Bloco 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1554,'Geografia - Bloco 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1555,'Geografia - Bloco 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1556,'Historia - Bloco 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1557,'Historia - Bloco 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Code 1558 is the last of the sub's 14 type-9 rows, and the only one standing alone
        ' between rows of other types.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1558,'Laboratorio',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1559 to 1564 are six type-10 rows; after them only 1574 and 1575 carry type 10.
        ' Three of these names end in '-C'. The abbreviated name at 1564 is 28 characters long.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1559,'Lingua Portuguesa I-C',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1560,'Matematica I-C',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1561,'Matematica Ii-C',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1562,'Laboratorio De Quimica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1563,'Laboratorio De Fisica',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1564,'Ens.Relig.E Form.P/Cidadania',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Portugues Etapa 5 to 9 with type 11 continue the numbering of 'Portugues - Etapa 1' to
        ' 'Etapa 4' at 1447 to 1450, but not the codes. Etapa 4 is 1450 and Etapa 5 is 1565, so no
        ' fixed offset turns an Etapa number into a code across the two runs.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1565,'Portugues - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1566,'Portugues - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1567,'Portugues - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1568,'Portugues - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1569,'Portugues - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1570 to 1573 are four unnumbered type-11 rows that split the Etapa 5 to 9 series:
        ' Portugues ends at 1569 and Matematica resumes at 1576.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1570,'Manejo De Maquinas',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1571,'Ovinocultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1572,'Gado Leiteiro',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1573,'Fruticultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Codes 1574 and 1575 are the final type-10 rows, which brings the type-10 total to 25.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1574,'Redacao I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1575,'Redacao Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The last run of the sub starts here: 32 type-11 rows through 1607. First come
        ' Matematica, Ciencias, Historia and Educacao Artistica with Etapa 5 to 9 each, giving 4 ×
        ' 5 = 20 rows. For these a code is 1576 + 5 × position + (Etapa - 5), so Historia,
        ' position 2, Etapa 7 gives 1576 + 10 + 2 = 1588. Matematica Etapa 4 is 1474, so the
        ' series jumps by 102 codes between Etapa 4 and Etapa 5.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1576,'Matematica - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1577,'Matematica - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1578,'Matematica - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1579,'Matematica - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1580,'Matematica - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Ciencias, position 1, covers 1581 to 1585; its Etapa 1 to 4 rows are 1475 to 1478.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1581,'Ciencias - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1582,'Ciencias - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1583,'Ciencias - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1584,'Ciencias - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1585,'Ciencias - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Historia, position 2, covers 1586 to 1590. Its Etapa 1 to 4 rows with type 11 are 1459
        ' to 1462, and 1496 to 1498 hold Etapa 1 to 3 with type 12.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1586,'Historia - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1587,'Historia - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1588,'Historia - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1589,'Historia - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1590,'Historia - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Educacao Artistica, position 3, ends the stride-5 part at 1595, since 1576 + 15 + 4 =
        ' 1595. These five names are 28 characters each.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1591,'Educacao Artistica - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1592,'Educacao Artistica - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1593,'Educacao Artistica - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1594,'Educacao Artistica - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1595,'Educacao Artistica - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Avicultura Etapa 1 to 9 take nine consecutive codes, 1596 to 1604, so here a code is
        ' simply 1595 + Etapa. It is the only subject in the sub whose Etapa 1 to 9 sit in one
        ' unbroken run.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1596,'Avicultura - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1597,'Avicultura - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1598,'Avicultura - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1599,'Avicultura - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1600,'Avicultura - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1601,'Avicultura - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1602,'Avicultura - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1603,'Avicultura - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1604,'Avicultura - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' The last three names write the separator as 'Rural-' followed by a space, with no space
        ' before the hyphen. A text match on ' - Etapa' therefore does not find 1605 to 1607.
        ' Their codes are 1604 + Etapa.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1605,'Administracao Rural- Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1606,'Administracao Rural- Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

        ' Code 1607 is the last row, 1407 + 200, and brings the type-11 tally to 100 rows. With 62
        ' rows of type 12, 25 of type 10 and 14 of type 9, that accounts for every row.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)" &
                 " values (1607,'Administracao Rural- Etapa 3',11)"
        ' No statement follows this call, so nothing in the sub confirms how many rows were
        ' written; a caller that needs to know must read the table afterwards.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)

    End Sub

End Module
