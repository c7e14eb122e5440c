''' <summary>
''' Holds one lot and item pair with its material, unit, execution type, quantity, unit value and
''' optional quantity limits. Identity is the pair NumeroLote and NumeroItem: both Equals overloads
''' compare only those two, so items that differ in description or amounts still match. Clone
''' rebuilds the item through the full constructor. The constructor stores the execution-type
''' description exactly as passed, whereas the TipoExecucaoItem setter derives it again from
''' clsTipoExecucaoItemDespesaLista.
''' </summary>
Public Class clsINSCON_ObjItem
    Private glfNumeroLote As Integer
    Private glfNumeroItem As Integer
    Private glfDescricaoLote As String
    Private glfDescricaoItem As String
    Private glfDescricaoAbreviadaItem As String
    Private glfCodigoMaterial As Integer
    Private glfDescricaoMaterial As String
    Private glfSiglaUnidadeMedida As String
    ''' <summary>
    ''' glfDescricaoTipoExecucao is the display text for this type. Only the TipoExecucaoItem setter
    ''' keeps the two in step.
    ''' </summary>
    Private glfTipoExecucaoItem As enuTipoExecucaoItem
    Private glfDescricaoTipoExecucao As String
    Private glfQuantidade As Decimal
    Private glfValor As Decimal
    ''' <summary>
    ''' These three values are set only through the full constructor and default to 0 when not
    ''' passed.
    ''' </summary>
    Private glfTipoQuantidade As Short
    Private glfQuantidadeMinima As Decimal
    Private glfQuantidadeMaxima As Decimal


    ''' <summary>
    ''' Leaves every field at its default: strings are Nothing, numbers are zero, and the execution
    ''' type is the enum's zero value.
    ''' </summary>
    Public Sub New()

    End Sub

    ''' <summary>
    ''' The three quantity-limit arguments are optional and default to 0. The execution-type
    ''' description is stored as given and is not checked against pTipoExecucaoItem.
    ''' </summary>
    Public Sub New(pNumeroLote As Integer, _
                   pDescricaoLote As String, _
                   PDescricaoItem As String, _
                   pDescricaoAbreviadaItem As String, _
                   pNumeroItem As Integer, _
                   pCodigoMaterial As Integer, _
                   pDescricaoMaterial As String, _
                   pSiglaUnidadeMedida As String, _
                   pTipoExecucaoItem As enuTipoExecucaoItem, _
                   pDescricaoTipoExecucao As String, _
                   pQuantidade As Decimal, _
                   pValor As Decimal, _
                   Optional pTipoQuantidade As Short = 0, _
                   Optional pQuantidadeMinima As Decimal = 0, _
                   Optional pQuantidadeMaxima As Decimal = 0)

        glfNumeroLote = pNumeroLote
        glfDescricaoLote = pDescricaoLote
        glfDescricaoItem = PDescricaoItem
        glfDescricaoAbreviadaItem = pDescricaoAbreviadaItem
        glfNumeroItem = pNumeroItem
        glfCodigoMaterial = pCodigoMaterial
        glfDescricaoMaterial = pDescricaoMaterial
        glfSiglaUnidadeMedida = pSiglaUnidadeMedida
        glfTipoExecucaoItem = pTipoExecucaoItem
        glfDescricaoTipoExecucao = pDescricaoTipoExecucao
        glfQuantidade = pQuantidade
        glfValor = pValor
        glfTipoQuantidade = pTipoQuantidade
        glfQuantidadeMinima = pQuantidadeMinima
        glfQuantidadeMaxima = pQuantidadeMaxima
    End Sub

    Public Property NumeroLote As Integer
        Get
            Return glfNumeroLote
        End Get
        Set(value As Integer)
            glfNumeroLote = value
        End Set
    End Property

    Public Property DescricaoLote As String
        Get
            Return glfDescricaoLote
        End Get
        Set(value As String)
            glfDescricaoLote = value
        End Set
    End Property

    Public Property DescricaoItem As String
        Get
            Return glfDescricaoItem
        End Get
        Set(value As String)
            glfDescricaoItem = value
        End Set
    End Property

    Public ReadOnly Property DescricaoAbreviadaItem As String
        Get
            Return glfDescricaoAbreviadaItem
        End Get
    End Property

    Public Property NumeroItem As Integer
        Get
            Return glfNumeroItem
        End Get
        Set(value As Integer)
            glfNumeroItem = value
        End Set
    End Property

    Public Property CodigoMaterial As Integer
        Get
            Return glfCodigoMaterial
        End Get
        Set(value As Integer)
            glfCodigoMaterial = value
        End Set
    End Property

    Public Property DescricaoMaterial As String
        Get
            Return glfDescricaoMaterial
        End Get
        Set(value As String)
            glfDescricaoMaterial = value
        End Set
    End Property

    Public Property SiglaUnidadeMedida As String
        Get
            Return glfSiglaUnidadeMedida
        End Get
        Set(value As String)
            glfSiglaUnidadeMedida = value
        End Set
    End Property

    Public Property TipoExecucaoItem As enuTipoExecucaoItem
        Get
            Return glfTipoExecucaoItem
        End Get
        Set(value As enuTipoExecucaoItem)
            glfTipoExecucaoItem = value
            ' The new type needs an entry in clsTipoExecucaoItemDespesaLista.Lista, because the
            ' DESCRICAO of the matching entry is read. This keeps DescricaoTipoExecucao consistent
            ' with the type after any later change.
            glfDescricaoTipoExecucao = clsTipoExecucaoItemDespesaLista.Lista.Find(Function(x) x.CODIGO = glfTipoExecucaoItem).DESCRICAO
        End Set
    End Property

    Public Property Quantidade As Decimal
        Get
            Return glfQuantidade
        End Get
        Set(value As Decimal)
            glfQuantidade = value
        End Set
    End Property

    Public Property Valor As Decimal
        Get
            Return glfValor
        End Get
        Set(value As Decimal)
            glfValor = value
        End Set
    End Property

    ''' <summary>
    ''' TipoQuantidade, QuantidadeMinima and QuantidadeMaxima have no setters, so only the
    ''' constructor can give them values.
    ''' </summary>
    Public ReadOnly Property TipoQuantidade As Short
        Get
            Return glfTipoQuantidade
        End Get
    End Property

    Public ReadOnly Property QuantidadeMinima As Decimal
        Get
            Return glfQuantidadeMinima
        End Get
    End Property

    Public ReadOnly Property QuantidadeMaxima As Decimal
        Get
            Return glfQuantidadeMaxima
        End Get
    End Property

    Public ReadOnly Property DescricaoTipoExecucao As String
        Get
            Return glfDescricaoTipoExecucao
        End Get
    End Property

    ''' <summary>
    ''' Key match on lot and item numbers only. For example, lot 2 item 5 matches the arguments (2,
    ''' 5) even when the materials differ; And evaluates both comparisons.
    ''' </summary>
    Public Function Equals(pNumeroLote As Integer, pNumeroItem As Integer) As Boolean
        Return (glfNumeroLote = pNumeroLote And glfNumeroItem = pNumeroItem)
    End Function

    ''' <summary>
    ''' Runs the same key test against another item; obj must not be Nothing.
    ''' </summary>
    Public Function Equals(obj As clsINSCON_ObjItem) As Boolean
        Return (glfNumeroLote = obj.NumeroLote And glfNumeroItem = obj.NumeroItem)
    End Function

    ''' <summary>
    ''' The optional quantity limits are not passed, so the copy has TipoQuantidade,
    ''' QuantidadeMinima and QuantidadeMaxima at 0 whatever the source holds. The description is
    ''' copied as stored rather than looked up again.
    ''' </summary>
    Public Function Clone() As clsINSCON_ObjItem
        Return New clsINSCON_ObjItem(glfNumeroLote, _
                                     glfDescricaoLote, _
                                     glfDescricaoItem, _
                                     glfDescricaoAbreviadaItem, _
                                     glfNumeroItem, _
                                     glfCodigoMaterial, _
                                     glfDescricaoMaterial, _
                                     glfSiglaUnidadeMedida, _
                                     glfTipoExecucaoItem, _
                                     glfDescricaoTipoExecucao, _
                                     glfQuantidade, _
                                     glfValor)
    End Function

    ''' <summary>
    ''' Shows the lot number, the item number and the material description, for example "Lote: 3;
    ''' Item: 12 - " followed by the material text.
    ''' </summary>
    Public Overrides Function ToString() As String
        Return String.Format("Lote: {0}; Item: {1} - {2}", glfNumeroLote, glfNumeroItem, glfDescricaoMaterial)
    End Function

End Class
