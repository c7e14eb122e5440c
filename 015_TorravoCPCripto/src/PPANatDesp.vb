' Describes the PPANaturezaDespesa table, its backup table and its row check as a set of fixed
' answers behind ICriptoIntegridade. A caller runs Inicializar first, which stores the database
' name and the field dictionary. The other members read constants, those two fields or a system
' parameter, and one setter can replace the stored name. Table, column and routine names come back
' as plain strings for the caller to build its own queries, and the protected column list is
' returned uppercased. Most getters wrap their constant in a Try that either re-raises with a
' source label or falls back to a default.
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports VBLibrary
Imports System.Windows.Forms
Imports GARMETIX.Financeira.Utils
Imports GARMETIX.Financeira.Dominio

''' <summary>
''' The ProgId lets COM clients create the class by this string. Every member is a Private interface
''' implementation, so it can be reached only through ICriptoIntegridade.
''' </summary>
<ProgId("CPCripto.PPANatDesp")>
<VB6ObjectAttribute("CPCripto.PPANatDesp")>
Public Class PPANatDesp
    Implements ICriptoIntegridade

    ''' <summary>
    ''' The field dictionary received by Inicializar and returned as is by
    ''' CamposCriptografadosDicionarioPorNome. It stays Nothing until Inicializar runs.
    ''' </summary>
    Private glfCamposCriptografadosPorNome As VB6Dictionary
    ''' <summary>
    ''' Database name set by Inicializar or by the NomeDoBancoDedaDostraduzidoDoEnum setter. It
    ''' starts empty rather than Nothing, so a read before initialization still returns a string.
    ''' </summary>
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""


    ''' <summary>
    ''' Must run before the other members are used. Both fields are set first and only then is
    ''' InicializarCamposConfiguraveis called, so any entries that routine writes go into the
    ''' dictionary already held in the field.
    ''' </summary>
    Private Sub IPPANatDesp_Inicializar(ByVal parCamposPadrao As VBLibrary.VB6Dictionary, ByVal parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        Call InicializarCamposConfiguraveis()
    End Sub

    ''' <summary>
    ''' Reads and writes the same field that Inicializar sets, so a later Set replaces the name
    ''' given at initialization. Unlike most getters here, it has no Try.
    ''' </summary>
    Private Property ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
        Get
            ICriptoIntegridade_NomeDoBancoDedaDostraduzidoDoEnum = glfNomeDoBancoDedadosAtravezDoEnum
        End Get
        Set(value As String)
            glfNomeDoBancoDedadosAtravezDoEnum = value
        End Set
    End Property

    ''' <summary>
    ''' Adds no entries for this table, so the dictionary keeps only what the caller passed to
    ''' Inicializar. The occurrence classes use this same hook to register handlers for their date
    ''' columns.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()

    End Sub

    ''' <summary>
    ''' Returns the fixed code 6. If the Try fails, the exception goes to
    ''' TratamentoExcecoes.sugRepassaMensagemExcecao and the getter returns 0 instead of raising, so
    ''' callers must treat 0 as the failure value.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_BancoTabelaOriginalEnum As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            Try

                ICriptoIntegridade_BancoTabelaOriginalEnum = 6

            Catch objExcecao As Exception
                TratamentoExcecoes.sugRepassaMensagemExcecao(objExcecao)
                ICriptoIntegridade_BancoTabelaOriginalEnum = 0
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Names the same column as CamposChave. Both hold a single column here, so changing one
    ''' without the other makes the required key and the key list disagree.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_CampoChaveObrigatorio As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            Try
                ICriptoIntegridade_CampoChaveObrigatorio = "idNaturezaDespesa"

            Catch objExcecao As Exception
                ' On failure the error is raised again through Err with its original number and
                ' description. The source text names this property, and the same pattern repeats
                ' in the getters below.
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_CampoChaveObrigatorio", Err.Description)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Column in the original table that holds each row's hash. It pairs with the dsXML column of
    ''' the backup table.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_CampoNaTabelaOriginalComHash As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            Try
                ICriptoIntegridade_CampoNaTabelaOriginalComHash = "dsHash"

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_CampoNaTabelaOriginalComHash", Err.Description)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Column in the backup table that stores the encrypted copy of each row.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_CampoNoBabkupComDadosCriptografados As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            Try
                ICriptoIntegridade_CampoNoBabkupComDadosCriptografados = "dsXML"

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_CampoNoBabkupComDadosCriptografados", Err.Description)
            End Try
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_CamposChave As String Implements ICriptoIntegridade.CamposChave
        Get
            Try
                ICriptoIntegridade_CamposChave = "idNaturezaDespesa"

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_CamposChave", Err.Description)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Seven column names in one comma-separated string, passed through UCase. For example,
    ''' "idTipoBkp" comes back as "IDTIPOBKP", so any comparison against these names has to use
    ''' uppercase as well.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_CamposCriptografados As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            Try
                ICriptoIntegridade_CamposCriptografados = UCase("idNaturezaDespesa,cdNaturezaDespesa,idNaturezaDespesaPai,idNaturezaDespesaVigencia,idTipoBkp,idNaturezaDespesaNivel,Chave")

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_CamposCriptografados", Err.Description)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Returns the dictionary field itself. For this table it holds only what Inicializar received,
    ''' or Nothing before that call.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_CamposCriptografadosDicionarioPorNome As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            Try
                ICriptoIntegridade_CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_CamposCriptografadosDicionarioPorNome", Err.Description)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' A single space, so appending it to a query adds no filter for this table. The occurrence
    ''' classes return an AND clause here instead, which is why the value is a fragment rather than
    ''' a full WHERE clause.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            Try
                ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia = " "

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_CondicaoDaImplementacaoDaCriptografia", Err.Description)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' True while the Try succeeds. On an exception the message goes to the handler and False is
    ''' returned, which leaves the table out of the check instead of raising.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            Try
                ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade = True

            Catch objExcecao As Exception
                TratamentoExcecoes.sugRepassaMensagemExcecao(objExcecao)
                ICriptoIntegridade_IncluirNaVerificacaoDeIntegridade = False
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Name of the database routine the caller runs to check this table's integrity.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_NomeStoredProcedureIntegridade As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            Try
                ICriptoIntegridade_NomeStoredProcedureIntegridade = "FC_IntegridadePPANaturezaDespesa"

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_NomeStoredProcedureIntegridade", Err.Description)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Computed on every read from ParametrosSistema.FormaContabilizacao. When the mode is
    ''' enuTipoBaseDados.FPR, FPR &lt;&gt; FPR gives False; any other mode gives True. There is no
    ''' Try, so an error reading the parameter reaches the caller unchanged. TabelaBackup still
    ''' returns a name even when this is False.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            ICriptoIntegridade_PossuiTabelaDeBackup = (ParametrosSistema.FormaContabilizacao <> enuTipoBaseDados.FPR)
        End Get
    End Property

    ''' <summary>
    ''' Backup table whose dsXML column holds the encrypted copies of PPANaturezaDespesa rows.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_TabelaBackup As String Implements ICriptoIntegridade.TabelaBackup
        Get
            Try
                ICriptoIntegridade_TabelaBackup = "PPANaturezaDespesaBackup"

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_TabelaBackup", Err.Description)
            End Try
        End Get
    End Property

    ''' <summary>
    ''' Original table, whose rows carry dsHash and are keyed by idNaturezaDespesa.
    ''' </summary>
    Private ReadOnly Property ICriptoIntegridade_TabelaOriginal As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            Try
                ICriptoIntegridade_TabelaOriginal = "PPANaturezaDespesa"

            Catch objExcecao As Exception
                Err.Raise(Err.Number, "CriptoPPANaturezaDespesa.ICriptoIntegridade_TabelaOriginal", Err.Description)
            End Try
        End Get
    End Property

End Class
