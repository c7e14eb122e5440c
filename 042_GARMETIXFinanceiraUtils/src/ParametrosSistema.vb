' Keeps application-wide settings in Shared fields that one call to PreenchePropriedades fills and
' that read-only Shared properties then expose to the rest of the program. Data flows one way: a
' caller passes every value at once, each is assigned to its matching field, and later code only
' reads. Nothing stops a read before the fill, in which case strings come back empty, flags False,
' numbers and enums at their zero value, and ControleOCP as Nothing. A later call to
' PreenchePropriedades replaces every value, and DescricaoCodigoAplicacao is the only property
' that computes its result from the stored state.
Imports GARMETIX.Financeira.Dominio
Imports VBLibrary.VB6

''' <summary>
''' Has no instance members, so every setting exists as one copy shared by all code in the running
''' application.
''' </summary>
Public Class ParametrosSistema

#Region "Atributos"
    ' Armazenar os atributos
    Private Shared glfUFPrefeitura As String = ""
    ''' <summary>
    ''' Fields without an initializer start at their type's default, so glfUsaPCASP is False and the
    ''' numeric and enum fields are zero until PreenchePropriedades runs.
    ''' </summary>
    Private Shared glfUsaPCASP As Boolean
    ''' <summary>
    ''' String fields start as an empty string, so their getters return "" rather than Nothing
    ''' before the fill, but not after a fill that passes Nothing.
    ''' </summary>
    Private Shared glfPrefixoPPA As String = ""
    Private Shared glfPrefixoSQL As String = ""
    Private Shared glfExercicio As Short
    Private Shared glfUGCriacao As Short
    Private Shared glfNumeroRelease As String = ""
    Private Shared glfnrLicencaCliente As String = ""
    Private Shared glfSistemaEntrada As String = ""
    Private Shared glfVersaoTestes As Boolean = False
    Private Shared glfFormaContabilizacao As enuTipoBaseDados
    Private Shared glfUsaDepartamento As Boolean
    Private Shared glfCodigoIBGE As Int32
    Private Shared glfidUtilizaAplicacao As enuidAplicacao
    ''' <summary>
    ''' Stays Nothing until PreenchePropriedades sets it; the ControleOCP property returns it
    ''' without a check, so readers must allow for Nothing.
    ''' </summary>
    Private Shared glfControleOCP As GARMETIX.Financeira.Dominio.ControleOCP
    Private Shared glfTipoInstituicao As GARMETIX.Financeira.Dominio.TipoInstituicaoEnum
    Private Shared glfMascaraFonteRecurso As String = ""
    Private Shared glfMascaraCodigoAplicacao As String = ""
    Private Shared glfMascaraClassificacaoInstitucional As String = ""
    Private Shared glfMascaraNaturezaDespesa As String = ""
#End Region

