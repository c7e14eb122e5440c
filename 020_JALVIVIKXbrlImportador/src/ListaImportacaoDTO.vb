''' <summary>
''' Collects the result of one import: the entity, the year and month read from the file header, and
''' an ordered list of ImportacaoDetalheDTO rows. LeitorCSV adds one row per data line and
''' LeitorXbrl one per XBRL entry, both through Adicionar. The constructor starts with an empty
''' list, a zero period and an empty entity, so a reader that finds no period leaves 0 here.
''' </summary>
Friend Class ListaImportacaoDTO

    Public ListaMovimento As List(Of ImportacaoDetalheDTO)

    Public AnoProcessado As Short
    Public MesProcessado As Integer
    Public Entidade As String


    Sub New()

        ListaMovimento = New List(Of ImportacaoDetalheDTO)()
        AnoProcessado = 0
        MesProcessado = 0
        Entidade = String.Empty

    End Sub

    ''' <summary>
    ''' Appends rows in call order without checking for duplicates. The dictionary is stored by
    ''' reference, and each reader builds a new one for every row.
    ''' </summary>
    Sub Adicionar(ByVal parNivelContabil As String, ByVal parElementosComuns As Dictionary(Of String, String), ByVal parValorMovimento As Decimal, ByVal parNaturezaMovimento As String, ByVal parTipoValorMovimento As String, ByVal parNumeroLinha As Long)

        Dim importacaoDetalheDTO As ImportacaoDetalheDTO = New ImportacaoDetalheDTO() With {
            .NivelContabil = parNivelContabil,
            .ElementosComuns = parElementosComuns,
            .ValorMovimento = parValorMovimento,
            .NaturezaMovimento = parNaturezaMovimento,
            .TipoValorMovimento = parTipoValorMovimento,
            .NumeroLinha = parNumeroLinha
        }

        ListaMovimento.Add(importacaoDetalheDTO)

    End Sub

End Class

''' <summary>
''' Plain holder for one imported row: the account, the type-to-value pairs, the amount, two text
''' codes and the source line or entry number.
''' </summary>
Friend Class ImportacaoDetalheDTO


    Private _elementosComuns As Dictionary(Of String, String)
    Private _naturezaMovimento As String
    Private _nivelContabil As String

    Private _tipoValorMovimento As String
    Private _valorMovimento As Decimal
    Private _numeroLinha As Long

    Public Property ElementosComuns As Dictionary(Of String, String)
        Get
            Return _elementosComuns
        End Get
        Set(ByVal value As Dictionary(Of String, String))
            _elementosComuns = value
        End Set
    End Property

    Public Property NaturezaMovimento As String
        Get
            Return _naturezaMovimento
        End Get
        Set(ByVal value As String)
            _naturezaMovimento = value
        End Set
    End Property

    Public Property NivelContabil As String
        Get
            Return _nivelContabil
        End Get
        Set(ByVal value As String)
            _nivelContabil = value
        End Set
    End Property

    Public Property TipoValorMovimento As String
        Get
            Return _tipoValorMovimento
        End Get
        Set(ByVal value As String)
            _tipoValorMovimento = value
        End Set
    End Property

    Public Property ValorMovimento As Decimal
        Get
            Return _valorMovimento
        End Get
        Set(ByVal value As Decimal)
            _valorMovimento = value
        End Set
    End Property

    Public Property NumeroLinha As Long
        Get
            Return _numeroLinha
        End Get
        Set(ByVal value As Long)
            _numeroLinha = value
        End Set
    End Property


End Class
