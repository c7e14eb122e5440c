' Implements clsAS_ITCE without holding any state: the class declares no fields, so each property
' setter discards its value and each getter returns its type's default. The methods produce no
' result, and the only work done is ChamaMetodo passing its optional argument to
' FixOptionalParameter6. Call order therefore does not matter, since no call changes what a later
' call sees.
Imports SULibrary

Friend Class clsAS_ITCEClass
    Implements clsAS_ITCE

    ''' <summary>
    ''' With an empty getter, this returns Nothing.
    ''' </summary>
    Public ReadOnly Property NomeArquivo() As String Implements clsAS_ITCE.NomeArquivo
        Get
        End Get
    End Property

    Public Sub GeraArquivo() Implements clsAS_ITCE.GeraArquivo
    End Sub

    ''' <summary>
    ''' Nothing assigns the function result, so it returns False.
    ''' </summary>
    Public Function ValidaParametros() As Boolean Implements clsAS_ITCE.ValidaParametros

    End Function

    Public Sub AtribuiValor(ByVal parNomeCampo As String, ByVal parValor As Object) Implements clsAS_ITCE.AtribuiValor

    End Sub

    ''' <summary>
    ''' The default is Nothing, as the interface declares. It is passed ByRef to
    ''' FixOptionalParameter6, which can therefore replace it.
    ''' </summary>
    Public Sub ChamaMetodo(ByVal parNomeMetodo As String, Optional ByRef parParametro As Object = Nothing) Implements clsAS_ITCE.ChamaMetodo
        ' Because the parameter is ByRef, any replacement made here reaches the caller's own
        ' variable.
        VBLibrary.VB6VariantMethods.FixOptionalParameter6(parParametro)
    End Sub

    ''' <summary>
    ''' Returns Nothing, so callers that read members of the container without checking for Nothing
    ''' get a NullReferenceException.
    ''' </summary>
    Public ReadOnly Property DadosTCE() As clsContainer Implements clsAS_ITCE.DadosTCE
        Get
        End Get
    End Property

    ''' <summary>
    ''' Setting and then reading IdUG returns Nothing, not the stored text.
    ''' </summary>
    Public Property IdUG() As String Implements clsAS_ITCE.IdUG
        Get
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Returns the default Date, midnight on 1 January of year 1, whatever was set before;
    ''' DtFinalGeracao behaves the same.
    ''' </summary>
    Public Property DtInicialGeracao() As Date Implements clsAS_ITCE.DtInicialGeracao
        Get
        End Get
        Set(ByVal value As Date)
        End Set
    End Property

    Public Property DtFinalGeracao() As Date Implements clsAS_ITCE.DtFinalGeracao
        Get
        End Get
        Set(ByVal value As Date)
        End Set
    End Property

    Public Property NmDirArquivosGeracao() As String Implements clsAS_ITCE.NmDirArquivosGeracao
        Get
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property NmDirDocumentosGeracao() As String Implements clsAS_ITCE.NmDirDocumentosGeracao
        Get
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    ''' <summary>
    ''' Always reads False, so code that branches on this flag takes the False branch.
    ''' </summary>
    Public Property GerarProcessosDeDispensa() As Boolean Implements clsAS_ITCE.GerarProcessosDeDispensa
        Get
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property

    Public Property SeparadorDeCampo() As String Implements clsAS_ITCE.SeparadorDeCampo
        Get
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property nrCNPJUG() As String Implements clsAS_ITCE.nrCNPJUG
        Get
        End Get
        Set(ByVal value As String)
        End Set
    End Property

    Public Property LayoutTCE() As clsAS_LayoutTCE Implements clsAS_ITCE.LayoutTCE
        Get
        End Get
        Set(ByVal value As clsAS_LayoutTCE)
        End Set
    End Property
End Class
