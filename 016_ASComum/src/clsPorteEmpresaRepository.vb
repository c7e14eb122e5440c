' Reads all PorteEmpresa rows, ordered by code, into clsPorteEmpresa objects through
' supEnumeraSQL, with the columns aliased as CODIGO and DESCRICAO.
Imports SULibrary.modSUSQL

Public Class clsPorteEmpresaRepository

    Public Shared Function MontaListaPorteEmpresa() As List(Of clsPorteEmpresa)
        Return supEnumeraSQL(Of clsPorteEmpresa)("SELECT cdPorteEmpresa as CODIGO, nmPorteEmpresa AS DESCRICAO FROM PorteEmpresa ORDER BY cdPorteEmpresa ASC", 0, glbDataBaseODBC).ToList
    End Function

End Class
