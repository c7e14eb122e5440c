''' <summary>
''' Holds one pension-holder link row: a registration code with and without its contract sequence, a
''' CPF, a link start date, a numeric specification, and a CPF and name pair under the InstPensao
''' properties. Each property just reads and writes its backing field with no validation or
''' formatting. Callers must therefore supply values already in the shape they need.
''' </summary>
Public Class DadosVinculoPensionista
   
    Private _IdRetorno As Integer
    Private _MatriculaSemSqContrato As String
    Private _Matricula As String
    Private _CPF As String
    ''' <summary>
    ''' A non-nullable Date, so a row never given a start date reads back as the Date default rather
    ''' than Nothing.
    ''' </summary>
    Private _DataVigenciaVinculo As Date
    Private _EspecificacaoVinculo As Integer
    ''' <summary>
    ''' Kept as String, so any leading zeros the caller stores in this CPF are preserved.
    ''' </summary>
    Private _CPFInstPensao As String
    Private _NomeInstPensao As String
    
    Public Sub New()

    End Sub

    Private Async As Object

    Public Property idRetorno As Integer
        Get
            Return _IdRetorno
        End Get
        Set(ByVal value As Integer)
            _IdRetorno = value
        End Set
    End Property

    Public Property MatriculaSemSqContrato As String

        Get
            Return _MatriculaSemSqContrato
        End Get
        Set(ByVal value As String)
            _MatriculaSemSqContrato = value
        End Set
    End Property


    Public Property Matricula As String

        Get
            Return _Matricula
        End Get
        Set(ByVal value As String)
            _Matricula = value
        End Set
    End Property

    Public Property CPF As String

        Get
            Return _CPF
        End Get
        Set(ByVal value As String)
            _CPF = value
        End Set
    End Property


    Public Property DataVigenciaVinculo As Date

        Get
            Return _DataVigenciaVinculo
        End Get
        Set(ByVal value As Date)
            _DataVigenciaVinculo = value
        End Set
    End Property


    Public Property EspecificacaoVinculo As Integer

        Get
            Return _EspecificacaoVinculo
        End Get
        Set(ByVal value As Integer)
            _EspecificacaoVinculo = value
        End Set
    End Property


    Public Property CPFInstPensao As String

        Get
            Return _CPFInstPensao
        End Get
        Set(ByVal value As String)
            _CPFInstPensao = value
        End Set
    End Property

    Public Property NomeInstPensao As String

        Get
            Return _NomeInstPensao
        End Get
        Set(ByVal value As String)
            _NomeInstPensao = value
        End Set
    End Property
End Class
