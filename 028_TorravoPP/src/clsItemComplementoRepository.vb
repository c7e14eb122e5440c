' Gives static access to ITEM_COMPLEMENTO rows: each call builds a clsITEM_COMPLMENTODao keyed by
' ID_ITEM and hands the work to it.
Imports [AS].Comum.clsProgressBar
Imports VbLibrary
Public Class clsItemComplementoRepository

#Region "Consulta"

    Public Shared Function RetornaFlagCOVID(idItem As Integer) As Boolean
        Dim itemComplemento As New clsITEM_COMPLMENTODao(idItem)
        Return itemComplemento.FL_COVID
    End Function

#End Region

#Region "Cadastro"

    ''' <summary>
    ''' The two-argument constructor loads the stored row first, then overwrites ID_ITEM and
    ''' FL_COVID before Grava.
    ''' </summary>
    Public Shared Sub Grava(idItem As Integer, flCovid As Boolean)
        Dim itemComplemento As New clsITEM_COMPLMENTODao(idItem, flCovid)
        itemComplemento.Grava()
    End Sub

    Public Shared Sub Exclui(idItem As Integer)
        Dim itemComplemento As New clsITEM_COMPLMENTODao(idItem)
        itemComplemento.Exclui()
    End Sub

#End Region


End Class
