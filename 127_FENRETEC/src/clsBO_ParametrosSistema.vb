''' <summary>
''' Holds settings for the whole process in Shared fields exposed through Shared properties, so
''' every class reads the same values without passing an instance around. Nothing here loads or
''' saves the values. They exist only in memory and are set by whatever code runs the setters. In
''' the code shown, the two file-reader classes read enderecoArquivoXML to locate their input files.
''' Most properties simply read or write their backing field. codigoUG's getter instead reads
''' frmTransmitir._UnidadeGestora.
''' </summary>
Public Class clsBO_ParametrosSistema

#Region "Variáveis"
    ''' <summary>
    ''' As Shared fields, these values are one copy per process. Until a setter runs, the strings
    ''' are Nothing, the Boolean is False and the Int32 is 0.
    ''' </summary>
    Private Shared _codigoEmpresa As String
    Private Shared _anoContabil As String
    ''' <summary>
    ''' Folder for the input text files. The file-reader classes append "\" and a fixed file name to
    ''' it.
    ''' </summary>
    Private Shared _enderecoArquivoXML As String
    Private Shared _enderecoArquivoEnvio As String
    Private Shared _nrLinhaBloco As String
    Private Shared _dsUsuario As String
    Private Shared _dsSenha As String
    Private Shared _usuarioCI As String
    Private Shared _senhaCI As String
    Private Shared _dsEnderecoWS As String
    Private Shared _codigoUG As String
    Private Shared _codigoUnidadeGestoraGP As String
    Private Shared _codigoUnidadeGestoraTCE As String
    Private Shared _NomeFisicoDB As String
    Private Shared _UGEnvio As String
    ''' <summary>
    ''' The only Boolean field. Its property below is typed String, so values pass through VB's
    ''' implicit String/Boolean conversion.
    ''' </summary>
    Private Shared _ControleInterno As Boolean
    Private Shared _IniPath As String
    ''' <summary>
    ''' A numeric user code, unlike the string fields. It is 0 until set.
    ''' </summary>
    Private Shared _cdUsuarioSistema As Int32
    Private Shared _parametroIniLC As String
    ''' <summary>
    ''' The two Date properties below store their values in these String fields, so each set and get
    ''' goes through VB's implicit Date/String conversion.
    ''' </summary>
    Private Shared _competenciaDeRetroativo As String
    Private Shared _competenciaAteRetroativo As String

#End Region

#Region "Propriedades"

    Public Shared Property codigoEmpresa() As String
        Set(value As String)
            clsBO_ParametrosSistema._codigoEmpresa = value
        End Set
        Get
            ' In VB, assigning to the property's own name inside Get sets its return value. Every
            ' getter in this class uses that form.
            codigoEmpresa = clsBO_ParametrosSistema._codigoEmpresa
        End Get
    End Property

    Public Shared Property anoContabil() As String
        Set(value As String)
            clsBO_ParametrosSistema._anoContabil = value
        End Set
        Get
            anoContabil = clsBO_ParametrosSistema._anoContabil
        End Get
    End Property

    ''' <summary>
    ''' Reading this before any set converts a Nothing string to Date, and VB turns that into the
    ''' default Date value.
    ''' </summary>
    Public Shared Property competenciaDeRetroativo() As Date
        Set(value As Date)
            clsBO_ParametrosSistema._competenciaDeRetroativo = value
        End Set
        Get
            competenciaDeRetroativo = clsBO_ParametrosSistema._competenciaDeRetroativo
        End Get
    End Property

    Public Shared Property competenciaAteRetroativo() As Date
        Set(value As Date)
            clsBO_ParametrosSistema._competenciaAteRetroativo = value
        End Set
        Get
            competenciaAteRetroativo = clsBO_ParametrosSistema._competenciaAteRetroativo
        End Get
    End Property


    ''' <summary>
    ''' Setting this property changes where both file readers look the next time they build a file
    ''' name. It has no effect on a reader that is already open.
    ''' </summary>
    Public Shared Property enderecoArquivoXML() As String
        Set(value As String)
            clsBO_ParametrosSistema._enderecoArquivoXML = value
        End Set
        Get
            enderecoArquivoXML = clsBO_ParametrosSistema._enderecoArquivoXML
        End Get
    End Property

    Public Shared Property enderecoArquivoEnvio() As String
        Set(value As String)
            clsBO_ParametrosSistema._enderecoArquivoEnvio = value
        End Set
        Get
            enderecoArquivoEnvio = clsBO_ParametrosSistema._enderecoArquivoEnvio
        End Get
    End Property


    ''' <summary>
    ''' Kept as a String even though its name suggests a number. Callers convert it if they need
    ''' arithmetic.
    ''' </summary>
    Public Shared Property nrLinhaBloco() As String
        Set(value As String)
            clsBO_ParametrosSistema._nrLinhaBloco = value
        End Set
        Get
            nrLinhaBloco = clsBO_ParametrosSistema._nrLinhaBloco
        End Get
    End Property


    Public Shared Property dsUsuario() As String
        Set(value As String)
            clsBO_ParametrosSistema._dsUsuario = value
        End Set
        Get
            dsUsuario = clsBO_ParametrosSistema._dsUsuario
        End Get
    End Property
    Public Shared Property UsuarioCI() As String
        Set(value As String)
            clsBO_ParametrosSistema._usuarioCI = value
        End Set
        Get
            UsuarioCI = clsBO_ParametrosSistema._usuarioCI
        End Get
    End Property

    ''' <summary>
    ''' Read and written like any other setting. No encoding or transformation is applied here.
    ''' </summary>
    Public Shared Property dsSenha() As String
        Set(value As String)
            clsBO_ParametrosSistema._dsSenha = value
        End Set
        Get
            dsSenha = clsBO_ParametrosSistema._dsSenha
        End Get
    End Property
    Public Shared Property SenhaCI() As String
        Set(value As String)
            clsBO_ParametrosSistema._senhaCI = value
        End Set
        Get
            SenhaCI = clsBO_ParametrosSistema._senhaCI
        End Get
    End Property

    ''' <summary>
    ''' Unlike the file readers, the web-service classes shown take their endpoint from
    ''' frmTransmitir._Dados.dsEnderecoWS or from a parameter, not from this property.
    ''' </summary>
    Public Shared Property dsEnderecoWS() As String
        Set(value As String)
            clsBO_ParametrosSistema._dsEnderecoWS = value
        End Set
        Get
            dsEnderecoWS = clsBO_ParametrosSistema._dsEnderecoWS
        End Get
    End Property
    Public Shared Property codigoUG() As String
        Set(value As String)
            clsBO_ParametrosSistema._codigoUG = value
        End Set
        Get
            codigoUG = frmTransmitir._UnidadeGestora.codigoUnidadeGestora
        End Get
    End Property

    Public Shared Property codigoUnidadeGestoraGP() As String
        Set(value As String)
            clsBO_ParametrosSistema._codigoUnidadeGestoraGP = value
        End Set
        Get
            codigoUnidadeGestoraGP = clsBO_ParametrosSistema._codigoUnidadeGestoraGP
        End Get
    End Property

    Public Shared Property codigoUnidadeGestoraTCE() As String
        Set(value As String)
            clsBO_ParametrosSistema._codigoUnidadeGestoraTCE = value
        End Set
        Get
            codigoUnidadeGestoraTCE = clsBO_ParametrosSistema._codigoUnidadeGestoraTCE
        End Get
    End Property

    Public Shared Property UGEnvio() As String
        Set(value As String)
            clsBO_ParametrosSistema._UGEnvio = value
        End Set
        Get
            UGEnvio = clsBO_ParametrosSistema._UGEnvio
        End Get
    End Property

    Public Shared Property NomeFisicoDB() As String
        Set(value As String)
            clsBO_ParametrosSistema._NomeFisicoDB = value
        End Set
        Get
            NomeFisicoDB = clsBO_ParametrosSistema._NomeFisicoDB
        End Get
    End Property

    Public Shared Property ControleInterno() As String
        Set(value As String)
            clsBO_ParametrosSistema._ControleInterno = value
        End Set
        Get
            ControleInterno = clsBO_ParametrosSistema._ControleInterno
        End Get
    End Property

    Public Shared Property IniPath() As String
        Set(value As String)
            clsBO_ParametrosSistema._IniPath = value
        End Set
        Get
            IniPath = clsBO_ParametrosSistema._IniPath
        End Get
    End Property

    ''' <summary>
    ''' Typed Int32 at both the field and the property, so no conversion happens here.
    ''' </summary>
    Public Shared Property CdUsuarioSistema() As Int32
        Set(value As Int32)
            clsBO_ParametrosSistema._cdUsuarioSistema = value
        End Set
        Get
            CdUsuarioSistema = clsBO_ParametrosSistema._cdUsuarioSistema
        End Get
    End Property

    ''' <summary>
    ''' Plain string pass-through, like most properties in this class.
    ''' </summary>
    Public Shared Property ParametroIniLC() As String
        Set(value As String)
            clsBO_ParametrosSistema._parametroIniLC = value
        End Set
        Get
            ParametroIniLC = clsBO_ParametrosSistema._parametroIniLC
        End Get
    End Property

#End Region

End Class
