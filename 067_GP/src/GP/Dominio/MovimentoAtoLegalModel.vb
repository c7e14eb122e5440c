' Holds one movement record tied to a legal act as plain get/set pairs, each property reading and
' writing only its own private field with no checks or conversions. The Identity and PrimaryKey
' attributes from the imported SUL namespace tag ID and a five-part key (CdMatricula, SqContrato,
' DtInicioValidade, cdTipoMovimentoAto, SqMovimento), and the remaining properties carry no
' attribute. No member calls another and no state is shared beyond the fields, so properties can
' be set in any order. Until assigned, Integer properties read 0, Date properties read
' Date.MinValue and String properties read Nothing.
Imports SUL

Namespace GP.Dominio
Public Class MovimentoAtoLegalModel
    ''' <summary>
    ''' Backing field for ID, the one member tagged Identity; ID is not among the PrimaryKey
    ''' members, so it is not part of the five-part key.
    ''' </summary>
    Private _ID As Integer
    Private _CdMatricula As Integer
    Private _SqContrato As Integer
    ''' <summary>
    ''' Date is a value type, so an unassigned start date reads as Date.MinValue rather than
    ''' Nothing, and callers cannot tell "not set" apart from that value.
    ''' </summary>
    Private _DtInicioValidade As Date
    Private _cdTipoMovimentoAto As Integer
    Private _SqMovimento As Integer
    Private _cdAtoPessoal As Integer
    Private _CdFundamentacaoLegal As Integer
    Private _dsObservacao As String
    Private _CdTipoEfetividade As Integer
    Private _CdTipoDocumentoLegal As Integer
    ''' <summary>
    ''' Stored as Integer rather than Date, unlike the other Dt-prefixed fields, so it carries no
    ''' day or month part.
    ''' </summary>
    Private _DtAnoDocumentoLegal As Integer
    Private _DtFinalValidade As Date
    ''' <summary>
    ''' CdReferencia is a String while the other Cd fields are Integer, so its text, leading zeros
    ''' included, is kept exactly as given.
    ''' </summary>
    Private _CdReferencia As String
    Private _dsMovimentoAtoLegal As String
    ''' <summary>
    ''' An Integer, not a Boolean, so the setter accepts any whole number, not just 0 and 1.
    ''' </summary>
    Private _inApuracaoINSS As Integer
    ''' <summary>
    ''' Days, months and years are three separate counts with no carrying between them: setting
    ''' nrDiasSIS to 40 stores 40, not 1 month and 10 days.
    ''' </summary>
    Private _nrDiasSIS As Integer
    Private _nrMesesSIS As Integer
    Private _nrAnosSIS As Integer
    ''' <summary>
    ''' The INSS counts have the same three-part shape as the SIS ones and are just as unnormalized;
    ''' nothing here links them to inApuracaoINSS or nrOcorrenciaINSS.
    ''' </summary>
    Private _nrDiasINSS As Integer
    Private _nrMesesINSS As Integer
    Private _nrAnosINSS As Integer
    Private _nrOcorrenciaINSS As Integer
    Private _NrDias As Integer
    Private _NrOcorrencia As Integer
    Private _nrDocumentoLegal As String
    Private _cdCargo As Integer
    ' AUTO INCREMENTO
    <Identity()>
    Public Property ID() As Integer
        Get
            Return _ID
        End Get
        Set(ByVal value As Integer)
            _ID = value
        End Set
    End Property
    ' PRIMARY KEY
    <PrimaryKey()>
    Public Property CdMatricula() As Integer
        Get
            Return _CdMatricula
        End Get
        Set(ByVal value As Integer)
            _CdMatricula = value
        End Set
    End Property
    ''' <summary>
    ''' One of five properties tagged PrimaryKey; together with CdMatricula, DtInicioValidade,
    ''' cdTipoMovimentoAto and SqMovimento it forms the key set.
    ''' </summary>
    <PrimaryKey()>
    Public Property SqContrato() As Integer
        Get
            Return _SqContrato
        End Get
        Set(ByVal value As Integer)
            _SqContrato = value
        End Set
    End Property
    ''' <summary>
    ''' A Date keeps its time of day, so the same calendar day set with and without a time gives two
    ''' different key values.
    ''' </summary>
    <PrimaryKey()>
    Public Property DtInicioValidade() As Date
        Get
            Return _DtInicioValidade
        End Get
        Set(ByVal value As Date)
            _DtInicioValidade = value
        End Set
    End Property
    <PrimaryKey()>
    Public Property cdTipoMovimentoAto() As Integer
        Get
            Return _cdTipoMovimentoAto
        End Get
        Set(ByVal value As Integer)
            _cdTipoMovimentoAto = value
        End Set
    End Property
    ''' <summary>
    ''' Last key part; the setter stores any Integer, 0 and negatives included, with no sequence
    ''' check.
    ''' </summary>
    <PrimaryKey()>
    Public Property SqMovimento() As Integer
        Get
            Return _SqMovimento
        End Get
        Set(ByVal value As Integer)
            _SqMovimento = value
        End Set
    End Property
    ' DEMAIS COLUNAS
    Public Property cdAtoPessoal() As Integer
        Get
            Return _cdAtoPessoal
        End Get
        Set(ByVal value As Integer)
            _cdAtoPessoal = value
        End Set
    End Property
    Public Property CdFundamentacaoLegal() As Integer
        Get
            Return _CdFundamentacaoLegal
        End Get
        Set(ByVal value As Integer)
            _CdFundamentacaoLegal = value
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing until set, so callers should allow for that before calling string members on
    ''' it.
    ''' </summary>
    Public Property dsObservacao() As String
        Get
            Return _dsObservacao
        End Get
        Set(ByVal value As String)
            _dsObservacao = value
        End Set
    End Property
    Public Property CdTipoEfetividade() As Integer
        Get
            Return _CdTipoEfetividade
        End Get
        Set(ByVal value As Integer)
            _CdTipoEfetividade = value
        End Set
    End Property
    Public Property CdTipoDocumentoLegal() As Integer
        Get
            Return _CdTipoDocumentoLegal
        End Get
        Set(ByVal value As Integer)
            _CdTipoDocumentoLegal = value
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
    ''' <summary>
    ''' No check keeps DtFinalValidade on or after DtInicioValidade; the setter stores whatever Date
    ''' it receives, and an unset value reads Date.MinValue.
    ''' </summary>
    Public Property DtFinalValidade() As Date
        Get
            Return _DtFinalValidade
        End Get
        Set(ByVal value As Date)
            _DtFinalValidade = value
        End Set
    End Property
    Public Property CdReferencia() As String
        Get
            Return _CdReferencia
        End Get
        Set(ByVal value As String)
            _CdReferencia = value
        End Set
    End Property
    Public Property dsMovimentoAtoLegal() As String
        Get
            Return _dsMovimentoAtoLegal
        End Get
        Set(ByVal value As String)
            _dsMovimentoAtoLegal = value
        End Set
    End Property
    Public Property inApuracaoINSS() As Integer
        Get
            Return _inApuracaoINSS
        End Get
        Set(ByVal value As Integer)
            _inApuracaoINSS = value
        End Set
    End Property
    Public Property nrDiasSIS() As Integer
        Get
            Return _nrDiasSIS
        End Get
        Set(ByVal value As Integer)
            _nrDiasSIS = value
        End Set
    End Property
    Public Property nrMesesSIS() As Integer
        Get
            Return _nrMesesSIS
        End Get
        Set(ByVal value As Integer)
            _nrMesesSIS = value
        End Set
    End Property
    Public Property nrAnosSIS() As Integer
        Get
            Return _nrAnosSIS
        End Get
        Set(ByVal value As Integer)
            _nrAnosSIS = value
        End Set
    End Property
    Public Property nrDiasINSS() As Integer
        Get
            Return _nrDiasINSS
        End Get
        Set(ByVal value As Integer)
            _nrDiasINSS = value
        End Set
    End Property
    Public Property nrMesesINSS() As Integer
        Get
            Return _nrMesesINSS
        End Get
        Set(ByVal value As Integer)
            _nrMesesINSS = value
        End Set
    End Property
    Public Property nrAnosINSS() As Integer
        Get
            Return _nrAnosINSS
        End Get
        Set(ByVal value As Integer)
            _nrAnosINSS = value
        End Set
    End Property
    Public Property nrOcorrenciaINSS() As Integer
        Get
            Return _nrOcorrenciaINSS
        End Get
        Set(ByVal value As Integer)
            _nrOcorrenciaINSS = value
        End Set
    End Property
    ''' <summary>
    ''' NrDias and NrOcorrencia are independent of the SIS and INSS counts above; setting one never
    ''' changes another.
    ''' </summary>
    Public Property NrDias() As Integer
        Get
            Return _NrDias
        End Get
        Set(ByVal value As Integer)
            _NrDias = value
        End Set
    End Property
    Public Property NrOcorrencia() As Integer
        Get
            Return _NrOcorrencia
        End Get
        Set(ByVal value As Integer)
            _NrOcorrencia = value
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
    ''' <summary>
    ''' Each property maps one-to-one to its own field, so adding a column means a new private field
    ''' plus a matching property, with PrimaryKey only if it joins the key.
    ''' </summary>
    Public Property cdCargo() As Integer
        Get
            Return _cdCargo
        End Get
        Set(ByVal value As Integer)
            _cdCargo = value
        End Set
    End Property
End Class
End Namespace
