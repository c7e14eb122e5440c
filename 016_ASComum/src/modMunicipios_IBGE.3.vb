' Builds INSERT statements for MUNICIPIO_IBGE, one per municipality in a fixed list for the UF
' looked up by the code "AC", and joins them into one text batch in the shared glbSQL variable.
' The UF code is resolved once into the module field glfCdUF and reused on every row. The country
' code is fetched from funRetornaPais again for each row. The batch is only assembled here, so
' whatever runs it must read glbSQL after this sub returns and before another builder replaces it.
Imports System.Data.SqlClient
Imports SUGeral
Imports SULibrary.modSULIB
Imports SULibrary.modSULIB_Math


Public Module modMunicipios_IBGE


    ''' <summary>
    ''' Module-level UF code that keeps the value of the last lookup between calls until the next
    ''' assignment overwrites it.
    ''' </summary>
    Dim glfCdUF As Integer

    Public Sub MontaSQL_Municipio_IBGE_AC()

        ' Cleared first so that, if funRetornaUF throws, the field holds 0 rather than the code
        ' from an earlier call.
        glfCdUF = 0
        glfCdUF = funRetornaUF("AC")

        ' Discards any earlier batch. Concatenating Nothing with & gives an empty string in VB, so
        ' the first statement starts with a leading vbCr.
        glbSQL = Nothing

        ' Each row appends one statement after a vbCr, with the PKID and quoted name written as
        ' literals and the two codes spliced in as numbers. For example, with funRetornaPais() = P
        ' and glfCdUF = U, this line adds "VALUES (1200013,'Acrelândia',P,U)".
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200013,'Acrelândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200054,'Assis Brasil'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200104,'Brasiléia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200138,'Bujari'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200179,'Capixaba'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200203,'Cruzeiro do Sul'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200252,'Epitaciolândia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200302,'Feijó'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200328,'Jordão'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200336,'Mâncio Lima'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200344,'Manoel Urbano'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200351,'Marechal Thaumaturgo'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200385,'Plácido de Castro'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200393,'Porto Walter'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200401,'Rio Branco'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200427,'Rodrigues Alves'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200435,'Santa Rosa do Purus'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200450,'Senador Guiomard'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200500,'Sena Madureira'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200609,'Tarauacá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200708,'Xapuri'," & funRetornaPais() & "," & glfCdUF & ")"
        ' Last of the twenty-two statements, so glbSQL now holds the whole batch. Running it twice
        ' against the same table would insert the same PKIDs again.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1200807,'Porto Acre'," & funRetornaPais() & "," & glfCdUF & ")"

    End Sub

End Module
