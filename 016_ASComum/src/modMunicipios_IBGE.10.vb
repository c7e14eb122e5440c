' Builds one text batch of INSERT statements for the MUNICIPIO_IBGE table, covering every
' municipality listed for the state looked up with "PI", and leaves it in the shared variable
' glbSQL for other code in the module to run. The routine first puts the state key into the shared
' glfCdUF. It then clears glbSQL and appends one statement per municipality, each with a fixed
' seven-digit PKID, the name as a quoted literal, the result of funRetornaPais() and the stored
' state key. Nothing is executed here, so a caller must run this routine and then use glbSQL
' before anything else overwrites it. Because glbSQL and glfCdUF are module-level state, two
' batch-building calls must not interleave.
Imports SULibrary

Partial Public Module modMunicipios_IBGE
  ''' <summary>
  ''' Private, with no parameters and no return value, so only code inside modMunicipios_IBGE can
  ''' call it, including its other Partial declarations. Its whole result is the text it leaves in
  ''' glbSQL and the key it leaves in glfCdUF. When that text reaches the database, and whether it
  ''' does, is decided by the caller.
  ''' </summary>
  Private Sub MontaSQL_Municipio_IBGE_PI()
    'Piauí
    glfCdUF = 0
    ' The state key is fetched once and reused by every row. It is turned into text at the moment
    ' each statement is appended, so the finished batch keeps the value returned here, and
    ' changing glfCdUF afterwards does not alter rows already built. The key goes in without
    ' quotes, so whatever funRetornaUF returns is rendered by Visual Basic's own string conversion
    ' and must read as a valid bare SQL value.
    glfCdUF = funRetornaUF("PI")

    ' Clears any batch left by an earlier call, so rows from different states never end up in one
    ' string. Concatenating Nothing with vbCr yields just vbCr in Visual Basic, so the first
    ' append needs no special case. As a result, the finished batch starts with a carriage return
    ' before its first INSERT.
    glbSQL = Nothing
    ' Every row follows this pattern: a carriage return, then one INSERT with PKID, NM_MUNICIPIO,
    ' CD_PAIS and CD_UF in that order. As a traced example, if funRetornaPais() returned 1 and
    ' glfCdUF held 22, this line would append vbCr followed by INSERT INTO MUNICIPIO_IBGE (PKID,
    ' NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200053,'Acauã',1,22). Statements are divided only by
    ' that carriage return, with no semicolons, so whatever executes glbSQL receives them in that
    ' form.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200053,'Acauã'," & funRetornaPais() & "," & glfCdUF & ")"
    ' funRetornaPais() is called again for each appended row instead of being stored once like the
    ' state key. It therefore runs once per statement, 224 times in all, counting from the first
    ' INSERT through the last.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200103,'Agricolândia'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Accented characters such as the Á here sit directly inside the literal as ordinary Visual
    ' Basic string characters. How they are finally stored depends on the column and the
    ' connection that receive the batch, not on anything this routine does.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200202,'Água Branca'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Every PKID in this routine has seven digits and starts with 22. The values rise strictly
    ' from the first row to the last, with no value repeated. A new row for this state keeps that
    ' order only if it is placed where its code sorts.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200251,'Alagoinha do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' PKID is written as an unquoted number, so the column receives a numeric literal rather than
    ' text. The largest value here, 2211704, fits comfortably in a 32-bit integer.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200277,'Alegrete do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200301,'Alto Longá'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200400,'Altos'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200459,'Alvorada do Gurguéia'," & funRetornaPais() & "," & glfCdUF & ")"
    ' The single quotes are ordinary characters inside the Visual Basic double-quoted string, not
    ' comment markers. They become the SQL literal delimiters around the name, and the closing
    ' quote must stay directly before the comma that precedes the country value.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200509,'Amarante'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200608,'Angical do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200707,'Anísio de Abreu'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200806,'Antônio Almeida'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200905,'Aroazes'," & funRetornaPais() & "," & glfCdUF & ")"
    ' vbCr is a lone carriage return, not vbCrLf. Any code that splits glbSQL back into separate
    ' statements has to split on that single character.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2200954,'Aroeiras do Itaim'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201002,'Arraial'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201051,'Assunção do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201101,'Avelino Lopes'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201150,'Baixa Grande do Ribeiro'," & funRetornaPais() & "," & glfCdUF & ")"
    ' The name has a space after D where an apostrophe would normally be. Inside the single-quoted
    ' SQL literal, an apostrophe would end the string early and break the statement. Any new name
    ' that contains one must either use this form or have the apostrophe doubled, as standard SQL
    ' requires.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201176,'Barra D Alcântara'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201200,'Barras'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201309,'Barreiras do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201408,'Barro Duro'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201507,'Batalha'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201556,'Bela Vista do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' The name is inserted exactly as spelled in the literal. Nothing here trims, normalises
    ' accents or changes case, so the database receives the characters shown between the quotes.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201572,'Belém do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201606,'Beneditinos'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201705,'Bertolínia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201739,'Betânia do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201770,'Boa Hora'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201804,'Bocaina'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201903,'Bom Jesus'," & funRetornaPais() & "," & glfCdUF & ")"
    ' The gaps between neighbouring codes vary: 2201903 to 2201919 is 16, then 2201919 to 2201929
    ' is 10. A PKID can therefore never be worked out from a row's position or from the previous
    ' row, and each value must be copied exactly.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201919,'Bom Princípio do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201929,'Bonfim do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201945,'Boqueirão do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201960,'Brasileira'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2201988,'Brejo do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202000,'Buriti dos Lopes'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202026,'Buriti dos Montes'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202059,'Cabeceiras do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202075,'Cajazeiras do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202083,'Cajueiro da Praia'," & funRetornaPais() & "," & glfCdUF & ")"
    ' At this point the state key and the country value are still the same expressions as in the
    ' first row. Only PKID and the name change from line to line, so editing a row means touching
    ' only those two parts.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202091,'Caldeirão Grande do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202109,'Campinas do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202117,'Campo Alegre do Fidalgo'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202133,'Campo Grande do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202174,'Campo Largo do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Some codes end in round figures such as 2202208 and others in irregular ones such as 2202251
    ' on the next line. Both kinds are plain integers to SQL, and neither has a special meaning
    ' here.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202208,'Campo Maior'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202251,'Canavieira'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202307,'Canto do Buriti'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202406,'Capitão de Campos'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202455,'Capitão Gervásio Oliveira'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202505,'Caracol'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202539,'Caraúbas do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202554,'Caridade do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202604,'Castelo do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202653,'Caxingó'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202703,'Cocal'," & funRetornaPais() & "," & glfCdUF & ")"
    ' A shared prefix does not make names unique. Cocal, Cocal de Telha and Cocal dos Alves are
    ' three separate rows with three separate PKIDs, and only the full name or the key tells them
    ' apart.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202711,'Cocal de Telha'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202729,'Cocal dos Alves'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202737,'Coivaras'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202752,'Colônia do Gurguéia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202778,'Colônia do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202802,'Conceição do Canindé'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202851,'Coronel José Dias'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2202901,'Corrente'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203008,'Cristalândia do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203107,'Cristino Castro'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Each append builds a new glbSQL from the old value plus one statement. The text grows by one
    ' full INSERT per line and is never trimmed or flushed partway through.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203206,'Curimatá'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203230,'Currais'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203255,'Curralinhos'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203271,'Curral Novo do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203305,'Demerval Lobão'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203354,'Dirceu Arcoverde'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203404,'Dom Expedito Lopes'," & funRetornaPais() & "," & glfCdUF & ")"
    ' By this row, 75 statements have been appended, counting the first INSERT as number 1.
    ' Domingos Mourão (2203420) comes before Dom Inocêncio (2203453) because rows follow key
    ' order, even where alphabetical order would put them the other way round.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203420,'Domingos Mourão'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203453,'Dom Inocêncio'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203503,'Elesbão Veloso'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203602,'Eliseu Martins'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203701,'Esperantina'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203750,'Fartura do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203800,'Flores do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203859,'Floresta do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2203909,'Floriano'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204006,'Francinópolis'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204105,'Francisco Ayres'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204154,'Francisco Macedo'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204204,'Francisco Santos'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204303,'Fronteiras'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204352,'Geminiano'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204402,'Gilbués'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204501,'Guadalupe'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Single-word names such as this one need no special handling. The literal is simply the name
    ' between quotes, and the same concatenation pattern applies to every row.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204550,'Guaribas'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204600,'Hugo Napoleão'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204659,'Ilha Grande'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204709,'Inhuma'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204808,'Ipiranga do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2204907,'Isaías Coelho'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205003,'Itainópolis'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205102,'Itaueira'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205151,'Jacobina do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205201,'Jaicós'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205250,'Jardim do Mulato'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205276,'Jatobá do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205300,'Jerumenha'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205359,'João Costa'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205409,'Joaquim Pires'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205458,'Joca Marques'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205508,'José de Freitas'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205516,'Juazeiro do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205524,'Júlio Borges'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205532,'Jurema'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Lagoinha do Piauí (2205540) comes before Lagoa Alegre (2205557) because of its smaller code.
    ' The run from here to Lagoa do Sítio steps by 17, 8, 8, 8 and 18, which is another reason the
    ' codes must be copied rather than computed.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205540,'Lagoinha do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205557,'Lagoa Alegre'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205565,'Lagoa do Barro do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205573,'Lagoa de São Francisco'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205581,'Lagoa do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205599,'Lagoa do Sítio'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205607,'Landri Sales'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205706,'Luís Correia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205805,'Luzilândia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205854,'Madeiro'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205904,'Manoel Emídio'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2205953,'Marcolândia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206001,'Marcos Parente'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206050,'Massapê do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206100,'Matias Olímpio'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206209,'Miguel Alves'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206308,'Miguel Leão'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206357,'Milton Brandão'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206407,'Monsenhor Gil'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206506,'Monsenhor Hipólito'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206605,'Monte Alegre do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Names with several words, such as this one, are kept in one literal with their internal
    ' spaces. Only the single quotes mark where the name begins and ends in the SQL text.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206654,'Morro Cabeça no Tempo'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206670,'Morro do Chapéu do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206696,'Murici dos Portelas'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206704,'Nazaré do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206720,'Nazária'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206753,'Nossa Senhora de Nazaré'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206803,'Nossa Senhora dos Remédios'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206902,'Novo Oriente do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2206951,'Novo Santo Antônio'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207009,'Oeiras'," & funRetornaPais() & "," & glfCdUF & ")"
    ' This is one of three rows that use the space-for-apostrophe form, along with Barra D
    ' Alcântara and Pau D Arco do Piauí. A lookup on NM_MUNICIPIO that spells any of these three
    ' with an apostrophe will not match the text inserted here.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207108,'Olho D Água do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207207,'Padre Marcos'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207306,'Paes Landim'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207355,'Pajeú do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207405,'Palmeira do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207504,'Palmeirais'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207553,'Paquetá'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207603,'Parnaguá'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207702,'Parnaíba'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207751,'Passagem Franca do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207777,'Patos do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207793,'Pau D Arco do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207801,'Paulistana'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207850,'Pavussu'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Roman numerals stay as capital letters inside the name, as in Pedro II here and Pio IX a few
    ' rows below. To the statement they are plain text with no special meaning.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207900,'Pedro II'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207934,'Pedro Laurentino'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Nova Santa Rita sits at 2207959, between Pedro Laurentino (2207934) and Picos (2208007), far
    ' from where its name would sort alphabetically. This is the clearest case showing that the
    ' key, not the name, decides each row's place in the batch.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2207959,'Nova Santa Rita'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208007,'Picos'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208106,'Pimenteiras'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208205,'Pio IX'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208304,'Piracuruca'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208403,'Piripiri'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208502,'Porto'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208551,'Porto Alegre do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208601,'Prata do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208650,'Queimada Nova'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208700,'Redenção do Gurguéia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208809,'Regeneração'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208858,'Riacho Frio'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208874,'Ribeira do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Some codes are not exact multiples of 100 more than their neighbours: 2208874 and 2208908
    ' differ by 34. The numbering is taken as it stands, and no arithmetic on neighbouring rows
    ' should be used to fill it in.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2208908,'Ribeiro Gonçalves'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209005,'Rio Grande do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209104,'Santa Cruz do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209153,'Santa Cruz dos Milagres'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209203,'Santa Filomena'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209302,'Santa Luz'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209351,'Santana do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209377,'Santa Rosa do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209401,'Santo Antônio de Lisboa'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209450,'Santo Antônio dos Milagres'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209500,'Santo Inácio do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209559,'São Braz do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209609,'São Félix do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' At 31 characters, this is the longest name in the routine. NM_MUNICIPIO must accept at least
    ' that length, or this statement would be rejected or cut short, depending on the database
    ' settings.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209658,'São Francisco de Assis do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209708,'São Francisco do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209757,'São Gonçalo do Gurguéia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209807,'São Gonçalo do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209856,'São João da Canabrava'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209872,'São João da Fronteira'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209906,'São João da Serra'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209955,'São João da Varjota'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Several São João rows run from 2209856 to 2210003 in increasing order. Each one differs only
    ' in PKID and name, so a mistake in either goes straight into the inserted data, because
    ' nothing here checks for it.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2209971,'São João do Arraial'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210003,'São João do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210052,'São José do Divino'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210102,'São José do Peixe'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210201,'São José do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210300,'São Julião'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210359,'São Lourenço do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' This name is inserted with an unaccented i in Luis, while most other names keep their
    ' accents. Comparisons against this table have to use the spelling stored here.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210375,'São Luis do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210383,'São Miguel da Baixa Grande'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210391,'São Miguel do Fidalgo'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210409,'São Miguel do Tapuio'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210508,'São Pedro do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210607,'São Raimundo Nonato'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210623,'Sebastião Barros'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210631,'Sebastião Leal'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210656,'Sigefredo Pacheco'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210706,'Simões'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210805,'Simplício Mendes'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210904,'Socorro do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210938,'Sussuapara'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210953,'Tamboril do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2210979,'Tanque do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' If the batch is run a second time into the same table, the same 224 PKID values arrive
    ' again. Whether that fails or creates repeated rows depends on the constraints on
    ' MUNICIPIO_IBGE, which this routine does not check or handle.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211001,'Teresina'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211100,'União'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211209,'Uruçuí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211308,'Valença do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' The Várzea rows differ only by a word and by their keys, 2211357 and 2211407. Like every
    ' other row, each is added as its own statement, so one that fails does not change the text of
    ' the others.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211357,'Várzea Branca'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211407,'Várzea Grande'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211506,'Vera Mendes'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211605,'Vila Nova do Piauí'," & funRetornaPais() & "," & glfCdUF & ")"
    ' This is the last row, and no separator follows it, so glbSQL ends with this statement's
    ' closing parenthesis. The finished batch holds 224 carriage returns, one before each
    ' statement, including the one before the first. When the Sub ends, glbSQL and glfCdUF stay
    ' set for the caller to use.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2211704,'Wall Ferraz'," & funRetornaPais() & "," & glfCdUF & ")"
  End Sub
End Module
