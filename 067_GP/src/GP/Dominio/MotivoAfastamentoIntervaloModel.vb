' Holds the settings for one interval of an afastamento, identified by CdAfastamento and
' SqIntervalo and bounded by the two Integer day counts NrDiasDe and NrDiasAte; the other
' properties are flags and codes attached to that interval. The CdAfastamento property has the
' same name and type as in MotivoAfastamentoModel, so instances of the two classes can be matched
' on it. The class is a plain holder with no base class, attributes or logic: each property stores
' and returns its own backing field. Nothing checks NrDiasDe against NrDiasAte, and nothing checks
' whether intervals of the same CdAfastamento overlap.
Namespace GP.Dominio
    Public Class MotivoAfastamentoIntervaloModel

        ''' <summary>
        ''' CdAfastamento and SqIntervalo are Integers that start at 0, so an instance that was
        ''' never filled looks the same as one with code 0 and sequence 0.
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

        Private _SqIntervalo As Integer

        Public Property SqIntervalo() As Integer
            Get
                Return _SqIntervalo
            End Get
            Set(ByVal value As Integer)
                _SqIntervalo = value
            End Set
        End Property

        ''' <summary>
        ''' NrDiasDe and NrDiasAte are stored independently and neither setter compares them, so a
        ''' pair such as 10 and 5 is kept as given.
        ''' </summary>
        Private _NrDiasDe As Integer

        Public Property NrDiasDe() As Integer
            Get
                Return _NrDiasDe
            End Get
            Set(ByVal value As Integer)
                _NrDiasDe = value
            End Set
        End Property

        Private _NrDiasAte As Integer

        Public Property NrDiasAte() As Integer
            Get
                Return _NrDiasAte
            End Get
            Set(ByVal value As Integer)
                _NrDiasAte = value
            End Set
        End Property

        ''' <summary>
        ''' InPagaProporcionalV is a String separate from InPagaProporcional further down; the names
        ''' differ only by the trailing V, and the two are set independently.
        ''' </summary>
        Private _InPagaProporcionalV As String

        Public Property InPagaProporcionalV() As String
            Get
                Return _InPagaProporcionalV
            End Get
            Set(ByVal value As String)
                _InPagaProporcionalV = value
            End Set
        End Property

        ''' <summary>
        ''' The In... flags from here through InDeduzHorasTrab are Strings, so an unset one is
        ''' Nothing, and any text assigned is kept as is without trimming or validation.
        ''' </summary>
        Private _InPerdeVAleTransporte As String

        Public Property InPerdeVAleTransporte() As String
            Get
                Return _InPerdeVAleTransporte
            End Get
            Set(ByVal value As String)
                _InPerdeVAleTransporte = value
            End Set
        End Property

        Private _InPerdeTempoServico As String

        Public Property InPerdeTempoServico() As String
            Get
                Return _InPerdeTempoServico
            End Get
            Set(ByVal value As String)
                _InPerdeTempoServico = value
            End Set
        End Property

        Private _InPerdeFerias As String

        Public Property InPerdeFerias() As String
            Get
                Return _InPerdeFerias
            End Get
            Set(ByVal value As String)
                _InPerdeFerias = value
            End Set
        End Property

        Private _InPerde13Sal As String

        Public Property InPerde13Sal() As String
            Get
                Return _InPerde13Sal
            End Get
            Set(ByVal value As String)
                _InPerde13Sal = value
            End Set
        End Property

        Private _InPagaProporcional As String

        Public Property InPagaProporcional() As String
            Get
                Return _InPagaProporcional
            End Get
            Set(ByVal value As String)
                _InPagaProporcional = value
            End Set
        End Property

        Private _InPerdeAdiantamento As String

        Public Property InPerdeAdiantamento() As String
            Get
                Return _InPerdeAdiantamento
            End Get
            Set(ByVal value As String)
                _InPerdeAdiantamento = value
            End Set
        End Property

        Private _InPerdeContribSindical As String

        Public Property InPerdeContribSindical() As String
            Get
                Return _InPerdeContribSindical
            End Get
            Set(ByVal value As String)
                _InPerdeContribSindical = value
            End Set
        End Property

        ''' <summary>
        ''' CdFGTS is a String code, unlike the Integer CdRais below; CdFGTSRetorno later on is a
        ''' second, independent String of the same kind.
        ''' </summary>
        Private _CdFGTS As String

        Public Property CdFGTS() As String
            Get
                Return _CdFGTS
            End Get
            Set(ByVal value As String)
                _CdFGTS = value
            End Set
        End Property

        Private _InSuspendeFerias As String

        Public Property InSuspendeFerias() As String
            Get
                Return _InSuspendeFerias
            End Get
            Set(ByVal value As String)
                _InSuspendeFerias = value
            End Set
        End Property

        Private _InGeraVacancia As String

        Public Property InGeraVacancia() As String
            Get
                Return _InGeraVacancia
            End Get
            Set(ByVal value As String)
                _InGeraVacancia = value
            End Set
        End Property

        Private _InDeduzHorasTrab As String

        Public Property InDeduzHorasTrab() As String
            Get
                Return _InDeduzHorasTrab
            End Get
            Set(ByVal value As String)
                _InDeduzHorasTrab = value
            End Set
        End Property

        Private _CdRais As Integer

        Public Property CdRais() As Integer
            Get
                Return _CdRais
            End Get
            Set(ByVal value As Integer)
                _CdRais = value
            End Set
        End Property

        ''' <summary>
        ''' InAvaliacao and InInterrompeFerias are also String flags, even though they appear among
        ''' the Integer codes CdRais and CdVerbaHorasDia.
        ''' </summary>
        Private _InAvaliacao As String

        Public Property InAvaliacao() As String
            Get
                Return _InAvaliacao
            End Get
            Set(ByVal value As String)
                _InAvaliacao = value
            End Set
        End Property

        Private _CdFGTSRetorno As String

        Public Property CdFGTSRetorno() As String
            Get
                Return _CdFGTSRetorno
            End Get
            Set(ByVal value As String)
                _CdFGTSRetorno = value
            End Set
        End Property

        Private _InInterrompeFerias As String

        Public Property InInterrompeFerias() As String
            Get
                Return _InInterrompeFerias
            End Get
            Set(ByVal value As String)
                _InInterrompeFerias = value
            End Set
        End Property

        ''' <summary>
        ''' The four CdVerbaHoras... properties are Integer codes that read 0 until assigned, and
        ''' this class does not relate them to one another.
        ''' </summary>
        Private _CdVerbaHorasDia As Integer

        Public Property CdVerbaHorasDia() As Integer
            Get
                Return _CdVerbaHorasDia
            End Get
            Set(ByVal value As Integer)
                _CdVerbaHorasDia = value
            End Set
        End Property

        Private _CdVerbaHorasExced As Integer

        Public Property CdVerbaHorasExced() As Integer
            Get
                Return _CdVerbaHorasExced
            End Get
            Set(ByVal value As Integer)
                _CdVerbaHorasExced = value
            End Set
        End Property

        Private _CdVerbaHorasNot As Integer

        Public Property CdVerbaHorasNot() As Integer
            Get
                Return _CdVerbaHorasNot
            End Get
            Set(ByVal value As Integer)
                _CdVerbaHorasNot = value
            End Set
        End Property

        Private _CdVerbaHorasNotExced As Integer

        Public Property CdVerbaHorasNotExced() As Integer
            Get
                Return _CdVerbaHorasNotExced
            End Get
            Set(ByVal value As Integer)
                _CdVerbaHorasNotExced = value
            End Set
        End Property

        ''' <summary>
        ''' InContaAte31, InContaFevAte30 and InNaoAlteraPeriodoFerias are Integer flags, unlike the
        ''' String In... flags above, so they start at 0 and take numbers rather than text.
        ''' </summary>
        Private _InContaAte31 As Integer

        Public Property InContaAte31() As Integer
            Get
                Return _InContaAte31
            End Get
            Set(ByVal value As Integer)
                _InContaAte31 = value
            End Set
        End Property

        Private _InContaFevAte30 As Integer

        Public Property InContaFevAte30() As Integer
            Get
                Return _InContaFevAte30
            End Get
            Set(ByVal value As Integer)
                _InContaFevAte30 = value
            End Set
        End Property

        Private _InNaoAlteraPeriodoFerias As Integer

        Public Property InNaoAlteraPeriodoFerias() As Integer
            Get
                Return _InNaoAlteraPeriodoFerias
            End Get
            Set(ByVal value As Integer)
                _InNaoAlteraPeriodoFerias = value
            End Set
        End Property

    End Class

End Namespace
