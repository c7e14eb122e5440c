''' <summary>
''' Data carrier for one enabled calculation: AdicionarFichaFinanceira uses TipoCalculo to pick the
''' FichaFinanceira subclass and passes SequenciaHabilitacao to its constructor, while Competencia
''' is not read there and the period comes from a separate argument.
''' </summary>
Public Class HabilitacaoCalculo

#Region "Propriedades"

    Private _TipoCalculo As TipoCalculo
    Public Property TipoCalculo As TipoCalculo
        Get
            Return _TipoCalculo
        End Get
        Set(value As TipoCalculo)
            _TipoCalculo = value
        End Set
    End Property

    Private _SequenciaHabilitacao As Integer
    Public Property SequenciaHabilitacao As Integer
        Get
            Return _SequenciaHabilitacao
        End Get
        Set(value As Integer)
            _SequenciaHabilitacao = value
        End Set
    End Property

    Private _Competencia As Date
    Public Property Competencia As Date
        Get
            Return _Competencia
        End Get
        Set(value As Date)
            _Competencia = value
        End Set
    End Property

#End Region

End Class
