''' <summary>
''' Holds the header values of one report for a single person and contract, plus the
''' RelatorioFichaFinaneira rows that belong to it. Callers set CDMATRICULA and SQCONTRATO first.
''' They then pass the full row set to MontarListaRelatorioFichaFinanceira, which keeps only that
''' contract's rows and stores them in ListaRelatorioFichaFinaneira. Every other property is a plain
''' holder with no checks, so empty or Nothing values pass through unchanged.
''' </summary>
Public Class RelatorioSeleciona 'Classe usada para alterar o valor das variaveis do relatorio 
    ''' <summary>
    ''' Filtered detail rows. New sets this to an empty list, and each call to
    ''' MontarListaRelatorioFichaFinanceira replaces it rather than appending to it.
    ''' </summary>
    Private _ListaRelatorioFichaFinaneira As List(Of RelatorioFichaFinaneira)
    Private _NMPESSOA As String
    Private _PESSOA As String
    ''' <summary>
    ''' Together with _SQCONTRATO, this is the key the filter compares against each row. The filter
    ''' reads both at call time, so they must be set before MontarListaRelatorioFichaFinanceira
    ''' runs.
    ''' </summary>
    Private _CDMATRICULA As String
    Private _SQCONTRATO As String
    Private _CARGO As String
    Private _NMEMPRESA As String
    Private _NMMUNICIPIO As String
    Private _INDVEREADOR As Boolean
    Private _INDSUPLENTE As Boolean
    ''' <summary>
    ''' Start and end of the reported period. Until they are set they hold the default Date value,
    ''' and nothing here checks that PERIODODE is not after PERIODOATE.
    ''' </summary>
    Private _PERIODODE As Date
    Private _PERIODOATE As Date
    Private _CDMATRICULARESPELABORACAO As String
    Private _SQCONTRATORESPELABORACAO As String
    Private _CDMATRICULARESPCONTABIL As String
    Private _SQCONTRATORESPCONTABIL As String
    Private _NMRESPELABORACAO As String
    Private _NMRESPCONTABIL As String
    Private _CRC_RJ As String

    ''' <summary>
    ''' Starting with an empty list means reading ListaRelatorioFichaFinaneira before any filtering
    ''' gives no rows instead of Nothing.
    ''' </summary>
    Public Sub New()
        ListaRelatorioFichaFinaneira = New List(Of RelatorioFichaFinaneira)()
    End Sub
    ''' <summary>
    ''' The setter stores the caller's list reference as is, so a change made through either
    ''' reference is seen through both.
    ''' </summary>
    Public Property ListaRelatorioFichaFinaneira() As List(Of RelatorioFichaFinaneira)
        Get
            Return _ListaRelatorioFichaFinaneira
        End Get
        Set(value As List(Of RelatorioFichaFinaneira))
            _ListaRelatorioFichaFinaneira = value
        End Set
    End Property
    Public Property NMPESSOA() As String
        Get
            Return _NMPESSOA
        End Get
        Set(value As String)
            _NMPESSOA = value
        End Set
    End Property
    Public Property PESSOA() As String
        Get
            Return _PESSOA
        End Get
        Set(value As String)
            _PESSOA = value
        End Set
    End Property
    Public Property CDMATRICULA() As String
        Get
            Return _CDMATRICULA
        End Get
        Set(value As String)
            _CDMATRICULA = value
        End Set
    End Property
    Public Property SQCONTRATO() As String
        Get
            Return _SQCONTRATO
        End Get
        Set(value As String)
            _SQCONTRATO = value
        End Set
    End Property
    Public Property CARGO() As String
        Get
            Return _CARGO
        End Get
        Set(value As String)
            _CARGO = value
        End Set
    End Property
    Public Property NMEMPRESA() As String
        Get
            Return _NMEMPRESA
        End Get
        Set(value As String)
            _NMEMPRESA = value
        End Set
    End Property
    Public Property NMMUNICIPIO() As String
        Get
            Return _NMMUNICIPIO
        End Get
        Set(value As String)
            _NMMUNICIPIO = value
        End Set
    End Property
    Public Property INDVEREADOR() As Boolean
        Get
            Return _INDVEREADOR
        End Get
        Set(value As Boolean)
            _INDVEREADOR = value
        End Set
    End Property
    Public Property INDSUPLENTE() As Boolean
        Get
            Return _INDSUPLENTE
        End Get
        Set(value As Boolean)
            _INDSUPLENTE = value
        End Set
    End Property
    Public Property PERIODODE() As Date
        Get
            Return _PERIODODE
        End Get
        Set(value As Date)
            _PERIODODE = value
        End Set
    End Property
    Public Property PERIODOATE() As Date
        Get
            Return _PERIODOATE
        End Get
        Set(value As Date)
            _PERIODOATE = value
        End Set
    End Property
    Public Property CDMATRICULARESPELABORACAO() As String
        Get
            Return _CDMATRICULARESPELABORACAO
        End Get
        Set(value As String)
            _CDMATRICULARESPELABORACAO = value
        End Set
    End Property
    Public Property SQCONTRATORESPELABORACAO() As String
        Get
            Return _SQCONTRATORESPELABORACAO
        End Get
        Set(value As String)
            _SQCONTRATORESPELABORACAO = value
        End Set
    End Property
    Public Property CDMATRICULARESPCONTABIL() As String
        Get
            Return _CDMATRICULARESPCONTABIL
        End Get
        Set(value As String)
            _CDMATRICULARESPCONTABIL = value
        End Set
    End Property
    Public Property SQCONTRATORESPCONTABIL() As String
        Get
            Return _SQCONTRATORESPCONTABIL
        End Get
        Set(value As String)
            _SQCONTRATORESPCONTABIL = value
        End Set
    End Property
    Public Property NMRESPELABORACAO() As String
        Get
            Return _NMRESPELABORACAO
        End Get
        Set(value As String)
            _NMRESPELABORACAO = value
        End Set
    End Property
    Public Property NMRESPCONTABIL() As String
        Get
            Return _NMRESPCONTABIL
        End Get
        Set(value As String)
            _NMRESPCONTABIL = value
        End Set
    End Property
    Public Property CRC_RJ() As String
        Get
            Return _CRC_RJ
        End Get
        Set(value As String)
            _CRC_RJ = value
        End Set
    End Property
    ''' <summary>
    ''' Returns the rows of ListaRelatorio whose cdMatricula and sqContrato both equal this object's
    ''' CDMATRICULA and SQCONTRATO, and also stores them as ListaRelatorioFichaFinaneira. Example:
    ''' with "120" and "1", a row for 120/2 is dropped and rows for 120/1 are kept in input order.
    ''' An empty input gives an empty list, and a Nothing input makes the query throw.
    ''' </summary>
    Public Function MontarListaRelatorioFichaFinanceira(ByVal ListaRelatorio As List(Of RelatorioFichaFinaneira)) As List(Of RelatorioFichaFinaneira)

        ' ToList runs the query at once and builds a new list, so later changes to ListaRelatorio
        ' do not reach the stored result.
        ListaRelatorioFichaFinaneira = (From x In ListaRelatorio
                                        Where CDMATRICULA = x.cdMatricula And SQCONTRATO = x.sqContrato).ToList

        Return ListaRelatorioFichaFinaneira
    End Function
End Class
