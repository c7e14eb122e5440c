' Builds, in the shared text buffer SULibrary.modSULIB.glbSQL, one script of 141 INSERT statements
' that load the municipalities listed here into MUNICIPIO_IBGE. Each row pairs a literal PKID and
' name with a country code from funRetornaPais() and a state code from funRetornaUF("MT"). The
' state code is fetched once into glfCdUF before any row is written. The method clears glbSQL,
' appends every statement behind a vbCr, and then returns without running anything. The finished
' script is left in glbSQL for whatever reads that buffer next.
Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' Takes no arguments and returns nothing, so its only output is the text left in glbSQL plus
    ''' the value left in glfCdUF. Being Private, it can only be reached from code in this module.
    ''' The caller must read glbSQL before any other routine writes to that shared field again, or
    ''' the script is lost.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_MT()

        ' Sets the state code to zero before the lookup. If funRetornaUF raises an error, glfCdUF
        ' is left at 0 rather than at a value from an earlier run for another state, because the
        ' assignment on the next line never completes.
        glfCdUF = 0
        ' The state code is looked up once here and concatenated unchanged into all 141 VALUES
        ' tuples below. Whatever this call returns is therefore the CD_UF of every row, and a
        ' wrong result here mislabels the whole batch rather than a single line.
        glfCdUF = funRetornaUF("MT") 'UF MT

        ' Clears the buffer so the script holds only this method's statements. Without this reset,
        ' the first append below would build on whatever text another routine left in glbSQL, and
        ' that older text would be sent along with these rows.
        SULibrary.modSULIB.glbSQL = Nothing

            ' In VB, concatenating Nothing with a string treats Nothing as an empty string. The
            ' first append therefore produces vbCr followed by the statement, so the script begins
            ' with a carriage return. For example, if funRetornaPais() returned 10 and glfCdUF
            ' held 7, this line would yield vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID,
            ' NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100102,'Acorizal',10,7)".
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100102,'Acorizal'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Every row follows the same column order: PKID, NM_MUNICIPIO, CD_PAIS, CD_UF. The
            ' PKID and the two codes go in as bare numbers, and only the name sits inside single
            ' quotes. A new row must keep that order and quoting, or values would land in the
            ' wrong column.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100201,'Água Boa'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100250,'Alta Floresta'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100300,'Alto Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100359,'Alto Boa Vista'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Each statement is separated from the previous one only by vbCr, with no other
            ' terminator added. How the batch is split or run is left entirely to the code that
            ' later executes glbSQL.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100409,'Alto Garças'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100508,'Alto Paraguai'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100607,'Alto Taquari'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5100805,'Apiacás'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Rows are listed in strictly ascending PKID order, and each PKID appears exactly once
            ' in the method. Keeping a new row at its numeric place preserves that order and makes
            ' an accidental duplicate easy to spot next to its neighbours.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101001,'Araguaiana'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101209,'Araguainha'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101258,'Araputanga'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101308,'Arenápolis'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101407,'Aripuanã'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Names are inserted exactly as typed, accents and spaces included. The method has no
            ' escaping step, so each name must already be a valid single-quoted SQL literal by
            ' itself.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101605,'Barão de Melgaço'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101704,'Barra do Bugres'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101803,'Barra do Garças'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101852,'Bom Jesus do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5101902,'Brasnorte'," & funRetornaPais() & "," & glfCdUF & ")"
            ' A name such as 'Cáceres' can sit far from its alphabetical place because the list is
            ' ordered by PKID, not by name. A maintainer searching for a municipality should
            ' search by text rather than expect alphabetical position.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102504,'Cáceres'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102603,'Campinápolis'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102637,'Campo Novo do Parecis'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102678,'Campo Verde'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102686,'Campos de Júlio'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102694,'Canabrava do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
            ' funRetornaPais() is called again for this row, as it is on every line, so it runs
            ' 141 times in one build. Each result is written into its own statement at the moment
            ' that line is built.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102702,'Canarana'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102793,'Carlinda'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5102850,'Castanheira'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103007,'Chapada dos Guimarães'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103056,'Cláudia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103106,'Cocalinho'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103205,'Colíder'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103254,'Colniza'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103304,'Comodoro'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103353,'Confresa'," & funRetornaPais() & "," & glfCdUF & ")"
            ' 'Conquista D Oeste' has a space where an apostrophe might be expected. An apostrophe
            ' inside the single-quoted literal would close the string early and break the
            ' statement, so this spelling keeps the SQL valid without any escaping.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103361,'Conquista D Oeste'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103379,'Cotriguaçu'," & funRetornaPais() & "," & glfCdUF & ")"
            ' This row is an ordinary literal like the others: its PKID and quoted name are fixed
            ' text. Its CD_PAIS and CD_UF come from the same two sources as every other row, so
            ' nothing distinguishes it in the stored data beyond PKID and name.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103403,'Cuiabá'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103437,'Curvelândia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103452,'Denise'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103502,'Diamantino'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103601,'Dom Aquino'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103700,'Feliz Natal'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Another name written with a space instead of an apostrophe, following the same rule
            ' as the other D Oeste entries. Any edit that restores the apostrophe must also double
            ' it inside the literal, or the statement will no longer parse.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103809,'Figueirópolis D Oeste'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103858,'Gaúcha do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103908,'General Carneiro'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Again "D Oeste" with a capital D and a space, matching the convention of the earlier
            ' entries. Code that looks up municipalities by exact name has to use this stored
            ' spelling, not another form of the name.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5103957,'Glória D Oeste'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104104,'Guarantã do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104203,'Guiratinga'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104500,'Indiavaí'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104526,'Ipiranga do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104542,'Itanhangá'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104559,'Itaúba'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Every statement is built by repeated & on a .NET String. Each append creates a new
            ' string that holds everything built so far, so later appends copy a longer buffer
            ' than earlier ones.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104609,'Itiquira'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104807,'Jaciara'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5104906,'Jangada'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105002,'Jauru'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105101,'Juara'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105150,'Juína'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105176,'Juruena'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105200,'Juscimeira'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Same space-for-apostrophe spelling as the other D Oeste names, with a capital D.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105234,'Lambari D Oeste'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105259,'Lucas do Rio Verde'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105309,'Luciara'," & funRetornaPais() & "," & glfCdUF & ")"
            ' 'Vila Bela da Santíssima Trindade' appears among names starting with L and M because
            ' its PKID 5105507 falls between 5105309 and 5105580. This is a concrete case of the
            ' list being ordered by code rather than by name.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105507,'Vila Bela da Santíssima Trindade'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105580,'Marcelândia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105606,'Matupá'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Unlike the other D Oeste rows, this name uses a lowercase "d". It is stored exactly
            ' as written, so whether a name search matches both spellings depends on the
            ' database's collation, not on anything in this method.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105622,'Mirassol d Oeste'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5105903,'Nobres'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106000,'Nortelândia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106109,'Nossa Senhora do Livramento'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106158,'Nova Bandeirantes'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106174,'Nova Nazaré'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106182,'Nova Lacerda'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106190,'Nova Santa Helena'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Names are not quoted with N or any other prefix, and no parameter objects are used.
            ' Each value becomes part of the SQL text itself at the moment the line is built.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106208,'Nova Brasilândia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106216,'Nova Canaã do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106224,'Nova Mutum'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106232,'Nova Olímpia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106240,'Nova Ubiratã'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106257,'Nova Xavantina'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106265,'Novo Mundo'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106273,'Novo Horizonte do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106281,'Novo São Joaquim'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106299,'Paranaíta'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106307,'Paranatinga'," & funRetornaPais() & "," & glfCdUF & ")"
            ' 'Novo Santo Antônio' sits between 'Paranatinga' and 'Pedra Preta' because its PKID
            ' 5106315 lies between 5106307 and 5106372. Moving the row to an alphabetical spot
            ' would break the numeric ordering used throughout the list.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106315,'Novo Santo Antônio'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106372,'Pedra Preta'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106422,'Peixoto de Azevedo'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106455,'Planalto da Serra'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106505,'Poconé'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106653,'Pontal do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106703,'Ponte Branca'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Each row is one complete statement with all four columns given explicitly. No row
            ' depends on another row or on any column default.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106752,'Pontes e Lacerda'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106778,'Porto Alegre do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106802,'Porto dos Gaúchos'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106828,'Porto Esperidião'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5106851,'Porto Estrela'," & funRetornaPais() & "," & glfCdUF & ")"
            ' From this point the PKIDs move into the 51070xx range and keep rising. The ordering
            ' rule is unchanged: each PKID is larger than the one on the line above.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107008,'Poxoréo'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107040,'Primavera do Leste'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107065,'Querência'," & funRetornaPais() & "," & glfCdUF & ")"
            ' 'São José dos Quatro Marcos' (5107107) comes before 'Reserva do Cabaçal' (5107156)
            ' and after 'Querência' (5107065). The numeric order again outranks alphabetical
            ' order.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107107,'São José dos Quatro Marcos'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107156,'Reserva do Cabaçal'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107180,'Ribeirão Cascalheira'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107198,'Ribeirãozinho'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107206,'Rio Branco'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107248,'Santa Carmem'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Every name is a fixed literal, so this method always emits the same names and PKIDs.
            ' Only CD_PAIS and CD_UF can differ between runs, depending on what the two lookup
            ' functions return.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107263,'Santo Afonso'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107297,'São José do Povo'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107305,'São José do Rio Claro'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107354,'São José do Xingu'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107404,'São Pedro da Cipa'," & funRetornaPais() & "," & glfCdUF & ")"
            ' 'Rondolândia' (5107578) follows 'São Pedro da Cipa' (5107404) and precedes
            ' 'Rondonópolis' (5107602). This keeps the strictly ascending PKID sequence even
            ' though the names jump back alphabetically.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107578,'Rondolândia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107602,'Rondonópolis'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107701,'Rosário Oeste'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107743,'Santa Cruz do Xingu'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107750,'Salto do Céu'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107768,'Santa Rita do Trivelato'," & funRetornaPais() & "," & glfCdUF & ")"
            ' To add a municipality, copy one of these lines unchanged except for the PKID and the
            ' quoted name. The row should go where its PKID keeps the ascending order, so the
            ' pattern and the global variables it relies on stay exactly the same.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107776,'Santa Terezinha'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107792,'Santo Antônio do Leste'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107800,'Santo Antônio do Leverger'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107859,'São Félix do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107875,'Sapezal'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107883,'Serra Nova Dourada'," & funRetornaPais() & "," & glfCdUF & ")"
            ' glfCdUF is read here just as on the first row. It is not changed anywhere between
            ' the lookup and the last append, so every statement in the batch carries the same
            ' state code.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107909,'Sinop'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107925,'Sorriso'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107941,'Tabaporã'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5107958,'Tangará da Serra'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108006,'Tapurah'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108055,'Terra Nova do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
            ' Whether running this script a second time succeeds depends on how MUNICIPIO_IBGE
            ' constrains PKID. This method itself neither checks for existing rows nor removes
            ' them before building the inserts.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108105,'Tesouro'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108204,'Torixoréu'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108303,'União do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108352,'Vale de São Domingos'," & funRetornaPais() & "," & glfCdUF & ")"
            ' 'Várzea Grande' (5108402) follows the same pattern as the rest. Its accent is passed
            ' through as-is into the SQL text.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108402,'Várzea Grande'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108501,'Vera'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108600,'Vila Rica'," & funRetornaPais() & "," & glfCdUF & ")"
            ' 'Nova Guarita' (5108808) appears near the end, well after the other "Nova" names,
            ' because its PKID is among the highest in the list.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108808,'Nova Guarita'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108857,'Nova Marilândia'," & funRetornaPais() & "," & glfCdUF & ")"
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108907,'Nova Maringá'," & funRetornaPais() & "," & glfCdUF & ")"
            ' This is the final append, and nothing is added after it, so the script ends directly
            ' after this statement with no trailing separator. When the method returns, glbSQL
            ' holds 141 statements, each preceded by vbCr. Nothing has been sent to a database
            ' yet.
            SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5108956,'Nova Monte Verde'," & funRetornaPais() & "," & glfCdUF & ")"

    End Sub

End Module
