' Builds, in the shared global glbSQL, one text script of INSERT statements that fills
' MUNICIPIO_IBGE with the municipalities of the state looked up by the code "PB", one row per
' municipality. The state code is fetched once through funRetornaUF and kept in the shared global
' glfCdUF. The country code comes from funRetornaPais, which is evaluated again for every row.
' Nothing here opens a connection or runs SQL; the routine only assembles text, so a caller in the
' module must invoke it and then pass glbSQL on for execution. Because both values live in shared
' globals, they hold this state's data only until another routine overwrites them.
Imports SULibrary

Partial Module modMunicipios_IBGE

    ''' <summary>
    ''' This is Private inside a Partial Module, so any part of modMunicipios_IBGE declared in other
    ''' files can call it, but nothing outside the module can. It takes no arguments and returns
    ''' nothing. All of its output is the side effect on glbSQL and glfCdUF, so a caller must read
    ''' glbSQL right after the call and before anything else reassigns it.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_PB()
        ' The state code is cleared first so that glfCdUF no longer holds the code left by the
        ' previous routine while funRetornaUF runs. If the lookup raises an exception, the
        ' assignment below never happens and the global stays at 0 rather than keeping another
        ' state's stale value.
        glfCdUF = 0
        ' The code is looked up once and reused by every row, so all 223 statements carry the same
        ' CD_UF. Changing the literal "PB" here changes the state for the whole batch. The PKIDs
        ' and names are written out literally and do not depend on this lookup.
        glfCdUF = funRetornaUF("PB")

        ' The script is reset so that text left by an earlier script-building routine is not
        ' carried into this one. In VB, concatenating Nothing with & yields the other operand, so
        ' after the first row the script starts with a carriage return. Each later row adds
        ' another vbCr in front, so statements are separated by a single vbCr, with nothing after
        ' the last one and no semicolons.
        glbSQL = Nothing
        ' Every row follows the same pattern. For example, if funRetornaPais returned 10 and
        ' glfCdUF held 7, this line appends a carriage return followed by INSERT INTO
        ' MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500106,'Água Branca',10,7).
        ' The PKID and both codes go in unquoted, so both helper results must render as plain
        ' numeric literals. Only the name is wrapped in single quotes.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500106,'Água Branca'," & funRetornaPais & "," & glfCdUF & ")"
        ' funRetornaPais is called again on this and every following row instead of being cached
        ' like the state code, so it runs 223 times per build. If the helper returned different
        ' values between calls, rows in the same batch would get different CD_PAIS values.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500205,'Aguiar'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500304,'Alagoa Grande'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500403,'Alagoa Nova'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500502,'Alagoinha'," & funRetornaPais & "," & glfCdUF & ")"
        ' PKIDs increase strictly from top to bottom, but not in even steps. From 2500106 to
        ' 2500205 the step is 99, while from 2500502 to 2500536 it is only 34. The rows therefore
        ' cannot come from a loop with a fixed increment, and any new entry must be typed with its
        ' own code in its sorted place.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500536,'Alcantil'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500577,'Algodão de Jandaíra'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500601,'Alhandra'," & funRetornaPais & "," & glfCdUF & ")"
        ' The list is ordered by PKID, not by name, which is why a name starting with São sits
        ' among names starting with A. Sorting the lines alphabetically would break the ascending
        ' PKID order that holds through the whole routine.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500700,'São João do Rio do Peixe'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500734,'Amparo'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500775,'Aparecida'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500809,'Araçagi'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2500908,'Arara'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501005,'Araruna'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501104,'Areia'," & funRetornaPais & "," & glfCdUF & ")"
        ' Each statement is self-contained text, and nothing here checks whether a PKID already
        ' exists in MUNICIPIO_IBGE. Executing the built script against a table that already holds
        ' these rows would submit the same 223 PKIDs again, and the result would depend entirely
        ' on the table's own constraints.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501153,'Areia de Baraúnas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501203,'Areial'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501302,'Aroeiras'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501351,'Assunção'," & funRetornaPais & "," & glfCdUF & ")"
        ' Names keep their accented characters exactly as typed in the VB string. The script
        ' carries them as ordinary characters, so how they end up stored is decided by whatever
        ' later receives glbSQL, not by this routine.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501401,'Baía da Traição'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501500,'Bananeiras'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501534,'Baraúna'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501575,'Barra de Santana'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501609,'Barra de Santa Rosa'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501708,'Barra de São Miguel'," & funRetornaPais & "," & glfCdUF & ")"
        ' Every value is spliced into the SQL text by concatenation rather than passed as a
        ' parameter. For that reason a name literal must never contain an unpaired single quote: a
        ' quote inside a name would close the literal early and leave the rest of that statement
        ' malformed.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501807,'Bayeux'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2501906,'Belém'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502003,'Belém do Brejo do Cruz'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502052,'Bernardino Batista'," & funRetornaPais & "," & glfCdUF & ")"
        ' Boa Ventura and Boa Vista differ by only a few letters but carry PKIDs 2502102 and
        ' 2502151. The name is only a quoted label, while the PKID is the value that identifies
        ' the row. A typo in a name still inserts normally, but a typo in a PKID gives the row a
        ' different key without any warning.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502102,'Boa Ventura'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502151,'Boa Vista'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502201,'Bom Jesus'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502300,'Bom Sucesso'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502409,'Bonito de Santa Fé'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502508,'Boqueirão'," & funRetornaPais & "," & glfCdUF & ")"
        ' This is another entry placed by its code rather than its name, between 2502508 and
        ' 2502706. Keep such rows where their PKID puts them, so the routine stays one ascending
        ' sequence that is easy to compare against an updated list.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502607,'Igaracy'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502706,'Borborema'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502805,'Brejo do Cruz'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2502904,'Brejo dos Santos'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503001,'Caaporã'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503100,'Cabaceiras'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503209,'Cabedelo'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503308,'Cachoeira dos Índios'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503407,'Cacimba de Areia'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503506,'Cacimba de Dentro'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503555,'Cacimbas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503605,'Caiçara'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503704,'Cajazeiras'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503753,'Cajazeirinhas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503803,'Caldas Brandão'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2503902,'Camalaú'," & funRetornaPais & "," & glfCdUF & ")"
        ' glbSQL grows with every row. Each & creates a new string holding everything appended so
        ' far plus the new statement. By this point the script already holds dozens of statements,
        ' and the final text holds all 223, each about a hundred characters long.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504009,'Campina Grande'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504033,'Capim'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504074,'Caraúbas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504108,'Carrapateira'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504157,'Casserengue'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504207,'Catingueira'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504306,'Catolé do Rocha'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504355,'Caturité'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504405,'Conceição'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504504,'Condado'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504603,'Conde'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504702,'Congo'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504801,'Coremas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504850,'Coxixola'," & funRetornaPais & "," & glfCdUF & ")"
        ' Multi-word names are plain text inside the quotes. Spaces need no escaping; only the
        ' single-quote character does.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2504900,'Cruz do Espírito Santo'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505006,'Cubati'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505105,'Cuité'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505204,'Cuitegi'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505238,'Cuité de Mamanguape'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505279,'Curral de Cima'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505303,'Curral Velho'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505352,'Damião'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505402,'Desterro'," & funRetornaPais & "," & glfCdUF & ")"
        ' This row sits at PKID 2505501, between Desterro and Diamante, even though its name
        ' starts with V. Searching near the end of the list for names starting with V will not
        ' find it, because file order follows the code column.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505501,'Vista Serrana'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505600,'Diamante'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505709,'Dona Inês'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505808,'Duas Estradas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2505907,'Emas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506004,'Esperança'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506103,'Fagundes'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506202,'Frei Martinho'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506251,'Gado Bravo'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506301,'Guarabira'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506400,'Gurinhém'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506509,'Gurjão'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506608,'Ibiara'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506707,'Imaculada'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506806,'Ingá'," & funRetornaPais & "," & glfCdUF & ")"
        ' The routine has no error handling of its own. An exception from funRetornaPais on any
        ' row stops the build partway. glbSQL then holds only the statements appended before the
        ' failing line, ending wherever that line stopped.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2506905,'Itabaiana'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507002,'Itaporanga'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507101,'Itapororoca'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507200,'Itatuba'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507309,'Jacaraú'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507408,'Jericó'," & funRetornaPais & "," & glfCdUF & ")"
        ' No row refers to another row. The order of the statements therefore affects only how the
        ' script reads and whether the PKID sequence stays ascending, not what gets inserted.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507507,'João Pessoa'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507606,'Juarez Távora'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507705,'Juazeirinho'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507804,'Junco do Seridó'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2507903,'Juripiranga'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508000,'Juru'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508109,'Lagoa'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508208,'Lagoa de Dentro'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508307,'Lagoa Seca'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508406,'Lastro'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508505,'Livramento'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508554,'Logradouro'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508604,'Lucena'," & funRetornaPais & "," & glfCdUF & ")"
        ' The name is written as Mãe d Água, with a space where the usual spelling has an
        ' apostrophe. Without the apostrophe, the SQL literal is not closed early. Restoring the
        ' apostrophe would require doubling it as '' inside the quotes.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508703,'Mãe d Água'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508802,'Malta'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2508901,'Mamanguape'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509008,'Manaíra'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509057,'Marcação'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509107,'Mari'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509156,'Marizópolis'," & funRetornaPais & "," & glfCdUF & ")"
        ' Adjacent rows share no state beyond the two globals read on every line, so editing one
        ' line cannot change the text built by another. The exception is removing the leading vbCr
        ' & from a line, which would glue its statement directly onto the previous one.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509206,'Massaranduba'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509305,'Mataraca'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509339,'Matinhas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509370,'Mato Grosso'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509396,'Maturéia'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509404,'Mogeiro'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509503,'Montadas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509602,'Monte Horebe'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509701,'Monteiro'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509800,'Mulungu'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2509909,'Natuba'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510006,'Nazarezinho'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510105,'Nova Floresta'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510204,'Nova Olinda'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510303,'Nova Palmeira'," & funRetornaPais & "," & glfCdUF & ")"
        ' This name gets the same treatment as 2508703: Olho d Água contains no quote character.
        ' The literal is therefore closed only by the quote that follows the name.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510402,'Olho d Água'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510501,'Olivedos'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510600,'Ouro Velho'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510659,'Parari'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510709,'Passagem'," & funRetornaPais & "," & glfCdUF & ")"
        ' Any row added for another municipality must use the same column list and the same two
        ' trailing expressions, funRetornaPais and glfCdUF. Otherwise that row would get a
        ' different country or state from the rest of the batch.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510808,'Patos'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2510907,'Paulista'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511004,'Pedra Branca'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511103,'Pedra Lavrada'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511202,'Pedras de Fogo'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511301,'Piancó'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511400,'Picuí'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511509,'Pilar'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511608,'Pilões'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511707,'Pilõezinhos'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511806,'Pirpirituba'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2511905,'Pitimbu'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512002,'Pocinhos'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512036,'Poço Dantas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512077,'Poço de José de Moura'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512101,'Pombal'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512200,'Prata'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512309,'Princesa Isabel'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512408,'Puxinanã'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512507,'Queimadas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512606,'Quixabá'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512705,'Remígio'," & funRetornaPais & "," & glfCdUF & ")"
        ' Pedro Régis sits at 2512721, between Remígio and Riachão, because of its code. The seven
        ' rows from 2512705 to 2512804 step by 16, 26, 7, 8, 26 and 16, which shows how uneven the
        ' spacing can be.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512721,'Pedro Régis'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512747,'Riachão'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512754,'Riachão do Bacamarte'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512762,'Riachão do Poço'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512788,'Riacho de Santo Antônio'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512804,'Riacho dos Cavalos'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2512903,'Rio Tinto'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513000,'Salgadinho'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513109,'Salgado de São Félix'," & funRetornaPais & "," & glfCdUF & ")"
        ' The statements only insert; they never update or delete. Running this script therefore
        ' does not change a name already stored under an existing PKID; a name reaches the table
        ' only as part of a new row.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513158,'Santa Cecília'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513208,'Santa Cruz'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513307,'Santa Helena'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513356,'Santa Inês'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513406,'Santa Luzia'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513505,'Santana de Mangueira'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513604,'Santana dos Garrotes'," & funRetornaPais & "," & glfCdUF & ")"
        ' Joca Claudino appears at 2513653, between Santana dos Garrotes and Santa Rita, placed by
        ' its code like the other out-of-alphabet names. When adding or checking rows, compare
        ' PKIDs, because a check by name alone would flag this row as misplaced.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513653,'Joca Claudino'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513703,'Santa Rita'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513802,'Santa Teresinha'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513851,'Santo André'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513901,'São Bento'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513927,'São Bentinho'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513943,'São Domingos do Cariri'," & funRetornaPais & "," & glfCdUF & ")"
        ' São Domingos and São Domingos do Cariri are separate rows with PKIDs 2513968 and
        ' 2513943. A search by name prefix matches both, which is another reason to key edits on
        ' the PKID, since it is unique across this list.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513968,'São Domingos'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2513984,'São Francisco'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514008,'São João do Cariri'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514107,'São João do Tigre'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514206,'São José da Lagoa Tapada'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514305,'São José de Caiana'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514404,'São José de Espinharas'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514453,'São José dos Ramos'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514503,'São José de Piranhas'," & funRetornaPais & "," & glfCdUF & ")"
        ' Lines are appended strictly in textual order, so glbSQL lists the statements exactly as
        ' they appear here. Moving a line changes only the order of statements in the script, not
        ' their content.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514552,'São José de Princesa'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514602,'São José do Bonfim'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514651,'São José do Brejo do Cruz'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514701,'São José do Sabugi'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514800,'São José dos Cordeiros'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2514909,'São Mamede'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515005,'São Miguel de Taipu'," & funRetornaPais & "," & glfCdUF & ")"
        ' Long names such as São Sebastião de Lagoa de Roça are passed through at full length. The
        ' code neither truncates nor checks length, so whether an over-long name is cut or
        ' rejected is left to the NM_MUNICIPIO column.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515104,'São Sebastião de Lagoa de Roça'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515203,'São Sebastião do Umbuzeiro'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515302,'Sapé'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515401,'São Vicente do Seridó'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515500,'Serra Branca'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515609,'Serra da Raiz'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515708,'Serra Grande'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515807,'Serra Redonda'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515906,'Serraria'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515930,'Sertãozinho'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2515971,'Sobrado'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516003,'Solânea'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516102,'Soledade'," & funRetornaPais & "," & glfCdUF & ")"
        ' Each row repeats the full column list, so the script does not depend on the table's
        ' column order. Under standard SQL, any other column of MUNICIPIO_IBGE receives its
        ' default or null on these rows.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516151,'Sossêgo'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516201,'Sousa'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516300,'Sumé'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516409,'Tacima'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516508,'Taperoá'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516607,'Tavares'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516706,'Teixeira'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516755,'Tenório'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516805,'Triunfo'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2516904,'Uiraúna'," & funRetornaPais & "," & glfCdUF & ")"
        ' The block appends 223 statements, one per numbered row from Água Branca to Zabelê. After
        ' an edit, counting the INSERT occurrences in glbSQL against the number of rows quickly
        ' confirms that no statement was lost or doubled.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2517001,'Umbuzeiro'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2517100,'Várzea'," & funRetornaPais & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2517209,'Vieirópolis'," & funRetornaPais & "," & glfCdUF & ")"
        ' Like every row, the last one adds only a leading vbCr, so glbSQL ends right after the
        ' closing parenthesis with no trailing separator. After this line the routine returns with
        ' glbSQL complete and glfCdUF still holding the state code looked up at the start.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2517407,'Zabelê'," & funRetornaPais & "," & glfCdUF & ")"
    End Sub

End Module
