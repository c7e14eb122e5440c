' Builds, as one text value, the SQL that fills MUNICIPIO_IBGE with a fixed list of municipalities
' whose state is looked up under the code "MS". The state code is read once into the shared field
' glfCdUF, and the country code comes from funRetornaPais(). Every row is appended to the shared
' string glbSQL, which holds the whole script when the procedure returns. The procedure never runs
' the SQL itself. The calling code must execute or store glbSQL before anything else overwrites
' that field.
Imports SULibrary

Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' Overwrites two shared fields, glfCdUF and glbSQL, and returns nothing. The calling code
    ''' reads the finished script from glbSQL. Running it again clears glbSQL and rebuilds the same
    ''' 79 INSERT statements, so there is never a chance to add to an earlier result. Because it is
    ''' Private, only code inside this module can call it.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_MS()
        ' Sets the state code to 0 before the lookup. If funRetornaUF raises an error, glfCdUF is
        ' left at 0 and does not keep the code from an earlier call.
        glfCdUF = 0
        ' The state code is looked up once here and reused for all 79 rows, so every INSERT below
        ' gets the same CD_UF. This lookup must run before the first append, because each row
        ' reads glfCdUF at the moment its text is built.
        glfCdUF = funRetornaUF("MS")

        ' Clearing glbSQL throws away any script left from an earlier builder. In Visual Basic,
        ' Nothing & a string gives that string, so the first append still works. The finished text
        ' therefore starts with a vbCr, and every statement sits on its own vbCr-separated line
        ' with no semicolons.
        glbSQL = Nothing
        ' Each row has the same shape: a fixed PKID, the name as a quoted literal, then the two
        ' codes turned into text. For example, if funRetornaPais() returned 10 and glfCdUF held
        ' 20, this line would add "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF)
        ' VALUES (5000203,'Água Clara',10,20)". Names with accents, such as this one, are kept as
        ' Unicode text.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5000203,'Água Clara'," & funRetornaPais() & "," & glfCdUF & ")"
        ' funRetornaPais() is called again on every row, 79 calls in all, rather than being cached
        ' the way the state code is. Each row gets whatever value the function returns at the
        ' moment that row is built.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5000252,'Alcinópolis'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5000609,'Amambai'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5000708,'Anastácio'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5000807,'Anaurilândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5000856,'Angélica'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5000906,'Antônio João'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5001003,'Aparecida do Taboado'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5001102,'Aquidauana'," & funRetornaPais() & "," & glfCdUF & ")"
        ' PKID values rise steadily from 5000203 to 5008404 across all rows. Some gaps are wider
        ' than others (5001243 is followed by 5001508), so the PKIDs are not consecutive and
        ' cannot be worked out from a row's position in the list.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5001243,'Aral Moreira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5001508,'Bandeirantes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5001904,'Bataguassu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002001,'Batayporã'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002100,'Bela Vista'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002159,'Bodoquena'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002209,'Bonito'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002308,'Brasilândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002407,'Caarapó'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002605,'Camapuã'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Each name is placed between single quotes as plain literal text, not passed as a
        ' parameter. None of the names here contains a single quote. A name added later with one,
        ' for example an apostrophe, would need the quote doubled, or it would end the literal
        ' early.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002704,'Campo Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002803,'Caracol'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002902,'Cassilândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5002951,'Chapadão do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003108,'Corguinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003157,'Coronel Sapucaia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003207,'Corumbá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003256,'Costa Rica'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003306,'Coxim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003454,'Deodápolis'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Names with several words and accents, such as this one, fit inside a single literal
        ' because the only character that ends the quoted text is a single quote.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003488,'Dois Irmãos do Buriti'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003504,'Douradina'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003702,'Dourados'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003751,'Eldorado'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003801,'Fátima do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5003900,'Figueirão'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004007,'Glória de Dourados'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004106,'Guia Lopes da Laguna'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004304,'Iguatemi'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004403,'Inocência'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Every append builds a new string from the old glbSQL plus one more row, because .NET
        ' strings cannot be changed in place. The running text gets longer on each of the 79
        ' lines. Each row must also keep its own leading vbCr, or it would join onto the end of
        ' the row before it.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004502,'Itaporã'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004601,'Itaquiraí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004700,'Ivinhema'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004809,'Japorã'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5004908,'Jaraguari'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005004,'Jardim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005103,'Jateí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005152,'Juti'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005202,'Ladário'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005251,'Laguna Carapã'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The order of the rows does not matter to the database, since each INSERT stands alone. A
        ' PKID that appears twice, however, would make a second insert with the same key. Any new
        ' row should use a PKID that does not already appear in this list.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005400,'Maracaju'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005608,'Miranda'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005681,'Mundo Novo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005707,'Naviraí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5005806,'Nioaque'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006002,'Nova Alvorada do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006200,'Nova Andradina'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006259,'Novo Horizonte do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006275,'Paraíso das Águas'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006309,'Paranaíba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006358,'Paranhos'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006408,'Pedro Gomes'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The rows follow PKID order. Most of the time this matches alphabetical order, but not
        ' always, so a new municipality should be placed by its PKID rather than by its name.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006606,'Ponta Porã'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5006903,'Porto Murtinho'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007109,'Ribas do Rio Pardo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007208,'Rio Brilhante'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007307,'Rio Negro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007406,'Rio Verde de Mato Grosso'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007505,'Rochedo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007554,'Santa Rita do Pardo'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This row and the two after it show the PKID rule. 'São Gabriel do Oeste' (5007695) comes
        ' before 'Sete Quedas' (5007703), and that comes before 'Selvíria' (5007802), even though
        ' alphabetical order would put Selvíria ahead of Sete Quedas.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007695,'São Gabriel do Oeste'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007703,'Sete Quedas'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007802,'Selvíria'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007901,'Sidrolândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007935,'Sonora'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007950,'Tacuru'," & funRetornaPais() & "," & glfCdUF & ")"
        ' CD_PAIS and CD_UF are added to the text as bare values with no quotes. They are written
        ' out as numbers, while NM_MUNICIPIO is the only value written inside quotes.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5007976,'Taquarussu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5008008,'Terenos'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5008305,'Três Lagoas'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This is the last row, with PKID 5008404. Nothing is added after it, so glbSQL ends right
        ' after the closing parenthesis, with no trailing vbCr or terminator. When the procedure
        ' returns, glbSQL holds exactly 79 INSERT statements, and glfCdUF still holds the state
        ' code for the caller to use.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5008404,'Vicentina'," & funRetornaPais() & "," & glfCdUF & ")"
    End Sub
End Module
