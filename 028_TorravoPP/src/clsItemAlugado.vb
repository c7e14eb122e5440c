' Keeps one rented item's record from ITEMALUGADO in private fields and exposes them through the
' MelroNex.IItem properties. Many interface members have no backing field: their setters discard
' the value and their getters return a default or a fixed date. Inicializa fills the fields from
' the table, looking the row up either by item code or through a TIPOITEM row. Grava writes the
' fields back with an INSERT or an UPDATE, depending on whether an ID is already known.
' ItemDevolvido and PossuiSituacaoImpeditiva check the item against a reference date and leave a
' text in glfMensagemSituacaoItem, which MensagemSituacaoItem returns to the caller.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Public Class clsItemAlugado
    Implements MelroNex.IItem

    ''' <summary>
    ''' Item code. It is the key for the CdItem lookup in Inicializa and for every MOVIMENTOALUGADO
    ''' and inventory check.
    ''' </summary>
    Private glfCdItem As Integer
    Private glfNrPlaca As String = ""
    Private glfdsItem As String = ""
    ''' <summary>
    ''' The Date fields start as Date.MinValue until Inicializa or a setter assigns them, and Grava
    ''' writes them as they stand.
    ''' </summary>
    Private glfDtAquisicao As Date
    Private glfdtUltMovto As Date
    Private glfdtTerminoComodato As Date
    Private glfCdLocalizacao As Integer
    Private glfCdClassificacao As Integer
    Private glfCdEstadoConser As Short
    Private glfCdFornecedor As Integer
    Private glfdsDocumentoEntrega As String = ""
    Private glfvlAtual As Double
    ''' <summary>
    ''' Kept as Integer although the cdSituacao property is Short, so the getter narrows it and a
    ''' value outside the Short range fails on read.
    ''' </summary>
    Private glfcdSituacao As Integer
    Private glfstItem As String = ""
    Private glfdtUltimaManutencao As Date
    Private glfdtProximaManutencao As Date
    ''' <summary>
    ''' Periodicidade and tpManutencao are written to SQL as raw numbers, not through
    ''' fugAjustaCampoSQL.
    ''' </summary>
    Private glfPeriodicidade As Short
    ''' <summary>
    ''' Short field behind a String property, so every set goes through an implicit string-to-number
    ''' conversion.
    ''' </summary>
    Private glftpManutencao As Short
    Private glfDsReduzida As String = ""
    ''' <summary>
    ''' Double field behind the Boolean INVEICULO property. Setting True stores -1, False stores 0,
    ''' and any nonzero value reads back as True.
    ''' </summary>
    Private glfINVEICULO As Double
    Private glfdsModelo As String = ""
    Private glfdsMarca As String = ""
    Private glfdsnrSerie As String = ""
    Private glfcdComissao As Short
    Private glfcdOrigemBem As Short
    Private glfnrDocumentoProprietario As String = ""
    Private glfcdBemTCEPR As String = ""
    Private glfdtEnvioBemTCEPR As Date
    ''' <summary>
    ''' Row identity in ITEMALUGADO. Zero makes Grava insert; any other value makes it update the
    ''' row with this ID.
    ''' </summary>
    Private glfID As Integer = 0
    ''' <summary>
    ''' TIPOITEM row ID, used only by the ID_TIPOITEM lookup in Inicializa.
    ''' </summary>
    Private glfID_TipoItem As Integer

    ''' <summary>
    ''' Untyped menu handle. Its only use is being passed to supLogAtualizacao in Grava, so it has
    ''' to be set through the menu property before Grava runs.
    ''' </summary>
    Private glfMenu

    ''' <summary>
    ''' Text of the last situation check. It is shared by ItemDevolvido and PossuiSituacaoImpeditiva
    ''' and read through MensagemSituacaoItem, so a caller reads it right after the check it cares
    ''' about.
    ''' </summary>
    Private glfMensagemSituacaoItem As String = ""

    ''' <summary>
    ''' Write-only. It only stores the handle that Grava later passes to the audit log.
    ''' </summary>
    Public WriteOnly Property menu As Object Implements MelroNex.IItem.menu
        Set(pMenu As Object)
            glfMenu = pMenu
        End Set
    End Property
    ''' <summary>
    ''' The getter always returns Nothing and the setter drops the value. nrSerie, nrTombamento and
    ''' nrCadastroAR below behave the same way.
    ''' </summary>
    Public Property nrNotaFiscal As String Implements MelroNex.IItem.nrNotaFiscal
        Get
            nrNotaFiscal = Nothing
        End Get
        Set(value As String)
        End Set
    End Property
    Public Property nrSerie As String Implements MelroNex.IItem.nrSerie
        Get
            nrSerie = Nothing
        End Get
        Set(value As String)
        End Set
    End Property
    Public Property nrTombamento As String Implements MelroNex.IItem.nrTombamento
        Get
            nrTombamento = Nothing
        End Get
        Set(value As String)
        End Set
    End Property

    Public Property cdFornecedor() As Integer Implements MelroNex.IItem.cdFornecedor
        Get
            cdFornecedor = glfCdFornecedor
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdFornecedor = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Widens on set and narrows on get between Short and the Integer field.
    ''' </summary>
    Public Property cdSituacao() As Short Implements MelroNex.IItem.cdSituacao
        Get
            cdSituacao = glfcdSituacao
        End Get
        Set(ByVal vNewValue As Short)
            glfcdSituacao = vNewValue
        End Set
    End Property
    Public Property dtProximaManutencao() As Date Implements MelroNex.IItem.dtProximaManutencao
        Get
            dtProximaManutencao = glfdtProximaManutencao
        End Get
        Set(ByVal vNewValue As Date)
            glfdtProximaManutencao = vNewValue
        End Set
    End Property
    Public Property dtUltimaManutencao() As Date Implements MelroNex.IItem.dtUltimaManutencao
        Get
            dtUltimaManutencao = glfdtUltimaManutencao
        End Get
        Set(ByVal vNewValue As Date)
            glfdtUltimaManutencao = vNewValue
        End Set
    End Property
    Public Property nrCadastroAR() As String Implements MelroNex.IItem.nrCadastroAR
        Get
            nrCadastroAR = Nothing
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Property Periodicidade() As Short Implements MelroNex.IItem.Periodicidade
        Get
            Periodicidade = glfPeriodicidade
        End Get
        Set(ByVal vNewValue As Short)
            glfPeriodicidade = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' The field holds a Short. Reading returns that number as a string, for example 3 reads as
    ''' "3", and setting "3" stores 3.
    ''' </summary>
    Public Property tpManutencao() As String Implements MelroNex.IItem.tpManutencao
        Get
            tpManutencao = glftpManutencao
        End Get
        Set(ByVal vNewValue As String)
            glftpManutencao = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Setting this before Inicializa has no effect on the lookup; use InicializaPorCodigo, which
    ''' sets the code and loads in the right order.
    ''' </summary>
    Public Property CdItem() As Integer Implements MelroNex.IItem.CdItem
        Get
            CdItem = glfCdItem
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdItem = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' The getter returns Nothing, which is 0 for Integer, and the setter discards the value.
    ''' </summary>
    Public Property CDItemPai() As Integer Implements MelroNex.IItem.CDItemPai
        Get
            Return Nothing
        End Get
        Set(value As Integer)

        End Set
    End Property

    Public Property cdLocalizacao() As Integer Implements MelroNex.IItem.cdLocalizacao
        Get
            cdLocalizacao = glfCdLocalizacao
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdLocalizacao = vNewValue
        End Set
    End Property
    Public Property cdClassificacao() As Integer Implements MelroNex.IItem.cdClassificacao
        Get
            cdClassificacao = glfCdClassificacao
        End Get
        Set(ByVal vNewValue As Integer)
            glfCdClassificacao = vNewValue
        End Set
    End Property
    Public Property DtAquisicao() As Date Implements MelroNex.IItem.DtAquisicao
        Get
            DtAquisicao = glfDtAquisicao
        End Get
        Set(ByVal vNewValue As Date)
            glfDtAquisicao = vNewValue
        End Set
    End Property
    Public Property dtUltMovto() As Date Implements MelroNex.IItem.dtUltMovto
        Get
            dtUltMovto = glfdtUltMovto
        End Get
        Set(ByVal vNewValue As Date)
            glfdtUltMovto = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Getters with empty bodies return the type default (0, False or Nothing), and their setters
    ''' discard the value. The same applies to cdContabil, nmProcLict, cdConvenio and the other
    ''' empty members below.
    ''' </summary>
    Public Property vlAquisicao() As Double Implements MelroNex.IItem.vlAquisicao
        Get
        End Get
        Set(ByVal vNewValue As Double)
        End Set
    End Property
    Public Property stItem() As String Implements MelroNex.IItem.stItem
        Get
            stItem = glfstItem
        End Get
        Set(ByVal vNewValue As String)
            glfstItem = vNewValue
        End Set
    End Property
    Public Property CdEstadoConser() As Short Implements MelroNex.IItem.CdEstadoConser
        Get
            CdEstadoConser = glfCdEstadoConser
        End Get
        Set(ByVal vNewValue As Short)
            glfCdEstadoConser = vNewValue
        End Set
    End Property
    Public Property vlAtual() As Double Implements MelroNex.IItem.vlAtual
        Get
            vlAtual = glfvlAtual
        End Get
        Set(ByVal vNewValue As Double)
            glfvlAtual = vNewValue
        End Set
    End Property
    Public Property dsItem() As String Implements MelroNex.IItem.dsItem
        Get
            dsItem = glfdsItem
        End Get
        Set(ByVal vNewValue As String)
            glfdsItem = vNewValue
        End Set
    End Property
    Public Property cdContabil() As Integer Implements MelroNex.IItem.cdContabil
        Get
        End Get
        Set(ByVal vNewValue As Integer)
        End Set
    End Property
    Public Property nmProcLict() As String Implements MelroNex.IItem.nmProcLict
        Get
        End Get
        Set(ByVal vNewValue As String)
        End Set
    End Property
    Public Property cdConvenio() As Integer Implements MelroNex.IItem.cdConvenio
        Get

        End Get
        Set(ByVal vNewValue As Integer)

        End Set
    End Property
    Public Property nrPlaca() As String Implements MelroNex.IItem.nrPlaca
        Get
            nrPlaca = glfNrPlaca
        End Get
        Set(ByVal vNewValue As String)
            glfNrPlaca = vNewValue
        End Set
    End Property
    Public Property DsReduzida() As String Implements MelroNex.IItem.DsReduzida
        Get
            DsReduzida = glfDsReduzida
        End Get
        Set(ByVal vNewValue As String)
            glfDsReduzida = vNewValue
        End Set
    End Property
    Public Property nrEmpenho() As String Implements MelroNex.IItem.nrEmpenho
        Get
            nrEmpenho = Nothing
        End Get
        Set(ByVal value As String)

        End Set
    End Property
    Public Property nrMatricula() As Double Implements MelroNex.IItem.nrMatricula
        Get
        End Get
        Set(ByVal vNewValue As Double)
        End Set
    End Property
    ''' <summary>
    ''' Converts the Double field on read (0 is False, anything else is True) and stores the Boolean
    ''' as a number on write.
    ''' </summary>
    Public Property INVEICULO() As Boolean Implements MelroNex.IItem.INVEICULO
        Get
            INVEICULO = glfINVEICULO
        End Get
        Set(ByVal vNewValue As Boolean)
            glfINVEICULO = vNewValue
        End Set
    End Property
    Public Property dsModelo() As String Implements MelroNex.IItem.dsModelo
        Get
            dsModelo = glfdsModelo
        End Get
        Set(ByVal vNewValue As String)
            glfdsModelo = vNewValue
        End Set
    End Property
    Public Property dsMarca() As String Implements MelroNex.IItem.dsMarca
        Get
            dsMarca = glfdsMarca
        End Get
        Set(ByVal vNewValue As String)
            glfdsMarca = vNewValue
        End Set
    End Property
    Public Property dsnrSerie() As String Implements MelroNex.IItem.dsnrSerie
        Get
            dsnrSerie = glfdsnrSerie
        End Get
        Set(ByVal vNewValue As String)
            glfdsnrSerie = vNewValue
        End Set
    End Property
    Public Property cdItemCM() As Integer Implements MelroNex.IItem.cdItemCM
        Get
        End Get
        Set(ByVal vNewValue As Integer)
        End Set
    End Property
    Public Property cdTipoContabilTCEPR() As Short Implements MelroNex.IItem.cdTipoContabilTCEPR
        Get
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    Public Property cdLocalidadeTCEPR() As Integer Implements MelroNex.IItem.cdLocalidadeTCEPR
        Get
        End Get
        Set(ByVal vNewValue As Integer)
        End Set
    End Property
    Public Property cdTipoBem() As Short Implements MelroNex.IItem.cdTipoBem
        Get
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    ''' <summary>
    ''' Always returns the fixed date 1/1/1900, whatever was set. DtInicioDepreciacao and
    ''' DtInicioDepreciacaoOriginal do the same.
    ''' </summary>
    Public Property dtEnvioTCMCE() As Date Implements MelroNex.IItem.dtEnvioTCMCE
        Get
            dtEnvioTCMCE = #1/1/1900#
        End Get
        Set(ByVal vNewValue As Date)
        End Set
    End Property
    Public Property dtEnvioBemTCEPR() As Date Implements MelroNex.IItem.dtEnvioBemTCEPR
        Get
            dtEnvioBemTCEPR = glfdtEnvioBemTCEPR
        End Get
        Set(ByVal vNewValue As Date)
            glfdtEnvioBemTCEPR = vNewValue
        End Set
    End Property
    Public Property VlResidual() As Double Implements MelroNex.IItem.VlResidual
        Get
        End Get
        Set(ByVal vNewValue As Double)

        End Set
    End Property
    Public Property VidaUtil() As Double Implements MelroNex.IItem.VidaUtil
        Get
        End Get
        Set(ByVal vNewValue As Double)

        End Set
    End Property
    Public Property cdBemTCEPR() As String Implements MelroNex.IItem.cdBemTCEPR
        Get
            cdBemTCEPR = glfcdBemTCEPR
        End Get
        Set(ByVal vNewValue As String)
            glfcdBemTCEPR = vNewValue
        End Set
    End Property
    Public Property CdTpIngresso() As Short Implements MelroNex.IItem.CdTpIngresso
        Get
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    Public Property DtInicioDepreciacao() As Date Implements MelroNex.IItem.DtInicioDepreciacao
        Get
            DtInicioDepreciacao = #1/1/1900#
        End Get
        Set(ByVal vNewValue As Date)
        End Set
    End Property
    Public Property InContabil() As Boolean Implements MelroNex.IItem.InContabil
        Get
        End Get
        Set(ByVal vNewValue As Boolean)
        End Set
    End Property
    Public Property InDepreciavel() As Boolean Implements MelroNex.IItem.InDepreciavel
        Get
        End Get
        Set(ByVal vNewValue As Boolean)
        End Set
    End Property
    Public Property CdMetodoDepreciacao() As Short Implements MelroNex.IItem.CdMetodoDepreciacao
        Get
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    Public Property VlComplementar() As Double Implements MelroNex.IItem.VlComplementar
        Get
        End Get
        Set(ByVal vNewValue As Double)
        End Set
    End Property
    Public Property CdUnidadeMedida() As Short Implements MelroNex.IItem.CdUnidadeMedida
        Get
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    Public Property InEmProcessoAquisicaoConstrucao() As Boolean Implements MelroNex.IItem.InEmProcessoAquisicaoConstrucao
        Get
        End Get
        Set(ByVal vNewValue As Boolean)
        End Set
    End Property
    Public Property DtInicioDepreciacaoOriginal() As Date Implements MelroNex.IItem.DtInicioDepreciacaoOriginal
        Get
            DtInicioDepreciacaoOriginal = #1/1/1900#
        End Get
        Set(ByVal vNewValue As Date)
        End Set
    End Property
    Public Property cdComissao() As Short Implements MelroNex.IItem.cdComissao
        Get
            cdComissao = glfcdComissao
        End Get
        Set(ByVal vNewValue As Short)
            glfcdComissao = vNewValue
        End Set
    End Property
    Public Property CNPJExtinta() As Double Implements MelroNex.IItem.CNPJExtinta
        Get
        End Get
        Set(ByVal vNewValue As Double)
        End Set
    End Property
    ''' <summary>
    ''' Returns Nothing and ignores assignments, as do the other String members that end in Return
    ''' Nothing below.
    ''' </summary>
    Public Property cdOrigemBemExtinta() As String Implements MelroNex.IItem.cdOrigemBemExtinta
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property
    Public Property cdTipoVinculo() As Short Implements MelroNex.IItem.cdTipoVinculo
        Get
        End Get
        Set(ByVal vNewValue As Short)
        End Set
    End Property
    Public Property cdOrigemBem() As Short Implements MelroNex.IItem.cdOrigemBem
        Get
            cdOrigemBem = glfcdOrigemBem
        End Get
        Set(ByVal vNewValue As Short)
            glfcdOrigemBem = vNewValue
        End Set
    End Property
    Public Property nrDocumentoProprietario() As String Implements MelroNex.IItem.nrDocumentoProprietario
        Get
            nrDocumentoProprietario = glfnrDocumentoProprietario
        End Get
        Set(ByVal vNewValue As String)
            glfnrDocumentoProprietario = vNewValue
        End Set
    End Property
    Public Property InNecessitaConferencia() As Boolean Implements MelroNex.IItem.InNecessitaConferencia
        Get
        End Get
        Set(ByVal vNewValue As Boolean)

        End Set
    End Property
    Public Property idUnidadeGestoraExtinta() As String Implements MelroNex.IItem.idUnidadeGestoraExtinta
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property
    Public Property dsValorComplementar() As String Implements MelroNex.IItem.dsValorComplementar
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property
    Public Property NUMEROCERTIDAOREGISTRO() As String Implements MelroNex.IItem.NUMEROCERTIDAOREGISTRO
        Get
            Return Nothing
        End Get
        Set(value As String)

        End Set
    End Property
    ''' <summary>
    ''' Loaded by Inicializa and written by both branches of Grava.
    ''' </summary>
    Public Property dtTerminoComodato() As Date Implements MelroNex.IItem.dtTerminoComodato
        Get
            Return glfdtTerminoComodato
        End Get
        Set(ByVal value As Date)
            glfdtTerminoComodato = value
        End Set
    End Property
    Public Property dsDocumentoEntrega() As String Implements MelroNex.IItem.dsDocumentoEntrega
        Get
            dsDocumentoEntrega = glfdsDocumentoEntrega
        End Get
        Set(ByVal vNewValue As String)
            glfdsDocumentoEntrega = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Settable from outside. Setting it to 0 makes the next Grava insert a new row instead of
    ''' updating.
    ''' </summary>
    Public Property ID() As Integer Implements MelroNex.IItem.ID
        Get
            ID = glfID
        End Get
        Set(ByVal vNewValue As Integer)
            glfID = vNewValue
        End Set
    End Property
    ''' <summary>
    ''' Fixed classification for this class: it always reports enuTipoItem.Locado and has no setter.
    ''' </summary>
    Public ReadOnly Property TipoItem() As Short Implements Financeiro.IItem.TipoItem
        Get
            Return enuTipoItem.Locado
        End Get
    End Property
    ''' <summary>
    ''' Tells whether the item counts as returned on pDtReferencia. It finds the last valid movement
    ''' up to that date and checks whether its type is "B". The result also goes into
    ''' glfMensagemSituacaoItem.
    ''' </summary>
    Private ReadOnly Property ItemDevolvido(pDtReferencia As Date) As Boolean Implements MelroNex.IItem.Item
        Get
            Dim LSQL As String
            ' Starting at False means the error path also returns False, and on that path the
            ' message keeps its previous value.
            ItemDevolvido = False
            On Error GoTo goTrata
            ' The outer query reads the movement type of the single row chosen by the nested
            ' subqueries below.
            LSQL = "SELECT inTipoMovimento FROM MOVIMENTOALUGADO M1"
            LSQL = LSQL & " WHERE cdItem = " & glfCdItem
            LSQL = LSQL & "   AND chMovimento = (SELECT MAX(chMovimento) FROM MOVIMENTOALUGADO M2"
            LSQL = LSQL & "                       WHERE M2.cdItem = M1.cdItem"
            ' A reversed movement still counts if its reversal came after the reference date, so
            ' results are checked as of that date.
            LSQL = LSQL & "                         AND (M2.dtEstorno IS NULL OR (M2.dtEstorno > " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.STCDataTypeDate, False) & "))"
            ' The innermost subquery finds the latest movement date on or before the reference
            ' date, among movements not reversed by then.
            LSQL = LSQL & "                         AND dtMovimento = (SELECT MAX(dtMovimento) FROM MOVIMENTOALUGADO"
            LSQL = LSQL & "                                             WHERE cdItem = M2.cdItem"
            LSQL = LSQL & "                                               AND (dtEstorno IS NULL OR (dtEstorno > " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.STCDataTypeDate, False) & "))"
            ' Example: a type "A" movement on 01/03 and a type "B" on 10/03 reversed on 15/03. At
            ' reference 12/03 the reversal is later, so 10/03 wins and the item is returned. At
            ' 20/03 the "B" row is excluded, 01/03 wins, and the result is False.
            LSQL = LSQL & "                                               AND dtMovimento <= " & fugAjustaCampoSQL(pDtReferencia, enuContainerDataType.STCDataTypeDate, False) & "))"
            ' If several movements share the latest date, the highest chMovimento decides. When no
            ' movement exists, supValorSQL receives "" as its default argument, so the comparison
            ' with "B" fails.
            If supValorSQL(LSQL, 0, glbDataBaseODBC, "inTipoMovimento", "") = "B" Then
                glfMensagemSituacaoItem = "Item Devolvido."
                ItemDevolvido = True
                Exit Property
            End If
            ' Runs both when a movement was found that is not "B" and when no movement exists.
            glfMensagemSituacaoItem = "Item não está Devolvido."
            Exit Property
goTrata:
            ' Errors go to the shared handler and the property returns False.
            supTrataErro(Err, Nothing)
            Exit Property
        End Get
    End Property
    ''' <summary>
    ''' Tells whether a change dated pDtReferencia is blocked. Two rules are checked in order, an
    ''' open inventory and a date earlier than the last movement, and the first one that applies
    ''' sets the message.
    ''' </summary>
    Private ReadOnly Property PossuiSituacaoImpeditiva(pDtReferencia As Date) As Boolean Implements Financeiro.IItem.PossuiSituacaoImpeditiva
        Get
            On Error GoTo goTrata
            ' Assigning 1 to this Boolean makes it True, so any early exit, including the error
            ' path, reports the item as blocked.
            PossuiSituacaoImpeditiva = 1
            ' Inventory is checked first, so the inventory message takes priority over the date
            ' message when both apply.
            If funBemEmInventario(glfCdItem, pDtReferencia) Then
                glfMensagemSituacaoItem = "Este item encontra-se em inventário." & vbCr & _
                                          "A alteração não é permitida."
                Exit Property
            End If
            ' Example: last movement on 10/05 and reference 09/05 is blocked, with the message
            ' ending in "(10/05/....)". A reference of 10/05 passes this test, because only a
            ' strictly later last movement blocks.
            If glfdtUltMovto > pDtReferencia Then
                glfMensagemSituacaoItem = "A data de movimento informada é anterior ao último movimento deste bem. (" & VB6Methods.Format6(glfdtUltMovto, "DD/MM/YYYY", 0, 0) & ")"
                Exit Property
            End If
            ' On the clear path the message is not reset, so it still holds the text from any
            ' earlier check.
            PossuiSituacaoImpeditiva = 0
            Exit Property
