' Keeps one process-wide, shared list of pairs that link a publication-organ id to its exclusion
' id. The list starts as Nothing and is created by the first AdicionaPublicacaoOrgaoExclusao call.
' LimpaListaPublicacaoOrgaoExc sets it back to Nothing. Readers of ListaPublicacaoOrgaoExc must
' therefore handle Nothing, both before the first add and after a clear.
Option Strict Off
Imports System.String
Imports SULibrary.modSULIB

Public Class clsFENRETEC_CancelaPublicacaoRepository

#Region "Atributos"
    Private Shared _ListaPublicacaoOrgaoExc As clsListaDadosPublicacaoOrgaoExclusao

#End Region

#Region "Propriedades"
    Public Shared ReadOnly Property ListaPublicacaoOrgaoExc() As clsListaDadosPublicacaoOrgaoExclusao
        Get
            Return _ListaPublicacaoOrgaoExc
        End Get
    End Property

#End Region

#Region "Métodos"
    Public Shared Sub AdicionaPublicacaoOrgaoExclusao(idPublicacaoOrgao As Integer, idPublicacaoOrgaoExc As Integer)
        If IsNothing(_ListaPublicacaoOrgaoExc) Then
            _ListaPublicacaoOrgaoExc = New clsListaDadosPublicacaoOrgaoExclusao()
        End If

        ' Pairs are not checked for duplicates, so adding the same pair twice stores it twice.
        _ListaPublicacaoOrgaoExc.Add(New clsDadosPublicacaoOrgaoExclusao() With {.idPublicacaoOrgao = idPublicacaoOrgao, _
                                                                                 .idPublicacaoOrgaoExc = idPublicacaoOrgaoExc _
                                                                                 })
    End Sub

    Public Shared Sub LimpaListaPublicacaoOrgaoExc()
        ' The reference is dropped instead of the list being emptied, so a list obtained earlier
        ' through the property keeps its old items.
        _ListaPublicacaoOrgaoExc = Nothing
    End Sub

#End Region

#Region "Classes Aninhadas"
    Public Class clsDadosPublicacaoOrgaoExclusao
        Public Property idPublicacaoOrgao As Integer
        Public Property idPublicacaoOrgaoExc As Integer
    End Class

    Public Class clsListaDadosPublicacaoOrgaoExclusao
        Inherits List(Of clsDadosPublicacaoOrgaoExclusao)
    End Class

#End Region

End Class
