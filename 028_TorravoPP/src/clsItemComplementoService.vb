' Exposes the item-complement COVID flag to callers; every method passes its arguments unchanged
' to clsItemComplementoRepository, so reading, saving and deleting follow that class's rules.
Imports [AS].GridPaginada
Imports VBLibrary
Public Class clsItemComplementoService

#Region "Consulta"

    Public Shared Function CarregaIdentificacaoCOVID(id As Integer) As Boolean
        Return clsItemComplementoRepository.RetornaFlagCOVID(id)
    End Function

#End Region

#Region "Cadastro"

    Public Shared Sub Grava(idItem As Integer, flCovid As Boolean)
        clsItemComplementoRepository.Grava(idItem, flCovid)
    End Sub

    Public Shared Sub Exclui(idItem As Integer)
        clsItemComplementoRepository.Exclui(idItem)
    End Sub

#End Region

End Class
