' Six ICriptoIntegridade implementations, each describing one table to code that works through
' that interface. Each one supplies the original and backup table names, the key columns, a
' comma-separated list of encrypted columns, the hash and backup-data column names, an integrity
' routine name, an extra SQL condition and two flags. The caller first calls Inicializar with a
' dictionary of column handlers and a database name. Each class stores both, then its
' InicializarCamposConfiguraveis adds typed handlers (date, date-time or float) for particular
' columns to that same dictionary. Every interface member here is Private and bound through
' Implements, so the descriptions are reachable only through an ICriptoIntegridade reference. The
' dictionary property holds a value only after Inicializar has run.
Imports GARMETIX.Financeira.Utils
Imports VBLibrary.VB6VariantMethods

''' <summary>
''' Describes the PPAFORNECEDOR table with a composite key of unit and supplier. It is the only
''' class in this file whose constructor takes an argument: a creating-unit code that
''' CondicaoDaImplementacaoDaCriptografia uses to restrict the rows to one cdUnidadeGestora. It is
''' also the only class here that reports itself as outside the integrity check and as having no
''' backup table.
''' </summary>
Public Class PPAFornecedor
    Implements ICriptoIntegridade

    ''' <summary>
    ''' Holds the dictionary received by Inicializar. InicializarCamposConfiguraveis adds the
    ''' NRCGCCPF handler to it, and CamposCriptografadosDicionarioPorNome hands it back, so it has
    ''' no value until Inicializar runs.
    ''' </summary>
    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    ''' <summary>
    ''' Set both by Inicializar and by the NomeDoBancoDedaDostraduzidoDoEnum setter, so the value
    ''' read back comes from whichever of the two ran last.
    ''' </summary>
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""
    ''' <summary>
    ''' Kept as given to the constructor, without validation. It is read only when
    ''' CondicaoDaImplementacaoDaCriptografia builds its filter, so changing it later would need a
    ''' new instance.
    ''' </summary>
    Private glfCdUgCriacao As String

    ''' <summary>
    ''' This is the only constructor, so a PPAFornecedor cannot be created without supplying the
    ''' unit code.
    ''' </summary>
    Public Sub New(parCdUgCriacao As String)
        MyBase.New
        glfCdUgCriacao = parCdUgCriacao
    End Sub

    ''' <summary>
    ''' Private, but reachable through ICriptoIntegridade because of Implements. The PPAGeral member
    ''' of enuTipoBaseDados is returned converted to Short.
    ''' </summary>
    Private ReadOnly Property BancoTabelaOriginalEnum() As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPAGeral
        End Get
    End Property

    ''' <summary>
    ''' cdFornecedor is also the second name in CamposChave, so the mandatory key is one of the two
    ''' composite key columns.
    ''' </summary>
    Private ReadOnly Property CampoChaveObrigatorio() As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            CampoChaveObrigatorio = "cdFornecedor"
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash() As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "DSHASH"
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados() As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "dsXML"
        End Get
    End Property

    ''' <summary>
    ''' Comma-separated with no spaces: cdUnidadeGestora first, then cdFornecedor. Both are needed
    ''' to identify a row, which is why the filter below pins cdUnidadeGestora.
    ''' </summary>
    Private ReadOnly Property CamposChave() As String Implements ICriptoIntegridade.CamposChave
        Get
            CamposChave = "cdUnidadeGestora,cdFornecedor"
        End Get
    End Property

    ''' <summary>
    ''' Written directly in upper case instead of going through UCase like the other classes. Like
    ''' every list in this file, it ends with CHAVE. NRCGCCPF is the only name that gets a typed
    ''' handler.
    ''' </summary>
    Private ReadOnly Property CamposCriptografados() As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            CamposCriptografados = "CDUNIDADEGESTORA,CDFORNECEDOR,IDTIPOFORNECEDOR,NRCGCCPF,CHAVE"
        End Get
    End Property

    ''' <summary>
    ''' Returns the dictionary stored by Inicializar, including the NRCGCCPF entry added afterwards.
    ''' Read before Inicializar, it returns a field that has not been assigned.
    ''' </summary>
    Private ReadOnly Property CamposCriptografadosDicionarioPorNome() As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia() As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            ' Starts with a space and AND, so the text only forms valid SQL when appended after an
            ' existing condition.
            CondicaoDaImplementacaoDaCriptografia = " AND PPAFornecedor.cdUnidadeGestora = "
            ' Val6 is applied to the stored unit code before concatenation. For example, if Val6
            ' yields 15 for that code, the property returns " AND PPAFornecedor.cdUnidadeGestora =
            ' 15". Each read rebuilds the string from the field.
            CondicaoDaImplementacaoDaCriptografia = CondicaoDaImplementacaoDaCriptografia & Val6(glfCdUgCriacao)
        End Get
    End Property

    ''' <summary>
    ''' Fixed False, while every other class in this file returns True.
    ''' </summary>
    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            IncluirNaVerificacaoDeIntegridade = False
        End Get
    End Property

    ''' <summary>
    ''' Keeps the database name and the handler dictionary, then lets the class add its own typed
    ''' handlers to that dictionary.
    ''' </summary>
    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
        ' Must come after the dictionary is stored, because InicializarCamposConfiguraveis writes
        ' into glfCamposCriptografadosPorNome. Swapped, it would write to a field that is not yet
        ' assigned.
        InicializarCamposConfiguraveis()

    End Sub

    ''' <summary>
    ''' The setter writes the same field Inicializar fills, so a later Set replaces the name given
    ''' at initialisation.
    ''' </summary>
    Private Property NomeDoBancoDedaDostraduzidoDoEnum As String Implements ICriptoIntegridade.NomeDoBancoDedaDostraduzidoDoEnum
        Get
            NomeDoBancoDedaDostraduzidoDoEnum = glfNomeDoBancoDedadosAtravezDoEnum
        End Get
        Set(value As String)
            glfNomeDoBancoDedadosAtravezDoEnum = value
        End Set
    End Property

    Private ReadOnly Property NomeStoredProcedureIntegridade() As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadePPAFornecedor"
        End Get
    End Property

    ''' <summary>
    ''' Fixed False regardless of ParametrosSistema, whereas most classes below compute this flag
    ''' from FormaContabilizacao.
    ''' </summary>
    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            PossuiTabelaDeBackup = False
        End Get
    End Property

    Private ReadOnly Property TabelaBackup() As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "PPAFORNECEDOR_BACKUP"
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal() As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "PPAFORNECEDOR"
        End Get
    End Property

    ''' <summary>
    ''' Registers a CampoTipoFloat handler for NRCGCCPF in the shared dictionary. It is the only
    ''' typed column for this table.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
        Dim lCampo As ICriptoCampoTipo

        'nrCGCCPF
        lCampo = New CampoTipoFloat
        ' The handler is created before the Try, so only Inicializa and the dictionary write are
        ' covered. An exception there is turned back into a VB Err raise that keeps the same
        ' number and description.
        Try
            ' The handler is initialised with the same upper-case name that is used as its
            ' dictionary key, so the two always agree.
            lCampo.Inicializa(UCase("NRCGCCPF"))

            ' The key is the upper-cased column name, matching the spelling in
            ' CamposCriptografados.
            glfCamposCriptografadosPorNome.Item(UCase("NRCGCCPF")) = lCampo
            '---

        Catch ex As Exception
            Err.Raise(Err.Number, "PlanoContaSiconfiRel.InicializarCamposConfiguraveis", Err.Description)
        End Try

    End Sub

