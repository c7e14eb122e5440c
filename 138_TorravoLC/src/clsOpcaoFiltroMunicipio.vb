''' <summary>
''' Municipality filter option. Adicionar keeps a clsMunicipioFiltro and takes its ID as ValorCampo.
''' MontaCondicaoWhere turns all municipality options found in the shared list into one IN condition
''' on the aliased column passed to the constructor.
''' </summary>
Public Class clsOpcaoFiltroMunicipio
    Inherits clsOpcaoFiltro
    Implements IOpcaoFiltro(Of clsMunicipioFiltro)

#Region "Declaracoes"
    Private glfDado As clsMunicipioFiltro
#End Region

    Public Sub New()
    End Sub

    Public Sub New(ByVal pTabelaAlias As String, ByVal pAliasCampo As String)
        MyBase.New(pTabelaAlias, pAliasCampo, "Municipio")
    End Sub

#Region "Propriedades"

    Public ReadOnly Property Dado As clsMunicipioFiltro
        Get
            Return glfDado
        End Get
    End Property

#End Region

#Region "Metodos"

    ''' <summary>
    ''' Both pDado and NomeMunicipio must be set, because ToString is called on them.
    ''' </summary>
    Public Sub Adicionar(ByVal pDado As clsMunicipioFiltro) Implements IOpcaoFiltro(Of clsMunicipioFiltro).Adicionar
        glfDado = pDado
        glfValorCampo = pDado.ID.ToString
        glfDescricaoValorCampo = pDado.NomeMunicipio.ToString
    End Sub

    Public Overrides Function MontaCondicaoWhere(ByVal pLista As List(Of clsOpcaoFiltro)) As String
        Dim lstrSQL As String = String.Empty

        ' Uses an exact type comparison, so other option kinds and derived classes are skipped.
        Dim lLista As List(Of clsOpcaoFiltro) = (From x In pLista
                                                 Select x).Where(Function(x) x.GetType Is GetType(clsOpcaoFiltroMunicipio)).ToList()

        If lLista.Count > 0 Then
            For Each lItem In lLista
                If Len(Trim(lstrSQL)) = 0 Then
                    ' The empty-string check marks the first item, which writes " AND alias.field
                    ' IN (" plus its ID. IDs 5, 9 and 5 produce " AND m.id IN (5 ,9 ,5)", with
                    ' duplicates left in.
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
