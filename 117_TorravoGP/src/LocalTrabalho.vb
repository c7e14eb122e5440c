''' <summary>
''' Carries one record of integer and string codes, descriptions, a count and a flag. Each property
''' reads and writes its own backing field, with no checks or conversions in between. The
''' constructor sets the linhaDuplicada flag to False. clone builds a separate instance by copying
''' values one property at a time, so a caller can change the copy without touching the original.
''' Integers start at 0 and strings at Nothing until a caller assigns them.
''' </summary>
Public Class LocalTrabalho
    ''' <summary>
    ''' A Boolean field already starts False, so this assignment only makes the starting value
    ''' explicit. clone calls this constructor, so every copy also begins with the flag False.
    ''' </summary>
    Public Sub New()
        linhaDuplicada = False
    End Sub

    ''' <summary>
    ''' clone does not copy this value, so a cloned record reads 0 here until the caller sets it
    ''' again.
    ''' </summary>
    Private _cdEmpresa As Integer
    Public Property cdEmpresa() As Integer
        Get
            Return _cdEmpresa
        End Get
        Set(ByVal value As Integer)
            _cdEmpresa = value
        End Set
    End Property
    Private _IdCodigoOrgao As Integer
    Public Property IdCodigoOrgao() As Integer
        Get
            Return _IdCodigoOrgao
        End Get
        Set(ByVal value As Integer)
            _IdCodigoOrgao = value
        End Set
    End Property
    Private _CdLocalTrabalho As Integer
    Public Property CdLocalTrabalho() As Integer
        Get
            Return _CdLocalTrabalho
        End Get
        Set(ByVal value As Integer)
            _CdLocalTrabalho = value
        End Set
    End Property
    Private _DsLocalTrabalho As String
    Public Property DsLocalTrabalho() As String
        Get
            Return _DsLocalTrabalho
        End Get
        Set(ByVal value As String)
            _DsLocalTrabalho = value
        End Set
    End Property
    Private _CodigoOrgao As String
    Public Property CodigoOrgao() As String
        Get
            Return _CodigoOrgao
        End Get
        Set(ByVal value As String)
            _CodigoOrgao = value
        End Set
    End Property
    Private _DescricaoOrgao As String
    Public Property DescricaoOrgao() As String
        Get
            Return _DescricaoOrgao
        End Get
        Set(ByVal value As String)
            _DescricaoOrgao = value
        End Set
    End Property
    Private _cdLotacao As String
    Public Property cdLotacao() As String
        Get
            Return _cdLotacao
        End Get
        Set(ByVal value As String)
            _cdLotacao = value
        End Set
    End Property
    Private _nmLotacao As String
    Public Property nmLotacao() As String
        Get
            Return _nmLotacao
        End Get
        Set(ByVal value As String)
            _nmLotacao = value
        End Set
    End Property
    Private _dsMascara As String
    Public Property dsMascara() As String
        Get
            Return _dsMascara
        End Get
        Set(ByVal value As String)
            _dsMascara = value
        End Set
    End Property
    Private _qtdFuncionarios As Integer
    Public Property qtdFuncionarios() As Integer
        Get
            Return _qtdFuncionarios
        End Get
        Set(ByVal value As Integer)
            _qtdFuncionarios = value
        End Set
    End Property

    ''' <summary>
    ''' Apart from the constructor, nothing in this class reads or writes the flag, and clone leaves
    ''' it out, so only callers give it meaning.
    ''' </summary>
    Private _linhaDuplicada As Boolean
    Public Property linhaDuplicada As Boolean
        Get
            Return _linhaDuplicada
        End Get
        Set(ByVal value As Boolean)
            _linhaDuplicada = value
        End Set
    End Property

    Private _referenciaLocalContabil As String
    Public Property referenciaLocalContabil As String
        Get
            Return _referenciaLocalContabil
        End Get
        Set(ByVal value As String)
            _referenciaLocalContabil = value
        End Set
    End Property
    Private _valorLocalContabil As Integer
    Public Property valorLocalContabil As Integer
        Get
            Return _valorLocalContabil
        End Get
        Set(ByVal value As Integer)
            _valorLocalContabil = value
        End Set
    End Property
    Private _cdIndicadorFuncional As Integer
    Public Property cdIndicadorFuncional As Integer
        Get
            Return _cdIndicadorFuncional
        End Get
        Set(ByVal value As Integer)
            _cdIndicadorFuncional = value
        End Set
    End Property

    ''' <summary>
    ''' Copies twelve of the fourteen properties into a fresh instance. Strings are shared
    ''' references, which is harmless because String is immutable. For example, a source with
    ''' cdEmpresa 5 and linhaDuplicada True yields a copy with cdEmpresa 0 and linhaDuplicada False.
    ''' </summary>
    Public Function clone() As LocalTrabalho
        Dim nLocalTrabalho As LocalTrabalho = New LocalTrabalho
        nLocalTrabalho.IdCodigoOrgao = Me.IdCodigoOrgao
        nLocalTrabalho.CdLocalTrabalho = Me.CdLocalTrabalho
        nLocalTrabalho.DsLocalTrabalho = Me.DsLocalTrabalho
        nLocalTrabalho.CodigoOrgao = Me.CodigoOrgao
        nLocalTrabalho.DescricaoOrgao = Me.DescricaoOrgao
        nLocalTrabalho.cdLotacao = Me.cdLotacao
        nLocalTrabalho.nmLotacao = Me.nmLotacao
        nLocalTrabalho.dsMascara = Me.dsMascara
        nLocalTrabalho.qtdFuncionarios = Me.qtdFuncionarios
        nLocalTrabalho.referenciaLocalContabil = Me.referenciaLocalContabil
        nLocalTrabalho.valorLocalContabil = Me.valorLocalContabil
        nLocalTrabalho.cdIndicadorFuncional = Me.cdIndicadorFuncional
        Return nLocalTrabalho
    End Function

End Class
