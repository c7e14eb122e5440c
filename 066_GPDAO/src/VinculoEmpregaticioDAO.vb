' Looks up a vinculo's eSocial worker category code by vinculo code through the BaseDAO
' connection, returning Nothing when none exists.
Imports VBLibrary
Imports SULibrary.modSUSQL

Public Class VinculoEmpregaticioDAO : Inherits BaseDAO

    Public Sub New(conexaoBanco As DAODatabase)
        MyBase.New(conexaoBanco)
    End Sub

    ''' <summary>
    ''' Only the vinculo's own column is selected, so the LEFT JOIN adds no data and keeps vinculos
    ''' without a category.
    ''' </summary>
    Public Function ObterCategoriaeSocial(vinculoEmpregaticio%) As GP.Dominio.VinculoEmpregaticioModel
        Return supEnumeraSQL(Of GP.Dominio.VinculoEmpregaticioModel)(
$"
SELECT
    VinculoEmpregaticio.cdCategoriaTrabalhador_eSocial
FROM VinculoEmpregaticio
    LEFT JOIN CategoriaTrabalhador ON CATEGORIATRABALHADOR.cdCategoria = VinculoEmpregaticio.cdCategoriaTrabalhador
WHERE cdVinculoEmpregaticio = {vinculoEmpregaticio}", 512, Conexao).FirstOrDefault
    End Function

End Class
