' Loads, saves and checks one row of the ITEMCOMODATO table behind the IItem interface, keeping
' each column in a private field that the properties read and write. InicializaPorCodigo or
' InicializaPorTIPOITEM stores the lookup key and calls Inicializa, which selects the row and
' copies its columns into the fields, including the ID key. Grava inserts the row while that ID is
' still 0 and then takes the ID from fugRetornaId; otherwise it updates the row with that ID. Each
' write is logged against the object passed through menu. The situation checks fill a message that
' MensagemSituacaoItem exposes: the check reached through IItem looks at MOVIMENTOCOMODATO
' movements, while the public one on the class looks at inventory and the last movement date. Many
' IItem members have no field: their setters discard the value and their getters return a fixed
' result.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports [AS].Comum.modXLIB
Imports [AS].Comum
Imports MelroNex

Public Class clsItemComodato
    Implements IItem

    ''' <summary>
    ''' Each field holds one column of the ITEMCOMODATO row. Inicializa writes the fields and Grava
    ''' reads them back in the same column order. Inicializa replaces them only when a row is found,
    ''' so on a miss they keep their earlier or default values.
    ''' </summary>
    Private glfCdItem As Integer
    Private glfNrPlaca As String = ""
    Private glfdsItem As String = ""
    Private glfDtAquisicao As Date
    Private glfdtUltMovto As Date
    Private glfdtTerminoComodato As Date
    Private glfCdLocalizacao As Integer
    Private glfCdClassificacao As Integer
    Private glfCdEstadoConser As Short
    Private glfCdFornecedor As Integer
    Private glfdsDocumentoEntrega As String = ""
    Private glfvlAtual As Double
    Private glfcdSituacao As Integer
    ''' <summary>
    ''' A new object saved without setting stItem writes "N".
    ''' </summary>
    Private glfstItem As String = "N"
    Private glfdtUltimaManutencao As Date
    Private glfdtProximaManutencao As Date
    Private glfPeriodicidade As Short
    ''' <summary>
    ''' Nothing marks an absent maintenance type: Inicializa sets it from a NULL column, and Grava
    ''' then sends it through fugAjustaCampoSQL instead of Val.
    ''' </summary>
    Private glftpManutencao As String = Nothing
    Private glfDsReduzida As String = ""
    ''' <summary>
    ''' Stored as Double although the INVEICULO property is Boolean. VB converts True to -1 and
    ''' False to 0, so a flag set to True is saved as -1, and any nonzero value loaded from the
    ''' column reads back as True.
    ''' </summary>
    Private glfINVEICULO As Double
    Private glfdsModelo As String = ""
    Private glfdsMarca As String = ""
    Private glfdsnrSerie As String = ""
    Private glfVlResidual As Double
    Private glfVidaUtil As Double
    Private glfDtInicioDepreciacao As Date
    ''' <summary>
    ''' InContabil and InDepreciavel are Boolean properties over Short fields, so True is kept, and
    ''' concatenated into the SQL, as -1, and False as 0.
    ''' </summary>
    Private glfInContabil As Short
    Private glfInDepreciavel As Short
    Private glfCdMetodoDepreciacao As Short
    Private glfVlComplementar As Double
    Private glfCdUnidadeMedida As Short
    Private glfcdContabil As Integer
    Private glfcdTipoContabilTCEPR As Short
    Private glfcdBemTCEPR As String = ""
    Private glfcdLocalidadeTCEPR As Integer
    Private glfdtEnvioBemTCEPR As Date
    Private glfcdTipoBem As Short
    Private glfDtInicioDepreciacaoOriginal As Date
    Private glfcdComissao As Short
    ''' <summary>
    ''' -1 means no origin: it is the initial value, Inicializa puts it back when the column is
    ''' NULL, and Grava writes it as -1 rather than NULL.
    ''' </summary>
    Private glfcdOrigemBem As Short = -1
    Private glfnrDocumentoProprietario As String = Nothing
    Private glfdsValorComplementar As String = ""
    ''' <summary>
    ''' Row key. 0 means not yet stored, which makes Grava insert; it becomes nonzero after a
    ''' successful insert or a load that found a row.
    ''' </summary>
    Private glfID As Integer = 0
    ''' <summary>
    ''' Key matched against TIPOITEM.ID when Inicializa runs in ID_TIPOITEM mode.
    ''' </summary>
    Private glfID_TipoItem As Integer
    ''' <summary>
    ''' Set only through the write-only menu property and passed to supLogAtualizacao on every
    ''' insert or update, so it needs to be set before Grava runs.
    ''' </summary>
    Private glfMenu As Object
    ''' <summary>
    ''' Filled by the situation checks and read through MensagemSituacaoItem. It keeps the previous
    ''' text whenever a check returns without setting it.
    ''' </summary>
    Private glfMensagemSituacaoItem As String = ""

    Public WriteOnly Property menu As Object Implements IItem.menu
        Set(value As Object)
            glfMenu = value
        End Set
    End Property
    ''' <summary>
    ''' Like every IItem property here whose setter is empty, it keeps nothing. Its getter returns
    ''' Nothing, which is a null reference for String and 0 for numeric types.
    ''' </summary>
    Property nrNotaFiscal As String Implements IItem.nrNotaFiscal
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Property nrSerie As String Implements IItem.nrSerie
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Property nrTombamento As String Implements IItem.nrTombamento
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Property cdFornecedor As Integer Implements IItem.cdFornecedor
        Get
            Return glfCdFornecedor
        End Get
        Set(value As Integer)
            glfCdFornecedor = value
        End Set
    End Property

    ''' <summary>
    ''' Exposed as Short over an Integer field, so a loaded code outside the Short range would
    ''' overflow when read through this property.
    ''' </summary>
    Property cdSituacao As Short Implements IItem.cdSituacao
        Get
            Return glfcdSituacao
        End Get
        Set(value As Short)
            glfcdSituacao = value
        End Set
    End Property

    Property dtProximaManutencao As Date Implements IItem.dtProximaManutencao
        Get
            Return glfdtProximaManutencao
        End Get
        Set(value As Date)
            glfdtProximaManutencao = value
        End Set
    End Property

    Property dtUltimaManutencao As Date Implements IItem.dtUltimaManutencao
        Get
            Return glfdtUltimaManutencao
        End Get
        Set(value As Date)
            glfdtUltimaManutencao = value
        End Set
    End Property

    Property nrCadastroAR As String Implements IItem.nrCadastroAR
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Property Periodicidade As Short Implements IItem.Periodicidade
        Get
            Return glfPeriodicidade
        End Get
        Set(value As Short)
            glfPeriodicidade = value
        End Set
    End Property

    Property tpManutencao As String Implements IItem.tpManutencao
        Get
            Return glftpManutencao
        End Get
        Set(value As String)
            glftpManutencao = value
        End Set
    End Property

    Property CdItem As Integer Implements IItem.CdItem
        Get
            Return glfCdItem
        End Get
        Set(value As Integer)
            glfCdItem = value
        End Set
    End Property
    ''' <summary>
    ''' Returns 0, since Nothing converts to 0 for Integer, so items of this class never report a
    ''' parent.
    ''' </summary>
    Property CDItemPai As Integer Implements IItem.CDItemPai
        Get
            Return Nothing
        End Get
        Set(value As Integer)

        End Set
    End Property
    Property cdLocalizacao As Integer Implements IItem.cdLocalizacao
        Get
            Return glfCdLocalizacao
        End Get
        Set(value As Integer)
            glfCdLocalizacao = value
        End Set
    End Property

    Property cdClassificacao As Integer Implements IItem.cdClassificacao
        Get
            Return glfCdClassificacao
        End Get
        Set(value As Integer)
            glfCdClassificacao = value
        End Set
    End Property

    Property DtAquisicao As Date Implements IItem.DtAquisicao
        Get
            Return glfDtAquisicao
        End Get
        Set(value As Date)
            glfDtAquisicao = value
        End Set
    End Property

    Property dtUltMovto As Date Implements IItem.dtUltMovto
        Get
            Return glfdtUltMovto
        End Get
        Set(value As Date)
            glfdtUltMovto = value
        End Set
    End Property

    ''' <summary>
    ''' Acquisition value is not kept for this class: reads give 0, and Grava has no column for it.
    ''' </summary>
    Property vlAquisicao As Double Implements IItem.vlAquisicao
        Get
            Return Nothing
        End Get
        Set(value As Double)

        End Set
    End Property

    Property stItem As String Implements IItem.stItem
        Get
            Return glfstItem
        End Get
        Set(value As String)
            glfstItem = value
        End Set
    End Property

    Property CdEstadoConser As Short Implements IItem.CdEstadoConser
        Get
            Return glfCdEstadoConser
        End Get
        Set(value As Short)
            glfCdEstadoConser = value
        End Set
    End Property

    Property vlAtual As Double Implements IItem.vlAtual
        Get
            Return glfvlAtual
        End Get
        Set(value As Double)
            glfvlAtual = value
        End Set
    End Property

    Property dsItem As String Implements IItem.dsItem
        Get
            Return glfdsItem
        End Get
        Set(value As String)
            glfdsItem = value
        End Set
    End Property

    Property cdContabil As Integer Implements IItem.cdContabil
        Get
            Return glfcdContabil
        End Get
        Set(value As Integer)
            glfcdContabil = value
        End Set
    End Property

    Property nmProcLict As String Implements IItem.nmProcLict
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Property cdConvenio() As Integer Implements IItem.cdConvenio
        Get
            Return Nothing
        End Get
        Set(ByVal value As Integer)

        End Set
    End Property

    Property nrPlaca As String Implements IItem.nrPlaca
        Get
            Return glfNrPlaca
        End Get
        Set(value As String)
            glfNrPlaca = value
        End Set
    End Property

    Property DsReduzida As String Implements IItem.DsReduzida
        Get
            Return glfDsReduzida
        End Get
        Set(value As String)
            glfDsReduzida = value
        End Set
    End Property

    Property nrEmpenho As String Implements IItem.nrEmpenho
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property

    Property nrMatricula As Double Implements IItem.nrMatricula
        Get
            Return Nothing
        End Get
        Set(value As Double)

        End Set
    End Property

    Property INVEICULO As Boolean Implements IItem.INVEICULO
        Get
            ' Converts the Double field to Boolean: 0 gives False and anything else gives True.
            Return glfINVEICULO
        End Get
        Set(value As Boolean)
            glfINVEICULO = value
        End Set
    End Property

    Property dsModelo As String Implements IItem.dsModelo
        Get
            Return glfdsModelo
        End Get
        Set(value As String)
            glfdsModelo = value
        End Set
    End Property

    Property dsMarca As String Implements IItem.dsMarca
        Get
            Return glfdsMarca
        End Get
        Set(value As String)
            glfdsMarca = value
        End Set
    End Property

    Property dsnrSerie As String Implements IItem.dsnrSerie
        Get
            Return glfdsnrSerie
        End Get
        Set(value As String)
            glfdsnrSerie = value
        End Set
    End Property

    Property cdItemCM As Integer Implements IItem.cdItemCM
        Get
            Return Nothing
        End Get
        Set(value As Integer)

        End Set
    End Property

    Property cdTipoContabilTCEPR As Short Implements IItem.cdTipoContabilTCEPR
        Get
            Return glfcdTipoContabilTCEPR
        End Get
        Set(value As Short)
            glfcdTipoContabilTCEPR = value
        End Set
    End Property

    Property cdLocalidadeTCEPR As Integer Implements IItem.cdLocalidadeTCEPR
        Get
            Return glfcdLocalidadeTCEPR
        End Get
        Set(value As Integer)
            glfcdLocalidadeTCEPR = value
        End Set
    End Property

    Property cdTipoBem As Short Implements IItem.cdTipoBem
        Get
            Return glfcdTipoBem
        End Get
        Set(value As Short)
            glfcdTipoBem = value
        End Set
    End Property

    ''' <summary>
    ''' Fixed date returned whatever is set; no field or column backs it.
    ''' </summary>
    Property dtEnvioTCMCE As Date Implements IItem.dtEnvioTCMCE
        Get
            Return #12/30/1899#
        End Get
        Set(value As Date)
        End Set
    End Property

    Property dtEnvioBemTCEPR As Date Implements IItem.dtEnvioBemTCEPR
        Get
            Return glfdtEnvioBemTCEPR
        End Get
        Set(value As Date)
            glfdtEnvioBemTCEPR = value
        End Set
    End Property

    Property VlResidual As Double Implements IItem.VlResidual
        Get
            Return glfVlResidual
        End Get
        Set(value As Double)
            glfVlResidual = value
        End Set
    End Property

    Property VidaUtil As Double Implements IItem.VidaUtil
        Get
            Return glfVidaUtil
        End Get
        Set(value As Double)
            glfVidaUtil = value
        End Set
    End Property

    Property cdBemTCEPR As String Implements IItem.cdBemTCEPR
        Get
            Return glfcdBemTCEPR
        End Get
        Set(value As String)
            glfcdBemTCEPR = value
        End Set
    End Property

    ''' <summary>
    ''' Always reports 3; the setter discards the value.
    ''' </summary>
    Property CdTpIngresso As Short Implements IItem.CdTpIngresso
        Get
            Return 3
        End Get
        Set(value As Short)

        End Set
    End Property

    Property DtInicioDepreciacao As Date Implements IItem.DtInicioDepreciacao
        Get
            Return glfDtInicioDepreciacao
        End Get
        Set(value As Date)
            glfDtInicioDepreciacao = value
        End Set
    End Property

    Property InContabil As Boolean Implements IItem.InContabil
        Get
            Return glfInContabil
        End Get
        Set(value As Boolean)
            glfInContabil = value
        End Set
    End Property

    Property InDepreciavel As Boolean Implements IItem.InDepreciavel
        Get
            Return glfInDepreciavel
        End Get
        Set(value As Boolean)
            glfInDepreciavel = value
        End Set
    End Property

    Property CdMetodoDepreciacao As Short Implements IItem.CdMetodoDepreciacao
        Get
            Return glfCdMetodoDepreciacao
        End Get
        Set(value As Short)
            glfCdMetodoDepreciacao = value
        End Set
    End Property

    Property VlComplementar As Double Implements IItem.VlComplementar
        Get
            Return glfVlComplementar
        End Get
        Set(value As Double)
            glfVlComplementar = value
        End Set
    End Property

    Property CdUnidadeMedida As Short Implements IItem.CdUnidadeMedida
        Get
            Return glfCdUnidadeMedida
        End Get
        Set(value As Short)
            glfCdUnidadeMedida = value
        End Set
    End Property

    ''' <summary>
    ''' Always False for this class; sets are ignored.
    ''' </summary>
    Property InEmProcessoAquisicaoConstrucao As Boolean Implements IItem.InEmProcessoAquisicaoConstrucao
        Get
            Return False
    End Get
        Set(value As Boolean)

        End Set
    End Property

    Property DtInicioDepreciacaoOriginal As Date Implements IItem.DtInicioDepreciacaoOriginal
        Get
            Return glfDtInicioDepreciacaoOriginal
        End Get
        Set(value As Date)
            glfDtInicioDepreciacaoOriginal = value
        End Set
    End Property

    Property cdComissao As Short Implements IItem.cdComissao
        Get
            Return glfcdComissao
        End Get
        Set(value As Short)
            glfcdComissao = value
        End Set
    End Property
    Property CNPJExtinta As Double Implements IItem.CNPJExtinta
        Get
            Return Nothing
        End Get
        Set(value As Double)

        End Set
    End Property

    Property cdOrigemBemExtinta As String Implements IItem.cdOrigemBemExtinta
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property
    Property cdTipoVinculo As Short Implements IItem.cdTipoVinculo
        Get
            Return Nothing
        End Get
        Set(value As Short)

        End Set
    End Property
    Property cdOrigemBem As Short Implements IItem.cdOrigemBem
        Get
            Return glfcdOrigemBem
        End Get
        Set(value As Short)
            glfcdOrigemBem = value
        End Set
    End Property

    Property nrDocumentoProprietario As String Implements IItem.nrDocumentoProprietario
        Get
            Return glfnrDocumentoProprietario
        End Get
        Set(value As String)
            glfnrDocumentoProprietario = value
        End Set
    End Property

    Property InNecessitaConferencia As Boolean Implements IItem.InNecessitaConferencia
        Get
            Return False
    End Get
        Set(value As Boolean)

        End Set
    End Property

    ''' <summary>
    ''' Returning False from a String property converts to the text "False", so that is what callers
    ''' read.
    ''' </summary>
    Property idUnidadeGestoraExtinta As String Implements IItem.idUnidadeGestoraExtinta
        Get
            Return False
    End Get
        Set(value As String)

        End Set
    End Property

    Property dsValorComplementar As String Implements IItem.dsValorComplementar
        Get
            Return glfdsValorComplementar
        End Get
        Set(value As String)
            glfdsValorComplementar = value
        End Set
    End Property

    ''' <summary>
    ''' The empty getter returns Nothing; the value is neither stored nor saved.
    ''' </summary>
    Property NUMEROCERTIDAOREGISTRO As String Implements IItem.NUMEROCERTIDAOREGISTRO
        Get

        End Get
        Set(value As String)

        End Set
    End Property

    Property dtTerminoComodato As Date Implements IItem.dtTerminoComodato
        Get
            Return glfdtTerminoComodato
        End Get
        Set(value As Date)
            glfdtTerminoComodato = value
        End Set
    End Property

    Property dsDocumentoEntrega As String Implements IItem.dsDocumentoEntrega
        Get
            Return glfdsDocumentoEntrega
        End Get
        Set(value As String)
            glfdsDocumentoEntrega = value
        End Set
    End Property

    ''' <summary>
    ''' Setting ID directly changes which row Grava updates. Setting it to 0 makes Grava insert
    ''' instead.
    ''' </summary>
    Property ID As Integer Implements IItem.ID
        Get
            Return glfID
        End Get
        Set(ByVal value As Integer)
            glfID = value
        End Set
    End Property
    ''' <summary>
    ''' Fixed at 1 for every instance of this class.
    ''' </summary>
    ReadOnly Property TipoItem As Short Implements IItem.TipoItem
        Get
            Return 1
        End Get
    End Property

    ''' <summary>
    ''' Class-level check, separate from the one IItem callers reach through
    ''' IItem_PossuiSituacaoImpeditiva below. It blocks a change dated pDtReferencia when
    ''' funBemEmInventario reports the item in inventory, or when the last movement date is after
    ''' pDtReferencia, and sets the matching message.
    ''' </summary>
    ReadOnly Property PossuiSituacaoImpeditiva(pDtReferencia As Date) As Boolean
        Get
            ' Starting at True makes both early returns and any exception report a blocking
            ' situation; only reaching the end of the Try clears it.
            Dim bRetorno As Boolean = True

            Try
                If modPPComum.funBemEmInventario(glfCdItem, pDtReferencia) Then
                    glfMensagemSituacaoItem = "Este item encontra-se em inventário." & vbCr & _
                                              "A alteração não é permitida."
                    Return bRetorno
                End If

                ' Example: last movement 15/03 and reference 10/03 gives True, with a message
                ' citing 15/03 in DD/MM/YYYY form. A reference of 15/03 or later passes, since
                ' equal dates are allowed.
                If glfdtUltMovto > pDtReferencia Then
                    glfMensagemSituacaoItem = "A data de movimento informada é anterior ao " & _
                                              "último movimento deste bem. (" & _
                                              Format6(glfdtUltMovto, "DD/MM/YYYY", 0, 0) & ")"
                    Return bRetorno
                End If

                ' No blocking situation; the message is left unchanged on this path, so it still
                ' holds the text of any earlier check.
                bRetorno = False

            Catch ex As Exception
                ' After the error handler bRetorno is still True, so a failed check blocks rather
                ' than allows.
                supTrataErro(Err, Nothing)
            End Try

            PossuiSituacaoImpeditiva = bRetorno
        End Get
    End Property
    ''' <summary>
    ''' Returns the text left by the last situation check, whichever of the two variants ran.
    ''' </summary>
    ReadOnly Property MensagemSituacaoItem As String Implements IItem.MensagemSituacaoItem
        Get
            Return glfMensagemSituacaoItem
        End Get
    End Property

    ''' <summary>
    ''' Persists the fields: it inserts when glfID is 0 and otherwise updates the row with that ID,
    ''' then logs the action through supLogAtualizacao with the menu object. Returns True only when
    ''' both the SQL and the log succeed; a failure of either, or an exception, returns False.
    ''' </summary>
    Public Function Grava() As Boolean Implements IItem.Grava
        Dim bRetorno As Boolean = False

        Try
            Dim SQL As String = Nothing

            ' glfID stays 0 for an object that was never loaded or whose load found no row, so
            ' such objects insert a new row.
            If glfID = 0 Then
                ' The column list and the VALUES list are positional and both hold 42 entries. A
                ' new column must be added at the same position in each, and also to the UPDATE
                ' and to the SELECT in Inicializa.
                SQL &= " INSERT INTO ITEMCOMODATO ("
                SQL &= " CDItem,"
                SQL &= " nrPlaca,"
                SQL &= " dsItem,"
                SQL &= " dtAquisicao,"
                SQL &= " dtUltMovto,"
                SQL &= " dtTerminoComodato,"
                SQL &= " cdLocalizacao,"
                SQL &= " cdClassificacao,"
                SQL &= " cdEstadoConser,"
                SQL &= " cdFornecedor,"
                SQL &= " dsDocumentoEntrega,"
                SQL &= " vlAtual,"
                SQL &= " cdSituacao,"
                SQL &= " stItem,"
                SQL &= " dtUltimaManutencao,"
                SQL &= " dtProximaManutencao,"
                SQL &= " Periodicidade,"
                SQL &= " tpManutencao,"
                SQL &= " dsReduzida,"
                SQL &= " INVEICULO,"
                SQL &= " dsModelo,"
                SQL &= " dsMarca,"
                SQL &= " dsnrSerie,"
                SQL &= " vlResidual,"
                SQL &= " VidaUtil,"
                SQL &= " DtInicioDepreciacao,"
                SQL &= " InContabil,"
                SQL &= " InDepreciavel,"
                SQL &= " CdMetodoDepreciacao,"
                SQL &= " VlComplementar,"
                SQL &= " CdUnidadeMedida,"
                SQL &= " cdContabil,"
                SQL &= " cdTipoContabilTCEPR,"
                SQL &= " cdBemTCEPR,"
                SQL &= " cdLocalidadeTCEPR,"
                SQL &= " dtEnvioBemTCEPR,"
                SQL &= " cdTipoBem,"
                SQL &= " DtInicioDepreciacaoOriginal,"
                SQL &= " cdComissao,"
                SQL &= " cdOrigemBem,"
                SQL &= " nrDocumentoProprietario,"
                SQL &= " dsValorComplementar)"
                SQL &= " VALUES ("
                ' Integer and Short codes are concatenated as plain numbers, while text, dates and
                ' Double values go through fugAjustaCampoSQL with their container type.
                SQL &= glfCdItem & ","
                SQL &= fugAjustaCampoSQL(glfNrPlaca, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfdsItem, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfDtAquisicao, enuContainerDataType.adSQLDate, False) & ","
                SQL &= fugAjustaCampoSQL(glfdtUltMovto, enuContainerDataType.adSQLDate, False) & ","
                SQL &= fugAjustaCampoSQL(glfdtTerminoComodato, enuContainerDataType.adSQLDate, False) & ","
                SQL &= glfCdLocalizacao & ","
                SQL &= glfCdClassificacao & ","
                SQL &= glfCdEstadoConser & ","
                SQL &= glfCdFornecedor & ","
                SQL &= fugAjustaCampoSQL(glfdsDocumentoEntrega, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfvlAtual, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= glfcdSituacao & ","
                SQL &= fugAjustaCampoSQL(glfstItem, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfdtUltimaManutencao, enuContainerDataType.adSQLDate, False) & ","
                SQL &= fugAjustaCampoSQL(glfdtProximaManutencao, enuContainerDataType.adSQLDate, False) & ","
                SQL &= glfPeriodicidade & ","
                ' In VB, comparing a String with Nothing treats Nothing and "" as equal, so both
                ' take the fugAjustaCampoSQL branch. Any other text is turned into a number by
                ' Val: "12abc" becomes 12 and "abc" becomes 0.
                SQL &= If(glftpManutencao = Nothing, fugAjustaCampoSQL(glftpManutencao, enuContainerDataType.adSQLChar, False), Val(glftpManutencao)) & ","
                SQL &= fugAjustaCampoSQL(glfDsReduzida, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfINVEICULO, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= fugAjustaCampoSQL(glfdsModelo, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfdsMarca, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfdsnrSerie, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfVlResidual, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= fugAjustaCampoSQL(glfVidaUtil, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= fugAjustaCampoSQL(glfDtInicioDepreciacao, enuContainerDataType.adSQLDate, False) & ","
                ' Booleans kept in Short fields, so these write -1 for True and 0 for False.
                SQL &= glfInContabil & ","
                SQL &= glfInDepreciavel & ","
                SQL &= glfCdMetodoDepreciacao & ","
                SQL &= fugAjustaCampoSQL(glfVlComplementar, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= CStr(glfCdUnidadeMedida) & ","
                SQL &= glfcdContabil & ","
                SQL &= glfcdTipoContabilTCEPR & ","
                SQL &= fugAjustaCampoSQL(glfcdBemTCEPR, enuContainerDataType.adSQLChar, False) & ","
                SQL &= glfcdLocalidadeTCEPR & ","
                SQL &= fugAjustaCampoSQL(glfdtEnvioBemTCEPR, enuContainerDataType.adSQLDate, False) & ","
                SQL &= glfcdTipoBem & ","
                SQL &= fugAjustaCampoSQL(glfDtInicioDepreciacaoOriginal, enuContainerDataType.adSQLDate, False) & ","
                SQL &= glfcdComissao & ","
                ' Written as -1 when no origin was set or loaded.
                SQL &= glfcdOrigemBem & ","
                SQL &= fugAjustaCampoSQL(glfnrDocumentoProprietario, enuContainerDataType.adSQLChar, False) & ","
                SQL &= fugAjustaCampoSQL(glfdsValorComplementar, enuContainerDataType.adSQLChar, False) & ")"


                ' Exit Function here leaves Grava at its default False, and glfID stays 0.
                If Not supExecutaSQL(SQL, 0, Nothing) Then Exit Function

                If Not supLogAtualizacao(Me.glfMenu, "INC Item Comodato:" & Me.glfCdItem) Then Exit Function

                ' The new key is stored only after both the insert and the log succeed, and from
                ' then on Grava on this object takes the UPDATE branch. If the log call fails, the
                ' row exists but glfID remains 0.
                glfID = fugRetornaId("ID")
            Else
                ' Rewrites every column, CDItem included, for the row matched by ID, so fields
                ' that were never loaded or set are saved with their current values.
                SQL &= " UPDATE ITEMCOMODATO SET"
                SQL &= " CDItem = " & glfCdItem & ","
                SQL &= " nrPlaca = " & fugAjustaCampoSQL(glfNrPlaca, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " dsItem = " & fugAjustaCampoSQL(glfdsItem, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " dtAquisicao = " & fugAjustaCampoSQL(glfDtAquisicao, enuContainerDataType.adSQLDate, False) & ","
                SQL &= " dtUltMovto = " & fugAjustaCampoSQL(glfdtUltMovto, enuContainerDataType.adSQLDate, False) & ","
                SQL &= " dtTerminoComodato = " & fugAjustaCampoSQL(glfdtTerminoComodato, enuContainerDataType.adSQLDate, False) & ","
                SQL &= " cdLocalizacao = " & glfCdLocalizacao & ","
                SQL &= " cdClassificacao = " & glfCdClassificacao & ","
                SQL &= " cdEstadoConser = " & glfCdEstadoConser & ","
                SQL &= " cdFornecedor = " & glfCdFornecedor & ","
                SQL &= " dsDocumentoEntrega = " & fugAjustaCampoSQL(glfdsDocumentoEntrega, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " vlAtual = " & fugAjustaCampoSQL(glfvlAtual, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= " cdSituacao = " & glfcdSituacao & ","
                SQL &= " stItem = " & fugAjustaCampoSQL(glfstItem, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " dtUltimaManutencao = " & fugAjustaCampoSQL(glfdtUltimaManutencao, enuContainerDataType.adSQLDate, False) & ","
                SQL &= " dtProximaManutencao = " & fugAjustaCampoSQL(glfdtProximaManutencao, enuContainerDataType.adSQLDate, False) & ","
                SQL &= " Periodicidade = " & glfPeriodicidade & ","
                ' Same Nothing and Val handling as in the INSERT.
                SQL &= " tpManutencao = " & If(glftpManutencao = Nothing, fugAjustaCampoSQL(glftpManutencao, enuContainerDataType.adSQLChar, False), Val(glftpManutencao)) & ","
                SQL &= " dsReduzida = " & fugAjustaCampoSQL(glfDsReduzida, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " INVEICULO = " & fugAjustaCampoSQL(glfINVEICULO, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= " dsModelo = " & fugAjustaCampoSQL(glfdsModelo, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " dsMarca = " & fugAjustaCampoSQL(glfdsMarca, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " dsnrSerie = " & fugAjustaCampoSQL(glfdsnrSerie, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " vlResidual = " & fugAjustaCampoSQL(glfVlResidual, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= " VidaUtil = " & fugAjustaCampoSQL(glfVidaUtil, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= " DtInicioDepreciacao = " & fugAjustaCampoSQL(glfDtInicioDepreciacao, enuContainerDataType.adSQLDate, False) & ","
                SQL &= " InContabil = " & glfInContabil & ","
                SQL &= " InDepreciavel = " & glfInDepreciavel & ","
                SQL &= " CdMetodoDepreciacao = " & glfCdMetodoDepreciacao & ","
                SQL &= " VlComplementar = " & fugAjustaCampoSQL(glfVlComplementar, enuContainerDataType.adSQLDouble, False) & ","
                SQL &= " CdUnidadeMedida = " & CStr(glfCdUnidadeMedida) & ","
                SQL &= " cdContabil = " & glfcdContabil & ","
                SQL &= " cdTipoContabilTCEPR = " & glfcdTipoContabilTCEPR & ","
                SQL &= " cdBemTCEPR = " & fugAjustaCampoSQL(glfcdBemTCEPR, enuContainerDataType.adSQLChar, False) & ","
                SQL &= " cdLocalidadeTCEPR = " & glfcdLocalidadeTCEPR & ","
                SQL &= " dtEnvioBemTCEPR = " & fugAjustaCampoSQL(glfdtEnvioBemTCEPR, enuContainerDataType.adSQLDate, False) & ","
                SQL &= " cdTipoBem = " & glfcdTipoBem & ","
                SQL &= " DtInicioDepreciacaoOriginal = " & fugAjustaCampoSQL(glfDtInicioDepreciacaoOriginal, enuContainerDataType.adSQLDate, False) & ","
                SQL &= " cdComissao = " & glfcdComissao & ","
                SQL &= " cdOrigemBem = " & glfcdOrigemBem & ","
                SQL &= " nrDocumentoProprietario = " & fugAjustaCampoSQL(glfnrDocumentoProprietario, enuContainerDataType.adSQLChar, False) & ","
                ' The last assignment has no trailing comma because the WHERE clause follows.
                SQL &= " dsValorComplementar = " & fugAjustaCampoSQL(glfdsValorComplementar, enuContainerDataType.adSQLChar, False)
                SQL &= " WHERE ID = " & glfID
                If Not supExecutaSQL(SQL, 0, Nothing) Then Exit Function

                ' A log failure returns False even though the UPDATE has already run.
                If Not supLogAtualizacao(Me.glfMenu, "ALT Item Comodato:" & Me.glfCdItem) Then Exit Function

            End If

            bRetorno = True
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

        Grava = bRetorno
    End Function
    ''' <summary>
    ''' Looks the item up through the TIPOITEM row whose ID is pID_TIPOITEM; glfID_TipoItem must be
    ''' set before Inicializa builds its join.
    ''' </summary>
    Public Function InicializaPorTIPOITEM(pID_TIPOITEM As Integer) As Boolean Implements IItem.InicializaPorTIPOITEM
        glfID_TipoItem = pID_TIPOITEM

        InicializaPorTIPOITEM = Inicializa(modPPComum.enuTipoInicializacaoItem.ID_TIPOITEM)
    End Function
    ''' <summary>
    ''' Stores the code before Inicializa so its WHERE clause can use it. If no row matches, the
    ''' object keeps this code with glfID 0, and a later Grava inserts it as a new item.
    ''' </summary>
    Public Function InicializaPorCodigo(pcdItem As Integer) As Boolean Implements IItem.InicializaPorCodigo
        glfCdItem = pcdItem

        InicializaPorCodigo = Inicializa(modPPComum.enuTipoInicializacaoItem.CdItem)
    End Function
    ''' <summary>
    ''' Selects ITEMCOMODATO columns either by cdItem or through the TIPOITEM join, then copies the
    ''' first row into the fields. Returns True whenever the query ran, even if no row matched.
    ''' Returns False when supConsultaSQL fails or a column value cannot be converted.
    ''' </summary>
    Public Function Inicializa(pTipo As modPPComum.enuTipoInicializacaoItem) As Boolean
        Dim bRetorno As Boolean = False

        Try
            Dim SQL As String = Nothing
            ' CDItem and ID are qualified with the item alias because the TIPOITEM join also has
            ' cdItem and ID columns, as its ON and WHERE clauses show.
            SQL &= " SELECT "
            SQL &= " item.CDItem,"
            SQL &= " item.nrPlaca,"
            SQL &= " dsItem,"
            SQL &= " dtAquisicao,"
            SQL &= " dtUltMovto,"
            SQL &= " dtTerminoComodato,"
            SQL &= " cdLocalizacao,"
            SQL &= " cdClassificacao,"
            SQL &= " cdEstadoConser,"
            SQL &= " cdFornecedor,"
            SQL &= " dsDocumentoEntrega,"
            SQL &= " vlAtual,"
            SQL &= " cdSituacao,"
            SQL &= " stItem,"
            SQL &= " dtUltimaManutencao,"
            SQL &= " dtProximaManutencao,"
            SQL &= " Periodicidade,"
            SQL &= " tpManutencao,"
            SQL &= " dsReduzida,"
            SQL &= " INVEICULO,"
            SQL &= " dsModelo,"
            SQL &= " dsMarca,"
            SQL &= " dsnrSerie,"
            SQL &= " vlResidual,"
            SQL &= " VidaUtil,"
            SQL &= " DtInicioDepreciacao,"
            SQL &= " InContabil,"
            SQL &= " InDepreciavel,"
            SQL &= " CdMetodoDepreciacao,"
            SQL &= " VlComplementar,"
            SQL &= " CdUnidadeMedida,"
            SQL &= " cdContabil,"
            SQL &= " cdTipoContabilTCEPR,"
            SQL &= " cdBemTCEPR,"
            SQL &= " cdLocalidadeTCEPR,"
            SQL &= " dtEnvioBemTCEPR,"
            SQL &= " cdTipoBem,"
            SQL &= " DtInicioDepreciacaoOriginal,"
            SQL &= " cdComissao,"
            SQL &= " cdOrigemBem,"
            SQL &= " nrDocumentoProprietario,"
            SQL &= " dsValorComplementar, "
            SQL &= " ITEM.ID"
            SQL &= " FROM ITEMCOMODATO item"
            ' CdItem mode filters ITEMCOMODATO directly; any other mode joins TIPOITEM on cdItem
            ' and filters by TI.ID.
            If pTipo = modPPComum.enuTipoInicializacaoItem.CdItem Then
                SQL &= " WHERE cdItem = " & glfCdItem
            Else
                SQL &= " INNER JOIN TIPOITEM TI ON ITEM.cdItem = TI.cdItem"
                SQL &= " WHERE TI.ID = " & glfID_TipoItem
            End If

            Dim rsComodato As DAORecordset
            ' On failure, Exit Function returns the default False before any field changes.
            If Not supConsultaSQL(SQL, 0, glbDataBaseODBC, rsComodato) Then Exit Function

            ' Only the first row is read. On EOF every field keeps its previous value and the
            ' method still returns True.
            If Not rsComodato.EOF Then
                glfCdItem = rsComodato![CDItem].Value
                glfNrPlaca = rsComodato![nrPlaca].Value
                glfdsItem = rsComodato![dsItem].Value
                glfDtAquisicao = rsComodato![dtAquisicao].Value
                glfdtUltMovto = rsComodato![dtUltMovto].Value
                ' Date columns that can be empty go through CarregaDateToObject, while the other
                ' columns are assigned directly. A value that cannot convert to its field type
                ' throws into the Catch, leaving the earlier fields already updated.
                Call CarregaDateToObject(glfdtTerminoComodato, rsComodato![dtTerminoComodato].Value)
                glfCdLocalizacao = rsComodato![cdLocalizacao].Value
                glfCdClassificacao = rsComodato![cdClassificacao].Value
                glfCdEstadoConser = rsComodato![cdEstadoConser].Value
                glfCdFornecedor = rsComodato![cdFornecedor].Value
                glfdsDocumentoEntrega = rsComodato![dsDocumentoEntrega].Value
                glfvlAtual = rsComodato![vlAtual].Value
                glfcdSituacao = rsComodato![cdSituacao].Value
                glfstItem = rsComodato![stItem].Value
                Call CarregaDateToObject(glfdtUltimaManutencao, rsComodato![dtUltimaManutencao].Value)
                Call CarregaDateToObject(glfdtProximaManutencao, rsComodato![dtProximaManutencao].Value)
                glfPeriodicidade = rsComodato![Periodicidade].Value
                ' NULL becomes Nothing, so Grava writes it back through fugAjustaCampoSQL instead
                ' of Val.
                glftpManutencao = If(modRotinas.IsNull(rsComodato![tpManutencao].Value), Nothing, rsComodato![tpManutencao].Value)
                glfDsReduzida = rsComodato![dsReduzida].Value
                glfINVEICULO = rsComodato![INVEICULO].Value
                glfdsModelo = rsComodato![dsModelo].Value
                glfdsMarca = rsComodato![dsMarca].Value
                glfdsnrSerie = rsComodato![dsnrSerie].Value
                glfVlResidual = rsComodato![vlResidual].Value
                glfVidaUtil = rsComodato![VidaUtil].Value
                Call CarregaDateToObject(glfDtInicioDepreciacao, rsComodato![DtInicioDepreciacao].Value)
                glfInContabil = rsComodato![InContabil].Value
                glfInDepreciavel = rsComodato![InDepreciavel].Value
                glfCdMetodoDepreciacao = rsComodato![CdMetodoDepreciacao].Value
                glfVlComplementar = rsComodato![VlComplementar].Value
                glfCdUnidadeMedida = rsComodato![CdUnidadeMedida].Value
                glfcdContabil = rsComodato![cdContabil].Value
                glfcdTipoContabilTCEPR = rsComodato![cdTipoContabilTCEPR].Value
                glfcdBemTCEPR = rsComodato![cdBemTCEPR].Value
                glfcdLocalidadeTCEPR = rsComodato![cdLocalidadeTCEPR].Value
                Call CarregaDateToObject(glfdtEnvioBemTCEPR, rsComodato![dtEnvioBemTCEPR].Value)
                glfcdTipoBem = rsComodato![cdTipoBem].Value
                Call CarregaDateToObject(glfDtInicioDepreciacaoOriginal, rsComodato![DtInicioDepreciacaoOriginal].Value)
                ' A NULL commission becomes 0.
                glfcdComissao = If(modRotinas.IsNull(rsComodato![cdComissao].Value), 0, rsComodato![cdComissao].Value)
                ' A NULL origin maps to the same -1 the field starts with.
                If modRotinas.IsNull(rsComodato![cdOrigemBem].Value) Then
                    glfcdOrigemBem = -1
                Else
                    glfcdOrigemBem = rsComodato![cdOrigemBem].Value
                End If
                glfnrDocumentoProprietario = If(modRotinas.IsNull(rsComodato![nrDocumentoProprietario].Value), Nothing, rsComodato![nrDocumentoProprietario].Value)
                glfdsValorComplementar = rsComodato![dsValorComplementar].Value
                ' ID is loaded last, so glfID turns nonzero only when every earlier column
                ' converted; a half-failed load still makes Grava insert.
                glfID = rsComodato![ID].Value
            End If

            bRetorno = True

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

        Inicializa = bRetorno
    End Function

    ''' <summary>
    ''' This is the implementation IItem callers reach. It reads the inTipoMovimento of the
    ''' MOVIMENTOCOMODATO movement in force on pDtReferencia and returns True only when that type is
    ''' "B", setting the message to match.
    ''' </summary>
    Private ReadOnly Property IItem_PossuiSituacaoImpeditiva(pDtReferencia As Date) As Boolean Implements IItem.PossuiSituacaoImpeditiva
        Get
            Try
                ' The innermost subquery finds the latest dtMovimento on or before the reference
                ' date among movements not reversed by then (dtEstorno NULL or later than the
                ' date). The middle one takes the highest chMovimento on that day, and the outer
                ' one reads its type. Example: movements of type "A" on 01/03 and "B" on 05/03
                ' with reference 04/03 give "A" and False. Reference 06/03 gives "B" and True,
                ' unless the 05/03 movement was reversed on or before 06/03.
                If supValorSQL("SELECT inTipoMovimento FROM MOVIMENTOCOMODATO M1" & _
                               " WHERE cdItem = " & glfCdItem & "   AND chMovimento = (SELECT MAX(chMovimento) FROM MOVIMENTOCOMODATO M2" & _
                               "                       WHERE M2.cdItem = M1.cdItem" & _
                               "                         AND (M2.dtEstorno IS NULL OR (M2.dtEstorno > " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.adSQLDate, False) & "))" & _
                               "                         AND dtMovimento = (SELECT MAX(dtMovimento) FROM MOVIMENTOCOMODATO" & _
                               "                                             WHERE cdItem = M2.cdItem" & _
                               "                                               AND (dtEstorno IS NULL OR (dtEstorno > " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.adSQLDate, False) & "))" & _
                               "                                               AND dtMovimento <= " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.adSQLDate, False) & "))", 0, glbDataBaseODBC, "inTipoMovimento", "") = "B" Then
                    glfMensagemSituacaoItem = "Item Devolvido."
                    Return True
                Else
                    ' With no movement found, supValorSQL's default "" also fails the "B" test.
                    ' This path sets the message but returns the default False.
                    glfMensagemSituacaoItem = "Item não está Devolvido."
                End If
            Catch ex As Exception
                ' An exception also ends the getter with the default False, so a failed check here
                ' does not block, unlike in the class-level variant.
                supTrataErro(Err, Nothing)
            End Try
        End Get
    End Property
End Class
