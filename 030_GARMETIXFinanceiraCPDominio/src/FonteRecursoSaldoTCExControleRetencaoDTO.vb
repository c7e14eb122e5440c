' Compares, for one resource source, the TCE balance with the retention-control balance and keeps
' their difference. ListaControleRetencaoDTO holds the retention entries for that source.
Imports System.Runtime.Serialization

Public Class FonteRecursoSaldoTCExControleRetencaoDTO

    <DataMember(name:="cdFonteRecurso")>
    Public Property CodigoFonteRecurso() As Integer
    <DataMember(name:="dsFonteRecurso")>
    Public Property DescricaoFonteRecurso() As String

    <DataMember(name:="vlSaldoTCE")>
    Public Property vlSaldoTCE() As Decimal

    <DataMember(name:="vlSaldoControleRetencao")>
    Public Property vlSaldoControleRetencao() As Decimal

    <DataMember(name:="vlDiferenca")>
    Public Property vlDiferenca() As Decimal

    ''' <summary>
    ''' This has no DataMember name and starts as Nothing, so a list must be assigned before entries
    ''' are added.
    ''' </summary>
    Public Property ListaControleRetencaoDTO() As List(Of ControleRetencaoDTO)

End Class
