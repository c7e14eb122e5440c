' Builds, in the shared string glbSQL, a batch of 184 INSERT statements that load municipality
' rows into MUNICIPIO_IBGE for the state whose key funRetornaUF returns for "CE". The routine
' first resolves that state key into the shared variable glfCdUF. It then appends one statement
' per municipality, each taking its PKID and name from literals and its country from
' funRetornaPais(). Nothing here runs the SQL. A caller inside the module must invoke the routine
' and then pass glbSQL to whatever executes it, before anything else overwrites the two shared
' variables.
Imports SULibrary.modSULIB

Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' Private, so only code inside modMunicipios_IBGE (across its partial parts) can call it. It
    ''' returns nothing: its whole result is the text left in glbSQL plus the state key left in
    ''' glfCdUF, so callers must read glbSQL right after the call.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_CE()
        ' Clearing the key first means that if funRetornaUF raises an error, glfCdUF holds 0
        ' rather than a key left over from an earlier call for another state. The routine then
        ' stops before any row is built.
        glfCdUF = 0

        ' The lookup runs once and its result is reused in every row below, so all 184 statements
        ' carry the same CD_UF value. The result is concatenated as text without quotes, so it
        ' must render as something the CD_UF column accepts unquoted.
        glfCdUF = funRetornaUF("CE")

        ' Resetting to Nothing discards text from any earlier builder. In Visual Basic, & treats
        ' Nothing as an empty string, so the first append yields a string that starts with a
        ' carriage return and then the first INSERT; that leading vbCr is only whitespace before
        ' the first statement.
        glbSQL = Nothing
        ' Worked example: if funRetornaPais() returns P and glfCdUF holds U, this line leaves
        ' glbSQL as vbCr followed by INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS,
        ' CD_UF) VALUES (2300101,'Abaiara',P,U). Every later line follows the same pattern, so
        ' splitting glbSQL on vbCr gives an empty first piece and then statement n as piece n.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300101,'Abaiara'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Statements are separated only by vbCr, with no semicolon, so whatever executes glbSQL
        ' must accept several INSERTs divided by line breaks in a single batch.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300150,'Acarape'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Names keep their accents, here the final ú, as literal characters inside the Visual
        ' Basic string. The column and the path to the database must preserve them, or stored
        ' names will differ from these literals.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300200,'Acaraú'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300309,'Acopiara'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300408,'Aiuaba'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The PKID literals rise through the list but not by a fixed step: 2300408 is followed by
        ' 2300507 here, while 2300101 was followed by 2300150. No counter can produce them, so
        ' each value must be kept exactly as written when editing.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300507,'Alcântaras'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300606,'Altaneira'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Names are wrapped in single quotes with no escaping. A name may therefore contain
        ' spaces, as here, but must not contain an apostrophe, which would end the SQL string
        ' early and break that statement.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300705,'Alto Santo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300754,'Amontada'," & funRetornaPais() & "," & glfCdUF & ")"
        ' funRetornaPais() is called again for every row instead of being stored once as glfCdUF
        ' is, so building the batch makes 184 calls to it. Each row gets the returned value as
        ' unquoted text in the CD_PAIS position.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300804,'Antonina do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2300903,'Apuiarés'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301000,'Aquiraz'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301109,'Aracati'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301208,'Aracoiaba'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Rows are appended, and so executed, in the order of these lines, which follows ascending
        ' PKID. That is why Ararendá (2301257) sits between Aracoiaba (2301208) and Araripe
        ' (2301307).
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301257,'Ararendá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301307,'Araripe'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301406,'Aratuba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301505,'Arneiroz'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301604,'Assaré'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301703,'Aurora'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301802,'Baixio'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Each line reassigns glbSQL to a new string made of the old text plus one statement, and
        ' the assignment happens only after the right side is fully evaluated. An error in
        ' funRetornaPais() at any row therefore leaves glbSQL holding exactly the statements
        ' appended before that row.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301851,'Banabuiú'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301901,'Barbalha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2301950,'Barreira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302008,'Barro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302057,'Barroquinha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302107,'Baturité'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302206,'Beberibe'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302305,'Bela Cruz'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302404,'Boa Viagem'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302503,'Brejo Santo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302602,'Camocim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302701,'Campos Sales'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Canindé is the 34th statement in the batch. Counting from Abaiara as 1 gives each row's
        ' position, which helps when matching a partial run against this list.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302800,'Canindé'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2302909,'Capistrano'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303006,'Caridade'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303105,'Cariré'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303204,'Caririaçu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303303,'Cariús'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303402,'Carnaubal'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303501,'Cascavel'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303600,'Catarina'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303659,'Catunda'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303709,'Caucaia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303808,'Cedro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303907,'Chaval'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Gaps between neighbouring keys vary: Chaval 2303907, Choró 2303931, Chorozinho 2303956,
        ' Coreaú 2304004. A new municipality must bring its own literal PKID; where it sits in the
        ' list affects only statement order, not its key.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303931,'Choró'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2303956,'Chorozinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304004,'Coreaú'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304103,'Crateús'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304202,'Crato'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304236,'Croatá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304251,'Cruz'," & funRetornaPais() & "," & glfCdUF & ")"
        ' At 25 characters, 'Deputado Irapuan Pinheiro' is the longest name in this batch, so
        ' NM_MUNICIPIO must hold at least 25 characters for every row here to fit.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304269,'Deputado Irapuan Pinheiro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304277,'Ererê'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304285,'Eusébio'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304301,'Farias Brito'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304350,'Forquilha'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Fortaleza is the 59th statement. Like every row, it is inserted with no existence check.
        ' Whether running the batch twice adds duplicates or fails depends on constraints on
        ' MUNICIPIO_IBGE, which this routine does not inspect.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304400,'Fortaleza'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304459,'Fortim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304509,'Frecheirinha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304608,'General Sampaio'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304657,'Graça'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304707,'Granja'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304806,'Granjeiro'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Every row repeats the identical column list (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF). A
        ' change to the columns these inserts must supply therefore has to be made on all 184
        ' lines.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304905,'Groaíras'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2304954,'Guaiúba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305001,'Guaraciaba do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305100,'Guaramiranga'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305209,'Hidrolândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305233,'Horizonte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305266,'Ibaretama'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305308,'Ibiapina'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305332,'Ibicuitinga'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305357,'Icapuí'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Values are spliced in verbatim between the quotes, so a short name such as 'Icó' is
        ' stored as typed. Any leading or trailing space typed inside the quotes would be stored
        ' too.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305407,'Icó'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305506,'Iguatu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305605,'Independência'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305654,'Ipaporanga'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305704,'Ipaumirim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305803,'Ipu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2305902,'Ipueiras'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306009,'Iracema'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306108,'Irauçuba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306207,'Itaiçaba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306256,'Itaitinga'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Only glbSQL and glfCdUF are written here. PKID and name come from literals and no
        ' parameter is taken, so the batch for this state changes only by editing these lines.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306306,'Itapagé'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306405,'Itapipoca'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306504,'Itapiúna'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306553,'Itarema'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306603,'Itatira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306702,'Jaguaretama'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306801,'Jaguaribara'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2306900,'Jaguaribe'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307007,'Jaguaruana'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307106,'Jardim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307205,'Jati'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Multi-word names such as this 21-character one stay inside a single pair of quotes. The
        ' commas separating values sit outside the quotes, so a comma inside a name would not
        ' split the values, though an apostrophe would still end the string.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307254,'Jijoca de Jericoacoara'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307304,'Juazeiro do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307403,'Jucás'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307502,'Lavras da Mangabeira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307601,'Limoeiro do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307635,'Madalena'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307650,'Maracanaú'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307700,'Maranguape'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307809,'Marco'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2307908,'Martinópole'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308005,'Massapê'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308104,'Mauriti'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308203,'Meruoca'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308302,'Milagres'," & funRetornaPais() & "," & glfCdUF & ")"
        ' At this point glbSQL already holds 112 statements. The text keeps growing with every
        ' line and is complete only after the last append, so no caller should use it until the
        ' routine returns.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308351,'Milhã'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308377,'Miraíma'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308401,'Missão Velha'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308500,'Mombaça'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308609,'Monsenhor Tabosa'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308708,'Morada Nova'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308807,'Moraújo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2308906,'Morrinhos'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309003,'Mucambo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309102,'Mulungu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309201,'Nova Olinda'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309300,'Nova Russas'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Names sharing a prefix, such as Nova Olinda, Nova Russas and Novo Oriente, are separate
        ' rows with separate keys. Nothing here deduplicates by name, so two lines with the same
        ' name would both be inserted.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309409,'Novo Oriente'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309458,'Ocara'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309508,'Orós'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309607,'Pacajus'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309706,'Pacatuba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309805,'Pacoti'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2309904,'Pacujá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310001,'Palhano'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310100,'Palmácia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310209,'Paracuru'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310258,'Paraipaba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310308,'Parambu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310407,'Paramoti'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The country value in this row is whatever funRetornaPais() returned at this exact
        ' append. Because that result is never cached, the rows agree on CD_PAIS only if the
        ' function gives the same answer on each of its 184 calls.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310506,'Pedra Branca'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310605,'Penaforte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310704,'Pentecoste'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310803,'Pereiro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310852,'Pindoretama'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310902,'Piquet Carneiro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2310951,'Pires Ferreira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311009,'Poranga'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311108,'Porteiras'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311207,'Potengi'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311231,'Potiretama'," & funRetornaPais() & "," & glfCdUF & ")"
        ' glbSQL is shared state. If another builder that starts by resetting glbSQL runs before
        ' the caller executes this text, every statement built here is lost, so the call order
        ' must be: build, then execute, then build the next batch.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311264,'Quiterianópolis'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311306,'Quixadá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311355,'Quixelô'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311405,'Quixeramobim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311504,'Quixeré'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311603,'Redenção'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311702,'Reriutaba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311801,'Russas'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311900,'Saboeiro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2311959,'Salitre'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312007,'Santana do Acaraú'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312106,'Santana do Cariri'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Santana do Acaraú, Santana do Cariri and Santa Quitéria show that order follows the keys
        ' (2312007, 2312106, 2312205), not strict alphabetical order, since 'Santa ' would sort
        ' before 'Santana'.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312205,'Santa Quitéria'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312304,'São Benedito'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312403,'São Gonçalo do Amarante'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312502,'São João do Jaguaribe'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312601,'São Luís do Curu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312700,'Senador Pompeu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312809,'Senador Sá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2312908,'Sobral'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313005,'Solonópole'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313104,'Tabuleiro do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313203,'Tamboril'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313252,'Tarrafas'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313302,'Tauá'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The batch lists 184 municipalities. Starting from a table with no rows for this CD_UF, a
        ' count of 184 such rows after execution means every statement was applied.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313351,'Tejuçuoca'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313401,'Tianguá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313500,'Trairi'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313559,'Tururu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313609,'Ubajara'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313708,'Umari'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313757,'Umirim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313807,'Uruburetama'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313906,'Uruoca'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2313955,'Varjota'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2314003,'Várzea Alegre'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This is the last statement, and no separator follows it, so glbSQL ends with this
        ' INSERT's closing parenthesis. After this line the routine returns with all 184
        ' statements in glbSQL, ready for the caller to execute.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2314102,'Viçosa do Ceará'," & funRetornaPais() & "," & glfCdUF & ")"
    End Sub

End Module
