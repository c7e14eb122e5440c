' Exposes the settings for the bidding-process screens as properties. Most are read-only and read
' shared globals on every access: the general parameter store glbParametrosGerais, the
' municipality record glbPrefeitura, the current fiscal year and the logged-in user code. Nothing
' is cached here, so a parameter changed in the store shows up on the next read. Two Boolean flags
' are plain properties that the caller sets.
Imports [AS].Comum

Public Class clsParametrosProcessoLicitatorio
    ''' <summary>
    ''' Set by the caller; it stays False until assigned.
    ''' </summary>
    Public Property ExistemFasesPosterioresEdital As Boolean
    Private glfExistemFasesPosterioresEdital As Boolean = False

    Public Property AmbienteIntegrado As Boolean
    Private glfAmbienteIntegrado As Boolean = False

    Public ReadOnly Property DigitacaoNumeroProcessoObrigatorio As Boolean
        Get
            ' Like every parameter-backed flag below, the stored value goes through CBool, so it
            ' must be a value CBool can convert.
            Return CBool(glbParametrosGerais.RetornaValorParametro("inObrigaDigProcesso"))
        End Get
    End Property

    Public ReadOnly Property SiglaUf As String
        Get
            Return glbPrefeitura.sgUF
        End Get
    End Property

    Public ReadOnly Property Uf As enuUF
        Get
            Return glbPrefeitura.UF
        End Get
    End Property

    Public ReadOnly Property AnoExercicio() As Short
        Get
            Return glbExercicio
        End Get
    End Property

    Public ReadOnly Property CodigoUsuario As Short
        Get
            Return SULibrary.modSULIB.glbCdUsuario
        End Get
    End Property

    ''' <summary>
    ''' Integra com Contas Públicas
    ''' </summary>
    Default Public ReadOnly Property IntegradoCP(AnoExercicio As Short) As Boolean
        Get
            ' This is the default property, so an instance can be indexed directly with a year.
            ' The year is an argument and can differ from AnoExercicio.
            Return Integra.funIntegracaoCP(AnoExercicio)
        End Get
    End Property

    ''' <summary>
    ''' Fecha o formulário ao gravar
    ''' </summary>
    Public ReadOnly Property FecharFormularioAoGravar As Boolean
        Get
            Return CBool(glbParametrosGerais.RetornaValorParametro("inFecharaoGravar"))
        End Get
    End Property

    Public ReadOnly Property ControlaUsuarioOrgao As Boolean
        Get
            Return CBool(glbParametrosGerais.RetornaValorParametro("InControlaUsuarioOrgao"))
        End Get
    End Property

    Public ReadOnly Property BloqueiaDigitacaoNumeroProcesso As Boolean
        Get
            Return CBool(glbParametrosGerais.RetornaValorParametro("inBloqDigProcesso"))
        End Get
    End Property

    ''' <summary>
    ''' Only Licitatorio reads BloqueiaSaldoNegativoLicitatorio; every other enuTipoProcesso value
    ''' falls through to the BloqueiaSaldoNegativoAfastamento parameter.
    ''' </summary>
    Public ReadOnly Property BloqueiaSaldoNegativoDespesa(ByVal codigoTipoProcesso As modEnuProcessoLC.enuTipoProcesso) As Boolean
        Get
            If codigoTipoProcesso = modEnuProcessoLC.enuTipoProcesso.Licitatorio Then
                Return CBool(glbParametrosGerais.RetornaValorParametro("BloqueiaSaldoNegativoLicitatorio"))
            Else
                Return CBool(glbParametrosGerais.RetornaValorParametro("BloqueiaSaldoNegativoAfastamento"))
            End If
        End Get
    End Property

    Public ReadOnly Property UtilizaCotacaoMaxima As Boolean
        Get
            Return CBool(glbParametrosGerais.RetornaValorParametro("inUsaCotacaoMaximaItensProcesso"))
        End Get
    End Property

    Public ReadOnly Property ImprimeAoGravar As Boolean
        Get
            Return CBool(glbParametrosGerais.RetornaValorParametro("inImprimeaoGravar"))
        End Get
    End Property

End Class