#Region "Propriedades Públicas"
    Public Shared ReadOnly Property UFPrefeitura() As String
        Get
            Return glfUFPrefeitura
        End Get
    End Property

    Public Shared ReadOnly Property UsaPCASP() As Boolean
        Get
            Return glfUsaPCASP
        End Get
    End Property

    Public Shared ReadOnly Property PrefixoPPA() As String
        Get
            Return glfPrefixoPPA
        End Get
    End Property

    Public Shared ReadOnly Property PrefixoSQL() As String
        Get
            Return glfPrefixoSQL
        End Get
    End Property

    Public Shared ReadOnly Property Exercicio() As Short
        Get
            Return glfExercicio
        End Get
    End Property

    Public Shared ReadOnly Property UGCriacao() As Short
        Get
            Return glfUGCriacao
        End Get
    End Property

    Public Shared ReadOnly Property NumeroRelease() As String
        Get
            Return glfNumeroRelease
        End Get
    End Property

    ''' <summary>
    ''' Reads glfnrLicencaCliente, which PreenchePropriedades fills from parNumeroLicencaCliente.
    ''' </summary>
    Public Shared ReadOnly Property NumeroLicencaUso() As String
        Get
            Return glfnrLicencaCliente
        End Get
    End Property

    Public Shared ReadOnly Property FormaContabilizacao() As enuTipoBaseDados
        Get
            Return glfFormaContabilizacao
        End Get
    End Property

    Public Shared ReadOnly Property SistemaEntrada() As String
        Get
            Return glfSistemaEntrada
        End Get
    End Property

    Public Shared ReadOnly Property VersaoTestes() As Boolean
        Get
            Return glfVersaoTestes
        End Get
    End Property

    Public Shared ReadOnly Property UsaDepartamento As Boolean
        Get
            Return glfUsaDepartamento
        End Get
    End Property

    Public Shared ReadOnly Property CodigoIBGE As Int32
        Get
            Return glfCodigoIBGE
        End Get
    End Property

    Public Shared ReadOnly Property UtilizaCodigoAplicacao As enuidAplicacao
        Get
            Return glfidUtilizaAplicacao
        End Get
    End Property

    ''' <summary>
    ''' Chooses a label from glfidUtilizaAplicacao: enuNaoUtiliza gives an empty string,
    ''' enuUtilizaCodigoAplicacao gives "Código de Aplicação", and every other value falls through
    ''' to "Detalhamento da Fonte".
    ''' </summary>
    Public Shared ReadOnly Property DescricaoCodigoAplicacao As String
        Get
            If glfidUtilizaAplicacao = enuidAplicacao.enuNaoUtiliza Then
                Return ""
            ElseIf glfidUtilizaAplicacao = enuidAplicacao.enuUtilizaCodigoAplicacao Then
                Return "Código de Aplicação"
            Else
                Return "Detalhamento da Fonte"
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns a fixed text and does not depend on any stored setting or on PreenchePropriedades
    ''' having run.
    ''' </summary>
    Public Shared ReadOnly Property DescricaoElencoPadrao As String
        Get
            Return "Código do Elenco do SIGFIS"
        End Get
    End Property

    Public Shared ReadOnly Property MascaraFonteRecurso As String
        Get
            Return glfMascaraFonteRecurso
        End Get

    End Property

    Public Shared ReadOnly Property MascaraCodigoAplicacao As String
        Get
            Return glfMascaraCodigoAplicacao
        End Get

    End Property

    Public Shared ReadOnly Property MascaraClassificacaoInstitucional As String
        Get
            Return glfMascaraClassificacaoInstitucional
        End Get

    End Property

    Public Shared ReadOnly Property MascaraNaturezaDespesa As String
        Get
            Return glfMascaraNaturezaDespesa
        End Get

    End Property

    Public Shared ReadOnly Property ControleOCP As ControleOCP
        Get
            Return glfControleOCP
        End Get
    End Property

    Public Shared ReadOnly Property TipoInstituicao As TipoInstituicaoEnum
        Get
            Return glfTipoInstituicao
        End Get
    End Property

#End Region


    ''' <summary>
    ''' Assigns each parameter to its field with no checks, so Nothing, empty or out-of-range values
    ''' are stored and returned exactly as passed; it is the only way to set these values.
    ''' </summary>
    Public Shared Sub PreenchePropriedades(parUFPrefeitura As String, parUsaPCASP As Boolean, parPrefixoPPA As String, parPrefixoSQL As String, parExercicio As Short, parcdUGCriacao As Short, parNumeroRelease As String, parNumeroLicencaCliente As String, parSistemaEntrada As String, parFormaContabilizacao As enuTipoBaseDados, parVersaoTestes As Boolean, parUsaDepartamento As Boolean, parCodigoIBGE As Int32, parUtilizaCodigoAplicacao As enuidAplicacao, parMascaraFonteRecurso As String, parMascaraCodigoAplicacao As String, parMascaraClassificacaoInstitucional As String, parMascaraNaturezaDespesa As String, parControleOCP As ControleOCP, parTipoInstituicao As TipoInstituicaoEnum)

        glfUFPrefeitura = parUFPrefeitura
        glfUsaPCASP = parUsaPCASP
        glfPrefixoPPA = parPrefixoPPA
        glfPrefixoSQL = parPrefixoSQL
        glfExercicio = parExercicio
        glfUGCriacao = parcdUGCriacao
        glfNumeroRelease = parNumeroRelease
        glfnrLicencaCliente = parNumeroLicencaCliente
        glfSistemaEntrada = parSistemaEntrada
        glfFormaContabilizacao = parFormaContabilizacao
        glfVersaoTestes = parVersaoTestes
        glfUsaDepartamento = parUsaDepartamento
        glfCodigoIBGE = parCodigoIBGE
        ' This value decides which text DescricaoCodigoAplicacao returns.
        glfidUtilizaAplicacao = parUtilizaCodigoAplicacao
        glfMascaraFonteRecurso = parMascaraFonteRecurso
        glfMascaraCodigoAplicacao = parMascaraCodigoAplicacao
        glfMascaraClassificacaoInstitucional = parMascaraClassificacaoInstitucional
        glfMascaraNaturezaDespesa = parMascaraNaturezaDespesa
        glfControleOCP = parControleOCP
        glfTipoInstituicao = parTipoInstituicao

    End Sub

End Class
