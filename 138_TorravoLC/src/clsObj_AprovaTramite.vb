''' <summary>
''' Carries the data of one procedure approval step as plain get/set properties, with no logic,
''' validation or links between values. Each property reads and writes only its own private field,
''' so the object returns exactly what the caller stored. Numbers that are never set stay 0, strings
''' stay Nothing and dtVigencia keeps the Date default. Related values are stored independently, so
''' whoever fills the object must keep them consistent: process year and number, modality text and
''' code, empenho type, year and number, instrument year and number, and aditivo id and number.
''' </summary>
Public Class clsObj_AprovaTramite
    ''' <summary>
    ''' Int16 fields accept only -32768 to 32767. If an Integer outside that range is passed to the
    ''' matching property through implicit narrowing, OverflowException is raised before the setter
    ''' body runs.
    ''' </summary>
    Private _idMarcado As Int16
    Private _TpModalidade As String
    ''' <summary>
    ''' The process year is kept as a String while _DtAnoInstrumento is Int16, so comparing or
    ''' combining the two years needs an explicit conversion.
    ''' </summary>
    Private _DtAnoProcesso As String
    Private _NrProcesso As Integer
    ''' <summary>
    ''' _nrModalidade is stored apart from _TpModalidade and _cdtpModalidade; setting one never
    ''' updates the others.
    ''' </summary>
    Private _nrModalidade As Integer
    Private _cdOrgaoReduzido As Int16
    Private _idSA As String
    ''' <summary>
    ''' _idSA is a String and _idSG an Int16, so the two cannot be compared without a conversion.
    ''' </summary>
    Private _idSG As Int16
    Private _cdtpProcesso As Int16
    Private _cdtpModalidade As Int16
    ''' <summary>
    ''' _idcdtpProcesso is stored apart from _cdtpProcesso, and nothing here keeps the two in step.
    ''' </summary>
    Private _idcdtpProcesso As Int16
    Private _dsObjeto As String
    Private _idSequenciaAtual As Int16
    ''' <summary>
    ''' A Date that is never assigned keeps its default, midnight of 1 January 0001 (Date.MinValue).
    ''' Callers cannot tell that apart from a value deliberately set to it.
    ''' </summary>
    Private _dtVigencia As Date
    Private _nrSequencia As Integer
    Private _idHistorico As Int16
    Private _dsTramite As String
    Private _idAditivo As Integer
    Private _idInstrumentoContratual As Integer
    ''' <summary>
    ''' _tpEmpenho, _anoempenho and _nrEmpenho are three independent fields. A four-digit year fits
    ''' Int16, but nothing checks that the trio refers to one existing record.
    ''' </summary>
    Private _tpEmpenho As Int16
    Private _anoempenho As Int16
    Private _nrEmpenho As Integer
    Private _idTramiteProcesso As Integer
    Private _dsFornecedor As String
    ''' <summary>
    ''' The instrument year is Int16 here, unlike the String process year in _DtAnoProcesso.
    ''' </summary>
    Private _DtAnoInstrumento As Int16
    Private _nrInstrumento As Integer
    Private _nrAditivo As Integer

    ''' <summary>
    ''' Every property below follows one pattern: Get returns the backing field and Set stores the
    ''' value unchanged, with no trimming, range check or change notification.
    ''' </summary>
    Public Property idMarcado() As Int16
        Get
            Return Me._idMarcado
        End Get
        Set(value As Int16)
            Me._idMarcado = value
        End Set
    End Property

    Public Property TpModalidade() As String
        Get
            Return Me._TpModalidade
        End Get
        Set(value As String)
            Me._TpModalidade = value
        End Set
    End Property
    ''' <summary>
    ''' Any text is accepted on set, including Nothing or non-numeric strings, because no parsing
    ''' happens.
    ''' </summary>
    Public Property DtAnoProcesso() As String
        Get
            Return Me._DtAnoProcesso
        End Get
        Set(value As String)
            Me._DtAnoProcesso = value
        End Set
    End Property
    Public Property NrProcesso() As Integer
        Get
            Return Me._NrProcesso
        End Get
        Set(value As Integer)
            Me._NrProcesso = value
        End Set
    End Property
    Public Property nrModalidade() As Integer
        Get
            Return Me._nrModalidade
        End Get
        Set(value As Integer)
            Me._nrModalidade = value
        End Set
    End Property
    Public Property cdOrgaoReduzido() As Int16
        Get
            Return Me._cdOrgaoReduzido
        End Get
        Set(value As Int16)
            Me._cdOrgaoReduzido = value
        End Set
    End Property
    Public Property idSA() As String
        Get
            Return Me._idSA
        End Get
        Set(value As String)
            Me._idSA = value
        End Set
    End Property
    Public Property idSG() As Int16
        Get
            Return Me._idSG
        End Get
        Set(value As Int16)
            Me._idSG = value
        End Set
    End Property
    Public Property cdtpProcesso() As Int16
        Get
            Return Me._cdtpProcesso
        End Get
        Set(value As Int16)
            Me._cdtpProcesso = value
        End Set
    End Property
    Public Property cdtpModalidade() As Int16
        Get
            Return Me._cdtpModalidade
        End Get
        Set(value As Int16)
            Me._cdtpModalidade = value
        End Set
    End Property
    Public Property idcdtpProcesso() As Int16
        Get
            Return Me._idcdtpProcesso
        End Get
        Set(value As Int16)
            Me._idcdtpProcesso = value
        End Set
    End Property
    Public Property dsObjeto() As String
        Get
            Return Me._dsObjeto
        End Get
        Set(value As String)
            Me._dsObjeto = value
        End Set
    End Property
    Public Property idSequenciaAtual() As Int16
        Get
            Return Me._idSequenciaAtual
        End Get
        Set(value As Int16)
            Me._idSequenciaAtual = value
        End Set
    End Property
    Public Property dtVigencia() As Date
        Get
            Return Me._dtVigencia
        End Get
        Set(value As Date)
            Me._dtVigencia = value
        End Set
    End Property
    Public Property nrSequencia() As Integer
        Get
            Return Me._nrSequencia
        End Get
        Set(value As Integer)
            Me._nrSequencia = value
        End Set
    End Property
    Public Property idHistorico() As Int16
        Get
            Return Me._idHistorico
        End Get
        Set(value As Int16)
            Me._idHistorico = value
        End Set
    End Property
    Public Property dsTramite() As String
        Get
            Return Me._dsTramite
        End Get
        Set(value As String)
            Me._dsTramite = value
        End Set
    End Property
    Public Property idAditivo() As Integer
        Get
            Return Me._idAditivo
        End Get
        Set(value As Integer)
            Me._idAditivo = value
        End Set
    End Property
    Public Property idInstrumentoContratual() As Integer
        Get
            Return Me._idInstrumentoContratual
        End Get
        Set(value As Integer)
            Me._idInstrumentoContratual = value
        End Set
    End Property
    Public Property tpEmpenho() As Int16
        Get
            Return Me._tpEmpenho
        End Get
        Set(value As Int16)
            Me._tpEmpenho = value
        End Set
    End Property
    Public Property anoempenho() As Int16
        Get
            Return Me._anoempenho
        End Get
        Set(value As Int16)
            Me._anoempenho = value
        End Set
    End Property
    Public Property nrEmpenho() As Integer
        Get
            Return Me._nrEmpenho
        End Get
        Set(value As Integer)
            Me._nrEmpenho = value
        End Set
    End Property
    Public Property idTramiteProcesso() As Integer
        Get
            Return Me._idTramiteProcesso
        End Get
        Set(value As Integer)
            Me._idTramiteProcesso = value
        End Set
    End Property
    Public Property dsFornecedor() As String
        Get
            Return Me._dsFornecedor
        End Get
        Set(value As String)
            Me._dsFornecedor = value
        End Set
    End Property
    Public Property DtAnoInstrumento() As Int16
        Get
            Return Me._DtAnoInstrumento
        End Get
        Set(value As Int16)
            Me._DtAnoInstrumento = value
        End Set
    End Property
    Public Property nrInstrumento() As Integer
        Get
            Return Me._nrInstrumento
        End Get
        Set(value As Integer)
            Me._nrInstrumento = value
        End Set
    End Property
    Public Property nrAditivo() As Integer
        Get
            Return Me._nrAditivo
        End Get
        Set(value As Integer)
            Me._nrAditivo = value
        End Set
    End Property
End Class
