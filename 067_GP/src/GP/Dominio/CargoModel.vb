' Holds one job position row as 37 private fields, each exposed through a get/set property that
' stores the value unchanged. No property validates, computes or reads another, so assignment
' order never matters and any combination of values can be held. Unlike the retroactive
' calculation models, no property here carries PrimaryKey, Identity or any other marker attribute
' from GP.Dominio, so code that looks for those markers finds none on this class.
Namespace GP.Dominio
Public Class CargoModel

#Region "Campos"
    ''' <summary>
    ''' Until set, the fields keep the type defaults: 0 for Integer fields, Nothing for String
    ''' fields and DateTime.MinValue for both DateTime fields.
    ''' </summary>
    Private _Id As Integer
    Private _cdAtoPessoal As Integer
    Private _cdCboCargo As Integer
    ''' <summary>
    ''' cdCboCargo94 and cdGrupoCboCargo94 are Strings, while cdCboCargo and cdGrupoCboCargo are
    ''' Integers. The String pair keeps text exactly as given, including leading zeros, and the
    ''' Integer pair holds only whole numbers.
    ''' </summary>
    Private _cdCboCargo94 As String
    Private _cdGrupoCboCargo As Integer
    Private _cdGrupoCboCargo94 As String
    Private _cdTipoDocumentoLegal As Integer
    Private _cdTribunal As Integer
    ''' <summary>
    ''' Although its name starts with Dt, this is an Integer: it stores a plain number, not a
    ''' DateTime. Its Extincao counterpart is typed the same way.
    ''' </summary>
    Private _DtAnoDocumentoLegal As Integer
    ''' <summary>
    ''' A non-nullable DateTime. In VB, comparing it with Nothing compares it with
    ''' DateTime.MinValue, because Nothing for a value type is that type's default, so an unset
    ''' value and an explicit MinValue look the same.
    ''' </summary>
    Private _dtDesativacao As DateTime
    ''' <summary>
    ''' The properties ending in _Old are stored and read exactly like all the others. Nothing in
    ''' the class sets them apart.
    ''' </summary>
    Private _inQuadroVagas_Old As Integer
    ''' <summary>
    ''' CdCargo and Id are separate Integer properties. Assigning one never changes the other.
    ''' </summary>
    Private _CdCargo As Integer
    Private _DsCargo As String
    ''' <summary>
    ''' CdCargoPromocao, nrMesesPromocao, cdEstruturaSalarialPromocao, cdGrupoFaixaSalarialPromocao
    ''' and nrSequenciaFaixaPromocao are independent values. The class neither requires them to be
    ''' set together nor checks them against each other.
    ''' </summary>
    Private _CdCargoPromocao As Integer
    Private _NrLeiCargo As String
    Private _DtLeiCargo As DateTime
    Private _QTVAGAS_Old As Integer
    Private _nrMesesPromocao As Integer
    Private _TpCargo As Integer
    Private _cdCargoGrupo As Integer
    Private _cdEstruturaSalarialPromocao As Integer
    Private _cdGrupoFaixaSalarialPromocao As Integer
    Private _nrSequenciaFaixaPromocao As Integer
    Private _sgCargo As String
    Private _nmCargo As String
    Private _nrDocumentoLegal As String
    ''' <summary>
    ''' No range check, so zero or negative values are kept as given.
    ''' </summary>
    Private _nrCargaHoraria As Integer
    ''' <summary>
    ''' acumCargo, contagemEsp and dedicExcl are Integers, not Booleans, so each accepts any whole
    ''' number rather than only two states.
    ''' </summary>
    Private _acumCargo As Integer
    Private _contagemEsp As Integer
    Private _dedicExcl As Integer
    ''' <summary>
    ''' The Extincao fields parallel nrDocumentoLegal, NrLeiCargo, cdTipoDocumentoLegal,
    ''' DtAnoDocumentoLegal and sqMovimentoAto. Both sets are held side by side, and neither is
    ''' copied into the other.
    ''' </summary>
    Private _nrDocumentoLegalExtincao As String
    Private _nrLeiCargoExtincao As String
    Private _CdTpProvimento As Integer
    Private _cdTipoDocumentoLegalExtincao As Integer
    Private _dtAnoDocumentoLegalExtincao As Integer
    Private _sqMovimentoAtoExtincao As Integer
    Private _sqMovimentoAto As Integer

