''' <summary>
''' Holds one management unit's code, description and classification identifiers as plain string
''' get/set properties, with no validation. Every identifier is kept as text, so no numeric
''' conversion happens here. UGEnvio is the only property whose name differs in casing from its
''' backing field.
''' </summary>
Public Class UnidadeGestora

#Region "Propriedades"

    ''' <summary>
    ''' Values are assigned by other code; this class only stores them.
    ''' </summary>
    Private _codigoUnidadeGestora As String
    Private _dsUnidadeGestora As String
    Private _idPrestacaoContas As String
    Private _idFormaContabilizacao As String
    Private _idTipoInstituicao As String
    Private _TC_nrRegistro As String
    Private _idRPPS As String
    Private _ugEnvio As String
    Private [Async] As Object


#End Region

    Public Property codigoUnidadeGestora As String
        Get
            Return _codigoUnidadeGestora
        End Get
        Set(value As String)
            _codigoUnidadeGestora = value
        End Set
    End Property

    Public Property dsUnidadeGestora As String
        Get
            Return _dsUnidadeGestora
        End Get
        Set(value As String)
            _dsUnidadeGestora = value
        End Set
    End Property

    Public Property idPrestacaoContas As String
        Get
            Return _idPrestacaoContas
        End Get
        Set(value As String)
            _idPrestacaoContas = value
        End Set
    End Property

    Public Property idFormaContabilizacao As String
        Get
            Return _idFormaContabilizacao
        End Get
        Set(value As String)
            _idFormaContabilizacao = value
        End Set
    End Property

    Public Property idTipoInstituicao As String
        Get
            Return _idTipoInstituicao
        End Get
        Set(value As String)
            _idTipoInstituicao = value
        End Set
    End Property

    Public Property TC_nrRegistro As String
        Get
            Return _TC_nrRegistro
        End Get
        Set(value As String)
            _TC_nrRegistro = value
        End Set
    End Property

    Public Property idRPPS As String
        Get
            Return _idRPPS
        End Get
        Set(value As String)
            _idRPPS = value
        End Set
    End Property

    Public Property UGEnvio As String
        Get
            Return _ugEnvio
        End Get
        Set(value As String)
            _ugEnvio = value
        End Set
    End Property

End Class
