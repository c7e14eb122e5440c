' Holds a date range from DtInicio to DtFim with a CdEscala code for a CdMatricula and SqContrato
' pair, each property simply reading and writing its own field. Unlike the other two models it
' imports nothing and tags no member with Identity or PrimaryKey.
Namespace GP.Dominio
Public Class MovimentoEscalaModel
    Private _CdMatricula As Integer
    Private _SqContrato As Integer
    Private _DtInicio As Date
    ''' <summary>
    ''' No rule keeps DtFim on or after DtInicio, and both read Date.MinValue until set.
    ''' </summary>
    Private _DtFim As Date
    Private _CdEscala As Integer
    Public Property CdMatricula() As Integer
        Get
            Return _CdMatricula
        End Get
        Set(ByVal value As Integer)
            _CdMatricula = value
        End Set
    End Property
    Public Property SqContrato() As Integer
        Get
            Return _SqContrato
        End Get
        Set(ByVal value As Integer)
            _SqContrato = value
        End Set
    End Property
    Public Property DtInicio() As Date
        Get
            Return _DtInicio
        End Get
        Set(ByVal value As Date)
            _DtInicio = value
        End Set
    End Property
    Public Property DtFim() As Date
        Get
            Return _DtFim
        End Get
        Set(ByVal value As Date)
            _DtFim = value
        End Set
    End Property
    Public Property CdEscala() As Integer
        Get
            Return _CdEscala
        End Get
        Set(ByVal value As Integer)
            _CdEscala = value
        End Set
    End Property
End Class
End Namespace
