''' <summary>
''' Holds the details of one hearing: first-call date, hearing date, location, a hearing-type code,
''' a communication-means code and the name of the communication outlet. Each public property only
''' reads or writes its matching private field, with no checks, so Nothing and any integer code pass
''' through unchanged. The parameterless constructor leaves the dates at Date.MinValue, the integers
''' at zero and the strings at Nothing. The six-argument constructor assigns through the properties
''' in the same order as its parameters. DATA_AUDIENCIA is declared as DateTime while its setter and
''' field use Date, which are the same type in Visual Basic.
''' </summary>
Public Class AudienciaDTO
    Private _DATA_PRIMEIRA_CONVOCACAO As Date
    Private _DATA_AUDIENCIA As Date
    Private _LOCAL_AUDIENCIA As String
    Private _TIPO_AUDIENCIA As Integer
    Private _TIPO_MEIO_COMUNICACAO As Integer
    Private _NOME_VEICULO_COMUNICACAO As String

    Public Sub New()

    End Sub

    Public Sub New(dtPrimeiraConvocacao As Date, dtAudiencia As Date, dsLocalAudiencia As String, nrTipoAudiencia As Integer, nrTipoMeioComunicacao As Integer, dsNomeVeiculoComunicacao As String)
        Me.DATA_PRIMEIRA_CONVOCACAO = dtPrimeiraConvocacao
        Me.DATA_AUDIENCIA = dtAudiencia
        Me.LOCAL_AUDIENCIA = dsLocalAudiencia
        Me.TIPO_AUDIENCIA = nrTipoAudiencia
        Me.TIPO_MEIO_COMUNICACAO = nrTipoMeioComunicacao
        Me.NOME_VEICULO_COMUNICACAO = dsNomeVeiculoComunicacao
    End Sub

    Public Property DATA_PRIMEIRA_CONVOCACAO() As Date
        Get
            Return Me._DATA_PRIMEIRA_CONVOCACAO
        End Get
        Set(value As Date)
            Me._DATA_PRIMEIRA_CONVOCACAO = value
        End Set
    End Property

    Public Property DATA_AUDIENCIA() As DateTime
        Get
            Return Me._DATA_AUDIENCIA
        End Get
        Set(value As Date)
            Me._DATA_AUDIENCIA = value
        End Set
    End Property


    Public Property LOCAL_AUDIENCIA() As String
        Get
            Return Me._LOCAL_AUDIENCIA
        End Get
        Set(value As String)
            Me._LOCAL_AUDIENCIA = value
        End Set
    End Property

    Public Property TIPO_AUDIENCIA() As Integer
        Get
            Return Me._TIPO_AUDIENCIA
        End Get
        Set(value As Integer)
            Me._TIPO_AUDIENCIA = value
        End Set
    End Property


    Public Property TIPO_MEIO_COMUNICACAO() As Integer
        Get
            Return Me._TIPO_MEIO_COMUNICACAO
        End Get
        Set(value As Integer)
            Me._TIPO_MEIO_COMUNICACAO = value
        End Set
    End Property


    Public Property NOME_VEICULO_COMUNICACAO() As String
        Get
            Return Me._NOME_VEICULO_COMUNICACAO
        End Get
        Set(value As String)
            Me._NOME_VEICULO_COMUNICACAO = value
        End Set
    End Property

End Class
