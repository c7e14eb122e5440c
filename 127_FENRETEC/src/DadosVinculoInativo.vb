''' <summary>
''' Holds one inactive-employee link row as filled by
''' DadosVinculoInativoDao.montaListDadosVinculoInativo. Every property simply reads and writes its
''' backing field with no checks. The DAO sets idRetorno to a running number across all the batches
''' it returns, so the value is unique only within one result list.
''' </summary>
Public Class DadosVinculoInativo

    Private _IdRetorno As Integer
    Private _MatriculaSemSqContrato As String
    ''' <summary>
    ''' Registration code followed by the contract sequence as two digits. _MatriculaSemSqContrato
    ''' keeps the code alone, and the DAO derives both from the same row.
    ''' </summary>
    Private _Matricula As String
    ''' <summary>
    ''' Eleven digits with leading zeros when set by the DAO, or Nothing when the source CPF was
    ''' empty.
    ''' </summary>
    Private _CPF As String
    Private _DataVigenciaVinculo As Date
    Private _EspecificacaoVinculo As Integer
    Private _NomeCargoOrigem As String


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


    Public Property Matricula As String

        Get
            Return _Matricula
        End Get
        Set(ByVal value As String)
            _Matricula = value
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

    Public Property NomeCargoOrigem As String

        Get
            Return _NomeCargoOrigem
        End Get
        Set(ByVal value As String)
            _NomeCargoOrigem = value
        End Set
    End Property

End Class
