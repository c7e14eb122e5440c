''' <summary>
''' Holds one employee row for a listing: registration number, contract sequence, name, CPF,
''' admission date, a date kept as text in DataObito, and employer name and number. Each value is a
''' plain read/write property over a private backing field, with no checks.
''' RelacaoObitoDAO.ObterLocalTrabalhoPorEmpresa selects columns aliased with these property names
''' to build its list.
''' </summary>
Public Class RelacaoObito
    Private _Matricula As Integer
    Private _SqContrato As Short
    Private _Nome As String
    Private _Cpf As String
    Private _DataAdmissao As Date
    ''' <summary>
    ''' Unlike DataAdmissao, this date is kept as a String. The DAO query selects no column aliased
    ''' DataObito, so that query leaves it unset.
    ''' </summary>
    Private _DataObito As String
    Private _DescricaoEmpresa As String
    Private _NumeroEmpresa As Short

    Public Property Matricula() As Integer
        Get
            Return _Matricula
        End Get
        Set(ByVal value As Integer)
            _Matricula = value
        End Set
    End Property
    Public Property SqContrato() As Short
        Get
            Return _SqContrato
        End Get
        Set(ByVal value As Short)
            _SqContrato = value
        End Set
    End Property
    Public Property Nome() As String
        Get
            Return _Nome
        End Get
        Set(ByVal value As String)
            _Nome = value
        End Set
    End Property
    Public Property Cpf() As String
        Get
            Return _Cpf
        End Get
        Set(ByVal value As String)
            _Cpf = value
        End Set
    End Property
    Public Property DataAdmissao() As Date
        Get
            Return _DataAdmissao
        End Get
        Set(ByVal value As Date)
            _DataAdmissao = value
        End Set
    End Property
    Public Property DataObito() As String
        Get
            Return _DataObito
        End Get
        Set(ByVal value As String)
            _DataObito = value
        End Set
    End Property
    Public Property DescricaoEmpresa() As String
        Get
            Return _DescricaoEmpresa
        End Get
        Set(ByVal value As String)
            _DescricaoEmpresa = value
        End Set
    End Property
    Public Property NumeroEmpresa() As Short
        Get
            Return _NumeroEmpresa
        End Get
        Set(ByVal value As Short)
            _NumeroEmpresa = value
        End Set
    End Property
End Class
