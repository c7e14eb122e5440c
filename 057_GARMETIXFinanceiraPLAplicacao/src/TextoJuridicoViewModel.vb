''' <summary>
''' Carries an Id, an idFundamentoLegal reference, the Tipo and Natureza Integer codes, and two
''' Strings, ControleInterno and IndicadorTextoOriginal, each stored in a private field exactly as
''' set. IndicadorTextoOriginal is a String rather than a Boolean, so the values that mark it are a
''' convention of callers, and both Nothing and an empty string can occur. No code set bounds Tipo
''' or Natureza. The Arquivo and Publicidade view models carry an idTextoJuridico Integer of the
''' same type as this Id.
''' </summary>
Public Class TextoJuridicoViewModel

    Private _Id As Integer
    Public Property Id() As Integer
        Get
            Return Me._Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property

    Private _idFundamentoLegal As Integer
    Public Property idFundamentoLegal() As Integer
        Get
            Return Me._idFundamentoLegal
        End Get
        Set(ByVal value As Integer)
            _idFundamentoLegal = value
        End Set
    End Property

    Private _Tipo As Integer
    Public Property Tipo As Integer
        Get
            Return Me._Tipo
        End Get
        Set(ByVal value As Integer)
            _Tipo = value
        End Set
    End Property

    Private _Natureza As Integer
    Public Property Natureza As Integer
        Get
            Return Me._Natureza
        End Get
        Set(ByVal value As Integer)
            _Natureza = value
        End Set
    End Property

    Private _ControleInterno As String
    Public Property ControleInterno As String
        Get
            Return Me._ControleInterno
        End Get
        Set(ByVal value As String)
            _ControleInterno = value
        End Set
    End Property

    Private _IndicadorTextoOriginal As String
    Public Property IndicadorTextoOriginal As String
        Get
            Return Me._IndicadorTextoOriginal
        End Get
        Set(ByVal value As String)
            _IndicadorTextoOriginal = value
        End Set
    End Property

End Class
