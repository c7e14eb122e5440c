' Builds the municipalities of one state as a single text batch of INSERT statements for
' MUNICIPIO_IBGE, stored in the shared buffer SULibrary.modSULIB.glbSQL, and does not run them.
' The state code is looked up once through funRetornaUF and kept in glfCdUF. The country value
' comes from funRetornaPais, called again for every row. Both values are placed into each
' statement as unquoted text after the fixed PKID and the quoted name. Statements are joined by
' carriage returns, so whoever reads glbSQL after the call gets the whole batch as one string.
' Because the buffer is global, the routine empties it first, and the caller must use the result
' before anything else reassigns glbSQL.
Partial Module modMunicipios_IBGE

    ''' <summary>
    ''' Private, so only code inside modMunicipios_IBGE, in any of its partial parts, can call it.
    ''' It takes no arguments and returns nothing. Its only effects are the new values left in
    ''' glfCdUF and in glbSQL. The batch stays in glbSQL only until the next assignment to that
    ''' shared field, so a caller has to read it right after this call returns.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_AL()
        ' Resetting to 0 before the lookup means that if funRetornaUF raises an exception, glfCdUF
        ' is left at 0 and does not keep a state code from an earlier call.
        glfCdUF = 0
        ' The lookup must come before any statement is built. Each INSERT below reads glfCdUF at
        ' the moment it is concatenated, so if this line were moved below them, those rows would
        ' get the 0 from the reset as CD_UF.
        glfCdUF = funRetornaUF("AL")
        ' Clearing the buffer drops any batch an earlier call left in the shared field. In VB,
        ' concatenating Nothing with a string gives just that string, so the first statement
        ' starts the buffer with its Chr(13) separator ahead of the INSERT text.
        SULibrary.modSULIB.glbSQL = Nothing
        'Alogoas
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700102,'Água Branca'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Every statement follows one pattern. It starts with a Chr(13) separator, then gives a
        ' fixed seven-digit PKID and a single-quoted name as literals. It ends with
        ' funRetornaPais() and glfCdUF, turned into text by the & operator and written unquoted as
        ' CD_PAIS and CD_UF. Traced here, the appended text is the separator, then the INSERT with
        ' "VALUES (2700201,'Anadia',", the country text, a comma, glfCdUF's text and ")".
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700201,'Anadia'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700300,'Arapiraca'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700409,'Atalaia'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Accented letters and spaces go into the quoted literal unchanged. Inside the single
        ' quotes, only a single quote would be special.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700508,'Barra de Santo Antônio'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700607,'Barra de São Miguel'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700706,'Batalha'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700805,'Belém'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2700904,'Belo Monte'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701001,'Boca da Mata'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701100,'Branquinha'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701209,'Cacimbinhas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701308,'Cajueiro'," & funRetornaPais() & "," & glfCdUF & ")"
        ' PKIDs are not spaced evenly. 2701357 sits between 2701308 and 2701407, so a new code
        ' cannot be worked out from its neighbours and must be copied as given. The lines stay in
        ' ascending PKID order, which makes a skipped or repeated code easy to spot.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701357,'Campestre'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701407,'Campo Alegre'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701506,'Campo Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701605,'Canapi'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701704,'Capela'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701803,'Carneiros'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2701902,'Chã Preta'," & funRetornaPais() & "," & glfCdUF & ")"
        ' funRetornaPais() is called once per statement, 102 times in all, and each row gets
        ' whatever it returns at that moment. glfCdUF, by contrast, is only read from the variable
        ' and is not looked up again.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702009,'Coité do Nóia'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702108,'Colônia Leopoldina'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702207,'Coqueiro Seco'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702306,'Coruripe'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702355,'Craíbas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702405,'Delmiro Gouveia'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702504,'Dois Riachos'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Every PKID in this routine starts with 27, but CD_UF is not derived from that prefix. It
        ' comes from glfCdUF, so the two are stored independently and changing one does not change
        ' the other.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702553,'Estrela de Alagoas'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702603,'Feira Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702702,'Feliz Deserto'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702801,'Flexeiras'," & funRetornaPais() & "," & glfCdUF & ")"
        ' No step tests glfCdUF before it is used. Whatever funRetornaUF returned, including 0, is
        ' written as CD_UF on every row.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2702900,'Girau do Ponciano'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703007,'Ibateguara'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703106,'Igaci'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703205,'Igreja Nova'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703304,'Inhapi'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703403,'Jacaré dos Homens'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703502,'Jacuípe'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703601,'Japaratinga'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703700,'Jaramataia'," & funRetornaPais() & "," & glfCdUF & ")"
        ' PKID is written without quotes, so it goes to the database as a numeric literal, while
        ' the name is quoted text. A new row has to keep that split, or the VALUES list changes
        ' meaning.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703759,'Jequiá da Praia'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703809,'Joaquim Gomes'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2703908,'Jundiá'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704005,'Junqueiro'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704104,'Lagoa da Canoa'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704203,'Limoeiro de Anadia'," & funRetornaPais() & "," & glfCdUF & ")"
        ' No statement depends on another, and each carries its own separator at the front.
        ' Removing or reordering a line therefore changes only which rows the batch inserts.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704302,'Maceió'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704401,'Major Isidoro'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704500,'Maragogi'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704609,'Maravilha'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704708,'Marechal Deodoro'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704807,'Maribondo'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Mar Vermelho follows Maribondo because the list is ordered by PKID, not by name. Keep
        ' that order when inserting a row.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2704906,'Mar Vermelho'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705002,'Mata Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705101,'Matriz de Camaragibe'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705200,'Messias'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705309,'Minador do Negrão'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705408,'Monteirópolis'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705507,'Murici'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705606,'Novo Lino'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Where a name has an apostrophe, a space stands in its place in these literals. A single
        ' quote inside the literal would end the SQL string early, so a name added with one would
        ' need the quote doubled.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705705,'Olho d Água das Flores'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705804,'Olho d Água do Casado'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2705903,'Olho d Água Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706000,'Olivença'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706109,'Ouro Branco'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706208,'Palestina'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706307,'Palmeira dos Índios'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706406,'Pão de Açúcar'," & funRetornaPais() & "," & glfCdUF & ")"
        ' 2706422 and 2706448 fall between 2706406 and 2706505, another place where codes cannot
        ' be worked out from their neighbours.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706422,'Pariconha'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706448,'Paripueira'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706505,'Passo de Camaragibe'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706604,'Paulo Jacinto'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706703,'Penedo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706802,'Piaçabuçu'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2706901,'Pilar'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707008,'Pindoba'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707107,'Piranhas'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The statements are plain concatenated text, not parameters. The values of
        ' funRetornaPais() and glfCdUF therefore appear in the batch exactly as their default text
        ' conversion renders them.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707206,'Poço das Trincheiras'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707305,'Porto Calvo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707404,'Porto de Pedras'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The batch grows by reassignment. Each line builds a new string from the whole buffer
        ' plus one statement, so the text copied at each step grows with the number of statements
        ' already appended.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707503,'Porto Real do Colégio'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707602,'Quebrangulo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707701,'Rio Largo'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707800,'Roteiro'," & funRetornaPais() & "," & glfCdUF & ")"
        ' To add a municipality, copy one line and change only the PKID and the quoted name, then
        ' place it by PKID. The separator, the column list and the two trailing values must stay
        ' identical so every statement keeps its four values in the same order.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2707909,'Santa Luzia do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708006,'Santana do Ipanema'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708105,'Santana do Mundaú'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The separator is Chr(13) alone, a carriage return with no line feed. It comes before
        ' each statement, not after, so the buffer ends with the last statement and no trailing
        ' separator.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708204,'São Brás'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708303,'São José da Laje'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708402,'São José da Tapera'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708501,'São Luís do Quitunde'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Nothing here checks for rows already in MUNICIPIO_IBGE. The PKIDs are fixed, so building
        ' and running the batch again repeats the same keys, and the outcome then depends on the
        ' table's own constraints.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708600,'São Miguel dos Campos'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708709,'São Miguel dos Milagres'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708808,'São Sebastião'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708907,'Satuba'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2708956,'Senador Rui Palmeira'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2709004,'Tanque d Arca'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2709103,'Taquarana'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The column list names four columns and each VALUES list supplies four values in the same
        ' order, with the two computed values last. Editing the column list means editing all 102
        ' lines the same way.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2709152,'Teotônio Vilela'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2709202,'Traipu'," & funRetornaPais() & "," & glfCdUF & ")"
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2709301,'União dos Palmares'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This is the last statement, and nothing after it sends glbSQL anywhere. The procedure
        ' ends with the batch only assembled. All 102 statements share the CD_UF found by the
        ' single lookup and carry the country values returned while the batch was built.
        SULibrary.modSULIB.glbSQL = SULibrary.modSULIB.glbSQL & Chr(13) & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2709400,'Viçosa'," & funRetornaPais() & "," & glfCdUF & ")"
    End Sub

End Module
