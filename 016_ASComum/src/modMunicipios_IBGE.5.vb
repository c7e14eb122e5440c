' Builds, without running it, a batch of INSERT statements for the fifteen municipalities under UF
' "RR" in MUNICIPIO_IBGE and leaves it in the shared glbSQL string. The UF code is looked up once
' into the shared glfCdUF, and the country code is fetched again for every row. Both globals are
' overwritten, so a caller must read glbSQL after this call and before another builder resets it.
Imports SULibrary.modSULIB

Partial Public Module modMunicipios_IBGE
#Region "RR"
    Private Sub MontaSQL_Municipio_IBGE_RR()
        glfCdUF = 0
        ' The returned value is spliced unquoted as the CD_UF literal of every row.
        glfCdUF = funRetornaUF("RR")
        ' Clearing glbSQL drops any earlier batch. Nothing concatenates as an empty string, so the
        ' text starts with vbCr and every statement sits on its own carriage-return-separated
        ' line.
        glbSQL = Nothing
        ' PKID is a fixed literal, and only CD_PAIS and CD_UF come from lookups. Names are
        ' single-quoted, so an apostrophe in a name would end the literal early.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400027,'Amajari'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400050,'Alto Alegre'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400100,'Boa Vista'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400159,'Bonfim'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400175,'Cantá'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400209,'Caracaraí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400233,'Caroebe'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400282,'Iracema'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400308,'Mucajaí'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400407,'Normandia'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400456,'Pacaraima'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400472,'Rorainópolis'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400506,'São João da Baliza'," & funRetornaPais() & "," & glfCdUF & ")"
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400605,'São Luiz'," & funRetornaPais() & "," & glfCdUF & ")"
        ' This is the last statement, and glbSQL ends without a trailing vbCr.
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (1400704,'Uiramutã'," & funRetornaPais() & "," & glfCdUF & ")"
    End Sub
#End Region
End Module
