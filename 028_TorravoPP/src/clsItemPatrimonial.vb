' Keeps one ITEM row in private fields, exposes them through the IItem properties, loads the row
' from the database and writes it back. InicializaPorCodigo or InicializaPorTIPOITEM stores a
' lookup key, then calls Inicializa, which selects the row either by cdItem or through a join on
' TIPOITEM and copies each column into its field, ID last. Grava uses that ID to choose its
' statement: 0 builds an INSERT and then reads the new ID back, and any other value builds an
' UPDATE keyed on ID. Both paths log through the object given to the menu property. ItemBaixado
' and PossuiSituacaoImpeditiva test the item's state at a reference date and leave explanatory
' text in the shared message field, so read MensagemSituacaoItem after calling one of them.
Imports SULibrary
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports VBLibrary
Imports VBLibrary.VB6Methods

Imports [AS].Comum
Imports [AS].Comum.modXLIB

''' <summary>
''' Property getters and setters touch only the in-memory fields. Grava is the only member that
''' writes to the database, and Inicializa, ItemBaixado and PossuiSituacaoImpeditiva only read from
''' it.
''' </summary>
Public Class clsItemPatrimonial
    Implements IItem
    ''' <summary>
    ''' Each glf field mirrors the ITEM column of the same name. Inicializa fills these fields and
    ''' Grava writes them back, so a new field needs a matching entry in the SELECT, the INSERT
    ''' column and value lists, and the UPDATE.
    ''' </summary>
    Dim glfdsItem As String = ""
    Dim glfcdSituacao As Short
    Dim glfPeriodicidade As Short
    ''' <summary>
    ''' Held as a Short even though the tpManutencao property is a String. The property converts in
    ''' both directions.
    ''' </summary>
    Dim glftpManutencao As Short = 0
    Dim glfCdEstadoConser As Short
    ''' <summary>
    ''' The value is kept only so Grava can hand it to supLogAtualizacao on both insert and update.
    ''' Set it before calling Grava.
    ''' </summary>
    Public WriteOnly Property menu() As Object Implements IItem.menu
        Set(pValue As Object)
            glfMenu = pValue
        End Set
    End Property
    Dim glfcdTipoContabilTCEPR As Short
    Dim glfcdTipoBem As Short
    Dim glfcdComissao As Short
    ''' <summary>
    ''' A new, unloaded object writes -1 here and in glfcdOrigemBem unless a caller sets another
    ''' value first. The other code fields start at 0.
    ''' </summary>
    Dim glfcdTipoVinculo As Short = -1
    Dim glfcdOrigemBem As Short = -1

    Dim glfCdFornecedor As Integer
    Dim glfCdItem As Integer
    Dim glfCdItemPai As Integer
    Dim glfCdLocalizacao As Integer
    Dim glfCdClassificacao As Integer
    Dim glfcdContabil As Integer
    Dim glfcdConvenio As Integer
    Dim glfcdItemCM As Integer
    Dim glfcdLocalidadeTCEPR As Integer

    ''' <summary>
    ''' A Double that backs the Boolean INVEICULO property. Grava writes the stored number as it
    ''' stands, not a Boolean.
    ''' </summary>
    Dim glfINVEICULO As Double
    Dim glfvlAquisicao As Double
    Dim glfvlAtual As Double
    Dim glfVlResidual As Double = 0
    Dim glfVlComplementar As Double

    Dim glfdtProximaManutencao As Date
    Dim glfdtUltimaManutencao As Date
    Dim glfDtAquisicao As Date
    Dim glfdtUltMovto As Date
    Dim glfdtEnvioTCMCE As Date
    Dim glfdtEnvioBemTCEPR As Date
    ''' <summary>
    ''' Both depreciation dates start at 1/1/1900 rather than the Date default. A new item therefore
    ''' inserts that date unless a caller overrides it.
    ''' </summary>
    Dim glfDtInicioDepreciacao As Date = #1/1/1900#
    Dim glfDtInicioDepreciacaoOriginal As Date = #1/1/1900#

    Dim glfnrMatricula As Double
    Dim glfVidaUtil As Double = 0
    Dim glfCNPJExtinta As Double

    Dim glfnrNotaFiscal As String = ""
    Dim glfnrSerie As String = ""
    Dim glfnrTombamento As String = ""
    Dim glfnrCadastroAR As String = ""
    Dim glfstItem As String = ""
    Dim glfnmProcLict As String = ""
    Dim glfcdBemTCEPR As String = ""
    Dim glfcdOrigemBemExtinta As String = ""
    ''' <summary>
    ''' This is the only text field that starts as Nothing instead of "". On a new object it reaches
    ''' fugAjustaCampoSQL as Nothing; after Inicializa it is at least "" because the SELECT
    ''' coalesces it.
    ''' </summary>
    Dim glfnrDocumentoProprietario As String = Nothing
    Dim glfidUnidadeGestoraExtinta As String = ""
    Dim glfdsValorComplementar As String = ""
    Dim glfNUMERO_CERTIDAO_REGISTRO As String = ""
    Dim glfNrPlaca As String = ""
    Dim glfDsReduzida As String = ""
    ''' <summary>
    ''' Defaults to the text "0" rather than "". Inicializa replaces it with "" when the column is
    ''' NULL.
    ''' </summary>
    Dim glfnrEmpenho As String = "0"
    Dim glfdsModelo As String = ""
    Dim glfdsMarca As String = ""
    Dim glfdsnrSerie As String = ""

    ''' <summary>
    ''' The value 0 means "not yet in the database" and sends Grava down the INSERT branch.
    ''' Inicializa or a successful insert sets the real row ID.
    ''' </summary>
    Dim glfID As Integer = 0
    ''' <summary>
    ''' The lookup key for InicializaPorTIPOITEM. Only the TIPOITEM join branch of Inicializa reads
    ''' it.
    ''' </summary>
    Dim glfID_TipoItem As Integer
    ''' <summary>
    ''' Declared without a type, so it is an Object. It holds whatever the menu property received.
    ''' </summary>
    Dim glfMenu
    ''' <summary>
    ''' Shared by ItemBaixado and PossuiSituacaoImpeditiva, and each of them overwrites it. It stays
    ''' "" until one of them sets it, and it keeps the previous text when a check fails with an
    ''' exception before assigning.
    ''' </summary>
    Dim glfMensagemSituacaoItem As String = ""

    Property nrNotaFiscal As String Implements IItem.nrNotaFiscal
        Get
            Return glfnrNotaFiscal
        End Get
        Set(ByVal Value As String)
            glfnrNotaFiscal = Value
        End Set
    End Property

    ''' <summary>
    ''' Inside a Get, assigning to the property name sets the return value, the same as Return. Both
    ''' styles appear below and behave alike.
    ''' </summary>
    Property nrSerie As String Implements IItem.nrSerie
        Get
            nrSerie = glfnrSerie
        End Get
        Set(ByVal Value As String)
            glfnrSerie = Value
        End Set
    End Property

    Property nrTombamento As String Implements IItem.nrTombamento
        Get
            nrTombamento = glfnrTombamento
        End Get
        Set(ByVal Value As String)
            glfnrTombamento = Value
        End Set
    End Property

    Property cdFornecedor As Integer Implements IItem.cdFornecedor
        Get
            Return glfCdFornecedor
        End Get
        Set(ByVal Value As Integer)
            glfCdFornecedor = Value
        End Set
    End Property

    Property cdSituacao As Short Implements IItem.cdSituacao
        Get
            cdSituacao = glfcdSituacao
        End Get
        Set(ByVal Value As Short)
            glfcdSituacao = Value
        End Set
    End Property

    Property dtProximaManutencao As Date Implements IItem.dtProximaManutencao
        Get
            dtProximaManutencao = glfdtProximaManutencao
        End Get
        Set(ByVal Value As Date)
            glfdtProximaManutencao = Value
        End Set
    End Property

    Property dtUltimaManutencao As Date Implements IItem.dtUltimaManutencao
        Get
            dtUltimaManutencao = glfdtUltimaManutencao
        End Get
        Set(ByVal Value As Date)
            glfdtUltimaManutencao = Value
        End Set
    End Property

    Property nrCadastroAR As String Implements IItem.nrCadastroAR
        Get
            Return glfnrCadastroAR
        End Get
        Set(ByVal Value As String)
            glfnrCadastroAR = Value
        End Set
    End Property

    Property Periodicidade As Short Implements IItem.Periodicidade
        Get
            Return glfPeriodicidade
        End Get
        Set(ByVal Value As Short)
            glfPeriodicidade = Value
        End Set
    End Property

    Property tpManutencao As String Implements IItem.tpManutencao
        Get
            Return CStr(glftpManutencao)
        End Get
        Set(ByVal Value As String)
            ' The String is converted implicitly to Short. For example, setting "3" stores 3 and
            ' the getter gives back "3". Text that is not a whole number within Short range raises
            ' a conversion exception here.
            glftpManutencao = Value
        End Set
    End Property

    Property CdItem As Integer Implements IItem.CdItem
        Get
            Return glfCdItem
        End Get
        Set(ByVal Value As Integer)
            glfCdItem = Value
        End Set
    End Property

    Property CDItemPai As Integer Implements IItem.CDItemPai
        Get
            Return glfCdItemPai
        End Get
        Set(ByVal Value As Integer)
            glfCdItemPai = Value
        End Set
    End Property

    Property cdLocalizacao As Integer Implements IItem.cdLocalizacao
        Get
            Return glfCdLocalizacao
        End Get
        Set(ByVal Value As Integer)
            glfCdLocalizacao = Value
        End Set
    End Property

    Property cdClassificacao As Integer Implements IItem.cdClassificacao
        Get
            cdClassificacao = glfCdClassificacao
        End Get
        Set(ByVal Value As Integer)
            glfCdClassificacao = Value
        End Set
    End Property

    Property DtAquisicao As Date Implements IItem.DtAquisicao
        Get
            DtAquisicao = glfDtAquisicao
        End Get
        Set(ByVal Value As Date)
            glfDtAquisicao = Value
        End Set
    End Property

    ''' <summary>
    ''' PossuiSituacaoImpeditiva compares this date with the requested movement date. Keep it
    ''' current before that check.
    ''' </summary>
    Property dtUltMovto As Date Implements IItem.dtUltMovto
        Get
            dtUltMovto = glfdtUltMovto
        End Get
        Set(ByVal Value As Date)
            glfdtUltMovto = Value
        End Set
    End Property

    Property vlAquisicao As Double Implements IItem.vlAquisicao
        Get
            Return glfvlAquisicao
        End Get
        Set(ByVal Value As Double)
            glfvlAquisicao = Value
        End Set
    End Property

    Property stItem As String Implements IItem.stItem
        Get
            Return glfstItem
        End Get
        Set(ByVal Value As String)
            glfstItem = Value
        End Set
    End Property

    Property CdEstadoConser As Short Implements IItem.CdEstadoConser
        Get
            Return glfCdEstadoConser
        End Get
        Set(ByVal Value As Short)
            glfCdEstadoConser = Value
        End Set
    End Property

    Property vlAtual As Double Implements IItem.vlAtual
        Get
            Return glfvlAtual
        End Get
        Set(ByVal Value As Double)
            glfvlAtual = Value
        End Set
    End Property

    Property dsItem As String Implements IItem.dsItem
        Get
            dsItem = glfdsItem
        End Get
        Set(ByVal Value As String)
            glfdsItem = Value
        End Set
    End Property

    Property cdContabil As Integer Implements IItem.cdContabil
        Get
            cdContabil = glfcdContabil
        End Get
        Set(ByVal Value As Integer)
            glfcdContabil = Value
        End Set
    End Property

    Property nmProcLict As String Implements IItem.nmProcLict
        Get
            nmProcLict = glfnmProcLict
        End Get
        Set(ByVal Value As String)
            glfnmProcLict = Value
        End Set
    End Property

    Property cdConvenio As Integer Implements IItem.cdConvenio
        Get
            cdConvenio = glfcdConvenio
        End Get
        Set(ByVal Value As Integer)
            glfcdConvenio = Value
        End Set
    End Property

    Property nrPlaca As String Implements IItem.nrPlaca
        Get
            nrPlaca = glfNrPlaca
        End Get
        Set(ByVal Value As String)
            glfNrPlaca = Value
        End Set
    End Property

    Property DsReduzida As String Implements IItem.DsReduzida
        Get
            DsReduzida = glfDsReduzida
        End Get
        Set(ByVal Value As String)
            glfDsReduzida = Value
        End Set
    End Property

    Property nrEmpenho As String Implements IItem.nrEmpenho
        Get
            Return glfnrEmpenho
        End Get
        Set(ByVal Value As String)
            glfnrEmpenho = Value
        End Set
    End Property

    Property nrMatricula As Double Implements IItem.nrMatricula
        Get
            nrMatricula = glfnrMatricula
        End Get
        Set(ByVal Value As Double)
            glfnrMatricula = Value
        End Set
    End Property

    Property INVEICULO As Boolean Implements IItem.INVEICULO
        Get
            ' A stored number reads as True when it is nonzero. For example, a column value of 1
            ' or -1 both give True.
            Return glfINVEICULO <> 0
        End Get
        Set(ByVal Value As Boolean)
            ' VB converts True to -1 and False to 0. Setting True stores -1.0, and Grava then
            ' writes "-1" through CStr.
            glfINVEICULO = Value
        End Set
    End Property

    Property dsModelo As String Implements IItem.dsModelo
        Get
            dsModelo = glfdsModelo
        End Get
        Set(ByVal Value As String)
            glfdsModelo = Value
        End Set
    End Property

    Property dsMarca As String Implements IItem.dsMarca
        Get
            dsMarca = glfdsMarca
        End Get
        Set(ByVal Value As String)
            glfdsMarca = Value
        End Set
    End Property

    Property dsnrSerie As String Implements IItem.dsnrSerie
        Get
            dsnrSerie = glfdsnrSerie
        End Get
        Set(ByVal Value As String)
            glfdsnrSerie = Value
        End Set
    End Property

    Property cdItemCM As Integer Implements IItem.cdItemCM
        Get
            cdItemCM = glfcdItemCM
        End Get
        Set(ByVal Value As Integer)
            glfcdItemCM = Value
        End Set
    End Property

    Property cdTipoContabilTCEPR As Short Implements IItem.cdTipoContabilTCEPR
        Get
            cdTipoContabilTCEPR = glfcdTipoContabilTCEPR
        End Get
        Set(ByVal Value As Short)
            glfcdTipoContabilTCEPR = Value
        End Set
    End Property

    Property cdLocalidadeTCEPR As Integer Implements IItem.cdLocalidadeTCEPR
        Get
            cdLocalidadeTCEPR = glfcdLocalidadeTCEPR
        End Get
        Set(ByVal Value As Integer)
            glfcdLocalidadeTCEPR = Value
        End Set
    End Property

    Property cdTipoBem As Short Implements IItem.cdTipoBem
        Get
            Return glfcdTipoBem
        End Get
        Set(ByVal Value As Short)
            glfcdTipoBem = Value
        End Set
    End Property

    Property dtEnvioTCMCE As Date Implements IItem.dtEnvioTCMCE
        Get
            dtEnvioTCMCE = glfdtEnvioTCMCE
        End Get
        Set(ByVal Value As Date)
            glfdtEnvioTCMCE = Value
        End Set
    End Property

    Property dtEnvioBemTCEPR As Date Implements IItem.dtEnvioBemTCEPR
        Get
            dtEnvioBemTCEPR = glfdtEnvioBemTCEPR
        End Get
        Set(ByVal Value As Date)
            glfdtEnvioBemTCEPR = Value
        End Set
    End Property

    Property VlResidual As Double Implements IItem.VlResidual
        Get
            Return glfVlResidual
        End Get
        Set(ByVal Value As Double)
            glfVlResidual = Value
        End Set
    End Property

    Property VidaUtil As Double Implements IItem.VidaUtil
        Get
            VidaUtil = glfVidaUtil
        End Get
        Set(ByVal Value As Double)
            glfVidaUtil = Value
        End Set
    End Property

    Property cdBemTCEPR As String Implements IItem.cdBemTCEPR
        Get
            cdBemTCEPR = glfcdBemTCEPR
        End Get
        Set(ByVal Value As String)
            glfcdBemTCEPR = Value
        End Set
    End Property

    Property CdTpIngresso As Short Implements IItem.CdTpIngresso
        Get
            Return glfCdTpIngresso
        End Get
        Set(ByVal Value As Short)
            glfCdTpIngresso = Value
        End Set
    End Property

    ''' <summary>
    ''' The field sits after the property that uses it. Declaration order has no effect inside a
    ''' class.
    ''' </summary>
    Dim glfCdTpIngresso As Short
    Property DtInicioDepreciacao As Date Implements IItem.DtInicioDepreciacao
        Get
            DtInicioDepreciacao = glfDtInicioDepreciacao
        End Get
        Set(ByVal Value As Date)
            glfDtInicioDepreciacao = Value
        End Set
    End Property

    Dim glfInContabil As Short
    ''' <summary>
    ''' The flag is stored as a Short. CBool gives True for any nonzero value, and CType(True,
    ''' Short) is -1. So a loaded 1 reads True and is written back as 1 until the setter runs; after
    ''' Value = True, Grava writes -1.
    ''' </summary>
    Property InContabil As Boolean Implements IItem.InContabil
        Get
            Return CBool(glfInContabil)
        End Get
        Set(ByVal Value As Boolean)
            glfInContabil = CType(Value, Short)
        End Set
    End Property

    Dim glfInDepreciavel As Short
    ''' <summary>
    ''' Same Short-backed flag scheme as InContabil. A stored nonzero reads True, and assigning True
    ''' stores -1.
    ''' </summary>
    Property InDepreciavel As Boolean Implements IItem.InDepreciavel
        Get
            Return CBool(glfInDepreciavel)
        End Get
        Set(ByVal Value As Boolean)
            glfInDepreciavel = CType(Value, Short)
        End Set
    End Property

    Dim glfCdMetodoDepreciacao As Short = 0
    Property CdMetodoDepreciacao As Short Implements IItem.CdMetodoDepreciacao
        Get
            Return glfCdMetodoDepreciacao
        End Get
        Set(ByVal Value As Short)
            glfCdMetodoDepreciacao = Value
        End Set
    End Property

    Property VlComplementar As Double Implements IItem.VlComplementar
        Get
            Return glfVlComplementar
        End Get
        Set(ByVal Value As Double)
            glfVlComplementar = Value
        End Set
    End Property

    Dim glfCdUnidadeMedida As Short = 0
    Property CdUnidadeMedida As Short Implements IItem.CdUnidadeMedida
        Get
            Return glfCdUnidadeMedida
        End Get
        Set(ByVal Value As Short)
            glfCdUnidadeMedida = Value
        End Set
    End Property

    Dim glfInEmProcessoAquisicaoConstrucao As Short
    ''' <summary>
    ''' Same Short-backed flag scheme as InContabil. The raw Short, not a Boolean, goes into the
    ''' INSERT and UPDATE text.
    ''' </summary>
    Property InEmProcessoAquisicaoConstrucao As Boolean Implements IItem.InEmProcessoAquisicaoConstrucao
        Get
            Return CBool(glfInEmProcessoAquisicaoConstrucao)
        End Get
        Set(ByVal Value As Boolean)
            glfInEmProcessoAquisicaoConstrucao = CType(Value, Short)
        End Set
    End Property

    ''' <summary>
    ''' A separate field from glfDtInicioDepreciacao. Nothing here copies one into the other, and
    ''' Grava writes both independently.
    ''' </summary>
    Property DtInicioDepreciacaoOriginal As Date Implements IItem.DtInicioDepreciacaoOriginal
        Get
            DtInicioDepreciacaoOriginal = glfDtInicioDepreciacaoOriginal
        End Get
        Set(ByVal Value As Date)
            glfDtInicioDepreciacaoOriginal = Value
        End Set
    End Property

    Property cdComissao As Short Implements IItem.cdComissao
        Get
            cdComissao = glfcdComissao
        End Get
        Set(ByVal Value As Short)
            glfcdComissao = Value
        End Set
    End Property

    Property CNPJExtinta As Double Implements IItem.CNPJExtinta
        Get
            Return glfCNPJExtinta
        End Get
        Set(ByVal Value As Double)
            glfCNPJExtinta = Value
        End Set
    End Property

    Property cdOrigemBemExtinta As String Implements IItem.cdOrigemBemExtinta
        Get
            Return glfcdOrigemBemExtinta
        End Get
        Set(ByVal Value As String)
            glfcdOrigemBemExtinta = Value
        End Set
    End Property

    Property cdTipoVinculo As Short Implements IItem.cdTipoVinculo
        Get
            Return glfcdTipoVinculo
        End Get
        Set(ByVal Value As Short)
            glfcdTipoVinculo = Value
        End Set
    End Property

    Property cdOrigemBem As Short Implements IItem.cdOrigemBem
        Get
            Return glfcdOrigemBem
        End Get
        Set(ByVal Value As Short)
            glfcdOrigemBem = Value
        End Set
    End Property

    ''' <summary>
    ''' On a fresh object this returns Nothing until a caller assigns it or Inicializa loads it.
    ''' </summary>
    Property nrDocumentoProprietario As String Implements IItem.nrDocumentoProprietario
        Get
            Return glfnrDocumentoProprietario
        End Get
        Set(ByVal Value As String)
            glfnrDocumentoProprietario = Value
        End Set
    End Property

    Dim glfInNecessitaConferencia As Short
    ''' <summary>
    ''' Same Short-backed flag scheme as InContabil. The SELECT coalesces NULL to 0, so a loaded
    ''' NULL reads False.
    ''' </summary>
    Property InNecessitaConferencia As Boolean Implements IItem.InNecessitaConferencia
        Get
            Return CBool(glfInNecessitaConferencia)
        End Get
        Set(ByVal Value As Boolean)
            glfInNecessitaConferencia = CType(Value, Short)
        End Set
    End Property

    Property idUnidadeGestoraExtinta As String Implements IItem.idUnidadeGestoraExtinta
        Get
            Return glfidUnidadeGestoraExtinta
        End Get
        Set(ByVal Value As String)
            glfidUnidadeGestoraExtinta = Value
        End Set
    End Property

    Property dsValorComplementar As String Implements IItem.dsValorComplementar
        Get
            Return glfdsValorComplementar
        End Get
        Set(ByVal Value As String)
            glfdsValorComplementar = Value
        End Set
    End Property

    Property NUMEROCERTIDAOREGISTRO As String Implements IItem.NUMEROCERTIDAOREGISTRO
        Get
            Return glfNUMERO_CERTIDAO_REGISTRO
        End Get
        Set(ByVal Value As String)
            glfNUMERO_CERTIDAO_REGISTRO = Value
        End Set
    End Property

    ''' <summary>
    ''' No field backs this property. The getter always returns 1/1/1900, the setter discards its
    ''' value, and Grava never writes it.
    ''' </summary>
    Property dtTerminoComodato As Date Implements IItem.dtTerminoComodato
        Get
            dtTerminoComodato = #1/1/1900#
        End Get
        Set(ByVal Value As Date)
        End Set
    End Property

    ''' <summary>
    ''' No field backs this property. The getter returns Nothing, assignments are ignored, and Grava
    ''' never writes it.
    ''' </summary>
    Property dsDocumentoEntrega As String Implements IItem.dsDocumentoEntrega
        Get
            Return Nothing
        End Get
        Set(ByVal Value As String)
        End Set
    End Property

    ''' <summary>
    ''' Setting a nonzero ID on a new object makes Grava run an UPDATE against that ID instead of
    ''' inserting.
    ''' </summary>
    Public Property ID() As Integer Implements IItem.ID
        Get
            Return glfID
        End Get
        Set(ByVal Value As Integer)
            glfID = Value
        End Set
    End Property

    ''' <summary>
    ''' A constant 0 for every instance of this class. Nothing in this file reads it.
    ''' </summary>
    Public ReadOnly Property TipoItem() As Short Implements IItem.TipoItem
        Get
            Return 0
        End Get
    End Property

    ''' <summary>
    ''' Private, so it is reachable only through an IItem reference as IItem.Item. It returns True
    ''' when the item's most recent valid movement at pDtReferencia has type "B". A movement counts
    ''' only if dtMovimento is on or before the date and it was not reversed by then, meaning
    ''' dtEstorno is NULL or later than the date.
    ''' </summary>
    Private ReadOnly Property ItemBaixado(pDtReferencia As Date) As Boolean Implements IItem.Item
        Get
            Dim supReturn As Boolean = False
            Dim strSQL As String = ""

            Try
                ' The innermost subquery finds the latest qualifying movement date. The middle one
                ' takes the highest chMovimento on that date, which breaks ties when several
                ' movements share a day. The outer SELECT reads inTipoMovimento from that row.
                ' Example: a movement of another type on 03/01 and a "B" movement on 10/01 that
                ' was reversed on 15/01. At 12/01 the reversal has not happened yet, so the 10/01
                ' movement counts and the result is True. At 20/01 it is excluded and the 03/01
                ' movement decides.
                strSQL = "SELECT inTipoMovimento FROM MOVIMENTO M1"
                strSQL += " WHERE cdItem = " & CStr(glfCdItem)
                strSQL += "   AND chMovimento = (SELECT MAX(chMovimento) FROM MOVIMENTO M2"
                strSQL += "                       WHERE M2.cdItem = M1.cdItem"
                ' The reversal test is strictly later than the date. A movement reversed on the
                ' reference date itself is already treated as reversed.
                strSQL += "                         AND (M2.dtEstorno IS NULL OR (M2.dtEstorno > " & fugAjustaCampoSQL(CStr(pDtReferencia), enuContainerDataType.Data, False) & "))"
                strSQL += "                         AND dtMovimento = (SELECT MAX(dtMovimento) FROM MOVIMENTO"
                strSQL += "                                             WHERE cdItem = M2.cdItem"
                strSQL += "                                               AND (dtEstorno IS NULL OR (dtEstorno > " & fugAjustaCampoSQL(CStr(pDtReferencia), enuContainerDataType.Data, False) & "))"
                strSQL += "                                               AND dtMovimento <= " & fugAjustaCampoSQL(CStr(pDtReferencia), enuContainerDataType.Data, False) & "))"

                ' Only an exact "B" counts as True. Any other value leaves supReturn False and
                ' falls through to the message below.
                If supValorSQL(strSQL, 0, glbDataBaseODBC, "inTipoMovimento", "") = "B" Then
                    glfMensagemSituacaoItem = "Item Baixado."
                    supReturn = True
                    Return supReturn
                End If

                glfMensagemSituacaoItem = "Item não está Baixado."

            Catch ex As Exception
                ' On an exception the result stays False, and glfMensagemSituacaoItem keeps
                ' whatever an earlier call left in it.
                supTrataErro(Err, Nothing)
            End Try

            Return supReturn
        End Get
    End Property

    ''' <summary>
    ''' Returns True when something prevents a movement of this item at pDtReferencia, and puts the
    ''' reason in glfMensagemSituacaoItem. The checks run in a fixed order: inventory, cession,
    ''' rental, then movement date. Only the first match sets the message.
    ''' </summary>
    ReadOnly Property PossuiSituacaoImpeditiva(pDtReferencia As Date) As Boolean Implements IItem.PossuiSituacaoImpeditiva
        Get
            Dim supReturn As Boolean

            ' The result starts True so that every early return reports a blocking situation. It
            ' becomes False only after all four checks pass.
            supReturn = True

            Try
                If funBemEmInventario(CdItem, pDtReferencia) Then
                    glfMensagemSituacaoItem = "Este item encontra-se em inventário." & vbCr & "Movimentação não permitida."
                    Return supReturn
                ElseIf (funBemCedido(CdItem, pDtReferencia)) Then
                    glfMensagemSituacaoItem = "Este item encontra-se Cedido em Comodato." & vbCr & "Movimentação não permitida."
                    Return supReturn
                ElseIf CBool(funBemAlugado(CdItem, pDtReferencia)) Then
                    glfMensagemSituacaoItem = "Este item encontra-se Alugado." & vbCr & "Movimentação não permitida."
                    Return supReturn
                ElseIf dtUltMovto > pDtReferencia Then
                    Me.glfMensagemSituacaoItem = "A data de movimento informada é anterior ao último movimento deste bem. (" & Format6(Me.dtUltMovto, "DD/MM/YYYY", 0, 0) & ")"
                    Return supReturn
                End If

                ' Reached only when none of the four conditions held. The message keeps whatever
                ' text it had before this call.
                supReturn = False

            Catch ex As Exception
                ' If an exception occurs before the reset above, the result stays True. The item
                ' is then treated as blocked, and the message may be stale.
                supTrataErro(Err, Nothing)
            End Try

            Return supReturn

        End Get
    End Property

    ''' <summary>
    ''' Meaningful only after ItemBaixado or PossuiSituacaoImpeditiva has run. It returns the text
    ''' left by the most recent of those calls.
    ''' </summary>
    Public ReadOnly Property MensagemSituacaoItem() As String Implements IItem.MensagemSituacaoItem
        Get
            Return glfMensagemSituacaoItem
        End Get
    End Property

    ''' <summary>
    ''' Writes every field to ITEM. It inserts when glfID is 0 and updates WHERE ID = glfID
    ''' otherwise, then logs the change. Each Exit Function returns the function's default value,
    ''' False, so a failed execute or log gives False without reaching supReturn = True.
    ''' </summary>
    Public Function Grava() As Boolean Implements IItem.Grava

        Dim supReturn As Boolean = False
        ' Starts as Nothing. String concatenation with += treats Nothing as empty, so the first
        ' append yields just the appended text.
        Dim strSQL As String = Nothing

        Try

            If glfID = 0 Then

                ' The column list and the VALUES list below pair up by position. Add, remove or
                ' reorder entries in both together. ID is not listed, so the database supplies it.
                strSQL += " INSERT INTO ITEM ("
                strSQL += " nrNotaFiscal,"
                strSQL += " nrSerie,"
                strSQL += " nrTombamento,"
                strSQL += " cdFornecedor,"
                strSQL += " cdSituacao,"
                strSQL += " dtProximaManutencao,"
                strSQL += " dtUltimaManutencao,"
                strSQL += " nrCadastroAR,"
                strSQL += " Periodicidade,"
                strSQL += " tpManutencao,"
                strSQL += " CDItem,"
                strSQL += " cdItemPai,"
                strSQL += " cdLocalizacao,"
                strSQL += " cdClassificacao,"
                strSQL += " dtAquisicao,"
                strSQL += " dtUltMovto,"
                strSQL += " vlAquisicao,"
                strSQL += " stItem,"
                strSQL += " cdEstadoConser,"
                strSQL += " vlAtual,"
                strSQL += " dsItem,"
                strSQL += " cdContabil,"
                strSQL += " nmProcLict,"
                strSQL += " cdConvenio,"
                strSQL += " nrPlaca,"
                strSQL += " dsReduzida,"
                strSQL += " nrEmpenho,"
                strSQL += " nrMatricula,"
                strSQL += " INVEICULO,"
                strSQL += " dsModelo,"
                strSQL += " dsMarca,"
                strSQL += " dsnrSerie,"
                strSQL += " cdItemCM,"
                strSQL += " cdTipoContabilTCEPR,"
                strSQL += " cdLocalidadeTCEPR,"
                strSQL += " cdTipoBem,"
                strSQL += " dtEnvioTCMCE,"
                strSQL += " dtEnvioBemTCEPR,"
                strSQL += " vlResidual,"
                strSQL += " VidaUtil,"
                strSQL += " cdBemTCEPR,"
                strSQL += " cdTpIngresso,"
                strSQL += " DtInicioDepreciacao,"
                strSQL += " InContabil,"
                strSQL += " InDepreciavel,"
                strSQL += " CdMetodoDepreciacao,"
                strSQL += " VlComplementar,"
                strSQL += " CdUnidadeMedida,"
                strSQL += " InEmProcessoAquisicaoConstrucao,"
                strSQL += " DtInicioDepreciacaoOriginal,"
                strSQL += " cdComissao,"
                strSQL += " CNPJExtinta,"
                strSQL += " cdOrigemBemExtinta,"
                strSQL += " cdTipoVinculo,"
                strSQL += " cdOrigemBem,"
                strSQL += " nrDocumentoProprietario,"
                strSQL += " InNecessitaConferencia,"
                strSQL += " idUnidadeGestoraExtinta,"
                strSQL += " dsValorComplementar,"
                strSQL += " NUMERO_CERTIDAO_REGISTRO)"
                strSQL += " VALUES ("
                ' Text, dates and Double amounts go through fugAjustaCampoSQL with their data-type
                ' tag. Short and Integer codes and flags are appended directly as CStr digits.
                strSQL += fugAjustaCampoSQL(glfnrNotaFiscal, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(glfnrSerie, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(glfnrTombamento, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfCdFornecedor) & ","
                strSQL += CStr(glfcdSituacao) & ","
                ' Dates and Doubles are first turned into text with CStr, which follows the
                ' current culture. fugAjustaCampoSQL then receives that text together with the
                ' Data or Numero tag.
                strSQL += fugAjustaCampoSQL(CStr(glfdtProximaManutencao), enuContainerDataType.Data, False) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfdtUltimaManutencao), enuContainerDataType.Data, False) & ","
                strSQL += fugAjustaCampoSQL(glfnrCadastroAR, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfPeriodicidade) & ","
                strSQL += CStr(glftpManutencao) & ","
                strSQL += CStr(glfCdItem) & ","
                strSQL += CStr(glfCdItemPai) & ","
                strSQL += CStr(glfCdLocalizacao) & ","
                strSQL += CStr(glfCdClassificacao) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfDtAquisicao), enuContainerDataType.Data, False) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfdtUltMovto), enuContainerDataType.Data, False) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfvlAquisicao), enuContainerDataType.Numero, False) & ","
                strSQL += fugAjustaCampoSQL(glfstItem, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfCdEstadoConser) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfvlAtual), enuContainerDataType.Numero, False) & ","
                strSQL += fugAjustaCampoSQL(glfdsItem, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfcdContabil) & ","
                strSQL += fugAjustaCampoSQL(glfnmProcLict, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfcdConvenio) & ","
                strSQL += fugAjustaCampoSQL(glfNrPlaca, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(glfDsReduzida, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(glfnrEmpenho, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfnrMatricula), enuContainerDataType.Numero, False) & ","
                ' This is the Double behind INVEICULO. A True set through the property is written
                ' as -1.
                strSQL += fugAjustaCampoSQL(CStr(glfINVEICULO), enuContainerDataType.Numero, False) & ","
                strSQL += fugAjustaCampoSQL(glfdsModelo, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(glfdsMarca, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(glfdsnrSerie, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfcdItemCM) & ","
                strSQL += CStr(glfcdTipoContabilTCEPR) & ","
                strSQL += CStr(glfcdLocalidadeTCEPR) & ","
                strSQL += CStr(glfcdTipoBem) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfdtEnvioTCMCE), enuContainerDataType.Data, False) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfdtEnvioBemTCEPR), enuContainerDataType.Data, False) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfVlResidual), enuContainerDataType.Numero, False) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfVidaUtil), enuContainerDataType.Numero, False) & ","
                strSQL += fugAjustaCampoSQL(glfcdBemTCEPR, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfCdTpIngresso) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfDtInicioDepreciacao), enuContainerDataType.Data, False) & ","
                strSQL += CStr(glfInContabil) & ","
                strSQL += CStr(glfInDepreciavel) & ","
                strSQL += CStr(glfCdMetodoDepreciacao) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfVlComplementar), enuContainerDataType.Numero, False) & ","
                strSQL += CStr(glfCdUnidadeMedida) & ","
                strSQL += CStr(glfInEmProcessoAquisicaoConstrucao) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfDtInicioDepreciacaoOriginal), enuContainerDataType.Data, False) & ","
                strSQL += CStr(glfcdComissao) & ","
                strSQL += fugAjustaCampoSQL(CStr(glfCNPJExtinta), enuContainerDataType.Numero, False) & ","
                strSQL += fugAjustaCampoSQL(glfcdOrigemBemExtinta, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfcdTipoVinculo) & ","
                strSQL += CStr(glfcdOrigemBem) & ","
                strSQL += fugAjustaCampoSQL(glfnrDocumentoProprietario, enuContainerDataType.Texto, False) & ","
                strSQL += CStr(glfInNecessitaConferencia) & ","
                strSQL += fugAjustaCampoSQL(glfidUnidadeGestoraExtinta, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(glfdsValorComplementar, enuContainerDataType.Texto, False) & ","
                strSQL += fugAjustaCampoSQL(glfNUMERO_CERTIDAO_REGISTRO, enuContainerDataType.Texto, False) & ")"

                ' If the INSERT fails, the function ends here. glfID stays 0, so a retry still
                ' inserts.
                If Not supExecutaSQL(strSQL, 0, Nothing) Then Exit Function

                ' The new ID is read right after the INSERT and before logging. If the log call
                ' then fails, Grava returns False but glfID is already set, so a second Grava on
                ' this object takes the UPDATE branch instead of inserting again.
                glfID = modXLIB.fugRetornaId("ID")

                If Not supLogAtualizacao(Me.glfMenu, "INC Item Patrimonial:" & CStr(glfCdItem)) Then Exit Function

            Else

                ' The UPDATE pairs each column with its value by name, so its order may differ
                ' from the INSERT; the last four columns come in a different sequence here. It
                ' also rewrites CDItem from glfCdItem.
                strSQL += " UPDATE ITEM SET"
                strSQL += " nrNotaFiscal = " & fugAjustaCampoSQL(glfnrNotaFiscal, enuContainerDataType.Texto, False) & ","
                strSQL += " nrSerie = " & fugAjustaCampoSQL(glfnrSerie, enuContainerDataType.Texto, False) & ","
                strSQL += " nrTombamento = " & fugAjustaCampoSQL(glfnrTombamento, enuContainerDataType.Texto, False) & ","
                strSQL += " cdFornecedor = " & CStr(glfCdFornecedor) & ","
                strSQL += " cdSituacao = " & CStr(glfcdSituacao) & ","
                strSQL += " dtProximaManutencao = " & fugAjustaCampoSQL(CStr(glfdtProximaManutencao), enuContainerDataType.Data, False) & ","
                strSQL += " dtUltimaManutencao = " & fugAjustaCampoSQL(CStr(glfdtUltimaManutencao), enuContainerDataType.Data, False) & ","
                strSQL += " nrCadastroAR = " & fugAjustaCampoSQL(glfnrCadastroAR, enuContainerDataType.Texto, False) & ","
                strSQL += " Periodicidade = " & CStr(glfPeriodicidade) & ","
                strSQL += " tpManutencao = " & CStr(glftpManutencao) & ","
                strSQL += " CDItem = " & CStr(glfCdItem) & ","
                strSQL += " cdItemPai = " & CStr(glfCdItemPai) & ","
                strSQL += " cdLocalizacao = " & CStr(glfCdLocalizacao) & ","
                strSQL += " cdClassificacao = " & CStr(glfCdClassificacao) & ","
                strSQL += " dtAquisicao = " & fugAjustaCampoSQL(CStr(glfDtAquisicao), enuContainerDataType.Data, False) & ","
                strSQL += " dtUltMovto = " & fugAjustaCampoSQL(CStr(glfdtUltMovto), enuContainerDataType.Data, False) & ","
                strSQL += " vlAquisicao = " & fugAjustaCampoSQL(CStr(glfvlAquisicao), enuContainerDataType.Numero, False) & ","
                strSQL += " stItem = " & fugAjustaCampoSQL(glfstItem, enuContainerDataType.Texto, False) & ","
                strSQL += " cdEstadoConser = " & CStr(glfCdEstadoConser) & ","
                strSQL += " vlAtual = " & fugAjustaCampoSQL(CStr(glfvlAtual), enuContainerDataType.Numero, False) & ","
                strSQL += " dsItem = " & fugAjustaCampoSQL(glfdsItem, enuContainerDataType.Texto, False) & ","
                strSQL += " cdContabil = " & CStr(glfcdContabil) & ","
                strSQL += " nmProcLict = " & fugAjustaCampoSQL(glfnmProcLict, enuContainerDataType.Texto, False) & ","
                strSQL += " cdConvenio = " & CStr(glfcdConvenio) & ","
                strSQL += " nrPlaca = " & fugAjustaCampoSQL(glfNrPlaca, enuContainerDataType.Texto, False) & ","
                strSQL += " dsReduzida = " & fugAjustaCampoSQL(glfDsReduzida, enuContainerDataType.Texto, False) & ","
                strSQL += " nrEmpenho = " & fugAjustaCampoSQL(glfnrEmpenho, enuContainerDataType.Texto, False) & ","
                strSQL += " nrMatricula = " & fugAjustaCampoSQL(CStr(glfnrMatricula), enuContainerDataType.Numero, False) & ","
                strSQL += " INVEICULO = " & fugAjustaCampoSQL(CStr(glfINVEICULO), enuContainerDataType.Numero, False) & ","
                strSQL += " dsModelo = " & fugAjustaCampoSQL(glfdsModelo, enuContainerDataType.Texto, False) & ","
                strSQL += " dsMarca = " & fugAjustaCampoSQL(glfdsMarca, enuContainerDataType.Texto, False) & ","
                strSQL += " dsnrSerie = " & fugAjustaCampoSQL(glfdsnrSerie, enuContainerDataType.Texto, False) & ","
                strSQL += " cdItemCM = " & CStr(glfcdItemCM) & ","
                strSQL += " cdTipoContabilTCEPR = " & CStr(glfcdTipoContabilTCEPR) & ","
                strSQL += " cdLocalidadeTCEPR = " & CStr(glfcdLocalidadeTCEPR) & ","
                strSQL += " cdTipoBem = " & CStr(glfcdTipoBem) & ","
                strSQL += " dtEnvioTCMCE = " & fugAjustaCampoSQL(CStr(glfdtEnvioTCMCE), enuContainerDataType.Data, False) & ","
                strSQL += " dtEnvioBemTCEPR = " & fugAjustaCampoSQL(CStr(glfdtEnvioBemTCEPR), enuContainerDataType.Data, False) & ","
                strSQL += " vlResidual = " & fugAjustaCampoSQL(CStr(glfVlResidual), enuContainerDataType.Numero, False) & ","
                strSQL += " VidaUtil = " & fugAjustaCampoSQL(CStr(glfVidaUtil), enuContainerDataType.Numero, False) & ","
                strSQL += " cdBemTCEPR = " & fugAjustaCampoSQL(glfcdBemTCEPR, enuContainerDataType.Texto, False) & ","
                strSQL += " cdTpIngresso = " & CStr(glfCdTpIngresso) & ","
                strSQL += " DtInicioDepreciacao = " & fugAjustaCampoSQL(CStr(glfDtInicioDepreciacao), enuContainerDataType.Data, False) & ","
                strSQL += " InContabil = " & CStr(glfInContabil) & ","
                strSQL += " InDepreciavel = " & CStr(glfInDepreciavel) & ","
                strSQL += " CdMetodoDepreciacao = " & CStr(glfCdMetodoDepreciacao) & ","
                strSQL += " VlComplementar = " & fugAjustaCampoSQL(CStr(glfVlComplementar), enuContainerDataType.Numero, False) & ","
                strSQL += " CdUnidadeMedida = " & CStr(glfCdUnidadeMedida) & ","
                strSQL += " InEmProcessoAquisicaoConstrucao = " & CStr(glfInEmProcessoAquisicaoConstrucao) & ","
                strSQL += " DtInicioDepreciacaoOriginal = " & fugAjustaCampoSQL(CStr(glfDtInicioDepreciacaoOriginal), enuContainerDataType.Data, False) & ","
                strSQL += " cdComissao = " & CStr(glfcdComissao) & ","
                strSQL += " CNPJExtinta = " & fugAjustaCampoSQL(CStr(glfCNPJExtinta), enuContainerDataType.Numero, False) & ","
                strSQL += " cdOrigemBemExtinta = " & fugAjustaCampoSQL(glfcdOrigemBemExtinta, enuContainerDataType.Texto, False) & ","
                strSQL += " cdTipoVinculo = " & CStr(glfcdTipoVinculo) & ","
                strSQL += " cdOrigemBem = " & CStr(glfcdOrigemBem) & ","
                strSQL += " nrDocumentoProprietario = " & fugAjustaCampoSQL(glfnrDocumentoProprietario, enuContainerDataType.Texto, False) & ","
                strSQL += " NUMERO_CERTIDAO_REGISTRO = " & fugAjustaCampoSQL(glfNUMERO_CERTIDAO_REGISTRO, enuContainerDataType.Texto, False) & ","
                strSQL += " dsValorComplementar = " & fugAjustaCampoSQL(glfdsValorComplementar, enuContainerDataType.Texto, False) & ","
                strSQL += " idUnidadeGestoraExtinta = " & fugAjustaCampoSQL(glfidUnidadeGestoraExtinta, enuContainerDataType.Texto, False) & ","
                ' The last assignment has no trailing comma because the WHERE clause follows
                ' directly.
                strSQL += " InNecessitaConferencia = " & CStr(glfInNecessitaConferencia)
                ' The row is chosen by the ID read in Inicializa or set after an insert, not by
                ' cdItem. This lets cdItem itself be changed.
                strSQL += " WHERE ID = " & CStr(glfID)

                If Not supExecutaSQL(strSQL, 0, Nothing) Then Exit Function

                If Not supLogAtualizacao(Me.glfMenu, "ALT Item Patrimonial:" & CStr(glfCdItem)) Then Exit Function

            End If

            supReturn = True

        Catch ex As Exception
            ' Unlike the other members, failures here go to ExibeException instead of
            ' supTrataErro. The result is False.
            modTrataErrosCompat.ExibeException(Nothing)
            supReturn = False
        End Try

        Return supReturn

    End Function

    ''' <summary>
    ''' Stores the TIPOITEM key before loading, because Inicializa builds its join condition from
    ''' glfID_TipoItem.
    ''' </summary>
    Public Function InicializaPorTIPOITEM(pID_TIPOITEM As Integer) As Boolean Implements IItem.InicializaPorTIPOITEM
        glfID_TipoItem = pID_TIPOITEM
        Return Inicializa(modPPComum.enuTipoInicializacaoItem.ID_TIPOITEM)
    End Function
    ''' <summary>
    ''' glfCdItem must be set first because Inicializa builds its WHERE clause from it. If no row
    ''' matches, the requested code stays in glfCdItem while the other fields keep their earlier
    ''' values.
    ''' </summary>
    Public Function InicializaPorCodigo(pcdItem As Integer) As Boolean Implements IItem.InicializaPorCodigo
        glfCdItem = pcdItem
        Return Inicializa(modPPComum.enuTipoInicializacaoItem.CdItem)
    End Function
    ''' <summary>
    ''' Declared without an As clause, so it returns Object; the public Inicializa methods convert
    ''' the result to Boolean. True means the query ran without error, not that a row was found. A
    ''' fresh object with no matching row keeps ID 0, so a following Grava would insert.
    ''' </summary>
    Private Function Inicializa(pTipo As modPPComum.enuTipoInicializacaoItem)

        Dim r As DAORecordset
        Dim strSQL As String = ""

        Try
            ' The result is set False up front. Every exit before Inicializa = True, whether from
            ' a failed query or an exception, therefore reports failure.
            Inicializa = False
            strSQL = Nothing
            strSQL += " SELECT nrNotaFiscal,"
            strSQL += " nrSerie,"
            strSQL += " nrTombamento,"
            strSQL += " cdFornecedor,"
            strSQL += " cdSituacao,"
            strSQL += " dtProximaManutencao,"
            strSQL += " dtUltimaManutencao,"
            strSQL += " nrCadastroAR,"
            strSQL += " Periodicidade,"
            strSQL += " tpManutencao,"
            ' Qualified with the table name because the TIPOITEM join also exposes cdItem.
            ' Unqualified names must not also exist in TIPOITEM, or the join form of the query
            ' becomes ambiguous.
            strSQL += " item.CDItem,"
            strSQL += " cdItemPai,"
            strSQL += " cdLocalizacao,"
            strSQL += " cdClassificacao,"
            strSQL += " dtAquisicao,"
            strSQL += " dtUltMovto,"
            strSQL += " vlAquisicao,"
            strSQL += " stItem,"
            strSQL += " cdEstadoConser,"
            strSQL += " vlAtual,"
            strSQL += " dsItem,"
            strSQL += " cdContabil,"
            strSQL += " nmProcLict,"
            strSQL += " cdConvenio,"
            strSQL += " item.nrPlaca,"
            strSQL += " dsReduzida,"
            ' COALESCE turns NULL into a value the target field accepts. Here a NULL nrEmpenho
            ' loads as "" instead of the object's "0" default.
            strSQL += " COALESCE(nrEmpenho, '') AS nrEmpenho, "
            strSQL += " nrMatricula,"
            strSQL += " INVEICULO,"
            strSQL += " dsModelo,"
            strSQL += " dsMarca,"
            strSQL += " dsnrSerie,"
            strSQL += " cdItemCM,"
            strSQL += " cdTipoContabilTCEPR,"
            strSQL += " cdLocalidadeTCEPR,"
            strSQL += " cdTipoBem,"
            strSQL += " dtEnvioTCMCE,"
            strSQL += " dtEnvioBemTCEPR,"
            strSQL += " vlResidual,"
            strSQL += " VidaUtil,"
            strSQL += " cdBemTCEPR,"
            strSQL += " cdTpIngresso,"
            strSQL += " DtInicioDepreciacao,"
            strSQL += " InContabil,"
            strSQL += " InDepreciavel,"
            strSQL += " CdMetodoDepreciacao,"
            strSQL += " VlComplementar,"
            strSQL += " CdUnidadeMedida,"
            strSQL += " InEmProcessoAquisicaoConstrucao,"
            strSQL += " DtInicioDepreciacaoOriginal,"
            ' These columns get database-side defaults for NULL. The remaining columns are
            ' assigned straight from .Value and so need stored values their target field types can
            ' accept.
            strSQL += " COALESCE(cdComissao,0) AS cdComissao,"
            strSQL += " COALESCE(CNPJExtinta,0) AS CNPJExtinta,"
            strSQL += " COALESCE(cdTipoVinculo,'') AS cdTipoVinculo,"
            strSQL += " COALESCE(cdOrigemBem,0) AS cdOrigemBem,"
            strSQL += " COALESCE(nrDocumentoProprietario,'') AS nrDocumentoProprietario,"
            strSQL += " COALESCE(InNecessitaConferencia,0) AS InNecessitaConferencia,"
            strSQL += " idUnidadeGestoraExtinta,"
            strSQL += " dsValorComplementar,"
            strSQL += " NUMERO_CERTIDAO_REGISTRO,"
            strSQL += " ITEM.ID"
            strSQL += " FROM ITEM "
            ' The enum chooses the lookup. CdItem filters ITEM directly, and any other value joins
            ' TIPOITEM and filters on TI.ID taken from glfID_TipoItem.
            If pTipo = modPPComum.enuTipoInicializacaoItem.CdItem Then
                strSQL += " WHERE cdItem = " & CStr(glfCdItem)
            Else
                strSQL += " INNER JOIN TIPOITEM TI ON ITEM.cdItem = TI.cdItem"
                strSQL += " WHERE Ti.ID = " & CStr(glfID_TipoItem)
            End If

            If Not supConsultaSQL(strSQL, enuTipoCursor.dbOpenDynaset, glbDataBaseODBC, r) Then Exit Function

            ' Only the first returned row is copied, even if the join matches several. On EOF
            ' nothing is assigned and the object keeps its previous state.
            If Not r.EOF Then
                ' Two text columns and the date columns go through the Carrega helpers instead of
                ' direct assignment. The other columns convert implicitly into the field types.
                CarregaStringToObject(glfnrNotaFiscal, r.Fields("nrNotaFiscal").Value)
                glfnrSerie = r.Fields("nrSerie").Value
                glfnrTombamento = r.Fields("nrTombamento").Value
                glfCdFornecedor = r.Fields("cdFornecedor").Value
                glfcdSituacao = r.Fields("cdSituacao").Value
                CarregaDateToObject(glfdtProximaManutencao, r.Fields("dtProximaManutencao").Value)
                CarregaDateToObject(glfdtUltimaManutencao, r.Fields("dtUltimaManutencao").Value)
                glfnrCadastroAR = r.Fields("nrCadastroAR").Value
                glfPeriodicidade = r.Fields("Periodicidade").Value
                glftpManutencao = r.Fields("tpManutencao").Value
                glfCdItem = r.Fields("CDItem").Value
                glfCdItemPai = r.Fields("cdItemPai").Value
                glfCdLocalizacao = r.Fields("cdLocalizacao").Value
                glfCdClassificacao = r.Fields("cdClassificacao").Value
                CarregaDateToObject(glfDtAquisicao, r.Fields("dtAquisicao").Value)
                CarregaDateToObject(glfdtUltMovto, r.Fields("dtUltMovto").Value)
                glfvlAquisicao = r.Fields("vlAquisicao").Value
                glfstItem = r.Fields("stItem").Value
                glfCdEstadoConser = r.Fields("cdEstadoConser").Value
                glfvlAtual = r.Fields("vlAtual").Value
                glfdsItem = r.Fields("dsItem").Value
                glfcdContabil = r.Fields("cdContabil").Value
                glfnmProcLict = r.Fields("nmProcLict").Value
                glfcdConvenio = r.Fields("cdConvenio").Value
                glfNrPlaca = r.Fields("nrPlaca").Value
                glfDsReduzida = r.Fields("dsReduzida").Value
                glfnrEmpenho = r.Fields("nrEmpenho").Value
                glfnrMatricula = r.Fields("nrMatricula").Value
                glfINVEICULO = r.Fields("INVEICULO").Value
                glfdsModelo = r.Fields("dsModelo").Value
                glfdsMarca = r.Fields("dsMarca").Value
                glfdsnrSerie = r.Fields("dsnrSerie").Value
                glfcdItemCM = r.Fields("cdItemCM").Value
                glfcdTipoContabilTCEPR = r.Fields("cdTipoContabilTCEPR").Value
                glfcdLocalidadeTCEPR = r.Fields("cdLocalidadeTCEPR").Value
                glfcdTipoBem = r.Fields("cdTipoBem").Value
                CarregaDateToObject(glfdtEnvioTCMCE, r.Fields("dtEnvioTCMCE").Value)
                CarregaDateToObject(glfdtEnvioBemTCEPR, r.Fields("dtEnvioBemTCEPR").Value)
                glfVlResidual = r.Fields("vlResidual").Value
                glfVidaUtil = r.Fields("VidaUtil").Value
                glfcdBemTCEPR = r.Fields("cdBemTCEPR").Value
                glfCdTpIngresso = r.Fields("cdTpIngresso").Value
                CarregaDateToObject(glfDtInicioDepreciacao, r.Fields("DtInicioDepreciacao").Value)
                glfInContabil = r.Fields("InContabil").Value
                glfInDepreciavel = r.Fields("InDepreciavel").Value
                glfCdMetodoDepreciacao = r.Fields("CdMetodoDepreciacao").Value
                glfVlComplementar = r.Fields("VlComplementar").Value
                glfCdUnidadeMedida = r.Fields("CdUnidadeMedida").Value
                glfInEmProcessoAquisicaoConstrucao = r.Fields("InEmProcessoAquisicaoConstrucao").Value
                CarregaDateToObject(glfDtInicioDepreciacaoOriginal, r.Fields("DtInicioDepreciacaoOriginal").Value)
                glfcdComissao = r.Fields("cdComissao").Value
                glfCNPJExtinta = r.Fields("CNPJExtinta").Value
                glfcdTipoVinculo = r.Fields("cdTipoVinculo").Value
                glfcdOrigemBem = r.Fields("cdOrigemBem").Value
                glfnrDocumentoProprietario = r.Fields("nrDocumentoProprietario").Value
                glfInNecessitaConferencia = r.Fields("InNecessitaConferencia").Value
                glfidUnidadeGestoraExtinta = r.Fields("idUnidadeGestoraExtinta").Value
                glfdsValorComplementar = r.Fields("dsValorComplementar").Value
                CarregaStringToObject(glfNUMERO_CERTIDAO_REGISTRO, r.Fields("NUMERO_CERTIDAO_REGISTRO").Value)
                ' Loading ID is what makes a later Grava take the UPDATE branch for this row.
                glfID = r.Fields("ID").Value

            End If
            r.Close()

            ' Reached both when a row was loaded and when the query returned nothing.
            Inicializa = True

        Catch ex As Exception
            ' An exception part-way through the copying leaves the earlier fields overwritten and
            ' the later ones unchanged. The function then returns False.
            supTrataErro(Err, Nothing)
        End Try

    End Function

End Class
