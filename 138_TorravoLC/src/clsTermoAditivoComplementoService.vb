' Saves and deletes the complement record of a contract amendment through
' clsDAO_TERMO_ADITIVO_COMPLEMENTO.
Imports [AS].Comum

Public Class clsTermoAditivoComplementoService

    Public Shared Sub Grava(idTermoAditivo As Integer, IdStatusIntegracaoCP As Integer, idMotivoIntegracao As Nullable(Of Integer))

        Call New clsDAO_TERMO_ADITIVO_COMPLEMENTO(idTermoAditivo, IdStatusIntegracaoCP, idMotivoIntegracao, True).Grava(Nothing, False, "")

    End Sub

    Public Shared Sub Exclui(idTermoAditivo As Integer)

        ' Deleting needs the complement's own id, which the repository looks up from the amendment
        ' id before the base class removes the record.
        Call clsBaseDAO.Exclui(New clsDAO_TERMO_ADITIVO_COMPLEMENTO, clsTermoAditivoComplementoRepository.RetornaId(idTermoAditivo))

    End Sub


End Class
