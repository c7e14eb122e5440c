' Builds, in the shared glbSQL variable, one batch of INSERT statements that load the
' municipalities of the state looked up by the code "SE" into the MUNICIPIO_IBGE table. The single
' routine first resolves the state code into the shared glfCdUF, then clears glbSQL, then appends
' one statement per municipality. Each statement carries a fixed numeric PKID, a quoted name, the
' country code from funRetornaPais and the state code. Nothing is executed here: the finished text
' stays in glbSQL, so the caller must read it after this routine returns and before other code
' writes to glbSQL or glfCdUF again.
Imports SULibrary.modSULIB
Imports VBLibrary.modVBLibrary

Partial Public Module modMunicipios_IBGE


#Region "Insert"

    ''' <summary>
    ''' Takes no arguments and returns nothing; its only results are the new values of glfCdUF and
    ''' glbSQL. Being Private, it can be called only from inside modMunicipios_IBGE, which includes
    ''' the module's other Partial parts. The batch always holds exactly 75 statements, appended in
    ''' ascending PKID order.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_SE()

        ' The reset to 0 matters if funRetornaUF throws. In that case the assignment below never
        ' happens, and glfCdUF holds 0 rather than the state code left over from an earlier build
        ' for another state.
        glfCdUF = 0
        ' The state code is looked up once here and reused by all 75 statements, so every row gets
        ' the same CD_UF. It is inlined with CStr as a bare, unquoted number, so a numeric value
        ' is needed for the SQL to parse.
        glfCdUF = funRetornaUF("SE")

        ' Clearing first keeps statements from an earlier build out of this batch. When a String
        ' is Nothing, VB concatenation treats it as empty, so after the first append the text
        ' begins with a vbCr and holds just one statement.
        glbSQL = Nothing

        ' Every line follows this pattern. It prefixes vbCr and adds no semicolon, so statements
        ' are separated only by carriage returns, and whatever runs glbSQL must accept that
        ' separator. funRetornaPais() is called again for each row, 75 calls in all, and its
        ' result is inlined unquoted. With a country value of 10 and glfCdUF of 5, this line
        ' yields VALUES (2800100,'Amparo de São Francisco',10,5).
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2800100,'Amparo de São Francisco'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        ' Each name is placed straight between single quotes with no escaping. The quotes and
        ' commas around it are part of the literal text, so a change to one line's layout must
        ' keep the same column order: PKID, name, country, state.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2800209,'Aquidabã'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        ' Names carry accented characters such as ã, ç and ó, which pass into the SQL text
        ' unchanged. How they are stored therefore depends on how the database connection and the
        ' NM_MUNICIPIO column handle non-ASCII characters.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2800308,'Aracaju'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2800407,'Arauá'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2800506,'Areia Branca'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2800605,'Barra dos Coqueiros'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        ' PKIDs rise but are not evenly spaced: 2800605, then 2800670, then 2800704. Because of
        ' this they are written as literals and cannot be produced by a counter. A new
        ' municipality needs its own literal code.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2800670,'Boquim'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2800704,'Brejo Grande'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801009,'Campo do Brito'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801108,'Canhoba'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801207,'Canindé de São Francisco'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801306,'Capela'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801405,'Carira'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801504,'Carmópolis'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801603,'Cedro de São João'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801702,'Cristinápolis'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        ' Another uneven step, from 2801702 to 2801900. The list order only follows the codes, and
        ' nothing in the routine depends on it, so a statement added out of order still builds.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2801900,'Cumbe'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802007,'Divina Pastora'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802106,'Estância'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802205,'Feira Nova'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802304,'Frei Paulo'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802403,'Gararu'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802502,'General Maynard'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802601,'Gracho Cardoso'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802700,'Ilha das Flores'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802809,'Indiaroba'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2802908,'Itabaiana'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803005,'Itabaianinha'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803104,'Itabi'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        ' The name is written with a space where an apostrophe could sit. A literal apostrophe
        ' inside the quotes would close the SQL string early and break this statement, and with it
        ' the batch. Any added name containing one must double it as two single quotes.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803203,'Itaporanga d Ajuda'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803302,'Japaratuba'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803401,'Japoatã'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803500,'Lagarto'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803609,'Laranjeiras'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803708,'Macambira'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803807,'Malhada dos Bois'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2803906,'Malhador'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804003,'Maruim'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804102,'Moita Bonita'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804201,'Monte Alegre de Sergipe'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804300,'Muribeca'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804409,'Neópolis'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        ' Here the code 2804458 falls between 2804409 and 2804508, another case of a fixed code
        ' that does not follow the usual step of 99 seen in most neighbouring rows.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804458,'Nossa Senhora Aparecida'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804508,'Nossa Senhora da Glória'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804607,'Nossa Senhora das Dores'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804706,'Nossa Senhora de Lourdes'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804805,'Nossa Senhora do Socorro'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2804904,'Pacatuba'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805000,'Pedra Mole'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805109,'Pedrinhas'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805208,'Pinhão'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805307,'Pirambu'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805406,'Poço Redondo'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805505,'Poço Verde'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805604,'Porto da Folha'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805703,'Propriá'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805802,'Riachão do Dantas'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2805901,'Riachuelo'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806008,'Ribeirópolis'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806107,'Rosário do Catete'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806206,'Salgado'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806305,'Santa Luzia do Itanhy'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806404,'Santana do São Francisco'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806503,'Santa Rosa de Lima'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806602,'Santo Amaro das Brotas'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        ' Names with several words and accents, such as this one, are still a single quoted
        ' literal. Only the single quote character needs special handling inside the quotes;
        ' commas and spaces in a name are safe within them.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806701,'São Cristóvão'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806800,'São Domingos'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2806909,'São Francisco'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2807006,'São Miguel do Aleixo'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2807105,'Simão Dias'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2807204,'Siriri'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2807303,'Telha'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2807402,'Tobias Barreto'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2807501,'Tomar do Geru'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"
        ' This is the last append, and no separator follows it, so the batch ends with this
        ' INSERT. At this point glbSQL holds the whole 75-statement text, and glfCdUF still holds
        ' the state code for any later use by the caller.
        glbSQL += vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (2807600,'Umbaúba'," & CStr(funRetornaPais()) & "," & CStr(glfCdUF) & ")"

    End Sub

#End Region

End Module
