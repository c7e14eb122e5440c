' Builds, in the shared glbSQL string, one batch of INSERT statements that loads the
' municipalities of the state identified by "ES" into MUNICIPIO_IBGE. The state code is looked up
' once into the shared glfCdUF field and written as text into every row. The country code comes
' from funRetornaPais, which is called separately for each row. The routine itself does not send
' glbSQL anywhere, so whatever consumes the batch must read glbSQL after this call and before
' another routine overwrites it. Statements are separated by carriage returns, so the consumer
' must either run several INSERTs in one batch or split the text on vbCr.
Imports SULibrary

Partial Public Module modMunicipios_IBGE


  ''' <summary>
  ''' Because this routine is Private, only code in modMunicipios_IBGE can call it. It returns
  ''' nothing; its results are left in the globals glbSQL and glfCdUF, which callers read
  ''' afterwards.
  ''' </summary>
  Private Sub MontaSQL_Municipio_IBGE_ES()
    'ES 
    glfCdUF = 0 'Recupera o Código da UF
    ' The lookup runs once, and the result is reused as CD_UF for all 78 rows, so every row gets
    ' the same state code. The value is concatenated as bare text, so it must render as a valid
    ' numeric SQL literal.
    glfCdUF = funRetornaUF("ES")

    ' Clearing glbSQL first means the batch holds only these rows; otherwise text left by an
    ' earlier build would be prefixed to them. In a VB & concatenation Nothing acts as an empty
    ' string, so the finished text starts with a vbCr before the first INSERT.
    glbSQL = Nothing
    ' Each row puts four values in a fixed column order: the PKID literal, the name as a
    ' single-quoted string, the country from funRetornaPais() and the state from glfCdUF. For
    ' example, with a country result P and a state result U, this line appends vbCr followed by
    ' "INSERT ... VALUES (3200102,'Afonso Cláudio',P,U)". A name that contains an apostrophe would
    ' need it doubled ('') to remain a valid SQL string literal.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200102,'Afonso Cláudio'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Accented names such as this one are passed through unchanged. The connection and the
    ' NM_MUNICIPIO column must be able to store those characters, or the names will be altered
    ' when saved.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200136,'Águia Branca'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200169,'Água Doce do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200201,'Alegre'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200300,'Alfredo Chaves'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200359,'Alto Rio Novo'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200409,'Anchieta'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200508,'Apiacá'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200607,'Aracruz'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200706,'Atilio Vivacqua'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200805,'Baixo Guandu'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Every & builds a new, longer string from the previous glbSQL. With 78 rows the batch is
    ' built by 78 successive appends of the same statement shape.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3200904,'Barra de São Francisco'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201001,'Boa Esperança'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201100,'Bom Jesus do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201159,'Brejetuba'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201209,'Cachoeiro de Itapemirim'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201308,'Cariacica'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201407,'Castelo'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201506,'Colatina'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201605,'Conceição da Barra'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201704,'Conceição do Castelo'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201803,'Divino de São Lourenço'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3201902,'Domingos Martins'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202009,'Dores do Rio Preto'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202108,'Ecoporanga'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202207,'Fundão'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202256,'Governador Lindenberg'," & funRetornaPais() & "," & glfCdUF & ")"
    ' funRetornaPais() is called again for each row rather than being stored once like glfCdUF.
    ' Each row therefore carries whatever the function returns at the moment that row is built.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202306,'Guaçuí'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202405,'Guarapari'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202454,'Ibatiba'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202504,'Ibiraçu'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202553,'Ibitirama'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202603,'Iconha'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202652,'Irupi'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202702,'Itaguaçu'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202801,'Itapemirim'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3202900,'Itarana'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203007,'Iúna'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203056,'Jaguaré'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203106,'Jerônimo Monteiro'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203130,'João Neiva'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203163,'Laranja da Terra'," & funRetornaPais() & "," & glfCdUF & ")"
    ' The rows follow ascending PKID order. A municipality added later should go where its code
    ' fits so the list stays easy to check, although the SQL itself does not depend on the order.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203205,'Linhares'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203304,'Mantenópolis'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203320,'Marataízes'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203346,'Marechal Floriano'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203353,'Marilândia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203403,'Mimoso do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203502,'Montanha'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203601,'Mucurici'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203700,'Muniz Freire'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203809,'Muqui'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3203908,'Nova Venécia'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204005,'Pancas'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204054,'Pedro Canário'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204104,'Pinheiros'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204203,'Piúma'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204252,'Ponto Belo'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204302,'Presidente Kennedy'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204351,'Rio Bananal'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204401,'Rio Novo do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204500,'Santa Leopoldina'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204559,'Santa Maria de Jetibá'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204609,'Santa Teresa'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204658,'São Domingos do Norte'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204708,'São Gabriel da Palha'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204807,'São José do Calçado'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204906,'São Mateus'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3204955,'São Roque do Canaã'," & funRetornaPais() & "," & glfCdUF & ")"
    ' Here 3205002 is followed by 3205010, which shows the list is ordered by code rather than by
    ' name. In this section the two orders happen to agree.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205002,'Serra'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205010,'Sooretama'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205036,'Vargem Alta'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205069,'Venda Nova do Imigrante'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205101,'Viana'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205150,'Vila Pavão'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205176,'Vila Valério'," & funRetornaPais() & "," & glfCdUF & ")"
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205200,'Vila Velha'," & funRetornaPais() & "," & glfCdUF & ")"
    ' This is the last statement, and nothing follows its closing parenthesis. No statement checks
    ' for rows that already exist, so running the batch against a table that already holds these
    ' PKID values depends on how that table treats repeated keys.
    glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (3205309,'Vitória'," & funRetornaPais() & "," & glfCdUF & ")"

  End Sub


End Module
