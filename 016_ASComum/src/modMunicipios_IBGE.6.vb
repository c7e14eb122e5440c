' Builds one text batch of INSERT statements in the shared variable glbSQL. The batch loads
' municipality rows into the MUNICIPIO_IBGE table, tagged with the UF code that funRetornaUF
' returns for "PA". The routine first stores that code in glfCdUF and clears glbSQL. It then
' appends 144 statements. Each one starts with a carriage return and holds a literal PKID and
' name, plus the values of funRetornaPais() and glfCdUF. Nothing is sent to a database here, so
' the caller must read glbSQL after the routine returns and before other code reassigns it.
Imports SULibrary.modSULIB
Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' Being Private and parameterless, this routine can be called only from inside
    ''' modMunicipios_IBGE. Its inputs are funRetornaUF, funRetornaPais and the literals below. Its
    ''' only effects are the values it leaves in glfCdUF and glbSQL, so a caller gets its result by
    ''' reading those two variables afterwards.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_PA()

        ' Setting glfCdUF to 0 before the lookup matters if funRetornaUF raises an error and some
        ' caller handles it. In that case the assignment on the next line never happens, so
        ' glfCdUF holds 0 rather than whatever code a previous run left in it.
        glfCdUF = 0
        ' The UF code is looked up once and reused in every VALUES clause below, so all 144 rows
        ' get the same CD_UF. Changing the "PA" argument here changes that column for every
        ' statement at once, without touching the individual rows.
        glfCdUF = funRetornaUF("PA")

        ' Clearing glbSQL discards whatever text an earlier build left, so this batch never
        ' carries statements from another build. Any earlier batch must therefore be consumed
        ' before this routine is called. Even with glbSQL cleared, the first append below still
        ' puts vbCr ahead of the first INSERT.
        glbSQL = Nothing

        ' Traced through, this first append produces a carriage return, then INSERT INTO
        ' MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1500107,'Abaetetuba', then
        ' the text of funRetornaPais(), a comma, the text of glfCdUF and a closing parenthesis.
        ' The trailing space inside the first literal is all that separates the column list from
        ' VALUES, because the two literals are joined with nothing between them.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500107,'Abaetetuba'," & funRetornaPais() & "," & glfCdUF & ")"

        ' In VB the + operator binds tighter than &. So each line first evaluates the + chain of
        ' strings, which is glbSQL, vbCr and both literals, and only then joins the result with &
        ' to funRetornaPais() and glfCdUF. The & operator turns any operand into text. If either
        ' value is not a String and + were used beside it, VB would treat the step as addition and
        ' try to turn the SQL text into a number.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500131,'Abel Figueiredo'," & funRetornaPais() & "," & glfCdUF & ")"

        ' The column list is repeated word for word in every statement. The four values in each
        ' VALUES clause must keep the same order as the columns: PKID, then NM_MUNICIPIO, then
        ' CD_PAIS, then CD_UF. A change to the table's columns has to be made in all 144
        ' statements.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500206,'Acará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500305,'Afuá'," & funRetornaPais() & "," & glfCdUF & ")"

        ' Accented letters such as the Á here stay exactly as typed in the literal and go into
        ' glbSQL unchanged. How they end up stored is decided by whatever connection and column
        ' later receive the batch, not by this routine.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500347,'Água Azul do Norte'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500404,'Alenquer'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500503,'Almeirim'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500602,'Altamira'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500701,'Anajás'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500800,'Ananindeua'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500859,'Anapu'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500909,'Augusto Corrêa'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1500958,'Aurora do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501006,'Aveiro'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501105,'Bagre'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501204,'Baião'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501253,'Bannach'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501303,'Barcarena'," & funRetornaPais() & "," & glfCdUF & ")"

        ' funRetornaPais() is called again for every statement, 144 calls in all, whereas the UF
        ' code is read once and cached in glfCdUF. Each row's CD_PAIS is whatever that call
        ' returns at the moment its statement is built.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501402,'Belém'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501451,'Belterra'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501501,'Benevides'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501576,'Bom Jesus do Tocantins'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501600,'Bonito'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501709,'Bragança'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501725,'Brasil Novo'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501758,'Brejo Grande do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501782,'Breu Branco'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501808,'Breves'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501907,'Bujaru'," & funRetornaPais() & "," & glfCdUF & ")"

        ' The statements follow ascending PKID, not strict alphabetical order of names. Cachoeira
        ' do Piriá, with the smaller PKID 1501956, comes before Cachoeira do Arari at 1502004 on
        ' the next statement. A new row placed by its PKID keeps that sequence intact.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1501956,'Cachoeira do Piriá'," & funRetornaPais() & "," & glfCdUF & ")"

        ' This row's PKID 1502004 is larger than the one above, though its name sorts earlier
        ' alphabetically. The placement confirms that PKID, not the name, sets the order of the
        ' statements in the batch.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502004,'Cachoeira do Arari'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502103,'Cametá'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502152,'Canaã dos Carajás'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502202,'Capanema'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502301,'Capitão Poço'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502400,'Castanhal'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502509,'Chaves'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502608,'Colares'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502707,'Conceição do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502756,'Concórdia do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502764,'Cumaru do Norte'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502772,'Curionópolis'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502806,'Curralinho'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502855,'Curuá'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502905,'Curuçá'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502939,'Dom Eliseu'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1502954,'Eldorado do Carajás'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503002,'Faro'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503044,'Floresta do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503077,'Garrafão do Norte'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503093,'Goianésia do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503101,'Gurupá'," & funRetornaPais() & "," & glfCdUF & ")"

        ' Hyphens and spaces inside names need no escaping, because only a single quote can end
        ' the SQL string literal that wraps each name. Igarapé-Açu and Igarapé-Miri therefore go
        ' in exactly as written, each with its own PKID.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503200,'Igarapé-Açu'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503309,'Igarapé-Miri'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503408,'Inhangapi'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503457,'Ipixuna do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503507,'Irituia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503606,'Itaituba'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503705,'Itupiranga'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503754,'Jacareacanga'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503804,'Jacundá'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1503903,'Juruti'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504000,'Limoeiro do Ajuru'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504059,'Mãe do Rio'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504109,'Magalhães Barata'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504208,'Marabá'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504307,'Maracanã'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504406,'Marapanim'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504422,'Marituba'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504455,'Medicilândia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504505,'Melgaço'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504604,'Mocajuba'," & funRetornaPais() & "," & glfCdUF & ")"

        ' Moju here and Mojuí dos Campos on the next statement are kept as separate rows, with
        ' PKIDs 1504703 and 1504752. Nothing in the routine compares names, so rows with similar
        ' names stay distinct and only the PKID tells them apart.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504703,'Moju'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504752,'Mojuí dos Campos'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504802,'Monte Alegre'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504901,'Muaná'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504950,'Nova Esperança do Piriá'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1504976,'Nova Ipixuna'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505007,'Nova Timboteua'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505031,'Novo Progresso'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505064,'Novo Repartimento'," & funRetornaPais() & "," & glfCdUF & ")"

        ' Óbidos begins with an accented capital, yet its place in the batch comes from PKID
        ' 1505106, which falls between 1505064 and 1505205. Sorting rules for accented letters
        ' therefore never affect where a statement sits.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505106,'Óbidos'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505205,'Oeiras do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505304,'Oriximiná'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505403,'Ourém'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505437,'Ourilândia do Norte'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505486,'Pacajá'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505494,'Palestina do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505502,'Paragominas'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505536,'Parauapebas'," & funRetornaPais() & "," & glfCdUF & ")"

        ' The name is written Pau D Arco without an apostrophe. Every name sits inside single
        ' quotes with no escaping, so an apostrophe in the text would close the SQL string early
        ' and break the statement. A name that needs one would have to carry it doubled, as
        ' standard SQL requires inside a quoted literal.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505551,'Pau D Arco'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505601,'Peixe-Boi'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505635,'Piçarra'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505650,'Placas'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505700,'Ponta de Pedras'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505809,'Portel'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1505908,'Porto de Moz'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506005,'Prainha'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506104,'Primavera'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506112,'Quatipuru'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506138,'Redenção'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506161,'Rio Maria'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506187,'Rondon do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506195,'Rurópolis'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506203,'Salinópolis'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506302,'Salvaterra'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506351,'Santa Bárbara do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506401,'Santa Cruz do Arari'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506500,'Santa Izabel do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506559,'Santa Luzia do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506583,'Santa Maria das Barreiras'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506609,'Santa Maria do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506708,'Santana do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"

        ' Santarém and Santarém Novo on the next statement differ only by a suffix, and their
        ' PKIDs 1506807 and 1506906 keep them apart. Lookups in MUNICIPIO_IBGE can tell them apart
        ' only by PKID or by the full name.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506807,'Santarém'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1506906,'Santarém Novo'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507003,'Santo Antônio do Tauá'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507102,'São Caetano de Odivelas'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507151,'São Domingos do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507201,'São Domingos do Capim'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507300,'São Félix do Xingu'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507409,'São Francisco do Pará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507458,'São Geraldo do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507466,'São João da Ponta'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507474,'São João de Pirabas'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507508,'São João do Araguaia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507607,'São Miguel do Guamá'," & funRetornaPais() & "," & glfCdUF & ")"

        ' Long names such as this one go through with no length check in this routine. Whether
        ' they fit NM_MUNICIPIO is decided only by the table's definition when the batch is
        ' finally executed.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507706,'São Sebastião da Boa Vista'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507755,'Sapucaia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507805,'Senador José Porfírio'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507904,'Soure'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507953,'Tailândia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507961,'Terra Alta'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1507979,'Terra Santa'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508001,'Tomé-Açu'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508035,'Tracuateua'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508050,'Trairão'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508084,'Tucumã'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508100,'Tucuruí'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508126,'Ulianópolis'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508159,'Uruará'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508209,'Vigia'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508308,'Viseu'," & funRetornaPais() & "," & glfCdUF & ")"

        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508357,'Vitória do Xingu'," & funRetornaPais() & "," & glfCdUF & ")"

        ' This is the last of the 144 appends, and glbSQL now holds the whole batch. The
        ' statements are separated only by carriage returns, with no semicolons between them, and
        ' the text stays in glbSQL for the caller to run. Another municipality would need one more
        ' append in the same form, placed by PKID and using the same column list, the same quoting
        ' and the same & joins for the country and UF values.
        glbSQL = glbSQL + vbCr + "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) " + _
                  "VALUES (1508407,'Xinguara'," & funRetornaPais() & "," & glfCdUF & ")"


        ''''' Final 

    End Sub
    

End Module
