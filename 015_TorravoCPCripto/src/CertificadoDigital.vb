' Describes the integrity setup for the CERTIFICADO_DIGITAL table through ICriptoIntegridade.
' Fixed properties name the table, its backup, the key and hash columns, and the covered fields.
' Inicializar keeps the database name and the field-type dictionary, then registers specific types
' for three fields. Every member is a private interface implementation, so callers reach them only
' through an ICriptoIntegridade reference, and Inicializar must run before the dictionary is read.
Imports SULibrary
Imports System.Runtime.InteropServices
Imports VBLibrary
<ProgId("CPCripto.CertificadoDigital")>
<VB6ObjectAttribute("CPCripto.CertificadoDigital")>
Public Class CertificadoDigital

    Implements ICriptoIntegridade

    ''' <summary>
    ''' Maps upper-case field names to ICriptoCampoTipo instances; it stays Nothing until
    ''' Inicializar runs.
    ''' </summary>
    Private glfCamposCriptografadosPorNome As VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""
    ''' <summary>
    ''' Order matters here: the dictionary must be stored before InicializarCamposConfiguraveis
    ''' writes into it.
    ''' </summary>
    Private Sub ICriptoIntegridade_Inicializar(parCamposPadrao As VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        InicializarCamposConfiguraveis()
    End Sub
    ''' <summary>
    ''' Shares its backing field with Inicializar, so setting this property afterwards replaces the
    ''' name passed there.
    ''' </summary>
    Private Property NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
        Get
            Return glfNomeDoBancoDedadosAtravezDoEnum
        End Get
        Set(value As String)
            glfNomeDoBancoDedadosAtravezDoEnum = value
        End Set
    End Property
    Private Sub InicializarCamposConfiguraveis()
        ' Registers Float for OUTORGADO_INSCRICAO and Date for the two validity fields under their
        ' upper-case names. The remaining fields listed in CamposCriptografados get whatever types
        ' the dictionary passed to Inicializar holds. The variable is reused, but each entry
        ' receives a new instance, so no two entries share an object.
        Dim vlCampo As ICriptoCampoTipo = New CampoTipoFloat
        vlCampo.Inicializa(UCase("OUTORGADO_INSCRICAO"))
        glfCamposCriptografadosPorNome(UCase("OUTORGADO_INSCRICAO")) = vlCampo

        vlCampo = New CampoTipoDate
        vlCampo.Inicializa(UCase("ARQUIVO_INICIO_VALIDADE"))
        glfCamposCriptografadosPorNome(UCase("ARQUIVO_INICIO_VALIDADE")) = vlCampo
        vlCampo = New CampoTipoDate
        vlCampo.Inicializa(UCase("ARQUIVO_FIM_VALIDADE"))
        glfCamposCriptografadosPorNome(UCase("ARQUIVO_FIM_VALIDADE")) = vlCampo
    End Sub
    Private ReadOnly Property BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            Return 6
        End Get
    End Property
    Private ReadOnly Property TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            Return "CERTIFICADO_DIGITAL"
        End Get
    End Property
    Private ReadOnly Property TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
        Get
            Return "CERTIFICADO_DIGITAL_BACKUP"
        End Get
    End Property
    Private ReadOnly Property NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            Return "FC_IntegridadeCertificadoDigital"
        End Get
    End Property
    Private ReadOnly Property CamposChave As String Implements ICriptoIntegridade.CamposChave
        Get
            Return "ID"
        End Get
    End Property
    Private ReadOnly Property CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' Comma-separated, upper-case list of the covered fields, including CHAVE and the two
            ' validity dates registered above.
            Return UCase("CD_UNIDADE_GESTORA,ARQUIVO_TIPO,ARQUIVO_INICIO_VALIDADE,ARQUIVO_FIM_VALIDADE,OUTORGADO_TIPO_INSCRICAO,OUTORGADO_INSCRICAO,CHAVE")
        End Get
    End Property
    Private ReadOnly Property CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            Return "DS_HASH"
        End Get
    End Property
    Private ReadOnly Property CampoNoBabkupComDadosCriptografados As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            ' Column of the backup table that holds the encrypted data.
            Return "XML"
        End Get
    End Property
    Private ReadOnly Property CamposCriptografadosDicionarioPorNome As VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            Return glfCamposCriptografadosPorNome
        End Get
    End Property
    Private ReadOnly Property CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            Return "ID"
        End Get
    End Property
    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            ' Returns a single space rather than an empty string.
            Return " "
        End Get
    End Property
    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            Return True
        End Get
    End Property
    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            Return True
        End Get
    End Property
End Class