goTrata:
            ' The result stays True from the assignment above.
            supTrataErro(Err, Nothing)
            Exit Property
        End Get
    End Property
    ''' <summary>
    ''' Reflects only the most recent call to ItemDevolvido or PossuiSituacaoImpeditiva.
    ''' </summary>
    Public ReadOnly Property MensagemSituacaoItem As String Implements Financeiro.IItem.MensagemSituacaoItem
        Get
            Return glfMensagemSituacaoItem
        End Get
    End Property
    ''' <summary>
    ''' Saves the fields to ITEMALUGADO and then records an audit entry. It returns True only when
    ''' both the SQL command and supLogAtualizacao succeed.
    ''' </summary>
    Public Function Grava() As Boolean Implements MelroNex.IItem.Grava
        Dim LSQL As String
        LSQL = ""
        Grava = False
        On Error GoTo goTrata
        ' A zero ID means the object was never loaded or saved, so a new row is inserted.
        If glfID = 0 Then
            LSQL = LSQL & " INSERT INTO ITEMALUGADO("
            LSQL = LSQL & " CDItem,"
            LSQL = LSQL & " nrPlaca,"
            LSQL = LSQL & " dsItem,"
            LSQL = LSQL & " dtAquisicao,"
            LSQL = LSQL & " dtUltMovto,"
            LSQL = LSQL & " dtTerminoComodato,"
            LSQL = LSQL & " cdLocalizacao,"
            LSQL = LSQL & " cdClassificacao,"
            LSQL = LSQL & " cdEstadoConser,"
            LSQL = LSQL & " cdFornecedor,"
            LSQL = LSQL & " dsDocumentoEntrega,"
            LSQL = LSQL & " vlAtual,"
            LSQL = LSQL & " cdSituacao,"
            LSQL = LSQL & " stItem,"
            LSQL = LSQL & " dtUltimaManutencao,"
            LSQL = LSQL & " dtProximaManutencao,"
            LSQL = LSQL & " Periodicidade,"
            LSQL = LSQL & " tpManutencao,"
            LSQL = LSQL & " dsReduzida,"
            LSQL = LSQL & " INVEICULO,"
            LSQL = LSQL & " dsModelo,"
            LSQL = LSQL & " dsMarca,"
            LSQL = LSQL & " dsnrSerie,"
            LSQL = LSQL & " cdComissao,"
            LSQL = LSQL & " cdOrigemBem,"
            LSQL = LSQL & " nrDocumentoProprietario,"
            LSQL = LSQL & " cdBemTCEPR,"
            LSQL = LSQL & " dtEnvioBemTCEPR)"
            ' The values follow the column list above position by position, so adding a column
            ' means adding it in both places.
            LSQL = LSQL & " VALUES ("
            LSQL = LSQL & glfCdItem & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfNrPlaca, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdsItem, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfDtAquisicao, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdtUltMovto, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdtTerminoComodato, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & glfCdLocalizacao & ","
            LSQL = LSQL & glfCdClassificacao & ","
            LSQL = LSQL & glfCdEstadoConser & ","
            LSQL = LSQL & glfCdFornecedor & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdsDocumentoEntrega, enuContainerDataType.STCDataTypeString, False) & ","
            ' vlAtual is formatted with the money type of fugAjustaCampoSQL rather than written as
            ' a raw number.
            LSQL = LSQL & fugAjustaCampoSQL(glfvlAtual, enuContainerDataType.STCDataTypeMoney, False) & ","
            LSQL = LSQL & glfcdSituacao & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfstItem, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdtUltimaManutencao, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdtProximaManutencao, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & glfPeriodicidade & ","
            LSQL = LSQL & glftpManutencao & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfDsReduzida, enuContainerDataType.STCDataTypeString, False) & ","
            ' The INVEICULO flag is also written with the money formatting, because the field is a
            ' Double.
            LSQL = LSQL & fugAjustaCampoSQL(glfINVEICULO, enuContainerDataType.STCDataTypeMoney, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdsModelo, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdsMarca, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdsnrSerie, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & glfcdComissao & ","
            LSQL = LSQL & glfcdOrigemBem & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfnrDocumentoProprietario, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfcdBemTCEPR, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & fugAjustaCampoSQL(glfdtEnvioBemTCEPR, enuContainerDataType.STCDataTypeDate, False) & ")"

            ' If the insert fails, the method leaves with False and no audit entry is written.
            If Not supExecutaSQL(LSQL, 0, Nothing) Then Exit Function
            ' The new ID has to be read right after the insert. Later Grava calls then take the
            ' UPDATE branch instead of inserting a duplicate row.
            glfID = fugRetornaId("ID")
            ' If the log fails, the row stays inserted and glfID stays set, but the method still
            ' returns False.
            If Not supLogAtualizacao(glfMenu, "INC Item Alugado:" & glfCdItem) Then Exit Function
        Else
            ' The update sets every column except cdClassificacao, cdEstadoConser, cdSituacao and
            ' cdComissao, so those keep the values they had at insert.
            LSQL = LSQL & " UPDATE ITEMALUGADO SET"
            ' CDItem is rewritten too, so changing CdItem on a loaded object moves the row to the
            ' new code on save.
            LSQL = LSQL & " CDItem = " & glfCdItem & ","
            LSQL = LSQL & " nrPlaca = " & fugAjustaCampoSQL(glfNrPlaca, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " dsItem = " & fugAjustaCampoSQL(glfdsItem, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " dtAquisicao = " & fugAjustaCampoSQL(glfDtAquisicao, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & " dtUltMovto = " & fugAjustaCampoSQL(glfdtUltMovto, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & " dtTerminoComodato = " & fugAjustaCampoSQL(glfdtTerminoComodato, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & " cdFornecedor = " & glfCdFornecedor & ","
            LSQL = LSQL & " dsDocumentoEntrega = " & fugAjustaCampoSQL(glfdsDocumentoEntrega, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " vlAtual = " & fugAjustaCampoSQL(glfvlAtual, enuContainerDataType.STCDataTypeMoney, False) & ","
            LSQL = LSQL & " stItem = " & fugAjustaCampoSQL(glfstItem, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " dtUltimaManutencao = " & fugAjustaCampoSQL(glfdtUltimaManutencao, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & " dtProximaManutencao = " & fugAjustaCampoSQL(glfdtProximaManutencao, enuContainerDataType.STCDataTypeDate, False) & ","
            LSQL = LSQL & " Periodicidade = " & glfPeriodicidade & ","
            LSQL = LSQL & " tpManutencao = " & glftpManutencao & ","
            LSQL = LSQL & " dsReduzida = " & fugAjustaCampoSQL(glfDsReduzida, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " INVEICULO = " & fugAjustaCampoSQL(glfINVEICULO, enuContainerDataType.STCDataTypeMoney, False) & ","
            LSQL = LSQL & " dsModelo = " & fugAjustaCampoSQL(glfdsModelo, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " dsMarca = " & fugAjustaCampoSQL(glfdsMarca, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " dsnrSerie = " & fugAjustaCampoSQL(glfdsnrSerie, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " cdOrigemBem = " & glfcdOrigemBem & ","
            LSQL = LSQL & " nrDocumentoProprietario = " & fugAjustaCampoSQL(glfnrDocumentoProprietario, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " cdBemTCEPR = " & fugAjustaCampoSQL(glfcdBemTCEPR, enuContainerDataType.STCDataTypeString, False) & ","
            LSQL = LSQL & " dtEnvioBemTCEPR = " & fugAjustaCampoSQL(glfdtEnvioBemTCEPR, enuContainerDataType.STCDataTypeDate, False) & ","
            ' Last column in the SET list, so it carries no trailing comma before the WHERE
            ' clause.
            LSQL = LSQL & " cdLocalizacao = " & fugAjustaCampoSQL(glfCdLocalizacao, enuContainerDataType.STCDataTypeLong, False)

            ' The row is found by ID, not by item code.
            LSQL = LSQL & " WHERE ID = " & glfID
            If Not supExecutaSQL(LSQL, 0, Nothing) Then Exit Function
            If Not supLogAtualizacao(glfMenu, "ALT Item Alugado:" & glfCdItem) Then Exit Function
        End If
        ' Reached only after both the SQL command and the audit log succeed.
        Grava = True
        Exit Function
goTrata:
        ' Any runtime error, such as a failed conversion while the SQL is built, ends here with
        ' the result False.
        supTrataErro(Err, Nothing)
        Exit Function
    End Function
    ''' <summary>
    ''' The TIPOITEM ID has to be stored before calling Inicializa, because Inicializa reads
    ''' glfID_TipoItem to build its join.
    ''' </summary>
    Public Function InicializaPorTIPOITEM(pID_TIPOITEM As Integer) As Boolean Implements MelroNex.IItem.InicializaPorTIPOITEM
        glfID_TipoItem = pID_TIPOITEM
        InicializaPorTIPOITEM = Inicializa(enuTipoInicializacaoItem.ID_TIPOITEM)
    End Function
    ''' <summary>
    ''' Stores the code first, because the CdItem branch of Inicializa filters on glfCdItem.
    ''' </summary>
    Public Function InicializaPorCodigo(pcdItem As Integer) As Boolean Implements MelroNex.IItem.InicializaPorCodigo
        glfCdItem = pcdItem
        InicializaPorCodigo = Inicializa(enuTipoInicializacaoItem.CdItem)
    End Function


    ''' <summary>
    ''' Loads at most one ITEMALUGADO row into the fields. pTipo decides whether the row is found by
    ''' glfCdItem or by joining TIPOITEM on glfID_TipoItem. It returns True when the query ran, even
    ''' if no row matched.
    ''' </summary>
    Public Function Inicializa(pTipo As enuTipoInicializacaoItem) As Boolean
        Dim LSQL As String
        Dim rc As DAORecordset
        LSQL = ""
        Inicializa = False
        On Error GoTo goTrata
        ' Resets the string before it is rebuilt. In VB concatenation Nothing acts as an empty
        ' string, so the SELECT builds normally.
        LSQL = Nothing
        LSQL = LSQL & " SELECT item.CDItem,"
        LSQL = LSQL & " item.nrPlaca,"
        LSQL = LSQL & " dsItem,"
        LSQL = LSQL & " dtAquisicao,"
        LSQL = LSQL & " dtUltMovto,"
        LSQL = LSQL & " dtTerminoComodato,"
        LSQL = LSQL & " cdLocalizacao,"
        LSQL = LSQL & " cdClassificacao,"
        LSQL = LSQL & " cdEstadoConser,"
        LSQL = LSQL & " cdFornecedor,"
        LSQL = LSQL & " dsDocumentoEntrega,"
        LSQL = LSQL & " vlAtual,"
        LSQL = LSQL & " cdSituacao,"
        LSQL = LSQL & " stItem,"
        LSQL = LSQL & " dtUltimaManutencao,"
        LSQL = LSQL & " dtProximaManutencao,"
        LSQL = LSQL & " Periodicidade,"
        LSQL = LSQL & " tpManutencao,"
        LSQL = LSQL & " dsReduzida,"
        LSQL = LSQL & " INVEICULO,"
        LSQL = LSQL & " dsModelo,"
        LSQL = LSQL & " dsMarca,"
        LSQL = LSQL & " dsnrSerie,"
        LSQL = LSQL & " cdComissao,"
        LSQL = LSQL & " cdOrigemBem,"
        LSQL = LSQL & " nrDocumentoProprietario,"
        LSQL = LSQL & " cdBemTCEPR,"
        LSQL = LSQL & " dtEnvioBemTCEPR,"
        ' ID is selected so that a later Grava on this object updates this row.
        LSQL = LSQL & " ITEM.ID "

        LSQL = LSQL & "  FROM ITEMALUGADO item"

        ' Any pTipo value other than CdItem falls through to the TIPOITEM join.
        If pTipo = enuTipoInicializacaoItem.CdItem Then
            LSQL = LSQL & " WHERE cdItem = " & glfCdItem
        Else
            ' The join links TIPOITEM to the item by cdItem, and only the TIPOITEM row with the
            ' stored ID is kept.
            LSQL = LSQL & " INNER JOIN TIPOITEM TI ON ITEM.cdItem = TI.cdItem"
            LSQL = LSQL & " WHERE TI.ID = " & glfID_TipoItem
        End If
        ' If the query fails, the method returns False and the fields stay untouched.
        If Not supConsultaSQL(LSQL, 0, glbDataBaseODBC, rc) Then Exit Function
        ' With no matching row, every field keeps its earlier value and glfID stays as it was, so
        ' a new object with ID 0 would insert on the next Grava.
        If Not rc.EOF Then
            glfCdItem = rc("CDItem").Value
            glfNrPlaca = rc("nrPlaca").Value
            glfdsItem = rc("dsItem").Value
            glfCdLocalizacao = rc("cdLocalizacao").Value
            glfCdClassificacao = rc("cdClassificacao").Value
            glfCdEstadoConser = rc("cdEstadoConser").Value
            glfCdFornecedor = rc("cdFornecedor").Value
            glfdsDocumentoEntrega = rc("dsDocumentoEntrega").Value
            glfvlAtual = rc("vlAtual").Value
            glfcdSituacao = rc("cdSituacao").Value
            glfstItem = rc("stItem").Value
            glfPeriodicidade = rc("Periodicidade").Value
            glftpManutencao = rc("tpManutencao").Value
            glfDsReduzida = rc("dsReduzida").Value
            ' The stored flag is read as a Short and then kept in the Double field.
            glfINVEICULO = CShort(rc("INVEICULO").Value)
            glfdsModelo = rc("dsModelo").Value
            glfdsMarca = rc("dsMarca").Value
            glfdsnrSerie = rc("dsnrSerie").Value
            glfcdComissao = rc("cdComissao").Value
            glfcdOrigemBem = rc("cdOrigemBem").Value
            glfnrDocumentoProprietario = rc("nrDocumentoProprietario").Value
            glfcdBemTCEPR = rc("cdBemTCEPR").Value
            glfID = rc("ID").Value

            ' The date columns go through CarregaDateToObject instead of direct assignment like
            ' the other columns.
            CarregaDateToObject(glfdtTerminoComodato, rc("dtTerminoComodato").Value)
            CarregaDateToObject(glfdtEnvioBemTCEPR, rc("dtEnvioBemTCEPR").Value)
            CarregaDateToObject(glfdtUltMovto, rc("dtUltMovto").Value)
            CarregaDateToObject(glfdtUltimaManutencao, rc("dtUltimaManutencao").Value)
            CarregaDateToObject(glfdtProximaManutencao, rc("dtProximaManutencao").Value)
            CarregaDateToObject(glfDtAquisicao, rc("dtAquisicao").Value)
        End If
        ' The recordset is closed on the success path only. An error jumps to goTrata before this
        ' line runs.
        rc.Close()
        ' True means the query ran, not that a row was found. Check CdItem or ID to know whether
        ' anything was loaded.
        Inicializa = True
        Exit Function
goTrata:
        supTrataErro(Err, Nothing)
        Exit Function
    End Function

End Class
