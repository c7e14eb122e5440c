' Loads one Texto row by code into a TextoModel through the BaseDAO connection; Nothing when no
' code matches.
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class TextoDAO : Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    Public Function Obter(cdTexto As Integer) As GP.Dominio.TextoModel
        Return supEnumeraSQL(Of GP.Dominio.TextoModel)(
$"
SELECT
    CdTexto,
    NmTexto,
    DsTexto
FROM Texto 
WHERE CdTexto = {cdTexto}
", 512, Conexao).FirstOrDefault
    End Function

End Class
