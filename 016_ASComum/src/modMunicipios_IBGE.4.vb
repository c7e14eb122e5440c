' Builds one SQL script of INSERT statements that load the municipalities of state "AM" into the
' MUNICIPIO_IBGE table, and leaves the result in the module-level string glbSQL. The routine first
' turns the state code into a value held in glfCdUF through funRetornaUF. It then appends one
' statement per municipality, each pairing a fixed PKID and name with the country value from
' funRetornaPais and that state value. The routine runs no SQL itself; it only assembles text. The
' script is complete only once it returns, and because glbSQL and glfCdUF are shared module state,
' anything that later writes to them replaces what this routine left.
Imports SULibrary

Partial Public Module modMunicipios_IBGE

#Region "AM"

    ''' <summary>
    ''' Being Private, only code inside modMunicipios_IBGE can call it, and that includes code in
    ''' any of its partial files. It takes no arguments and returns nothing. Its whole result is the
    ''' text left in glbSQL and the value left in glfCdUF. Each call rebuilds the script from the
    ''' start rather than adding to a script from an earlier call.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_AM()

        ' The next line overwrites this value straight away. The 0 survives only if funRetornaUF
        ' raises an exception, and in that case no statements are built either.
        glfCdUF = 0
        ' The state value is fetched once and reused for every row, so all 62 statements carry the
        ' same CD_UF. It is joined into the text without quotes.
        glfCdUF = funRetornaUF("AM")

        ' Setting glbSQL to Nothing throws away any script left by an earlier call. VB's &
        ' operator treats Nothing as an empty string, so the first append works and the script
        ' begins with a carriage return.
        glbSQL = Nothing

        ' Every statement is prefixed with vbCr, so statements are separated by a single carriage
        ' return and none ends with a semicolon. PKID and name are fixed literals, while the
        ' country and state values are joined in unquoted. The text after the apostrophe is a VB
        ' comment and never becomes part of the SQL.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300029,'Alvarães'," & funRetornaPais() & "," & glfCdUF & ")"    'Alvarães	10
        ' Unlike funRetornaUF, funRetornaPais is called again for every row, so one build calls it
        ' 62 times. Its result is joined in as it comes back.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300060,'Amaturá'," & funRetornaPais() & "," & glfCdUF & ")"    'Amaturá	11
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300086,'Anamã'," & funRetornaPais() & "," & glfCdUF & ")"    'Anamã	12
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300102,'Anori'," & funRetornaPais() & "," & glfCdUF & ")"    'Anori	13
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300144,'Apuí'," & funRetornaPais() & "," & glfCdUF & ")"    'Apuí	14
        ' Names go between single quotes exactly as written, with spaces and accents included. Any
        ' name holding an apostrophe would need it doubled ('') to keep the SQL literal intact;
        ' none of these rows needs that.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300201,'Atalaia do Norte'," & funRetornaPais() & "," & glfCdUF & ")"    'Atalaia do Norte	15
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300300,'Autazes'," & funRetornaPais() & "," & glfCdUF & ")"    'Autazes	16
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300409,'Barcelos'," & funRetornaPais() & "," & glfCdUF & ")"    'Barcelos	17
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300508,'Barreirinha'," & funRetornaPais() & "," & glfCdUF & ")"    'Barreirinha	18
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300607,'Benjamin Constant'," & funRetornaPais() & "," & glfCdUF & ")"    'Benjamin Constant	19
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300631,'Beruri'," & funRetornaPais() & "," & glfCdUF & ")"    'Beruri	20
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300680,'Boa Vista do Ramos'," & funRetornaPais() & "," & glfCdUF & ")"    'Boa Vista do Ramos	21
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300706,'Boca do Acre'," & funRetornaPais() & "," & glfCdUF & ")"    'Boca do Acre	22
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300805,'Borba'," & funRetornaPais() & "," & glfCdUF & ")"    'Borba	23
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300839,'Caapiranga'," & funRetornaPais() & "," & glfCdUF & ")"    'Caapiranga	24
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1300904,'Canutama'," & funRetornaPais() & "," & glfCdUF & ")"    'Canutama	25
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301001,'Carauari'," & funRetornaPais() & "," & glfCdUF & ")"    'Carauari	26
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301100,'Careiro'," & funRetornaPais() & "," & glfCdUF & ")"    'Careiro	27
        ' Rows follow alphabetical order by name, and PKID rises with every row, from 1300029 to
        ' 1304401. Each INSERT names its own key, so the order shapes only the layout of the
        ' script text.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301159,'Careiro da Várzea'," & funRetornaPais() & "," & glfCdUF & ")"    'Careiro da Várzea	28
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301209,'Coari'," & funRetornaPais() & "," & glfCdUF & ")"    'Coari	29
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301308,'Codajás'," & funRetornaPais() & "," & glfCdUF & ")"    'Codajás	30
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301407,'Eirunepé'," & funRetornaPais() & "," & glfCdUF & ")"    'Eirunepé	31
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301506,'Envira'," & funRetornaPais() & "," & glfCdUF & ")"    'Envira	32
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301605,'Fonte Boa'," & funRetornaPais() & "," & glfCdUF & ")"    'Fonte Boa	33
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301654,'Guajará'," & funRetornaPais() & "," & glfCdUF & ")"    'Guajará	34
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301704,'Humaitá'," & funRetornaPais() & "," & glfCdUF & ")"    'Humaitá	35
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301803,'Ipixuna'," & funRetornaPais() & "," & glfCdUF & ")"    'Ipixuna	36
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301852,'Iranduba'," & funRetornaPais() & "," & glfCdUF & ")"    'Iranduba	37
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301902,'Itacoatiara'," & funRetornaPais() & "," & glfCdUF & ")"    'Itacoatiara	38
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1301951,'Itamarati'," & funRetornaPais() & "," & glfCdUF & ")"    'Itamarati	39
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302009,'Itapiranga'," & funRetornaPais() & "," & glfCdUF & ")"    'Itapiranga	40
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302108,'Japurá'," & funRetornaPais() & "," & glfCdUF & ")"    'Japurá	41
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302207,'Juruá'," & funRetornaPais() & "," & glfCdUF & ")"    'Juruá	42
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302306,'Jutaí'," & funRetornaPais() & "," & glfCdUF & ")"    'Jutaí	43
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302405,'Lábrea'," & funRetornaPais() & "," & glfCdUF & ")"    'Lábrea	44
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302504,'Manacapuru'," & funRetornaPais() & "," & glfCdUF & ")"    'Manacapuru	45
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302553,'Manaquiri'," & funRetornaPais() & "," & glfCdUF & ")"    'Manaquiri	46
        ' Each row must keep a PKID of its own. A repeated value would produce a second INSERT
        ' with the same key, and nothing here checks for that before the text is built.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302603,'Manaus'," & funRetornaPais() & "," & glfCdUF & ")"    'Manaus	47
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302702,'Manicoré'," & funRetornaPais() & "," & glfCdUF & ")"    'Manicoré	48
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302801,'Maraã'," & funRetornaPais() & "," & glfCdUF & ")"    'Maraã	49
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1302900,'Maués'," & funRetornaPais() & "," & glfCdUF & ")"    'Maués	50
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303007,'Nhamundá'," & funRetornaPais() & "," & glfCdUF & ")"    'Nhamundá	51
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303106,'Nova Olinda do Norte'," & funRetornaPais() & "," & glfCdUF & ")"    'Nova Olinda do Norte	52
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303205,'Novo Airão'," & funRetornaPais() & "," & glfCdUF & ")"    'Novo Airão	53
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303304,'Novo Aripuanã'," & funRetornaPais() & "," & glfCdUF & ")"    'Novo Aripuanã	54
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303403,'Parintins'," & funRetornaPais() & "," & glfCdUF & ")"    'Parintins	55
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303502,'Pauini'," & funRetornaPais() & "," & glfCdUF & ")"    'Pauini	56
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303536,'Presidente Figueiredo'," & funRetornaPais() & "," & glfCdUF & ")"    'Presidente Figueiredo	57
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303569,'Rio Preto da Eva'," & funRetornaPais() & "," & glfCdUF & ")"    'Rio Preto da Eva	58
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303601,'Santa Isabel do Rio Negro'," & funRetornaPais() & "," & glfCdUF & ")"    'Santa Isabel do Rio Negro	59
        ' Characters such as ô and ç are held in the VB string as Unicode. They reach the table
        ' unchanged only if whatever executes glbSQL preserves them.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303700,'Santo Antônio do Içá'," & funRetornaPais() & "," & glfCdUF & ")"    'Santo Antônio do Içá	60
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303809,'São Gabriel da Cachoeira'," & funRetornaPais() & "," & glfCdUF & ")"    'São Gabriel da Cachoeira	61
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303908,'São Paulo de Olivença'," & funRetornaPais() & "," & glfCdUF & ")"    'São Paulo de Olivença	62
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1303957,'São Sebastião do Uatumã'," & funRetornaPais() & "," & glfCdUF & ")"    'São Sebastião do Uatumã	63
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1304005,'Silves'," & funRetornaPais() & "," & glfCdUF & ")"    'Silves	64
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1304062,'Tabatinga'," & funRetornaPais() & "," & glfCdUF & ")"    'Tabatinga	65
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1304104,'Tapauá'," & funRetornaPais() & "," & glfCdUF & ")"    'Tapauá	66
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1304203,'Tefé'," & funRetornaPais() & "," & glfCdUF & ")"    'Tefé	67
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1304237,'Tonantins'," & funRetornaPais() & "," & glfCdUF & ")"    'Tonantins	68
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1304260,'Uarini'," & funRetornaPais() & "," & glfCdUF & ")"    'Uarini	69
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1304302,'Urucará'," & funRetornaPais() & "," & glfCdUF & ")"    'Urucará	70
        ' This is the last statement of the script, and nothing follows it, not even a trailing
        ' carriage return. To add a municipality, append another line of the same form with its
        ' own PKID and name, leaving the country and state parts as they are.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1304401,'Urucurituba'," & funRetornaPais() & "," & glfCdUF & ")"    'Urucurituba	71

    End Sub

#End Region


End Module
