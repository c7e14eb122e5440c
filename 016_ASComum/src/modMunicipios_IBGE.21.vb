' Builds, in the shared glbSQL string, one INSERT statement for the MUNICIPIO_IBGE table for each
' Rio de Janeiro municipality, 92 in all. Each statement carries a fixed seven-digit PKID, the
' name as a quoted literal, the country code from funRetornaPais() and a state code looked up once
' from funRetornaUF("RJ"). The routine only assembles text. It runs nothing and returns nothing,
' so a caller in the partial module must read glbSQL after it returns and before anything else
' overwrites that global. State passes through two module-level globals, glfCdUF and glbSQL, so
' the order inside the Sub matters: the state code must be stored before the first statement is
' appended.
Imports Newtonsoft.Json
Imports SULibrary.modSULIB
Imports VBLibrary.modVBLib
Imports SUControls.modSUCtrl
Imports System.Windows.Forms

Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' Private, so only code inside modMunicipios_IBGE, in this or another of its partial files,
    ''' can call it. It takes no parameters and returns no value. Its inputs are the two lookup
    ''' functions, and its only output is the text it leaves in glbSQL.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_RJ()
        ' Clearing glfCdUF first means that if funRetornaUF raises an exception, the global holds
        ' 0 rather than a code left over from an earlier run for another state.
        glfCdUF = 0
        ' The state code is fetched once here and reused for every row below, so all 92 statements
        ' get the same CD_UF. A copy of this routine for another state would change the "RJ"
        ' literal here and nothing else on the state side.
        glfCdUF = funRetornaUF("RJ")
        ' Setting glbSQL to Nothing drops text from any earlier call, so statements from a
        ' previous state are not carried along. VB concatenation treats Nothing as an empty
        ' string, so the first append yields text that starts with vbCr. After the next line the
        ' value is vbCr followed by the Angra dos Reis statement, and splitting the final text on
        ' vbCr gives an empty first element.
        glbSQL = Nothing
        ' Each append rebuilds glbSQL as the old text, then vbCr, then one statement. vbCr is the
        ' only separator, and no semicolon is added. Values are spliced in as text: with a country
        ' code of, say, 7 and a state code of 3, this line adds "...VALUES (3300100,'Angra dos
        ' Reis',7,3)". funRetornaPais() is called again on every line, 92 times in all, while the
        ' state code is read from the stored global.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300100,'Angra dos Reis'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300159,'Aperibé'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300209,'Araruama'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300225,'Areal'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Accented characters in names such as this one go into the SQL text exactly as written,
        ' with no conversion. The name that ends up stored therefore depends on how later code
        ' that sends glbSQL to the database handles those characters.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300233,'Armação dos Búzios'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300258,'Arraial do Cabo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300308,'Barra do Piraí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300407,'Barra Mansa'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300456,'Belford Roxo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300506,'Bom Jardim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300605,'Bom Jesus do Itabapoana'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300704,'Cabo Frio'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300803,'Cachoeiras de Macacu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300902,'Cambuci'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300936,'Carapebus'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Rows follow ascending PKID, not strict alphabetical order. Carapebus (3300936) and
        ' Comendador Levy Gasparian (3300951) come before Campos dos Goytacazes (3301009). Keeping
        ' PKID order when adding a row makes a repeated or misplaced code easy to spot by eye.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3300951,'Comendador Levy Gasparian'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301009,'Campos dos Goytacazes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301108,'Cantagalo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301157,'Cardoso Moreira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301207,'Carmo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301306,'Casimiro de Abreu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301405,'Conceição de Macabu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301504,'Cordeiro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301603,'Duas Barras'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301702,'Duque de Caxias'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301801,'Engenheiro Paulo de Frontin'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301850,'Guapimirim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301876,'Iguaba Grande'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3301900,'Itaboraí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302007,'Itaguaí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302056,'Italva'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302106,'Itaocara'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302205,'Itaperuna'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302254,'Itatiaia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302270,'Japeri'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Names are wrapped in single quotes with no escaping. This works because none of the 92
        ' names contains an apostrophe. A new name that had one would need it doubled inside the
        ' literal, or the string would end early and break the statement.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302304,'Laje do Muriaé'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302403,'Macaé'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302452,'Macuco'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302502,'Magé'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302601,'Mangaratiba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302700,'Maricá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302809,'Mendes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302858,'Mesquita'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3302908,'Miguel Pereira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303005,'Miracema'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303104,'Natividade'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303203,'Nilópolis'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Every PKID in this routine starts with 33 and falls between 3300100 and 3306305. A row
        ' whose code falls outside that range would stand out against its neighbours.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303302,'Niterói'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303401,'Nova Friburgo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303500,'Nova Iguaçu'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303609,'Paracambi'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303708,'Paraíba do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303807,'Paraty'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303856,'Paty do Alferes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303906,'Petrópolis'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3303955,'Pinheiral'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304003,'Piraí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304102,'Porciúncula'," & funRetornaPais() & "," & glfCdUF & ")"
        ' The gaps between PKIDs are uneven: 3304102, then 3304110, then 3304128. A code cannot be
        ' derived by stepping from its neighbour, so each value must be copied exactly as it
        ' belongs to its name.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304110,'Porto Real'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304128,'Quatis'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304144,'Queimados'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304151,'Quissamã'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304201,'Resende'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304300,'Rio Bonito'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304409,'Rio Claro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304508,'Rio das Flores'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304524,'Rio das Ostras'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This row's CD_UF comes from glfCdUF like every other row. The name literal here has no
        ' link to the "RJ" string used for the state lookup above.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304557,'Rio de Janeiro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304607,'Santa Maria Madalena'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304706,'Santo Antônio de Pádua'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304755,'São Francisco de Itabapoana'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304805,'São Fidélis'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3304904,'São Gonçalo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305000,'São João da Barra'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305109,'São João de Meriti'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305133,'São José de Ubá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305158,'São José do Vale do Rio Preto'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305208,'São Pedro da Aldeia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305307,'São Sebastião do Alto'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305406,'Sapucaia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305505,'Saquarema'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305554,'Seropédica'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305604,'Silva Jardim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305703,'Sumidouro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305752,'Tanguá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305802,'Teresópolis'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3305901,'Trajano de Moraes'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3306008,'Três Rios'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3306107,'Valença'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3306156,'Varre-Sai'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3306206,'Vassouras'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This is the last append. After it, glbSQL holds 92 statements, each preceded by one
        ' vbCr, with no trailing separator. The Sub ends without running or clearing the text, so
        ' the batch stays in glbSQL until the caller uses or replaces it, and glfCdUF keeps the
        ' Rio de Janeiro state code after the Sub returns.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3306305,'Volta Redonda'," & funRetornaPais() & "," & glfCdUF & ")"
    End Sub

End Module
