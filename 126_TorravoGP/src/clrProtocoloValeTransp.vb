' Declares the shared state (totals, counters, flags, print arrays and level tables) for a partial
' class derived from SULibrary.SUControlador, along with a binding to the Windows GetSystemMetrics
' function.
Partial Public Class clrProtocoloValeTransp
    Inherits SULibrary.SUControlador


    Private glfCdCargoAnterior As Short
    Private glfVlrTotalCargo As Double

    Private glfSaltarDePagina As Short
    Private glfQuebrouCargo As Short
    Private glfQuebrouLotacao As Short

    Private glfRetorno As Short
    ''' <summary>
    ''' One declaration creates three Double fields, and each starts at zero until it is assigned.
    ''' </summary>
    Private glfTotal, glfQuantidade, glfTotalGeral As Double
    Private glfTotalQtd As Double
    Private glfQtde As Double
    Private glfValesMes As Double
    ''' <summary>
    ''' Declared without bounds, this array is Nothing until a ReDim sizes it, so indexing it before
    ''' then throws.
    ''' </summary>
    Private glfMatrizLotacao() As typQualquer 'Matriz usada para armazenar os dados para serem impressos
    Private glfMatrizEmpresa() As typQualquer
    ''' <summary>
    ''' As a two-dimensional Object array, each cell can hold a value of any type, and the array
    ''' stays Nothing until ReDim gives both dimensions.
    ''' </summary>
    Private glfResumoLotacao(,) As Object 'matriz com os valores abertos por lotação
    Private glfResumoGeralLotacao(,) As Object 'matriz com os valores totais de lotacao
    Private glfResumoEmpresa(,) As Object 'matriz com os valores de todas as empresas
    Private glfValorTarifa As Decimal
    Private glfTabNiveis() As GlbTotais

    Private glfIndNivel As Short
    Private glfQtdLinhasIndividual As Short
    Private glfQtdPorPagina As Short
    Private glfTotalLinhas As Short
    Private glfQtdDia As Short
    Private glfEmp As Short
    Private glfInQuebraVale As Short
    Private glfCdOrganograma As Short
    Private glfTamanhoMascara As Short
    Private glfImprimeTotal As Short
    Private glfImprimeCabecalho As Short
    Private glfNivelCabecalho As Short
    Private glfDiasUteis As Short
    Private glfNrFunc As Short
    Private glfFunc As Double
    Private glfFuncPorLinha As Double
    Private glfLargura As Integer
    Private glfNrSequenciaAnt As Short
    Private glfInQuebrouNivel As Short

    ''' <summary>
    ''' Declare binds the user32 function that returns the system metric chosen by nIndex, with the
    ''' index passed as a 16-bit Short.
    ''' </summary>
    Private Declare Function GetSystemMetrics Lib "user32" (ByVal nIndex As Short) As Integer
End Class
