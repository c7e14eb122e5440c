' Builds in the shared glbSQL buffer the INSERT for UF "DF"'s municipality, with the looked-up
' country and UF codes.
Imports [AS].Comum.modRotinas
Imports OBJETO_RECURSO
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Partial Public Module modMunicipios_IBGE

    Private Sub MontaSQL_Municipio_IBGE_DF()

        glfCdUF = 0

        glfCdUF = funRetornaUF("DF")
        ' Clearing first keeps earlier statements out of the buffer.
        glbSQL = Nothing
        glbSQL = glbSQL & vbCr & "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF) VALUES (5300108,'Brasília'," & funRetornaPais() & "," & glfCdUF & ")"

    End Sub

End Module
