''' <summary>
''' Describes, through the ICriptoIntegridade members, how rows of PPALiberacaoFuncionalidade in the
''' OLTP database are checked for integrity: which columns form the key, which feed the hash, which
''' column holds the hash (dsHash) and which stored procedure does the check. Inicializar must run
''' first. It records the database name and the dictionary of field handlers it is given, then
''' registers a date handler for DTATUAL in that dictionary. Every other member returns a constant,
''' apart from the database name, which callers may also set. All members are private, so they are
''' reached only through the interface.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.LiberacaoFuncionalidade")> _
<VBLibrary.VB6Object("CPCripto.LiberacaoFuncionalidade")> _
Public Class LiberacaoFuncionalidade
    Implements ICriptoIntegridade

    ''' <summary>
    ''' Field handlers keyed by upper-cased column name. It stays Nothing until Inicializar assigns
    ''' the caller's dictionary, so InicializarCamposConfiguraveis and
    ''' CamposCriptografadosDicionarioPorNome depend on Inicializar having run first.
    ''' </summary>
    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    ''' <summary>
    ''' Database name set by Inicializar or by the property setter; it starts as an empty string.
    ''' </summary>
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        ' Called only after the dictionary field is assigned, because it writes into that field.
        InicializarCamposConfiguraveis()
    End Sub

    Private Property NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
        Get
            NomeDoBancoDedaDostraduzidoDoEnum = glfNomeDoBancoDedadosAtravezDoEnum
        End Get
        Set(value As String)
            glfNomeDoBancoDedadosAtravezDoEnum = value
        End Set
    End Property

    ''' <summary>
    ''' Registers only the columns that need a specific handler; here that is just DTATUAL, as a
    ''' date.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
        Dim campoPadraoTipo As ICriptoCampoTipo
        campoPadraoTipo = New CampoTipoDate()
        ' The name is upper-cased the same way CamposCriptografados is, so UCase("dtAtual") gives
        ' DTATUAL, which is the entry in that list.
        campoPadraoTipo.Inicializa(UCase("dtAtual"))
        glfCamposCriptografadosPorNome.Item(UCase("dtAtual")) = campoPadraoTipo
    End Sub

    Private ReadOnly Property BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum

        Get
            BancoTabelaOriginalEnum = enmBancoDependencias.OLTP
        End Get

    End Property

    Private ReadOnly Property TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal

        Get
            TabelaOriginal = "PPALiberacaoFuncionalidade"
        End Get

    End Property

    Private ReadOnly Property TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup

        Get
            TabelaBackup = "PPALiberacaoFuncionalidadeOrigem"
        End Get

    End Property

    Private ReadOnly Property NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadePPALiberacaoFuncionalidade"
        End Get
    End Property

    ''' <summary>
    ''' Composite key of two comma-separated columns, both also listed in CamposCriptografados.
    ''' </summary>
    Private ReadOnly Property CamposChave As String Implements ICriptoIntegridade.CamposChave
        Get
            CamposChave = "DTANOREFERENCIA,IDFUNCIONALIDADE"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' UCase turns the mixed-case names into upper case, for example Chave into CHAVE and
            ' IdSelecionado into IDSELECIONADO.
            CamposCriptografados = UCase("DTANOREFERENCIA,IDFUNCIONALIDADE,IDSELECIONADO,DTATUAL,Chave")
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "dsHash"
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "dsXML"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            CampoChaveObrigatorio = "IDFUNCIONALIDADE"
        End Get
    End Property

    ''' <summary>
    ''' Returns a single space, not an empty string, as do the other tables in the OLTP-for-PPA and
    ''' SIAFEMIN classes here.
    ''' </summary>
    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            CondicaoDaImplementacaoDaCriptografia = " "
        End Get
    End Property

    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            IncluirNaVerificacaoDeIntegridade = True
        End Get
    End Property

    ''' <summary>
    ''' Returns False even though TabelaBackup returns a table name.
    ''' </summary>
    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            PossuiTabelaDeBackup = False
        End Get
    End Property

End Class
