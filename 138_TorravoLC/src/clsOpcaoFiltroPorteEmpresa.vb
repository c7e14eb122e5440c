''' <summary>
''' Company-size filter option. Adicionar saves a clsPorteEmpresaFiltro and exposes its code as
''' ValorCampo. MontaCondicaoWhere merges every company-size option in the shared list into one IN
''' clause on the column named by the aliases given at construction.
''' </summary>
Public Class clsOpcaoFiltroPorteEmpresa
    Inherits clsOpcaoFiltro
    Implements IOpcaoFiltro(Of clsPorteEmpresaFiltro)

#Region "Declaracoes"
    Private glfDado As clsPorteEmpresaFiltro
#End Region

    Public Sub New()
    End Sub

    Public Sub New(ByVal pTabelaAlias As String, ByVal pAliasCampo As String)
        MyBase.New(pTabelaAlias, pAliasCampo, "Porte da Empresa")
    End Sub

#Region "Propriedades"

    Public ReadOnly Property Dado As clsPorteEmpresaFiltro
        Get
            Return glfDado
        End Get
    End Property

#End Region

#Region "Metodos"

    ''' <summary>
    ''' pDado and DescricaoPorteEmpresa must not be Nothing, since ToString is applied to both.
    ''' </summary>
    Public Sub Adicionar(ByVal pDado As clsPorteEmpresaFiltro) Implements IOpcaoFiltro(Of clsPorteEmpresaFiltro).Adicionar
        glfDado = pDado
        glfValorCampo = pDado.CodigoPorteEmpresa.ToString
        glfDescricaoValorCampo = pDado.DescricaoPorteEmpresa.ToString
    End Sub

    Public Overrides Function MontaCondicaoWhere(ByVal pLista As List(Of clsOpcaoFiltro)) As String
        Dim lstrSQL As String = String.Empty

        ' Exact runtime type only. When no option of this kind is present, the count check below
        ' returns an empty string.
        Dim lLista As List(Of clsOpcaoFiltro) = (From x In pLista
                                                 Select x).Where(Function(x) x.GetType Is GetType(clsOpcaoFiltroPorteEmpresa)).ToList()

        If lLista.Count > 0 Then
            For Each lItem In lLista
                If Len(Trim(lstrSQL)) = 0 Then
                    ' Only the first item's aliases are used. Codes 1 and 2 on alias e and field
                    ' porte give " AND e.porte IN (1 ,2)", and a repeated code appears twice.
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
