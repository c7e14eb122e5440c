' Finds the state code (sgUF) of the company's branch by joining Empresa to Filial, then reading
' UnidadeFederacao with that branch's cdPais and cdUF.
Option Explicit

Imports SULibrary
Imports VBLibrary

Public Module modPesquisaPais

Public Function XXXretornaPaisEmpresa() As String
Dim fi As DAORecordset

    glbSQL = "Select * from Empresa,Filial "
    glbSQL = glbSQL & " where Filial.cdFilial = Empresa.cdFilial"
    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, fi) Then
        Exit Function
    End If
    ' Only the first joined row is used.
    If Not fi.EOF Then
        glbSQL = "Select * from UnidadeFederacao"
        ' The codes are inserted without quotes, so the SQL is valid only if they are numeric.
        glbSQL = glbSQL & " where cdPais = " & fi("cdPais").Value
        glbSQL = glbSQL & " and   cdUF =" & fi("cdUF").Value
        ' With no recordset argument, the result is read from the shared glbSnapShot.
        If Not supCreateRecordset(glbSQL, 0, glbDatabase, glbDataBaseODBC, 2, glbPlataforma) Then
            Exit Function
        End If
        If Not glbSnapShot.EOF Then
            XXXretornaPaisEmpresa = glbSnapShot("sgUF").Value
            glbSnapShot.Close()
            fi.Close()
        End If
    End If
    
End Function

End Module
