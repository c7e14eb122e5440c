''' <summary>
''' Holds one accounting movement read from the database: its sequence number, the posted account,
''' its counterpart account and the movement date. The DAO fills it and callers read it back.
''' </summary>
Friend Class Contabilizacao
    Private glfNrSequencia As Integer
    ''' <summary>
    ''' ContaContabil and Contrapartida each hold an account object built by the DAO, not a raw
    ''' code.
    ''' </summary>
    Private glfContaContabil As ContaContabil
    Private glfContrapartida As ContaContabil
    Private glfDataMovimento As Date

    Public Sub New()

    End Sub

    Public Property nrSequencia As Integer
        Get
            Return glfNrSequencia
        End Get
        Set(value As Integer)
            glfNrSequencia = value
        End Set
    End Property

    Public Property ContaContabil As ContaContabil
        Get
            Return glfContaContabil
        End Get
        Set(value As ContaContabil)
            glfContaContabil = value
        End Set
    End Property

    Public Property Contrapartida As ContaContabil
        Get
            Return glfContrapartida
        End Get
        Set(value As ContaContabil)
            glfContrapartida = value
        End Set
    End Property

    Public Property DataMovimento As Date
        Get
            Return glfDataMovimento
        End Get
        Set(value As Date)
            glfDataMovimento = value
        End Set
    End Property

End Class
