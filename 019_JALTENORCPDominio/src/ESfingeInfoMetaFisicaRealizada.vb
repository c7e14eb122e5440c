''' <summary>
''' Carries one record as eight read-write properties. Each property is a getter and setter over its
''' own private field, with no validation, trimming or conversion, so a caller gets back exactly
''' what was assigned. Every value except QuantidadeRealizada is a String, including AnoInicio and
''' AnoRealizacao. Years are therefore neither parsed nor range-checked here, and comparing them as
''' strings orders them character by character rather than numerically. Unset strings read as
''' Nothing, while the Double QuantidadeRealizada reads as 0, so a zero quantity cannot be told
''' apart from one never assigned.
''' </summary>
Public Class ESfingeInfoMetaFisicaRealizada

    ''' CodigoRegistroInfo
    Public Property CodigoRegistroInfo() As String
        Get
            Return _CodigoRegistroInfo
        End Get
        Set(value As String)
            _CodigoRegistroInfo = value
        End Set
    End Property
    Private _CodigoRegistroInfo As String

    ''' CodigoControleRetorno
    Public Property CodigoControleRetorno() As String
        Get
            Return _CodigoControleRetorno
        End Get
        Set(value As String)
            _CodigoControleRetorno = value
        End Set
    End Property
    Private _CodigoControleRetorno As String

    '''CodigoAcao
    Public Property CodigoAcao() As String
        Get
            Return _CodigoAcao
        End Get
        Set(value As String)
            _CodigoAcao = value
        End Set
    End Property
    Private _CodigoAcao As String

    '''DescricaoAcao
    Public Property DescricaoAcao() As String
        Get
            Return _DescricaoAcao
        End Get
        Set(value As String)
            _DescricaoAcao = value
        End Set
    End Property
    Private _DescricaoAcao As String

    '''AnoInicio
    Public Property AnoInicio() As String
        Get
            Return _AnoInicio
        End Get
        Set(value As String)
            _AnoInicio = value
        End Set
    End Property
    Private _AnoInicio As String

    '''AnoRealizacao
    Public Property AnoRealizacao() As String
        Get
            Return _AnoRealizacao
        End Get
        Set(value As String)
            _AnoRealizacao = value
        End Set
    End Property
    Private _AnoRealizacao As String

    '''DescricaoQuantidade
    Public Property DescricaoQuantidade() As String
        Get
            Return _DescricaoQuantidade
        End Get
        Set(value As String)
            _DescricaoQuantidade = value
        End Set
    End Property
    Private _DescricaoQuantidade As String

    '''QuantidadeRealizada
    Public Property QuantidadeRealizada() As Double
        Get
            Return _QuantidadeRealizada
        End Get
        Set(value As Double)
            _QuantidadeRealizada = value
        End Set
    End Property
    Private _QuantidadeRealizada As Double
End Class
