''' <summary>
''' Category filter option. Adicionar stores a clsCategoriaFiltro and exposes its code as
''' ValorCampo. MontaCondicaoWhere folds every category option in a shared list into one IN
''' condition on the aliased column that was given at construction.
''' </summary>
Public Class clsOpcaoFiltroCategoria
    Inherits clsOpcaoFiltro
    Implements IOpcaoFiltro(Of clsCategoriaFiltro)
#Region "Declaracoes"
    Private glfDado As clsCategoriaFiltro
#End Region

    Public Sub New()
    End Sub

    Public Sub New(ByVal pTabelaAlias As String, ByVal pAliasCampo As String)
        MyBase.New(pTabelaAlias, pAliasCampo, "Categoria")
    End Sub

#Region "Propriedades"

    Public ReadOnly Property Dado As clsCategoriaFiltro
        Get
            Return glfDado
        End Get
    End Property

#End Region

#Region "Metodos"

    ''' <summary>
    ''' pDado and its description must not be Nothing, because ToString is called on both.
    ''' </summary>
    Public Sub Adicionar(ByVal pDado As clsCategoriaFiltro) Implements IOpcaoFiltro(Of clsCategoriaFiltro).Adicionar
        glfDado = pDado
        glfValorCampo = pDado.CodigoCategoria.ToString
        glfDescricaoValorCampo = pDado.DescricaoCategoria.ToString
    End Sub

    Public Overrides Function MontaCondicaoWhere(ByVal pLista As List(Of clsOpcaoFiltro)) As String
        Dim lstrSQL As String = String.Empty

        ' Matches the exact type only, so a class derived from this one is not picked up here.
        Dim lLista As List(Of clsOpcaoFiltro) = (From x In pLista
                                                 Select x).Where(Function(x) x.GetType Is GetType(clsOpcaoFiltroCategoria)).ToList()

        If lLista.Count > 0 Then
            For Each lItem In lLista
                If Len(Trim(lstrSQL)) = 0 Then
                    ' The first item opens the clause and supplies the aliases. For example, codes
                    ' 3 and 7 on alias p and field cat give " AND p.cat IN (3 ,7)".
                    lstrSQL = lstrSQL & " AND " & lItem.AliasTabela & "." & lItem.AliasCampo & " IN (" & lItem.ValorCampo
                Else
                    lstrSQL = lstrSQL & " ," & lItem.ValorCampo
                End If
            Next

            lstrSQL = lstrSQL & ")"
        End If

        Return lstrSQL
    End Function

#End Region

End Class
