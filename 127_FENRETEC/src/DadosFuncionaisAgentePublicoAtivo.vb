''' <summary>
''' Groups identifier, code, description and date values into one mutable record. Each property only
''' reads and writes its own private backing field, with no validation, conversion or link between
''' properties. Callers can set values in any order and read them back unchanged. Unset Integer
''' members read as 0, unset String members as Nothing, and unset DateTime members as
''' DateTime.MinValue, so a reader cannot tell an unset value from an explicit zero or minimum.
''' </summary>
Public Class DadosFuncionaisAgentePublicoAtivo

    ''' <summary>
    ''' The field and the property name differ only by letter case and the underscore. Visual Basic
    ''' names are case-insensitive, so the underscore prefix is what keeps them distinct.
    ''' </summary>
    Private _IdRetorno As Integer
    Public Property idRetorno() As Integer
        Get
            Return Me._IdRetorno
        End Get
        Set(ByVal value As Integer)
            Me._IdRetorno = value
        End Set
    End Property

    ''' <summary>
    ''' Kept separately from Matricula and SqContrato. No code here builds or checks one from the
    ''' others, so callers must keep the three consistent.
    ''' </summary>
    Private _MatriculaSemSqContrato As String
    Public Property MatriculaSemSqContrato() As String
        Get
            Return Me._MatriculaSemSqContrato
        End Get
        Set(ByVal value As String)
            Me._MatriculaSemSqContrato = value
        End Set
    End Property


    Private _Matricula As String
    Public Property Matricula() As String
        Get
            Return Me._Matricula
        End Get
        Set(ByVal value As String)
            Me._Matricula = value
        End Set
    End Property

    Private _SqContrato As Integer
    Public Property SqContrato() As Integer
        Get
            Return Me._SqContrato
        End Get
        Set(ByVal value As Integer)
            Me._SqContrato = value
        End Set
    End Property

    ''' <summary>
    ''' Stored exactly as given. No formatting, digit stripping or length check is applied.
    ''' </summary>
    Private _CPF As String
    Public Property CPF() As String
        Get
            Return Me._CPF
        End Get
        Set(ByVal value As String)
            Me._CPF = value
        End Set
    End Property

    ''' <summary>
    ''' DateTime is a value type, so this is never Nothing. An unassigned value reads as
    ''' DateTime.MinValue rather than as missing.
    ''' </summary>
    Private _dataInicioVigenciaSituacaoVinculo As DateTime
    Public Property dataInicioVigenciaSituacaoVinculo() As DateTime
        Get
            Return Me._dataInicioVigenciaSituacaoVinculo
        End Get
        Set(ByVal value As DateTime)
            Me._dataInicioVigenciaSituacaoVinculo = value
        End Set
    End Property

    ''' <summary>
    ''' Code values like this one are plain Integers with no range enforced. 0 is both the default
    ''' and a value a caller may assign.
    ''' </summary>
    Private _tipoQuadro As Integer
    Public Property tipoQuadro() As Integer
        Get
            Return Me._tipoQuadro
        End Get
        Set(ByVal value As Integer)
            Me._tipoQuadro = value
        End Set
    End Property

    Private _codigoCargo As String
    Public Property codigoCargo() As String
        Get
            Return Me._codigoCargo
        End Get
        Set(ByVal value As String)
            Me._codigoCargo = value
        End Set
    End Property

    Private _dataInicioVigenciaCargo As DateTime

    Public Property dataInicioVigenciaCargo() As DateTime
        Get
            Return Me._dataInicioVigenciaCargo
        End Get
        Set(ByVal value As DateTime)
            Me._dataInicioVigenciaCargo = value
        End Set
    End Property

    Private _descricaoLotacao As String
    Public Property descricaoLotacao() As String
        Get
            Return Me._descricaoLotacao
        End Get
        Set(ByVal value As String)
            Me._descricaoLotacao = value
        End Set
    End Property

    Private _especificacaoVinculo As Integer
    Public Property EspecificacaoVinculo() As Integer
        Get
            Return Me._especificacaoVinculo
        End Get
        Set(ByVal value As Integer)
            Me._especificacaoVinculo = value
        End Set
    End Property

    ''' <summary>
    ''' No range is enforced here, so zero or negative values are stored as set.
    ''' </summary>
    Private _jornadaTrabalhoSemanal As Integer
    Public Property jornadaTrabalhoSemanal() As Integer
        Get
            Return Me._jornadaTrabalhoSemanal
        End Get
        Set(ByVal value As Integer)
            Me._jornadaTrabalhoSemanal = value
        End Set
    End Property

    Private _tipoUnidadeDestinoOrigem As Integer
    Public Property tipoUnidadeDestinoOrigem() As Integer
        Get
            Return Me._tipoUnidadeDestinoOrigem
        End Get
        Set(ByVal value As Integer)
            Me._tipoUnidadeDestinoOrigem = value
        End Set
    End Property


    ''' <summary>
    ''' Set independently of tipoUnidadeDestinoOrigem. Nothing here checks that the two values fit
    ''' together.
    ''' </summary>
    Private _codigoEnteDestinoOrigem As Integer
    Public Property codigoEnteDestinoOrigem() As Integer
        Get
            Return Me._codigoEnteDestinoOrigem
        End Get
        Set(ByVal value As Integer)
            Me._codigoEnteDestinoOrigem = value
        End Set
    End Property

    Private _tpmovto As Integer
    Public Property Tpmovto() As Integer
        Get
            Return Me._tpmovto
        End Get
        Set(ByVal value As Integer)
            Me._tpmovto = value
        End Set
    End Property

    Private _dtInicio As DateTime

    Public Property DtInicio() As DateTime
        Get
            Return Me._dtInicio
        End Get
        Set(ByVal value As DateTime)
            Me._dtInicio = value
        End Set
    End Property
    ''' <summary>
    ''' No check keeps DtInicio at or before DtFim. If DtFim is never assigned, it equals
    ''' DateTime.MinValue, which sorts before any assigned start.
    ''' </summary>
    Private _dtFim As DateTime

    Public Property DtFim() As DateTime
        Get
            Return Me._dtFim
        End Get
        Set(ByVal value As DateTime)
            Me._dtFim = value
        End Set
    End Property

    Private [Async] As Object

End Class
