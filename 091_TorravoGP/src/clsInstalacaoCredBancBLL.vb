''' <summary>
''' Holds a row of INSTALACAOCREDITOBANCARIO in a container and exposes its columns as string
''' properties, with cdBanco reading and writing the NrConvenioLote column. Construction creates the
''' data-access object and the container, then loads rows whose NmBanco matches the text "''", which
''' the data layer passes through unchanged as an already-quoted literal. Salva hands the property
''' values to the data layer, whose parameters take cdBanco as Short and NrSequenciaArquivo as
''' Double, and which chooses update or insert. Salva returns False if the data layer recorded an
''' error or the container has no current row, otherwise True.
''' </summary>
Friend Class clsInstalacaoCredBancBLL

    Private Sub Class_Initialize_VB6()
        Inicializa()
    End Sub

    Private glfInstalacaoCredBancDAL As clsInstalacaoCredBancDAL
    Private glfDados As SULibrary.clsContainer
    Private glfErro As String = ""

    Public Property DigitoAgencia() As String
        Get
            DigitoAgencia = glfDados.FieldByName("dgAgenciaConta").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("dgAgenciaConta").asstring = Valor
        End Set
    End Property
    Public Property nmBanco() As String
        Get
            nmBanco = glfDados.FieldByName("NmBanco").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("NmBanco").asstring = Valor
        End Set
    End Property

    Public Property NrConvenioEmpresa() As String
        Get
            NrConvenioEmpresa = glfDados.FieldByName("NrConvenioEmpresa").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("NrConvenioEmpresa").asstring = Valor
        End Set
    End Property

    Public Property cdBanco() As String
        Get
            cdBanco = glfDados.FieldByName("NrConvenioLote").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("NrConvenioLote").asstring = Valor
        End Set
    End Property
    Public Property NrAgenciaDebito() As String
        Get
            NrAgenciaDebito = glfDados.FieldByName("NrAgenciaDebito").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("NrAgenciaDebito").asstring = Valor
        End Set
    End Property
    Public Property dgContaDebito() As String
        Get
            dgContaDebito = glfDados.FieldByName("dgContaDebito").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("dgContaDebito").asstring = Valor
        End Set
    End Property
    Public Property dgAgenciaDebito() As String
        Get
            dgAgenciaDebito = glfDados.FieldByName("dgAgenciaDebito").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("dgAgenciaDebito").asstring = Valor
        End Set
    End Property
    Public Property NrSequenciaArquivo() As String
        Get
            NrSequenciaArquivo = glfDados.FieldByName("NrSequenciaArquivo").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("NrSequenciaArquivo").asstring = Valor
        End Set
    End Property
    Public Property NrContaDebito() As String
        Get
            NrContaDebito = glfDados.FieldByName("NrContaDebito").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("NrContaDebito").asstring = Valor
        End Set
    End Property

    Public Property CodigoInstrucaoMovimento() As String
        Get
            CodigoInstrucaoMovimento = glfDados.FieldByName("cdInstrucaoMovimento").asstring
        End Get
        Set(ByVal Valor As String)
            glfDados.FieldByName("cdInstrucaoMovimento").asstring = Valor
        End Set
    End Property

    Public Function Obtem(ByVal parNmBanco As String, ByVal glfDados As SULibrary.clsContainer) As Boolean

        Dim locSucesso As Boolean = False

        locSucesso = glfInstalacaoCredBancDAL.Obtem(parNmBanco, glfDados)

        If Not locSucesso Then
            Obtem = False
        Else
            Obtem = True
        End If
    End Function
    Public Function Salva() As Boolean

        Dim locSucesso As Boolean = False
        locSucesso = glfInstalacaoCredBancDAL.Salva(nmBanco, cdBanco, DigitoAgencia, NrAgenciaDebito, NrConvenioEmpresa, NrSequenciaArquivo, NrContaDebito, dgContaDebito, dgAgenciaDebito, CodigoInstrucaoMovimento)

        If glfInstalacaoCredBancDAL.TemErro() Then
            Salva = False
        Else
            If glfDados.EOF Then
                Salva = False
            Else
                Salva = True
            End If
        End If

    End Function

    Private Function Inicializa() As Boolean

        Dim locNmBanco As String = "''"

        glfInstalacaoCredBancDAL = New clsInstalacaoCredBancDAL
        glfDados = New SULibrary.clsContainer

        Inicializa = Obtem(locNmBanco, glfDados)

    End Function

    Public Sub New()
        Class_Initialize_VB6()
    End Sub

End Class