#End Region

#Region "Itens"
    ''' <summary>
    ''' Id has no key marker and no setter logic. 0 is both its default and a value that can be
    ''' stored.
    ''' </summary>
    Public Property Id() As Integer
        Get
            Return _Id
        End Get
        Set(ByVal value As Integer)
            _Id = value
        End Set
    End Property
    Public Property cdAtoPessoal() As Integer
        Get
            Return _cdAtoPessoal
        End Get
        Set(ByVal value As Integer)
            _cdAtoPessoal = value
        End Set
    End Property
    Public Property cdCboCargo() As Integer
        Get
            Return _cdCboCargo
        End Get
        Set(ByVal value As Integer)
            _cdCboCargo = value
        End Set
    End Property
    Public Property cdCboCargo94() As String
        Get
            Return _cdCboCargo94
        End Get
        Set(ByVal value As String)
            _cdCboCargo94 = value
        End Set
    End Property
    Public Property cdGrupoCboCargo() As Integer
        Get
            Return _cdGrupoCboCargo
        End Get
        Set(ByVal value As Integer)
            _cdGrupoCboCargo = value
        End Set
    End Property
    Public Property cdGrupoCboCargo94() As String
        Get
            Return _cdGrupoCboCargo94
        End Get
        Set(ByVal value As String)
            _cdGrupoCboCargo94 = value
        End Set
    End Property
    Public Property cdTipoDocumentoLegal() As Integer
        Get
            Return _cdTipoDocumentoLegal
        End Get
        Set(ByVal value As Integer)
            _cdTipoDocumentoLegal = value
        End Set
    End Property
    Public Property cdTribunal() As Integer
        Get
            Return _cdTribunal
        End Get
        Set(ByVal value As Integer)
            _cdTribunal = value
        End Set
    End Property
    Public Property DtAnoDocumentoLegal() As Integer
        Get
            Return _DtAnoDocumentoLegal
        End Get
        Set(ByVal value As Integer)
            _DtAnoDocumentoLegal = value
        End Set
    End Property
    Public Property dtDesativacao() As DateTime
        Get
            Return _dtDesativacao
        End Get
        Set(ByVal value As DateTime)
            _dtDesativacao = value
        End Set
    End Property
    Public Property inQuadroVagas_Old() As Integer
        Get
            Return _inQuadroVagas_Old
        End Get
        Set(ByVal value As Integer)
            _inQuadroVagas_Old = value
        End Set
    End Property
    Public Property CdCargo() As Integer
        Get
            Return _CdCargo
        End Get
        Set(ByVal value As Integer)
            _CdCargo = value
        End Set
    End Property
    ''' <summary>
    ''' DsCargo and nmCargo are separate Strings. Setting one leaves the other unchanged, and either
    ''' may stay Nothing.
    ''' </summary>
    Public Property DsCargo() As String
        Get
            Return _DsCargo
        End Get
        Set(ByVal value As String)
            _DsCargo = value
        End Set
    End Property
    Public Property CdCargoPromocao() As Integer
        Get
            Return _CdCargoPromocao
        End Get
        Set(ByVal value As Integer)
            _CdCargoPromocao = value
        End Set
    End Property
    Public Property NrLeiCargo() As String
        Get
            Return _NrLeiCargo
        End Get
        Set(ByVal value As String)
            _NrLeiCargo = value
        End Set
    End Property
    ''' <summary>
    ''' Same non-nullable DateTime behaviour as dtDesativacao: when unset it reads back as
    ''' DateTime.MinValue.
    ''' </summary>
    Public Property DtLeiCargo() As DateTime
        Get
            Return _DtLeiCargo
        End Get
        Set(ByVal value As DateTime)
            _DtLeiCargo = value
        End Set
    End Property
    Public Property QTVAGAS_Old() As Integer
        Get
            Return _QTVAGAS_Old
        End Get
        Set(ByVal value As Integer)
            _QTVAGAS_Old = value
        End Set
    End Property
    Public Property nrMesesPromocao() As Integer
        Get
            Return _nrMesesPromocao
        End Get
        Set(ByVal value As Integer)
            _nrMesesPromocao = value
        End Set
    End Property
    Public Property TpCargo() As Integer
        Get
            Return _TpCargo
        End Get
        Set(ByVal value As Integer)
            _TpCargo = value
        End Set
    End Property
    Public Property cdCargoGrupo() As Integer
        Get
            Return _cdCargoGrupo
        End Get
        Set(ByVal value As Integer)
            _cdCargoGrupo = value
        End Set
    End Property
    Public Property cdEstruturaSalarialPromocao() As Integer
        Get
            Return _cdEstruturaSalarialPromocao
        End Get
        Set(ByVal value As Integer)
            _cdEstruturaSalarialPromocao = value
        End Set
    End Property
    Public Property cdGrupoFaixaSalarialPromocao() As Integer
        Get
            Return _cdGrupoFaixaSalarialPromocao
        End Get
        Set(ByVal value As Integer)
            _cdGrupoFaixaSalarialPromocao = value
        End Set
    End Property
    Public Property nrSequenciaFaixaPromocao() As Integer
        Get
            Return _nrSequenciaFaixaPromocao
        End Get
        Set(ByVal value As Integer)
            _nrSequenciaFaixaPromocao = value
        End Set
    End Property
    ''' <summary>
    ''' sgCargo is stored without trimming, case change or length limit.
    ''' </summary>
    Public Property sgCargo() As String
        Get
            Return _sgCargo
        End Get
        Set(ByVal value As String)
            _sgCargo = value
        End Set
    End Property
    Public Property nmCargo() As String
        Get
            Return _nmCargo
        End Get
        Set(ByVal value As String)
            _nmCargo = value
        End Set
    End Property
    Public Property nrDocumentoLegal() As String
        Get
            Return _nrDocumentoLegal
        End Get
        Set(ByVal value As String)
            _nrDocumentoLegal = value
        End Set
    End Property
    Public Property nrCargaHoraria() As Integer
        Get
            Return _nrCargaHoraria
        End Get
        Set(ByVal value As Integer)
            _nrCargaHoraria = value
        End Set
    End Property
    Public Property acumCargo() As Integer
        Get
            Return _acumCargo
        End Get
        Set(ByVal value As Integer)
            _acumCargo = value
        End Set
    End Property
    Public Property contagemEsp() As Integer
        Get
            Return _contagemEsp
        End Get
        Set(ByVal value As Integer)
            _contagemEsp = value
        End Set
    End Property
    Public Property dedicExcl() As Integer
        Get
            Return _dedicExcl
        End Get
        Set(ByVal value As Integer)
            _dedicExcl = value
        End Set
    End Property
    Public Property nrDocumentoLegalExtincao() As String
        Get
            Return _nrDocumentoLegalExtincao
        End Get
        Set(ByVal value As String)
            _nrDocumentoLegalExtincao = value
        End Set
    End Property
    Public Property nrLeiCargoExtincao() As String
        Get
            Return _nrLeiCargoExtincao
        End Get
        Set(ByVal value As String)
            _nrLeiCargoExtincao = value
        End Set
    End Property
    ''' <summary>
    ''' CdTpProvimento is an Integer code with no enum or lookup behind it in this class, so any
    ''' whole number is accepted.
    ''' </summary>
    Public Property CdTpProvimento() As Integer
        Get
            Return _CdTpProvimento
        End Get
        Set(ByVal value As Integer)
            _CdTpProvimento = value
        End Set
    End Property
    Public Property cdTipoDocumentoLegalExtincao() As Integer
        Get
            Return _cdTipoDocumentoLegalExtincao
        End Get
        Set(ByVal value As Integer)
            _cdTipoDocumentoLegalExtincao = value
        End Set
    End Property
    Public Property dtAnoDocumentoLegalExtincao() As Integer
        Get
            Return _dtAnoDocumentoLegalExtincao
        End Get
        Set(ByVal value As Integer)
            _dtAnoDocumentoLegalExtincao = value
        End Set
    End Property
    Public Property sqMovimentoAtoExtincao() As Integer
        Get
            Return _sqMovimentoAtoExtincao
        End Get
        Set(ByVal value As Integer)
            _sqMovimentoAtoExtincao = value
        End Set
    End Property
    ''' <summary>
    ''' Integer sequence value stored as given, like its Extincao counterpart. The class does not
    ''' relate the two.
    ''' </summary>
    Public Property sqMovimentoAto() As Integer
        Get
            Return _sqMovimentoAto
        End Get
        Set(ByVal value As Integer)
            _sqMovimentoAto = value
        End Set
    End Property
#End Region
End Class
End Namespace
