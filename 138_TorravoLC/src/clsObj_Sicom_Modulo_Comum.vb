''' <summary>
''' Groups four values for one process: CodigoUnidadeGestora, AnoProcesso, NumeroProcesso and
''' DescricaoFinalidade. The only constructor requires all four and stores them through the public
''' setters. Because those setters stay public and check nothing, any value can still be changed
''' afterwards. AnoProcesso and CodigoUnidadeGestora are Short, while NumeroProcesso is Integer.
''' </summary>
Public Class clsObj_Sicom_Modulo_Comum
    Private _CodigoUnidadeGestora As Short
    Private _AnoProcesso As Short
    Private _NumeroProcesso As Integer
    Private _DescricaoFinalidade As String

    Public Sub New(ByVal codigoUnidadeGestora As Short _
                   , ByVal anoProcesso As Short _
                   , ByVal numeroProcesso As Integer _
                   , ByVal descricaoFinalidade As String)

        Me.CodigoUnidadeGestora = codigoUnidadeGestora
        Me.AnoProcesso = anoProcesso
        Me.NumeroProcesso = numeroProcesso
        Me.DescricaoFinalidade = descricaoFinalidade

    End Sub

    Public Property CodigoUnidadeGestora() As Short
        Get
            Return Me._CodigoUnidadeGestora
        End Get
        Set(ByVal value As Short)
            Me._CodigoUnidadeGestora = value
        End Set
    End Property
    Public Property AnoProcesso() As Short
        Get
            Return Me._AnoProcesso
        End Get
        Set(ByVal value As Short)
            Me._AnoProcesso = value
        End Set
    End Property
    Public Property NumeroProcesso() As Integer
        Get
            Return Me._NumeroProcesso
        End Get
        Set(ByVal value As Integer)
            Me._NumeroProcesso = value
        End Set
    End Property
    Public Property DescricaoFinalidade() As String
        Get
            Return Me._DescricaoFinalidade
        End Get
        Set(ByVal value As String)
            Me._DescricaoFinalidade = value
        End Set
    End Property

End Class
