' Builds one text batch of SQL INSERT statements that load the municipalities for UF "RN" into
' MUNICIPIO_IBGE. Each row has a literal PKID, a quoted name, a country code and a state code. The
' private routine first resolves the "RN" state code into the shared glfCdUF. It then rebuilds the
' shared SULibrary.modSULIB.glbSQL from empty, appending one statement per municipality. Nothing
' here runs the SQL: the finished batch is left in glbSQL for the caller to execute, and glfCdUF
' still holds the "RN" code after the routine returns.
Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' Takes no parameters and returns nothing; its only results are the two shared variables it
    ''' writes. Being Private, it can be called only from inside modMunicipios_IBGE, including its
    ''' other partial parts. There is no error handling, so any exception goes straight to the
    ''' caller. If funRetornaUF throws, glbSQL has not been touched yet and still holds whatever
    ''' batch it had before. If funRetornaPais throws partway through, glbSQL holds only the rows
    ''' built up to that point.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_RN()
        ' On success this zero is overwritten by the next line at once. It only shows when
        ' funRetornaUF raises an exception: glfCdUF is then left at 0 rather than at a code set by
        ' an earlier call.
        glfCdUF = 0
        ' The state code is looked up once and reused as text in every row below. Nothing checks
        ' the returned value. Whatever comes back, including 0 or any other unexpected code, is
        ' written into CD_UF for all 167 statements.
        glfCdUF = funRetornaUF("RN")

        ' Clearing to Nothing throws away any batch already held in glbSQL, so the caller must run
        ' or save that batch before calling this routine. In Visual Basic, & treats Nothing as an
        ' empty string. The next line therefore yields text that begins with vbCr, and the first
        ' statement is preceded by a carriage return.
        SULibrary.modSULIB.glbSQL = Nothing
        ' Every line follows this template: the literal PKID and the name are fixed, and the two
        ' codes are converted to text by implicit conversion. Worked example: if funRetornaPais()
        ' returned 7 and glfCdUF held 3, this line would append vbCr followed by INSERT INTO
        ' MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400109,'Acari',7,3).
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400109,'Acari'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Accented letters such as the ç here go into the literal exactly as typed in the source,
        ' with no escaping and no N prefix before the opening quote. At three characters, this is
        ' the shortest name in the list.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400208,'Açu'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Statements are separated only by the vbCr put in front of each one. No semicolon or
        ' batch keyword is appended, so whoever executes glbSQL receives the text in exactly this
        ' form.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400307,'Afonso Bezerra'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Rows are kept in ascending PKID order, not by name. Água Nova therefore stays here
        ' because of its code, whatever position an accent-aware name sort would give it.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400406,'Água Nova'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400505,'Alexandria'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400604,'Almino Afonso'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Unlike the state code, funRetornaPais() is called again on every row, 167 times per run.
        ' Its result is not cached. Any cost or side effect of that call is repeated for each
        ' statement.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400703,'Alto do Rodrigues'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400802,'Angicos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2400901,'Antônio Martins'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Each assignment creates a new string holding all earlier statements plus this one. The
        ' buffer grows by one statement per line until the routine ends.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401008,'Apodi'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401107,'Areia Branca'," & funRetornaPais() & "," & glfCdUF & ")"
        ' CD_PAIS and CD_UF are concatenated without quotes. For each statement to be valid SQL,
        ' the text produced from both values must be something the database accepts as an unquoted
        ' literal in those columns.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401206,'Arês'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401305,'Augusto Severo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401404,'Baía Formosa'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Baraúna's code falls between its neighbours 2401404 and 2401503 rather than at a regular
        ' step. PKIDs are literals to be copied as given, never derived from adjacent rows.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401453,'Baraúna'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401503,'Barcelona'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401602,'Bento Fernandes'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The batch is assembled in strict line order. If an exception stops the routine at any
        ' row, glbSQL keeps only the statements appended before that row, and the rest are
        ' missing.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401651,'Bodó'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401701,'Bom Jesus'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401800,'Brejinho'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This row and the next share the leading words "Caiçara do". They are separate
        ' municipalities with their own PKIDs, so edits to one must not be copied to the other.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401859,'Caiçara do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2401909,'Caiçara do Rio do Vento'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Nothing here checks whether a row with the same PKID or name already exists in
        ' MUNICIPIO_IBGE. Running the built batch twice inserts the same values again, and the
        ' outcome is decided by the table's own constraints.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402006,'Caicó'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402105,'Campo Redondo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402204,'Canguaretama'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402303,'Caraúbas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402402,'Carnaúba dos Dantas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402501,'Carnaubais'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Hyphens and spaces inside a quoted SQL literal need no escaping. Only a single quote
        ' would end the literal, so names like Ceará-Mirim are written unchanged.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402600,'Ceará-Mirim'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402709,'Cerro Corá'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402808,'Coronel Ezequiel'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Each statement lists its four columns by name, so the table's physical column order does
        ' not matter. Any other column in MUNICIPIO_IBGE receives its default or NULL for these
        ' rows.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2402907,'Coronel João Pessoa'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403004,'Cruzeta'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403103,'Currais Novos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403202,'Doutor Severiano'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Parnamirim sits between Doutor Severiano and Encanto because its PKID, 2403251, lies
        ' between theirs. This is one of several places where name order and code order differ.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403251,'Parnamirim'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403301,'Encanto'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403400,'Equador'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403509,'Espírito Santo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403608,'Extremoz'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403707,'Felipe Guerra'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403756,'Fernando Pedroza'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403806,'Florânia'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2403905,'Francisco Dantas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404002,'Frutuoso Gomes'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404101,'Galinhos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404200,'Goianinha'," & funRetornaPais() & "," & glfCdUF & ")"
        ' At 26 characters, this is the longest name in the list. NM_MUNICIPIO must hold at least
        ' that many characters for every row here to fit.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404309,'Governador Dix-Sept Rosado'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404408,'Grossos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404507,'Guamaré'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404606,'Ielmo Marinho'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404705,'Ipanguaçu'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404804,'Ipueira'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Itajá and Itaú both begin with "Ita". Their PKIDs, 2404853 and 2404903, keep them apart,
        ' so editing one line never affects the other.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404853,'Itajá'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2404903,'Itaú'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405009,'Jaçanã'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405108,'Jandaíra'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405207,'Janduís'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405306,'Januário Cicco'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405405,'Japi'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405504,'Jardim de Angicos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405603,'Jardim de Piranhas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405702,'Jardim do Seridó'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Names are stored in mixed case with accents, as written here. Whether an unaccented or
        ' upper-case search on NM_MUNICIPIO finds them depends on the comparison the database
        ' applies.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405801,'João Câmara'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2405900,'João Dias'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406007,'José da Penha'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406106,'Jucurutu'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406155,'Jundiá'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The name's apostrophe is written as a space. A single quote would end the literal early
        ' and break this statement, and with it the batch. A name that needs a real apostrophe
        ' must have it doubled as '' inside the literal.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406205,'Lagoa d Anta'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406304,'Lagoa de Pedras'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406403,'Lagoa de Velhos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406502,'Lagoa Nova'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406601,'Lagoa Salgada'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406700,'Lajes'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406809,'Lajes Pintadas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2406908,'Lucrécia'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407005,'Luís Gomes'," & funRetornaPais() & "," & glfCdUF & ")"
        ' To add a municipality, copy any row, change only the PKID and the quoted name, and put
        ' it where its PKID keeps the ascending order. The two code expressions must stay as they
        ' are.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407104,'Macaíba'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407203,'Macau'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407252,'Major Sales'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407302,'Marcelino Vieira'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The batch has no transaction statements around it. Whether a failing INSERT undoes the
        ' rows before it is decided entirely by how the caller executes glbSQL.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407401,'Martins'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407500,'Maxaranguape'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407609,'Messias Targino'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407708,'Montanhas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407807,'Monte Alegre'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2407906,'Monte das Gameleiras'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408003,'Mossoró'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Each row depends only on its own literals plus the two shared codes. Reordering, adding
        ' or deleting lines changes no other statement.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408102,'Natal'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408201,'Nísia Floresta'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408300,'Nova Cruz'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This name also has a space instead of an apostrophe, next to the hyphen. The stored
        ' value contains that space, so a lookup by this name has to use the same spelling.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408409,'Olho-d Água do Borges'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408508,'Ouro Branco'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This municipality name is also the name of a Brazilian state. Within this table, only
        ' the CD_UF value taken from glfCdUF ties the row to "RN".
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408607,'Paraná'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408706,'Paraú'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408805,'Parazinho'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408904,'Parelhas'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Rio do Fogo appears among names beginning with P because its PKID, 2408953, falls
        ' between Parelhas and Passa e Fica. To find a row in this list, search by name rather
        ' than expecting alphabetical position.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2408953,'Rio do Fogo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409100,'Passa e Fica'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409209,'Passagem'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409308,'Patu'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Santa Maria also sits among the P names, placed by PKID 2409332. Santa Cruz, further
        ' down, appears where alphabetical order would expect it.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409332,'Santa Maria'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409407,'Pau dos Ferros'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409506,'Pedra Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409605,'Pedra Preta'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409704,'Pedro Avelino'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409803,'Pedro Velho'," & funRetornaPais() & "," & glfCdUF & ")"
        ' A row can be removed by deleting its line. No counter, index or later statement refers
        ' to any particular row.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2409902,'Pendências'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410009,'Pilões'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410108,'Poço Branco'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410207,'Portalegre'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410256,'Porto do Mangue'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Serra Caiada is placed by PKID 2410306 between Porto do Mangue and Pureza. The other
        ' names beginning with Serra appear together further down.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410306,'Serra Caiada'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410405,'Pureza'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410504,'Rafael Fernandes'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410603,'Rafael Godeiro'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410702,'Riacho da Cruz'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410801,'Riacho de Santana'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2410900,'Riachuelo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411007,'Rodolfo Fernandes'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Tibau here and Tibau do Sul further down are separate rows with different PKIDs. An
        ' exact comparison on NM_MUNICIPIO tells them apart, but a prefix match on "Tibau" finds
        ' both.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411056,'Tibau'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411106,'Ruy Barbosa'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411205,'Santa Cruz'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The code jumps from 2411205 to 2411403 with no statement in between. Gaps in the PKID
        ' sequence are normal here and need no filler rows.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411403,'Santana do Matos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411429,'Santana do Seridó'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411502,'Santo Antônio'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The sixteen rows from here through São Vicente all start with São. The ã goes into the
        ' literal like any other accented character.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411601,'São Bento do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411700,'São Bento do Trairí'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411809,'São Fernando'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2411908,'São Francisco do Oeste'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412005,'São Gonçalo do Amarante'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412104,'São João do Sabugi'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412203,'São José de Mipibu'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412302,'São José do Campestre'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412401,'São José do Seridó'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412500,'São Miguel'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This row directly follows São Miguel. A LIKE 'São Miguel%' filter on NM_MUNICIPIO would
        ' match both rows, while an equality test matches only one.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412559,'São Miguel do Gostoso'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412609,'São Paulo do Potengi'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412708,'São Pedro'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412807,'São Rafael'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2412906,'São Tomé'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413003,'São Vicente'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Accented vowels inside compound names, such as the ó here, are kept as written. Spelling
        ' must match this literal exactly when the row is looked up by name.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413102,'Senador Elói de Souza'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413201,'Senador Georgino Avelino'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413300,'Serra de São Bento'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413359,'Serra do Mel'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413409,'Serra Negra do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Serrinha and Serrinha dos Pintos follow the same pattern as other shared-prefix pairs.
        ' They keep distinct PKIDs, 2413508 and 2413557.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413508,'Serrinha'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413557,'Serrinha dos Pintos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413607,'Severiano Melo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413706,'Sítio Novo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413805,'Taboleiro Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2413904,'Taipu'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414001,'Tangará'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414100,'Tenente Ananias'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Its PKID, 2414159, lies between Tenente Ananias and Tibau do Sul. That is another code
        ' not on the regular step between neighbours, so it is copied as a literal.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414159,'Tenente Laurentino Cruz'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414209,'Tibau do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414308,'Timbaúba dos Batistas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414407,'Touros'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Triunfo Potiguar keeps its place by PKID 2414456. The rows continue in ascending code
        ' order to the end.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414456,'Triunfo Potiguar'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414506,'Umarizal'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414605,'Upanema'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414704,'Várzea'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The hyphen in Venha-Ver stays inside the literal unchanged, and the row needs no special
        ' handling.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414753,'Venha-Ver'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414803,'Vera Cruz'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2414902,'Viçosa'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Last of the 167 statements. Nothing is appended after it, so glbSQL ends with this
        ' closing parenthesis and contains exactly one vbCr before each INSERT. The routine then
        ' returns and leaves the batch for the caller.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2415008,'Vila Flor'," & funRetornaPais() & "," & glfCdUF & ")"

    End Sub

End Module