End Class

''' <summary>
''' Describes CONFIGURACAO_NATUREZA_RECEITA, keyed by ID alone. The ProgId and VB6 object attributes
''' expose it as CPCripto.ConfigNatReceitaContaCont, and it is the only class in this file also
''' marked with GlobalClass:=True.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.ConfigNatReceitaContaCont")>
<VBLibrary.VB6AnnotationAttribute(GlobalClass:=True)>
<VBLibrary.VB6ObjectAttribute("CPCripto.ConfigNatReceitaContaCont")>
Public Class ConfigNatReceitaContaCont
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    ''' <summary>
    ''' Only calls the base constructor; all setup waits for Inicializar.
    ''' </summary>
    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Same order as in PPAFornecedor: the name and dictionary are stored first, and then the typed
    ''' handler is added to that dictionary.
    ''' </summary>
    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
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

    Private ReadOnly Property BancoTabelaOriginalEnum() As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPAGeral
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio() As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash() As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "DSHASH"
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados() As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "DSXML"
        End Get
    End Property

    Private ReadOnly Property CamposChave() As String Implements ICriptoIntegridade.CamposChave
        Get
            ' ID is the entire key here, unlike the two-column keys of PPAFornecedor and Despesa.
            CamposChave = "ID"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados() As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' UCase normalises the list, so Chave becomes CHAVE and every name matches the
            ' upper-case keys used by InicializarCamposConfiguraveis. Of these seven columns, only
            ' DATA_ALTERACAO gets a typed handler.
            CamposCriptografados = UCase("ID_NATUREZA_RECEITA,ID_TIPO_CONTA,ID_CONFIGURACAO_VIGENCIA,ID_CONTA_CONTABIL,CD_USUARIO,DATA_ALTERACAO,Chave")
        End Get
    End Property

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome() As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    ''' <summary>
    ''' Registers DATA_ALTERACAO as a CampoTipoDateTime, whereas FonteDestinacaoOcor registers a
    ''' column of the same name as CampoTipoDate.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
        Dim lCampo As ICriptoCampoTipo

        'DATA_ALTERACAO
        lCampo = New CampoTipoDateTime
        ' No Try surrounds these steps, so an error from Inicializa or from the dictionary write
        ' reaches the caller of Inicializar unchanged.
        lCampo.Inicializa(UCase("DATA_ALTERACAO"))

        glfCamposCriptografadosPorNome.Item(UCase("DATA_ALTERACAO")) = lCampo
        '---

    End Sub

    Private ReadOnly Property NomeStoredProcedureIntegridade() As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeCONFIGURACAO_NATUREZA_RECEITA"
        End Get
    End Property

    Private ReadOnly Property TabelaBackup() As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "CONFIGURACAO_NATUREZA_RECEITA_BACKUP"
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal() As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "CONFIGURACAO_NATUREZA_RECEITA"
        End Get
    End Property

    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            ' A single space: no extra filter is added to the query, unlike the unit filter in
            ' PPAFornecedor.
            CondicaoDaImplementacaoDaCriptografia = " "
        End Get
    End Property

    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            IncluirNaVerificacaoDeIntegridade = True
        End Get
    End Property

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            ' Evaluated from ParametrosSistema on every read. It is True for any
            ' FormaContabilizacao other than PPATemporario and False when the setting equals
            ' PPATemporario, so the answer follows changes to that setting.
            PossuiTabelaDeBackup = (ParametrosSistema.FormaContabilizacao <> GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPATemporario)
        End Get
    End Property

