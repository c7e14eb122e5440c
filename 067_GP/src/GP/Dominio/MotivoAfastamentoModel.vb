' Holds the main settings of an afastamento reason, identified by the Integer CdAfastamento, which
' has the same name and type as in MotivoAfastamentoIntervaloModel. Like that class, it has no
' base class, attributes or logic: each property returns and stores its own backing field, and no
' value is checked. Integer fields start at 0 and String fields at Nothing until assigned. Only
' DsAfastamento, InSexo, InBloqueioMvtoAfast, InPagaSalFamInicio and CdSefipReincidencia are
' Strings; every other property is Integer, including the In... flags from
' InAfastMaternidadeFundoPrev onward.
Namespace GP.Dominio
    Public Class MotivoAfastamentoModel

        ''' <summary>
        ''' CdAfastamento is the only identifying property here, and nothing in the class requires
        ''' it to be unique or non-zero.
        ''' </summary>
        Private _CdAfastamento As Integer

        Public Property CdAfastamento() As Integer
            Get
                Return _CdAfastamento
            End Get
            Set(ByVal value As Integer)
                _CdAfastamento = value
            End Set
        End Property

        Private _DsAfastamento As String

        Public Property DsAfastamento() As String
            Get
                Return _DsAfastamento
            End Get
            Set(ByVal value As String)
                _DsAfastamento = value
            End Set
        End Property

        Private _CdTipoMedia As Integer

        Public Property CdTipoMedia() As Integer
            Get
                Return _CdTipoMedia
            End Get
            Set(ByVal value As Integer)
                _CdTipoMedia = value
            End Set
        End Property

        Private _InSexo As String

        Public Property InSexo() As String
            Get
                Return _InSexo
            End Get
            Set(ByVal value As String)
                _InSexo = value
            End Set
        End Property

        Private _CdVerbaAfastamentoAno As Integer

        Public Property CdVerbaAfastamentoAno() As Integer
            Get
                Return _CdVerbaAfastamentoAno
            End Get
            Set(ByVal value As Integer)
                _CdVerbaAfastamentoAno = value
            End Set
        End Property

        ''' <summary>
        ''' NrMesCalculo is an unrestricted Integer; its setter accepts any value, including 0 or
        ''' negative numbers.
        ''' </summary>
        Private _NrMesCalculo As Integer

        Public Property NrMesCalculo() As Integer
            Get
                Return _NrMesCalculo
            End Get
            Set(ByVal value As Integer)
                _NrMesCalculo = value
            End Set
        End Property

        ''' <summary>
        ''' InBloqueioMvtoAfast and InPagaSalFamInicio are String flags, while the In... flags from
        ''' InAfastMaternidadeFundoPrev onward are Integer, so each has to be filled with its own
        ''' type.
        ''' </summary>
        Private _InBloqueioMvtoAfast As String

        Public Property InBloqueioMvtoAfast() As String
            Get
                Return _InBloqueioMvtoAfast
            End Get
            Set(ByVal value As String)
                _InBloqueioMvtoAfast = value
            End Set
        End Property

        Private _InPagaSalFamInicio As String

        Public Property InPagaSalFamInicio() As String
            Get
                Return _InPagaSalFamInicio
            End Get
            Set(ByVal value As String)
                _InPagaSalFamInicio = value
            End Set
        End Property

        Private _InAfastMaternidadeFundoPrev As Integer

        Public Property InAfastMaternidadeFundoPrev() As Integer
            Get
                Return _InAfastMaternidadeFundoPrev
            End Get
            Set(ByVal value As Integer)
                _InAfastMaternidadeFundoPrev = value
            End Set
        End Property

        Private _InParticipaSefip As Integer

        Public Property InParticipaSefip() As Integer
            Get
                Return _InParticipaSefip
            End Get
            Set(ByVal value As Integer)
                _InParticipaSefip = value
            End Set
        End Property

        ''' <summary>
        ''' NrDiasReincidenciaAfast is an Integer and CdSefipReincidencia a String; the class does
        ''' not require one to be set when the other is.
        ''' </summary>
        Private _NrDiasReincidenciaAfast As Integer

        Public Property NrDiasReincidenciaAfast() As Integer
            Get
                Return _NrDiasReincidenciaAfast
            End Get
            Set(ByVal value As Integer)
                _NrDiasReincidenciaAfast = value
            End Set
        End Property

        Private _CdSefipReincidencia As String

        Public Property CdSefipReincidencia() As String
            Get
                Return _CdSefipReincidencia
            End Get
            Set(ByVal value As String)
                _CdSefipReincidencia = value
            End Set
        End Property

        Private _InMovimentoCedencia As Integer

        Public Property InMovimentoCedencia() As Integer
            Get
                Return _InMovimentoCedencia
            End Get
            Set(ByVal value As Integer)
                _InMovimentoCedencia = value
            End Set
        End Property

        ''' <summary>
        ''' NrOcorrencias and InAcaoOcorrencias are stored independently, and nothing ties a
        ''' non-zero InAcaoOcorrencias to a non-zero NrOcorrencias.
        ''' </summary>
        Private _NrOcorrencias As Integer

        Public Property NrOcorrencias() As Integer
            Get
                Return _NrOcorrencias
            End Get
            Set(ByVal value As Integer)
                _NrOcorrencias = value
            End Set
        End Property

        Private _InAcaoOcorrencias As Integer

        Public Property InAcaoOcorrencias() As Integer
            Get
                Return _InAcaoOcorrencias
            End Get
            Set(ByVal value As Integer)
                _InAcaoOcorrencias = value
            End Set
        End Property

        Private _InConsideraCIDAfastamento As Integer

        Public Property InConsideraCIDAfastamento() As Integer
            Get
                Return _InConsideraCIDAfastamento
            End Get
            Set(ByVal value As Integer)
                _InConsideraCIDAfastamento = value
            End Set
        End Property

        Private _InAuxilioDoencaINSS As Integer

        Public Property InAuxilioDoencaINSS() As Integer
            Get
                Return _InAuxilioDoencaINSS
            End Get
            Set(ByVal value As Integer)
                _InAuxilioDoencaINSS = value
            End Set
        End Property

        ''' <summary>
        ''' CodMotAfast_eSocial is spelled with Cod and an underscore, unlike the Cd... properties,
        ''' and must be referenced exactly as written.
        ''' </summary>
        Private _CodMotAfast_eSocial As Integer

        Public Property CodMotAfast_eSocial() As Integer
            Get
                Return _CodMotAfast_eSocial
            End Get
            Set(ByVal value As Integer)
                _CodMotAfast_eSocial = value
            End Set
        End Property

        Private _InProrrogaMaternidade As Integer

        Public Property InProrrogaMaternidade() As Integer
            Get
                Return _InProrrogaMaternidade
            End Get
            Set(ByVal value As Integer)
                _InProrrogaMaternidade = value
            End Set
        End Property

        ''' <summary>
        ''' InDesconsideraAfastAnt, like the other Integer flags here, reads 0 until a value is
        ''' assigned.
        ''' </summary>
        Private _InDesconsideraAfastAnt As Integer

        Public Property InDesconsideraAfastAnt() As Integer
            Get
                Return _InDesconsideraAfastAnt
            End Get
            Set(ByVal value As Integer)
                _InDesconsideraAfastAnt = value
            End Set
        End Property

    End Class
End Namespace
