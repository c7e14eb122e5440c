' Loads a fixed batch of discipline reference rows into SELLEBEXDisciplina through one sub of the
' partial module modGPTCRS, which shares the glbSQL text buffer and the glbDatabaseEmpresaODBC
' value with the rest of the program. Control runs straight down the sub, with no branch or loop.
' Each row is built in glbSQL and handed to supExecutaSQL before the next row overwrites the
' buffer. Of the 201 rows, 143 carry cdTipoDisciplina 11, 42 carry 10, 8 carry 9 and 8 carry 12
' (143 + 42 + 8 + 8 = 201). Every statement goes to glbDatabaseEmpresaODBC, so that value has to
' point at the intended database before the sub is called.
Imports SULibrary

Partial Module modGPTCRS

    ''' <summary>
    ''' CarregaDisciplina9 inserts 201 fixed rows into SELLEBEXDisciplina, with codes 1608 through 1808
    ''' and none skipped or repeated (1808 - 1608 + 1 = 201). Every row follows the same three
    ''' steps: set glbSQL to the column list, append the values clause, then pass the finished text
    ''' to supExecutaSQL with 128 and glbDatabaseEmpresaODBC. This sub does not check whether a code
    ''' is already present and uses no return value. Running it twice sends the same 201 inserts
    ''' again, and the outcome for the repeated codes depends on how SELLEBEXDisciplina is keyed.
    ''' </summary>
    Public Sub CarregaDisciplina9()

        ' Each row starts with a plain assignment, not an append, so the previous statement is
        ' wiped from the shared glbSQL buffer. If this line were turned into an append, the second
        ' call would send two INSERT statements run together. The column order here (code,
        ' description, type) must match the order of the three values in the next line. Nothing
        ' maps them by name, so swapping columns on one side only would store a description in the
        ' code column or fail the insert.
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The finished text for this row reads " INSERT INTO SELLEBEXDisciplina
        ' (cdDisciplina,dsDisciplina,cdTipoDisciplina) values (1608,'Administracao Rural- Etapa
        ' 4',11)". The leading space in " values" keeps the keyword apart from the closing
        ' parenthesis of the column list. The code and type are bare numbers, and the description
        ' is wrapped in single quotes. An apostrophe added to any description would have to be
        ' doubled, or it would close the literal early.
        glbSQL = glbSQL & " values (1608,'Administracao Rural- Etapa 4',11)"
        ' The statement is passed as finished text, together with the same literal 128 and the
        ' same glbDatabaseEmpresaODBC value used on every call in this sub. No return value is
        ' read and no Try block surrounds the call. An exception raised here would therefore end
        ' the sub at this row, and the inserts already sent before it would not be undone by
        ' anything in this method.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Code 1609 continues the Administracao Rural series one step at a time. Each code in this
        ' series is 1604 plus its etapa number: 1604 + 5 = 1609. The series ends at 1613, which is
        ' Etapa 9.
        glbSQL = glbSQL & " values (1609,'Administracao Rural- Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1610,'Administracao Rural- Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1611,'Administracao Rural- Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1612,'Administracao Rural- Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1613,'Administracao Rural- Etapa 9',11)"
        ' 1613 is the last Administracao Rural row. The next code starts a new subject, but the
        ' code count does not reset; codes keep rising by exactly one across subject boundaries.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Tecnicas Domesticas takes codes 1614 through 1622, one code for each Etapa 1 to 9 (1622
        ' - 1614 + 1 = 9). Within the series, code = 1613 + etapa, so Etapa 4 is 1617. Like the
        ' Administracao Rural rows, these carry cdTipoDisciplina 11.
        glbSQL = glbSQL & " values (1614,'Tecnicas Domesticas- Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1615,'Tecnicas Domesticas- Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1616,'Tecnicas Domesticas- Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1617,'Tecnicas Domesticas- Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1618,'Tecnicas Domesticas- Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1619,'Tecnicas Domesticas- Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1620,'Tecnicas Domesticas- Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1621,'Tecnicas Domesticas- Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1622,'Tecnicas Domesticas- Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Conservacao Do Solo takes codes 1623 through 1631 for Etapa 1 to 9 (1631 - 1623 + 1 =
        ' 9). The mapping is code = 1622 + etapa: for example, 1622 + 7 = 1629. The type stays at
        ' 11, as it does for every row from 1608 to 1699.
        glbSQL = glbSQL & " values (1623,'Conservacao Do Solo- Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1624,'Conservacao Do Solo- Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1625,'Conservacao Do Solo- Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1626,'Conservacao Do Solo- Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1627,'Conservacao Do Solo- Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1628,'Conservacao Do Solo- Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1629,'Conservacao Do Solo- Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1630,'Conservacao Do Solo- Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1631,'Conservacao Do Solo- Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Manejo De Maquinas takes codes 1632 through 1640 for Etapa 1 to 9. Its descriptions put
        ' a space before the hyphen ("Maquinas - Etapa"), while the earlier series write "Rural-
        ' Etapa". The text is stored exactly as written, so a search that matches descriptions
        ' character by character must use each series' own spacing.
        glbSQL = glbSQL & " values (1632,'Manejo De Maquinas - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1633,'Manejo De Maquinas - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1634,'Manejo De Maquinas - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1635,'Manejo De Maquinas - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1636,'Manejo De Maquinas - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1637,'Manejo De Maquinas - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1638,'Manejo De Maquinas - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1639,'Manejo De Maquinas - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1640,'Manejo De Maquinas - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Olericultura takes codes 1641 through 1649, one for each Etapa 1 to 9 (1649 - 1641 + 1 =
        ' 9). Code = 1640 + etapa, so Etapa 9 lands on 1649.
        glbSQL = glbSQL & " values (1641,'Olericultura - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1642,'Olericultura - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1643,'Olericultura - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1644,'Olericultura - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1645,'Olericultura - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1646,'Olericultura - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1647,'Olericultura - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1648,'Olericultura - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1649,'Olericultura - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Ovinocultura takes codes 1650 through 1658 for Etapa 1 to 9. Code = 1649 + etapa: Etapa
        ' 6 is 1649 + 6 = 1655.
        glbSQL = glbSQL & " values (1650,'Ovinocultura - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1651,'Ovinocultura - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1652,'Ovinocultura - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1653,'Ovinocultura - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1654,'Ovinocultura - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1655,'Ovinocultura - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1656,'Ovinocultura - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1657,'Ovinocultura - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1658,'Ovinocultura - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Tecnicas Industriais takes codes 1659 through 1667 for Etapa 1 to 9. These descriptions
        ' use no spaces around the hyphen ("Industriais-Etapa 1"). That is a third spelling style
        ' next to "Rural- Etapa" and "Maquinas - Etapa", so any code that groups rows by text
        ' pattern has to allow for all three.
        glbSQL = glbSQL & " values (1659,'Tecnicas Industriais-Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1660,'Tecnicas Industriais-Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1661,'Tecnicas Industriais-Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1662,'Tecnicas Industriais-Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1663,'Tecnicas Industriais-Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1664,'Tecnicas Industriais-Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1665,'Tecnicas Industriais-Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1666,'Tecnicas Industriais-Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1667,'Tecnicas Industriais-Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Suinocultura takes codes 1668 through 1676 for Etapa 1 to 9 (1676 - 1668 + 1 = 9). Code
        ' = 1667 + etapa.
        glbSQL = glbSQL & " values (1668,'Suinocultura - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1669,'Suinocultura - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1670,'Suinocultura - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1671,'Suinocultura - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1672,'Suinocultura - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1673,'Suinocultura - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1674,'Suinocultura - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1675,'Suinocultura - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1676,'Suinocultura - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Gado Leiteiro takes codes 1677 through 1685 for Etapa 1 to 9. Code = 1676 + etapa: Etapa
        ' 3 is 1679.
        glbSQL = glbSQL & " values (1677,'Gado Leiteiro - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1678,'Gado Leiteiro - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1679,'Gado Leiteiro - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1680,'Gado Leiteiro - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1681,'Gado Leiteiro - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1682,'Gado Leiteiro - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1683,'Gado Leiteiro - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1684,'Gado Leiteiro - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1685,'Gado Leiteiro - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Fruticultura takes codes 1686 through 1694 for Etapa 1 to 9. It is the last full
        ' nine-step series in this sub (1694 - 1686 + 1 = 9).
        glbSQL = glbSQL & " values (1686,'Fruticultura - Etapa 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1687,'Fruticultura - Etapa 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1688,'Fruticultura - Etapa 3',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1689,'Fruticultura - Etapa 4',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1690,'Fruticultura - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1691,'Fruticultura - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1692,'Fruticultura - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1693,'Fruticultura - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1694,'Fruticultura - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Geografia in this block covers only Etapa 5 to 9, on codes 1695 through 1699 (five
        ' rows). The code does not follow the etapa offset of the series above, because 1694 + 5
        ' would be 1699, not 1695. The etapa number therefore cannot be worked out from the code
        ' by a fixed offset across series.
        glbSQL = glbSQL & " values (1695,'Geografia - Etapa 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1696,'Geografia - Etapa 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1697,'Geografia - Etapa 7',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1698,'Geografia - Etapa 8',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1699,'Geografia - Etapa 9',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1700 is the first row in this sub whose cdTipoDisciplina is not 11. From here on the
        ' type changes between 9, 10, 11 and 12 from row to row, so it has to be read from each
        ' values clause rather than assumed for a range of codes.
        glbSQL = glbSQL & " values (1700,'Pre Estagio',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1701 is the second of the only two consecutive type-12 rows before 1780. The other
        ' type-12 rows are 1780 through 1785, for a total of 2 + 6 = 8.
        glbSQL = glbSQL & " values (1701,'Estagio Supervisionado',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1702 is the first type-9 row. The other type-9 rows are 1739, 1740, 1778, 1786 through
        ' 1788 and 1805, for a total of 1 + 2 + 1 + 3 + 1 = 8.
        glbSQL = glbSQL & " values (1702,'Filosofia',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 1703 through 1714 form a run of twelve type-10 rows (1714 - 1703 + 1 = 12). Some
        ' descriptions here are abbreviated, such as "Modern Ii" at 1705 and "Moder Iii" at 1706.
        ' Each of those two texts is exactly 28 characters long. They are stored as written, so
        ' they differ from the full spelling at 1704.
        glbSQL = glbSQL & " values (1703,'Lingua Estrangeira Moderna',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1704,'Lingua Estrangeira Moderna I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The Roman-numeral suffixes in this run are written in mixed case ("Ii", "Iii") and
        ' stored that way. A comparison that is case-sensitive will not match "II" against them.
        glbSQL = glbSQL & " values (1705,'Lingua Estrangeira Modern Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1706,'Lingua Estrangeira Moder Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1707 through 1709 hold a three-step Agricultura series (I, Ii, Iii), still type 10. 1764
        ' and 1806 hold other texts that begin with Agricultura and carry type 11. The word alone
        ' therefore does not pick out one row.
        glbSQL = glbSQL & " values (1707,'Agricultura I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1708,'Agricultura Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1709,'Agricultura Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1710 is a single unnumbered description inside the numbered type-10 run. It sits between
        ' the Agricultura series (1707 to 1709) and the Zootecnia series (1711 to 1713).
        glbSQL = glbSQL & " values (1710,'Industrias Rurais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1711,'Zootecnia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1712,'Zootecnia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1713,'Zootecnia Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1714 closes the type-10 run that began at 1703. The next code returns to type 11.
        glbSQL = glbSQL & " values (1714,'Tecnicas Agricolas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 1715 through 1738 hold six subjects with four blocks each: Matematica, Ciencias,
        ' Portugues, Geografia, Historia and Educacao Artistica (6 × 4 = 24 = 1738 - 1715 + 1).
        ' Each subject uses blocks 1, 2, 5 and 6 only. Block numbers therefore cannot be computed
        ' as the code minus a base, because Bloco 5 follows Bloco 2 on the next code.
        glbSQL = glbSQL & " values (1715,'Matematica - Bloco 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1716,'Matematica - Bloco 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Within each four-row subject, code = 1715 + 4 × (subject position) + slot, where the
        ' slots 0 to 3 stand for Bloco 1, 2, 5 and 6. For Matematica (position 0), Bloco 5 is slot
        ' 2: 1715 + 0 + 2 = 1717.
        glbSQL = glbSQL & " values (1717,'Matematica - Bloco 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1718,'Matematica - Bloco 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Ciencias is subject position 1, so its blocks start at 1715 + 4 = 1719. Bloco 6 (slot 3)
        ' lands on 1722.
        glbSQL = glbSQL & " values (1719,'Ciencias - Bloco 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1720,'Ciencias - Bloco 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1721,'Ciencias - Bloco 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1722,'Ciencias - Bloco 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Portugues is subject position 2 and starts at 1715 + 8 = 1723. Its Bloco 5 is 1723 + 2 =
        ' 1725.
        glbSQL = glbSQL & " values (1723,'Portugues - Bloco 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1724,'Portugues - Bloco 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1725,'Portugues - Bloco 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1726,'Portugues - Bloco 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Geografia is subject position 3 and starts at 1727. This is a second Geografia series:
        ' its descriptions say "Bloco", while 1695 to 1699 say "Etapa". Both are type 11 but sit
        ' on separate codes.
        glbSQL = glbSQL & " values (1727,'Geografia - Bloco 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1728,'Geografia - Bloco 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1729,'Geografia - Bloco 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1730,'Geografia - Bloco 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Historia is subject position 4 and starts at 1715 + 16 = 1731. Bloco 6 lands on 1731 + 3
        ' = 1734.
        glbSQL = glbSQL & " values (1731,'Historia - Bloco 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1732,'Historia - Bloco 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1733,'Historia - Bloco 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1734,'Historia - Bloco 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Educacao Artistica is subject position 5 and starts at 1715 + 20 = 1735. Its Bloco 6, at
        ' 1738, is the last row of the 24-row block series.
        glbSQL = glbSQL & " values (1735,'Educacao Artistica - Bloco 1',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1736,'Educacao Artistica - Bloco 2',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1737,'Educacao Artistica - Bloco 5',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1738,'Educacao Artistica - Bloco 6',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1739 and 1740 are type 9. The description at 1740 contains a comma. Because the comma is
        ' inside the single-quoted literal, the database reads it as text, not as a separator
        ' between values, so the row still supplies exactly three values.
        glbSQL = glbSQL & " values (1739,'Inic Ciencias E Prog Saude',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1740,'Historia, Geografia E Emc',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 1741 through 1763 form a run of 23 type-10 rows (1763 - 1741 + 1 = 23). Many
        ' descriptions here are shortened with periods, such as "Literat." and "Estrang.". The
        ' periods are ordinary characters inside the quotes and are stored as part of the text.
        glbSQL = glbSQL & " values (1741,'Lingua Portuguesa E Literat.',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1742,'Lingua Estrang.Moderna I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1743,'Lingua Estrang.Moderna Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1744,'Lingua Estrang.Moderna Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1745,'Lingua Estrang.Moderna Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1746,'Lingua Estrang.Moderna V',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1747,'Lingua Estrang.Moderna Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1748,'Estudos Regionais I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1749,'Estudos Regionais Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1750,'Anat. E Fisiologia Humana I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1751,'Anat. E Fisiologia Humana Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1752,'Microbiol.E Parasitologia I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1753,'Microbiol.E Parasitologia Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The Enfermagem pairs keep the I/Ii pattern: Medica at 1754 and 1755, Cirurgica at 1756
        ' and 1757, Mater.Infantil at 1758 and 1759, and so on. 1758's description reaches 28
        ' characters by dropping the space after "Mater.".
        glbSQL = glbSQL & " values (1754,'Enfermagem Medica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1755,'Enfermagem Medica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1756,'Enfermagem Cirurgica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1757,'Enfermagem Cirurgica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1758,'Enfermagem Mater.Infantil I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1759,'Enfermagem Mater.Infantil Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1760 and 1761 abbreviate the leading word to "Enferm.", unlike the neighbouring pairs. A
        ' search on the full word "Enfermagem" would skip these two rows.
        glbSQL = glbSQL & " values (1760,'Enferm.Neuropsiquiatrica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1761,'Enferm.Neuropsiquiatrica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1762,'Enfermagem Saude Publica I',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1763,'Enfermagem Saude Publica Ii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 1764 through 1771 are eight type-11 rows, each an unnumbered description (1771 -
        ' 1764 + 1 = 8).
        glbSQL = glbSQL & " values (1764,'Agricultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1765,'Culturas Regionais',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1766,'Bovinocultura',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1767,'Educacao Familiar',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1768,'Zootecnia',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1769,'Ecologia',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1770,'Cooperativismo',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1771,'Nocoes Agricultura Regional',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1772,'Estatistica Iii',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1773,'Estatistica Iv',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1774,'Contabilidade E Custos Vi',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1775 through 1777 abbreviate a shared leading word to "P.", so their descriptions differ
        ' only after that prefix.
        glbSQL = glbSQL & " values (1775,'P. Agricolas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1776,'P. Zootecnicas',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1777,'P. Comerciais',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1778 and 1779 have identical descriptions and differ only in cdTipoDisciplina, 9 against
        ' 10. Description text alone therefore does not identify a row here; the code does.
        ' Whether both inserts succeed depends on how SELLEBEXDisciplina constrains dsDisciplina.
        glbSQL = glbSQL & " values (1778,'L.E.M. Lingua Polonesa',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This is the only pair in this sub with the same description, listed under two types on
        ' consecutive codes.
        glbSQL = glbSQL & " values (1779,'L.E.M. Lingua Polonesa',10)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 1780 through 1785 are six type-12 rows. Together with 1700 and 1701, they make up
        ' all eight type-12 rows in this sub.
        glbSQL = glbSQL & " values (1780,'Historia I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1781,'Historia Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1782,'Geografia I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1783,'Geografia Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1784 and 1785 put the language name in parentheses inside the description. The two texts
        ' also differ in spacing ("Estr.Moder." against "Estr. Moder"), so they are not one prefix
        ' plus a numeral.
        glbSQL = glbSQL & " values (1784,'Lingua Estr.Moder.(Alemao)I',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1785,'Lingua Estr. Moder(Alemao)Ii',12)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 1786 through 1788 are three type-9 rows, the longest consecutive type-9 run in
        ' this sub.
        glbSQL = glbSQL & " values (1786,'Metodologia Cientifica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' The description at 1787 joins several abbreviations with periods and no spaces, and
        ' comes to 28 characters.
        glbSQL = glbSQL & " values (1787,'Educ.Art.Educ.Fis.Ens.Relig.',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1788,'Didatica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 1789 through 1804 are sixteen type-11 rows (1804 - 1789 + 1 = 16). The first two
        ' form an Etapa I/Ii pair. After them come seven subjects with Etapa Iii and Iv only, on
        ' consecutive codes with Iii on the odd code.
        glbSQL = glbSQL & " values (1789,'Ensino Globalizado Etapa I',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1790,'Ensino Globalizado Etapa Ii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1791,'Portugues Etapa Iii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1792,'Portugues Etapa Iv',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Each Iii/Iv subject takes two codes starting at 1791: Portugues at 1791, Matematica at
        ' 1793, Ciencias at 1795, and so on. Subject n (counting from 0) starts at 1791 + 2n, so
        ' Historia (n = 4) starts at 1799.
        glbSQL = glbSQL & " values (1793,'Matematica Etapa Iii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1794,'Matematica Etapa Iv',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1795,'Ciencias Etapa Iii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1796,'Ciencias Etapa Iv',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1797 reads "Estudos Etapa Iii" while its partner 1798 reads "Estudos Sociais Etapa Iv".
        ' Grouping the pair by the text before "Etapa" would split it into two subjects, even
        ' though the codes are consecutive like the other pairs.
        glbSQL = glbSQL & " values (1797,'Estudos Etapa Iii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1798,'Estudos Sociais Etapa Iv',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1799,'Historia Etapa Iii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1800,'Historia Etapa Iv',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Geografia here uses Roman numerals with "Etapa", a third spelling next to "Geografia -
        ' Etapa 5" at 1695 and "Geografia - Bloco 1" at 1727. All three are separate type-11 rows
        ' on separate codes.
        glbSQL = glbSQL & " values (1801,'Geografia Etapa Iii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1802,'Geografia Etapa Iv',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1803 and 1804 close the sixteen-row type-11 run. Subject n = 6 starts at 1791 + 12 =
        ' 1803.
        glbSQL = glbSQL & " values (1803,'Educacao Artistica Etapa Iii',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1804,'Educacao Artistica Etapa Iv',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' 1805 is the last type-9 row, a single entry between two type-11 runs.
        glbSQL = glbSQL & " values (1805,'Introducao A Informatica',9)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' Codes 1806 through 1808 are the final three type-11 rows. 1808 is the highest code this
        ' sub inserts, and the text at 1808 is shortened with "Implem." to 28 characters.
        glbSQL = glbSQL & " values (1806,'Agricultura Geral',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        glbSQL = glbSQL & " values (1807,'Criacoes',11)"
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
        glbSQL = " INSERT INTO SELLEBEXDisciplina (cdDisciplina,dsDisciplina,cdTipoDisciplina)"
        ' This values clause is the last one built. After the call below returns, glbSQL still
        ' holds this statement, so code that reads glbSQL next sees the 1808 insert unless it
        ' assigns the buffer first.
        glbSQL = glbSQL & " values (1808,'Maquinas E Implem. Agricolas',11)"
        ' The final insert uses the same 128 and connection value as the other 200 calls. When it
        ' completes, the sub returns with no result and no summary of which rows succeeded.
        supExecutaSQL(glbSQL, 128, glbDatabaseEmpresaODBC)
    End Sub

End Module
