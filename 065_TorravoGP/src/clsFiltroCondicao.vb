''' <summary>
''' Holds the values that describe one condition of a filter: a table and field name, condition and
''' criterion text, a filter value, and Int16 numbers for the filter code, sequence and block start
''' and end. It is a plain property container with no logic of its own, so any meaning of these
''' values comes from the code that fills and reads them.
''' </summary>
Public Class clsFiltroCondicao
    ''' <summary>
    ''' Int16 fields start at 0 until set. Assigning a value outside -32768 to 32767 through the
    ''' properties raises an OverflowException on conversion.
    ''' </summary>
    Private loccdFiltro As Int16
    Private locnrSequencia As Int16
    ''' <summary>
    ''' String fields start as empty text, so a getter returns "" rather than Nothing unless Nothing
    ''' is assigned explicitly.
    ''' </summary>
    Private locnmTabela As String = ""
    Private locnmCampo As String = ""
    Private locdsCondicao As String = ""
    Private locdsCriterio_Operacao As String = ""
    Private locvlFiltro As String = ""
    Private locidInicioBloco As Int16
    Private locidFimBloco As Int16

    ''' <summary>
    ''' Each property stores and returns its value unchanged, with no validation.
    ''' </summary>
    Property cdFiltro() As Int16
        Get
            Return Me.loccdFiltro
        End Get
        Set(ByVal value As Int16)
            Me.loccdFiltro = value
        End Set
    End Property
    Property nrSequencia() As Int16
        Get
            Return Me.locnrSequencia
        End Get
        Set(ByVal value As Int16)
            Me.locnrSequencia = value
        End Set
    End Property

    Property nmTabela() As String
        Get
            Return Me.locnmTabela
        End Get
        Set(ByVal value As String)
            Me.locnmTabela = value
        End Set
    End Property

    Property nmCampo() As String
        Get
            Return Me.locnmCampo
        End Get
        Set(ByVal value As String)
            Me.locnmCampo = value
        End Set
    End Property

    Property dsCondicao() As String
        Get
            Return Me.locdsCondicao
        End Get
        Set(ByVal value As String)
            Me.locdsCondicao = value
        End Set
    End Property

    Property dsCriterio_Operacao() As String
        Get
            Return Me.locdsCriterio_Operacao
        End Get
        Set(ByVal value As String)
            Me.locdsCriterio_Operacao = value
        End Set
    End Property

    Property vlFiltro() As String
        Get
            Return Me.locvlFiltro
        End Get
        Set(ByVal value As String)
            Me.locvlFiltro = value
        End Set
    End Property

    ''' <summary>
    ''' idInicioBloco and idFimBloco are independent Int16 values, and the class keeps no rule
    ''' linking them to each other or to nrSequencia.
    ''' </summary>
    Property idInicioBloco() As Int16
        Get
            Return Me.locidInicioBloco
        End Get
        Set(ByVal value As Int16)
            Me.locidInicioBloco = value
        End Set
    End Property

    Property idFimBloco() As Int16
        Get
            Return Me.locidFimBloco
        End Get
        Set(ByVal value As Int16)
            Me.locidFimBloco = value
        End Set
    End Property
End Class
