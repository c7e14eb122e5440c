Imports SULibrary

Partial Public Module modMunicipios_IBGE

    ''' <summary>
    ''' The batch for São Paulo's IBGE municipalities: the code list of the other states is written
    ''' out in their routines, but São Paulo's is not in this program, so the batch takes the
    ''' municipalities of São Paulo that the Municipio table already ties to an IBGE code and puts
    ''' each one in MUNICIPIO_IBGE once.
    ''' </summary>
    Private Sub MontaSQL_Municipio_IBGE_SP()

        glfCdUF = 0
        glfCdUF = funRetornaUF("SP")

        glbSQL = "INSERT INTO MUNICIPIO_IBGE (PKID, NM_MUNICIPIO, CD_PAIS, CD_UF)"
        glbSQL = glbSQL & " SELECT M.FK_MUNICIPIO_IBGE, MIN(M.nmMunicipio), " & funRetornaPais() & ", " & glfCdUF
        glbSQL = glbSQL & "   FROM Municipio M"
        glbSQL = glbSQL & "  WHERE M.cdPais = " & funRetornaPais() & " AND M.cdUF = " & glfCdUF
        glbSQL = glbSQL & "    AND M.FK_MUNICIPIO_IBGE IS NOT NULL"
        glbSQL = glbSQL & "    AND NOT EXISTS (SELECT 1 FROM MUNICIPIO_IBGE MI WHERE MI.PKID = M.FK_MUNICIPIO_IBGE)"
        glbSQL = glbSQL & "  GROUP BY M.FK_MUNICIPIO_IBGE"

    End Sub

End Module
