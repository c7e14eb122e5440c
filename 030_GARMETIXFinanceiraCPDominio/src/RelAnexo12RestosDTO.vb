' Represents one line of a report on carried-over commitments, with not-processed (PNP) and
' processed (PP) columns for prior years, the previous year, paid, cancelled and balance amounts.
' Rows can be filled through the DataMember names, or built by the three-argument constructor as a
' labelled line that sets only Linha, DescricaoCategoria and Negrito. The saldo columns, Linha,
' DescricaoCategoria and Negrito have no mapped name.
Imports System.Runtime.Serialization
Public Class RelAnexo12RestosDTO

    Public Property Linha As String
    <DataMember(name:="cdCategoriaRestos")>
    Public Property Nivel As Integer
    <DataMember(name:="dtanoemissao")>
    Public Property Ano As Integer
    Public Property DescricaoCategoria As String
    <DataMember(name:="inscrnaoprocant")>
    Public Property PNP_ExerciciosAnteriores As Decimal
    <DataMember(name:="inscrnaoproc")>
    Public Property PNP_ExercicioAnterior As Decimal
    <DataMember(name:="vlliquidado")>
    Public Property PNP_Liquidados As Decimal
    <DataMember(name:="pagonaoproc")>
    Public Property PNP_Pagos As Decimal
    <DataMember(name:="canceladonaoproc")>
    Public Property PNP_Cancelados As Decimal
    ''' <summary>
    ''' PNP_Saldo has no source column, so the code that builds the row must set it.
    ''' </summary>
    Public Property PNP_Saldo As Decimal
    <DataMember(name:="inscrprocexercant")>
    Public Property PP_ExerciciosAnteriores As Decimal
    <DataMember(name:="inscrprocexercref")>
    Public Property PP_ExercicioAnterior As Decimal
    <DataMember(name:="pagoproc")>
    Public Property PP_Pagos As Decimal
    <DataMember(name:="canceladoproc")>
    Public Property PP_Cancelados As Decimal
    Public Property PP_Saldo As Decimal
    ''' <summary>
    ''' Negrito marks a row for bold display, and the labelled-line constructor defaults it to
    ''' False.
    ''' </summary>
    Public Property Negrito As Boolean

    ''' <summary>
    ''' Leaves every field at its default for callers that fill properties afterwards.
    ''' </summary>
    Sub New()

    End Sub

    Public Sub New(ByVal Linha As String, ByVal DescricaoCategoria As String, Optional ByVal Negrito As Boolean = False)
        Me.Linha = Linha
        Me.DescricaoCategoria = DescricaoCategoria
        Me.Negrito = Negrito
    End Sub

    ''' <summary>
    ''' Lists all fifteen values in order, and the numbers are formatted with the current culture.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("Linha {0}, Nivel: {1}, Ano: {2}, DescricaoCategoria: {3}, PNP_ExerciciosAnteriores: {4}, PNP_ExercicioAnterior: {5}, PNP_Liquidados: {6}, PNP_Pagos: {7}, PNP_Cancelados: {8}, PNP_Saldo: {9}, PP_ExerciciosAnteriores: {10}, PP_ExercicioAnterior: {11}, PP_Pagos: {12}, PP_Cancelados: {13}, PP_Saldo: {14}",
                             Linha, Nivel, Ano, DescricaoCategoria, PNP_ExerciciosAnteriores, PNP_ExercicioAnterior, PNP_Liquidados, PNP_Pagos, PNP_Cancelados, PNP_Saldo, PP_ExerciciosAnteriores, PP_ExercicioAnterior, PP_Pagos, PP_Cancelados, PP_Saldo)
    End Function
End Class
