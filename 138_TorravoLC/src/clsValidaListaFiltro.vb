''' <summary>
''' Helpers over a mixed list of filter options. One checks whether a value of a given kind is
''' already present, and the other joins the WHERE fragments of all kinds.
''' </summary>
Public Class clsValidaListaFiltro

#Region "Metodos"

    ''' <summary>
    ''' The type must match exactly and values compare as strings, so an empty list returns False.
    ''' </summary>
    Public Shared Function ExisteFiltro(ByVal pListaOpcaoFiltro As List(Of clsOpcaoFiltro), ByVal pFiltro As Type, ByVal pValorCampo As String) As Boolean
        For Each lOpcao In pListaOpcaoFiltro
            If lOpcao.GetType().Equals(pFiltro) Then
                If lOpcao.ValorCampo = pValorCampo Then
                    Return True
                End If
            End If
        Next

        Return False
    End Function

    Public Shared Function MontaCondicaoWhere(ByVal pListaOpcaoFiltro As List(Of clsOpcaoFiltro)) As String
        Dim lstrSQL As String = String.Empty

        ' Makes one group per concrete type, so each kind's MontaCondicaoWhere runs once. That
        ' method filters the full list itself, so each run covers all items of its kind.
        Dim lClassesFiltro = (From item In pListaOpcaoFiltro
                Group By item.GetType.FullName
                Into Group).ToList()

        If lClassesFiltro.Count > 0 Then
            For Each lClasseFiltro In lClassesFiltro
                lstrSQL &= (ExecutaMetodo(lClasseFiltro.FullName, "MontaCondicaoWhere", pListaOpcaoFiltro)).ToString
            Next
        End If

        Return lstrSQL
    End Function

#End Region

End Class
