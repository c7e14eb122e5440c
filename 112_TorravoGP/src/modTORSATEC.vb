' Looks up the current company's branch and builds a municipality code string from its UF and
' municipality columns, also keeping the full municipality number in glbCdMunicipio. It returns an
' empty string when the query fails or finds no row.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VB6Methods

Module modTORSATEC
    Public glbCdMunicipio As Short

    Public Function LeituracdMunicipio() As String

        Dim vCdMunicipio As String

        ' Empty result is what callers get on both the failure and the no-row path.
        LeituracdMunicipio = ""

        glbSQL = " SELECT FILIAL.CdMunicipio, FILIAL.cdUF FROM FILIAL "
        glbSQL = glbSQL & " INNER JOIN EMPRESA ON EMPRESA.CdFilial = FILIAL.CdFilial "
        glbSQL = glbSQL & " WHERE EMPRESA.cdEmpresa = " & glbCdEmpresa

        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, _
                                  glbDatabaseEmpresaODBC, TipoRecordset.SnapShot, _
                                  glbPlataforma) Then

            ' Erro de leitura da tabela de municipios
            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            Exit Function

        End If

        If Not glbSnapShot.EOF Then
            ' UF padded to two digits, then the municipality code minus its last digit padded to
            ' four, e.g. cdUF 35, cdMunicipio 50308 gives "35" & "5030" = "355030".
            vCdMunicipio = Format6(Mid(glbSnapShot("cdUF").Value, 1, _
                                   Len6(glbSnapShot("cdUF").Value)), "00", 0, 0) & _
                         Format6(Mid(glbSnapShot("cdMunicipio").Value, 1, _
                                     Len6(glbSnapShot("cdMunicipio").Value) - 1), _
                                 "0000", 0, 0)

            ' Unlike the returned string, this keeps the last digit.
            glbCdMunicipio = glbSnapShot("cdMunicipio").Value

            LeituracdMunicipio = vCdMunicipio
        End If

        glbSnapShot.Close()

    End Function
End Module