End Class

''' <summary>
''' Describes the Despesa table, keyed by unit and cdDespesa. In this file it is the only class
''' whose original base is PPATemporario and whose backup name, DespesaOrigem, is not the original
''' table name plus _BACKUP. It has no explicit constructor.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.Despesa")>
<VBLibrary.VB6ObjectAttribute("CPCripto.Despesa")>
Public Class Despesa
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    Private ReadOnly Property BancoTabelaOriginalEnum() As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            ' PPATemporario here is the same value that makes PossuiTabelaDeBackup return False
            ' when it is the current FormaContabilizacao.
            BancoTabelaOriginalEnum = GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPATemporario
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio() As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
            ' cdDespesa is the second name in CamposChave, so the mandatory key is part of the
            ' composite key.
            CampoChaveObrigatorio = "cdDespesa"
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash() As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "dsHash"
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados() As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "dsXML"
        End Get
    End Property

    Private ReadOnly Property CamposChave() As String Implements ICriptoIntegridade.CamposChave
        Get
            CamposChave = "cdUnidadeGestora,cdDespesa"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados() As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' Twenty-two names after UCase, ending in CHAVE. The date columns registered in
            ' InicializarCamposConfiguraveis are not among them.
            CamposCriptografados = UCase("cdUnidadeGestora,cdDespesa,cdDepartamento,cdOrgao,cdUnidade,cdFuncao,cdPrograma,cdSubprograma,cdDestino,cdProjetoAtividade,cdSubprojetoSubatividade,idTipoVinculo,idTipoDotacao,idIncorporacaoPatrimonial,idEsfera,cdFonteRecurso,idTipoDotacaoTCE,cdAplicacao,idPrecatorio,idNaturezaDespesa,idConsorcioPublico,Chave")
        End Get
    End Property

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome() As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    Private ReadOnly Property CondicaoDaImplementacaoDaCriptografia() As String Implements ICriptoIntegridade.CondicaoDaImplementacaoDaCriptografia
        Get
            ' A single space, so no extra condition is added.
            CondicaoDaImplementacaoDaCriptografia = " "
        End Get
    End Property

    Private ReadOnly Property IncluirNaVerificacaoDeIntegridade As Boolean Implements ICriptoIntegridade.IncluirNaVerificacaoDeIntegridade
        Get
            IncluirNaVerificacaoDeIntegridade = True
        End Get
    End Property

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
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

    Private ReadOnly Property NomeStoredProcedureIntegridade() As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeDespesa"
        End Get
    End Property

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            PossuiTabelaDeBackup = (ParametrosSistema.FormaContabilizacao <> GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPATemporario)
        End Get
    End Property

    Private ReadOnly Property TabelaBackup() As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "DespesaOrigem"
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal() As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "Despesa"
        End Get
    End Property

    ''' <summary>
    ''' Registers five handlers: CampoTipoDate for dtMovimento, dtVigenciaConjunto,
    ''' dtVigenciaLancamento and dtVigencia, and CampoTipoDateTime for dtAuditoria. lCampo gets a
    ''' new instance before each Inicializa call, so a later block never reinitialises a handler
    ''' already stored under another key.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
        Dim lCampo As ICriptoCampoTipo

        'dtMovimento
        lCampo = New CampoTipoDate
        lCampo.Inicializa(UCase("dtMovimento"))

        glfCamposCriptografadosPorNome.Item(UCase("dtMovimento")) = lCampo
        '---
        'dtVigenciaConjunto
        lCampo = New CampoTipoDate
        lCampo.Inicializa(UCase("dtVigenciaConjunto"))

        glfCamposCriptografadosPorNome.Item(UCase("dtVigenciaConjunto")) = lCampo
        '---
        'dtVigenciaLancamento
        lCampo = New CampoTipoDate
        lCampo.Inicializa(UCase("dtVigenciaLancamento"))

        glfCamposCriptografadosPorNome.Item(UCase("dtVigenciaLancamento")) = lCampo
        '---
        'dtVIGENCIA
        lCampo = New CampoTipoDate
        ' The comment spells it dtVIGENCIA, but the name goes through UCase, so any spelling gives
        ' the key DTVIGENCIA.
        lCampo.Inicializa(UCase("dtVigencia"))

        glfCamposCriptografadosPorNome.Item(UCase("dtVigencia")) = lCampo
        '---

        'dtAuditoria
        lCampo = New CampoTipoDateTime
        ' dtAuditoria is the only date-time handler in Despesa; the four before it are plain
        ' dates.
        lCampo.Inicializa(UCase("dtAuditoria"))

        glfCamposCriptografadosPorNome.Item(UCase("dtAuditoria")) = lCampo
        '---

    End Sub

End Class

''' <summary>
''' Describes FONTEDESTINACAO, keyed by ID, with only three encrypted columns and no typed handlers
''' of its own.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.FonteDestinacao")>
<VBLibrary.VB6ObjectAttribute("CPCripto.FonteDestinacao")>
Public Class FonteDestinacao
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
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

    Private ReadOnly Property BancoTabelaOriginalEnum() As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPAGeral
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash() As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "DSHASH"
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio() As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados() As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "DSXML"
        End Get
    End Property

    Private ReadOnly Property CamposChave() As String Implements ICriptoIntegridade.CamposChave
        Get
            CamposChave = "ID"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados() As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' After UCase the list is ID,CODIGO,CHAVE, so ID is both the key and an encrypted
            ' column.
            CamposCriptografados = UCase("ID,CODIGO,Chave")
        End Get
    End Property

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome() As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    ''' <summary>
    ''' Adds nothing, so CamposCriptografadosDicionarioPorNome returns the dictionary exactly as
    ''' Inicializar stored it.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
    End Sub

    Private ReadOnly Property NomeStoredProcedureIntegridade() As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeFonteDestinacao"
        End Get
    End Property

    Private ReadOnly Property TabelaBackup() As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "FONTEDESTINACAO_BACKUP"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_TabelaBackupSQL() As String
        Get
            Stop 'Isto existe o SQL precisa ser direto e não simulado
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal() As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "FONTEDESTINACAO"
        End Get
    End Property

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

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            ' The same FormaContabilizacao test as in ConfigNatReceitaContaCont: there is no
            ' backup table only when the setting is PPATemporario.
            PossuiTabelaDeBackup = (ParametrosSistema.FormaContabilizacao <> GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPATemporario)
        End Get
    End Property

End Class

''' <summary>
''' Describes FONTEDESTINACAO_OCORRENCIA, keyed by ID. It links back through ID_FONTEDESTINACAO,
''' which is one of its encrypted columns.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.FonteDestinacaoOcor")>
<VBLibrary.VB6ObjectAttribute("CPCripto.FonteDestinacaoOcor")>
Public Class FonteDestinacaoOcor
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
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

    Private ReadOnly Property BancoTabelaOriginalEnum() As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPAGeral
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash() As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "DSHASH"
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio() As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados() As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "DSXML"
        End Get
    End Property

    Private ReadOnly Property CamposChave() As String Implements ICriptoIntegridade.CamposChave
        Get
            CamposChave = "ID"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados() As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' After UCase: ID,ID_FONTEDESTINACAO,ATIVADA,DATA_ALTERACAO,CHAVE. These are five
            ' names, and DATA_ALTERACAO is the only one with a typed handler.
            CamposCriptografados = UCase("ID,ID_FONTEDESTINACAO,ATIVADA,DATA_ALTERACAO,Chave")
        End Get
    End Property

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome() As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    ''' <summary>
    ''' DATA_ALTERACAO is registered as a plain date here, while ConfigNatReceitaContaCont and
    ''' FonteDestinacaoRel register the same name as a date-time.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
        Dim lCampo As ICriptoCampoTipo

        'DATA_ALTERACAO
        lCampo = New CampoTipoDate
        lCampo.Inicializa(UCase("DATA_ALTERACAO"))

        ' The key DATA_ALTERACAO matches the upper-case entry in CamposCriptografados.
        glfCamposCriptografadosPorNome.Item(UCase("DATA_ALTERACAO")) = lCampo
        '---

    End Sub

    Private ReadOnly Property NomeStoredProcedureIntegridade() As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeFonteDestinacaoOcor"
        End Get
    End Property

    Private ReadOnly Property TabelaBackup() As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "FONTEDESTINACAO_OCORRENCIA_BACKUP"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_TabelaBackupSQL() As String
        Get
            Stop 'Isto existe o SQL precisa ser direto e não simulado
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal() As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "FONTEDESTINACAO_OCORRENCIA"
        End Get
    End Property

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

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            PossuiTabelaDeBackup = (ParametrosSistema.FormaContabilizacao <> GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPATemporario)
        End Get
    End Property

End Class

''' <summary>
''' Describes FONTEDESTINACAO_RELACIONAMENTO, keyed by ID. Three of its ten encrypted columns get
''' typed handlers in InicializarCamposConfiguraveis.
''' </summary>
<System.Runtime.InteropServices.ProgId("CPCripto.FonteDestinacaoRel")>
<VBLibrary.VB6ObjectAttribute("CPCripto.FonteDestinacaoRel")>
Public Class FonteDestinacaoRel
    Implements ICriptoIntegridade

    Private glfCamposCriptografadosPorNome As VBLibrary.VB6Dictionary
    Private glfNomeDoBancoDedadosAtravezDoEnum As String = ""

    Private Sub Inicializar(parCamposPadrao As VBLibrary.VB6Dictionary, parNomeDoBancoDedadosAtravezDoEnum As String) Implements ICriptoIntegridade.Inicializar
        glfNomeDoBancoDedadosAtravezDoEnum = parNomeDoBancoDedadosAtravezDoEnum
        glfCamposCriptografadosPorNome = parCamposPadrao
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

    Private ReadOnly Property BancoTabelaOriginalEnum() As Short Implements ICriptoIntegridade.BancoTabelaOriginalEnum
        Get
            BancoTabelaOriginalEnum = GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPAGeral
        End Get
    End Property

    Private ReadOnly Property CampoNaTabelaOriginalComHash() As String Implements ICriptoIntegridade.CampoNaTabelaOriginalComHash
        Get
            CampoNaTabelaOriginalComHash = "DSHASH"
        End Get
    End Property

    Private ReadOnly Property CampoChaveObrigatorio() As String Implements ICriptoIntegridade.CampoChaveObrigatorio
        Get
        End Get
    End Property

    Private ReadOnly Property CampoNoBabkupComDadosCriptografados() As String Implements ICriptoIntegridade.CampoNoBabkupComDadosCriptografados
        Get
            CampoNoBabkupComDadosCriptografados = "DSXML"
        End Get
    End Property

    Private ReadOnly Property CamposChave() As String Implements ICriptoIntegridade.CamposChave
        Get
            CamposChave = "ID"
        End Get
    End Property

    Private ReadOnly Property CamposCriptografados() As String Implements ICriptoIntegridade.CamposCriptografados
        Get
            ' UCase turns the mixed-case cdFonteRecurso and cdaplicacao into CDFONTERECURSO and
            ' CDAPLICACAO, matching the case of the other names.
            CamposCriptografados = UCase("ID,ID_FONTEDESTINACAO,cdFonteRecurso,cdaplicacao,DATA_INICIO_VIGENCIA,DATA_FINAL_VIGENCIA,BASE_ORIGEM,DATA_ALTERACAO,CD_USUARIO,Chave")
        End Get
    End Property

    Private ReadOnly Property CamposCriptografadosDicionarioPorNome() As VBLibrary.VB6Dictionary Implements ICriptoIntegridade.CamposCriptografadosDicionarioPorNome
        Get
            CamposCriptografadosDicionarioPorNome = glfCamposCriptografadosPorNome
        End Get
    End Property

    ''' <summary>
    ''' The two validity dates are registered as plain dates and DATA_ALTERACAO as a date-time. Each
    ''' name is upper-cased both for Inicializa and for the key.
    ''' </summary>
    Private Sub InicializarCamposConfiguraveis()
        Dim lCampo As ICriptoCampoTipo

        'DATA_INICIO_VIGENCIA
        lCampo = New CampoTipoDate
        lCampo.Inicializa(UCase("DATA_INICIO_VIGENCIA"))

        glfCamposCriptografadosPorNome.Item(UCase("DATA_INICIO_VIGENCIA")) = lCampo
        '---
        'DATA_FINAL_VIGENCIA
        lCampo = New CampoTipoDate
        lCampo.Inicializa(UCase("DATA_FINAL_VIGENCIA"))

        glfCamposCriptografadosPorNome.Item(UCase("DATA_FINAL_VIGENCIA")) = lCampo
        '---
        'DATA_ALTERACAO
        lCampo = New CampoTipoDateTime
        lCampo.Inicializa(UCase("DATA_ALTERACAO"))

        glfCamposCriptografadosPorNome.Item(UCase("DATA_ALTERACAO")) = lCampo
        '---

    End Sub

    Private ReadOnly Property NomeStoredProcedureIntegridade() As String Implements ICriptoIntegridade.NomeStoredProcedureIntegridade
        Get
            NomeStoredProcedureIntegridade = "FC_IntegridadeFonteDestinacaoRel"
        End Get
    End Property

    Private ReadOnly Property TabelaBackup() As String Implements ICriptoIntegridade.TabelaBackup
        Get
            TabelaBackup = "FONTEDESTINACAO_RELACIONAMENTO_BACKUP"
        End Get
    End Property

    Private ReadOnly Property ICriptoIntegridade_TabelaBackupSQL() As String
        Get
            Stop 'Isto existe o SQL precisa ser direto e não simulado
        End Get
    End Property

    Private ReadOnly Property TabelaOriginal() As String Implements ICriptoIntegridade.TabelaOriginal
        Get
            TabelaOriginal = "FONTEDESTINACAO_RELACIONAMENTO"
        End Get
    End Property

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

    Private ReadOnly Property PossuiTabelaDeBackup As Boolean Implements ICriptoIntegridade.PossuiTabelaDeBackup
        Get
            ' Tied to ParametrosSistema like the other FonteDestinacao classes, so the same
            ' FormaContabilizacao value switches the backup flag for all three.
            PossuiTabelaDeBackup = (ParametrosSistema.FormaContabilizacao <> GARMETIX.Financeira.Dominio.enuTipoBaseDados.PPATemporario)
        End Get
    End Property

End Class
