' Turns one electronic-auction XML document into an object graph of items, lots, bids and
' proposals, then reshapes the bids for later use. ObterObjeto parses the text and then runs four
' steps in a fixed order. It splits combined lot/item codes, marks item bids that repeat a
' proposal, sorts items and lots by their numeric codes, and then normalizes each bid list.
' Normalizing orders bids by time, tags the winner's closing run as negotiations, drops a bidder's
' earlier consecutive regular bids and numbers each company's bids. The nested classes map the XML
' fields and expose filtered views of the bid lists.
Imports System.IO
Imports System.Xml
Imports System.Xml.Serialization

Public Class clsSerializadorXMLPregaoParadigma

    ''' <summary>
    ''' Expected leading text of an item's product code before the price-table number;
    ''' ObterCodigoTabela strips exactly this many characters.
    ''' </summary>
    Public Const PREFIXO_TABELA As String = "4"

    ''' <summary>
    ''' The order of the post-parse steps matters: sorting needs the lot codes filled by
    ''' DesmontarLoteItem, and normalization needs IsProposta set. Non-numeric lot or item codes
    ''' make the CInt sort keys throw.
    ''' </summary>
    Public Shared Function ObterObjeto(ByVal conteudo As String) As clsRoot

        Dim result As clsRoot

        Using reader As StringReader = New StringReader(conteudo)

            ' The element names inside come from the public field names of the nested classes;
            ' only the root element name is overridden here.
            Dim serializer As New XmlSerializer(GetType(clsRoot), New XmlRootAttribute("pregaoeletronicodto"))

            Dim settings As New XmlReaderSettings()
            ' DTDs are rejected and no resolver is set, so a document with a DOCTYPE fails to
            ' parse instead of expanding or fetching external content.
            settings.DtdProcessing = DtdProcessing.Prohibit
            settings.XmlResolver = Nothing

            Using xmlReader As XmlReader = XmlReader.Create(reader, settings)
                result = DirectCast(serializer.Deserialize(xmlReader), clsRoot)
            End Using

        End Using

        DesmontarLoteItem(result)

        IdentificarLancesItemReferenteProposta(result)

        result.lstpregaoeletronicoitemdto = result.lstpregaoeletronicoitemdto.OrderBy(Function(x) CInt(x.scdlotelegado)).ThenBy(Function(x) CInt(x.scditemlegado)).ToList

        result.lstpregaoeletronicolotedto = result.lstpregaoeletronicolotedto.OrderBy(Function(x) CInt(x.scdlotelegado)).ToList

        NormalizarLancesPregao(result)

        Return result

    End Function

    ''' <summary>
    ''' An item code such as "3/12" becomes lot "3" and item "12". Codes without a slash are left as
    ''' they are, keeping whatever lot code the XML supplied. Only the first two slash-separated
    ''' parts are used.
    ''' </summary>
    Private Shared Sub DesmontarLoteItem(ByVal root As clsRoot)
        For Each item In root.lstpregaoeletronicoitemdto

            If item.scditemlegado.Contains("/") Then

                Dim lDados As String() = item.scditemlegado.Split("/"c)

                item.scdlotelegado = lDados(0)
                item.scditemlegado = lDados(1)

            End If

        Next
    End Sub

    ''' <summary>
    ''' The XML does not flag item bids as proposals, so that flag is inferred here.
    ''' </summary>
    Private Shared Sub IdentificarLancesItemReferenteProposta(ByVal root As clsRoot)

        For Each item In root.lstpregaoeletronicoitemdto
            For Each lance In item.lstpregaoeletronicoitemlancedto
                ' A bid counts as a proposal when the same item holds a proposal from the same
                ' company with an exactly equal value. For example, a proposal of 100.00 by
                ' company "7" marks any bid by company "7" at 100.00.
                lance.IsProposta = item.lstpregaoeletronicopropostadto.Exists(Function(x) x.scdempresa = lance.scdempresa AndAlso x.dvlproposta = lance.dvllance)
            Next
        Next

    End Sub

    ''' <summary>
    ''' OrderBy is stable, so bids with equal timestamps keep their XML order. The helper methods
    ''' rely on chronological order when they use "last" and "consecutive".
    ''' </summary>
    Private Shared Sub NormalizarLancesPregao(ByVal root As clsRoot)

        For Each item In root.lstpregaoeletronicoitemdto
            With item

                .lstpregaoeletronicoitemlancedto = .lstpregaoeletronicoitemlancedto.OrderBy(Function(x) x.tdtlance).ToList()

                NormalizarListaLances(item.lstpregaoeletronicoitemlancedto)

                DeterminarNumeracaoRodada(item.lstpregaoeletronicoitemlancedto)

            End With
        Next

        For Each lote In root.lstpregaoeletronicolotedto
            With lote

                .lstpregaoeletronicolotelancedto = .lstpregaoeletronicolotelancedto.OrderBy(Function(x) x.tdtlotelance).ToList()

                NormalizarListaLances(lote.lstpregaoeletronicolotelancedto)

                DeterminarNumeracaoRodada(lote.lstpregaoeletronicolotelancedto)

            End With
        Next

    End Sub
    ''' <summary>
    ''' Proposals are never touched, and a bid already tagged as a negotiation is never removed.
    ''' </summary>
    Private Shared Sub NormalizarListaLances(Of T As clsLanceBase)(ByVal listaSource As List(Of T))

        ' This query is deferred and runs again against listaSource each time it is enumerated
        ' below.
        Dim lNaoPropostas = From x In listaSource Where Not x.GetIsProposta

        If lNaoPropostas.Any Then

            Dim ultimoLance = lNaoPropostas.Last

            ' Only when the final regular bid is a winner does the trailing run by that same
            ' company become negotiation rounds.
            If ultimoLance.bflvencedor = 1 Then

                Dim l As New List(Of T)

                Dim lanceRef As T = Nothing
                ' The loop walks backward and adds each bid one step late, so the earliest bid of
                ' the run is never added and stays a regular bid. For non-proposals A, B1, B2, B3
                ' where B3 wins, l becomes [B2, B3], in chronological order because of Insert(0).
                For Each lance In lNaoPropostas.Reverse
                    If lance.scdempresa <> ultimoLance.scdempresa Then
                        Exit For
                    End If

                    If lanceRef IsNot Nothing Then
                        l.Insert(0, lanceRef)
                    End If

                    lanceRef = lance
                Next

                ' Negotiations are numbered from 1 in time order.
                Dim i As Integer = 0
                For Each lance In l
                    i = i + 1
                    lance.IDNegociacao = i
                Next

            End If

        End If

        ' ToList takes a snapshot, so removing entries from listaSource below does not disturb
        ' this loop.
        Dim lista = (From x In lNaoPropostas Where Not x.IsNegociacao).ToList

        Dim lanceAnterior As T = Nothing

        ' Within each run of consecutive regular bids by one company, all but the last are
        ' removed. Proposals and negotiations are absent from lista, so they do not break a run.
        ' For example, A1, P, A2, B1 removes A1.
        For Each lance In lista

            If lanceAnterior IsNot Nothing Then
                If lanceAnterior.scdempresa = lance.scdempresa Then
                    listaSource.Remove(lanceAnterior)
                End If
            End If

            lanceAnterior = lance

        Next

    End Sub

    ''' <summary>
    ''' Negotiations are included in the count, and proposals keep NumeroLance at its default of 0.
    ''' For bids A, B, A in that order the numbers are 1, 1, 2.
    ''' </summary>
    Private Shared Sub DeterminarNumeracaoRodada(Of T As clsLanceBase)(ByVal listaSource As List(Of T))

        Dim hEmpNumLance As New Dictionary(Of String, Integer)

        For Each lance In (From x In listaSource Where Not x.GetIsProposta)
            Dim scdempresa As String = lance.scdempresa

            If Not hEmpNumLance.ContainsKey(scdempresa) Then
                hEmpNumLance.Add(scdempresa, 0)
            End If

            hEmpNumLance(scdempresa) += 1
            lance.NumeroLance = hEmpNumLance(scdempresa)
        Next

    End Sub


    ''' <summary>
    ''' Maps the root element. The list fields use wrapper elements named after the field, with the
    ''' child names given by XmlArrayItem.
    ''' </summary>
    Public Class clsRoot
        Public bflaplicalei123 As Integer
        Public bflchatbilateral As Integer
        Public bflexigecapacitacao As Integer
        Public bflmostrarreferencia As Integer
        Public bflobrigardeclaracaovendedor As Integer
        Public bflpublicaredital As Integer
        Public bflrequercrc As Integer
        Public bflrestrito As Integer
        Public bfltermo As Integer
        <XmlArrayItem("pregaoeletronicoitemdto")>
        Public lstpregaoeletronicoitemdto As List(Of clsItem)
        <XmlArrayItem("pregaoeletronicolotedto")>
        Public lstpregaoeletronicolotedto As List(Of clsLote)
        Public ncdpregaotipo As Integer
        Public ncdsituacao As Integer
        Public ncdtemplate As Integer
        Public nidanexonegociacao As Integer
        Public nidautoencerramento As Integer
        Public nidmodalidade As Integer
        Public nidpropostaanexo As Integer
        Public nidpropostamarca As Integer
        Public nidpropostamodelo As Integer
        Public nidPropostaprocedencia As Integer
        Public nidsupersimples As Integer
        Public nidtipoapuracao As Integer
        Public nnrcasasdecimais As Integer
        Public nqtitenspagina As Integer
        Public scdcomprador As String
        Public scdcondicaopagamento As String
        Public scdmoeda As String
        Public scdprazoentrega As String
        Public scdusuariocriador As String
        Public sdsobjeto As String
        Public sdsobservacao As String
        Public sdstermo As String
        Public snredital As String
        Public snrprocessodisplay As String
        Public tdtfinalproposta As Date
        Public tdtinicialdisputa As Date
        Public tdtinicialproposta As Date

        ''' <summary>
        ''' Collects the company codes of every item's proposals, converted with CInt so non-numeric
        ''' codes throw. Distinct is evaluated lazily by the caller.
        ''' </summary>
        Public Function ObterListaFornecedoresPropostasItens() As IEnumerable(Of Integer)
            Dim l As New List(Of Integer)
            For Each item In lstpregaoeletronicoitemdto
                l.AddRange(item.lstpregaoeletronicopropostadto.Select(Function(x) CInt(x.scdempresa)))
            Next
            Return l.Distinct
        End Function

        ''' <summary>
        ''' Lot proposals are the lot bids whose bflproposta is set, unlike item proposals, which
        ''' have their own list.
        ''' </summary>
        Public Function ObterListaFornecedoresPropostasLotes() As IEnumerable(Of Integer)
            Dim l As New List(Of Integer)
            For Each lote In lstpregaoeletronicolotedto
                l.AddRange(lote.ObterListaPropostas.Select(Function(x) CInt(x.scdempresa)))
            Next
            Return l.Distinct
        End Function

    End Class

    ''' <summary>
    ''' Common base for item and lot bids, so the normalization helpers can be written once for
    ''' both.
    ''' </summary>
    Public MustInherit Class clsLanceBase
        Public scdempresa As String
        Public bflvencedor As Integer
        <XmlIgnore>
        Public IDNegociacao As Integer?
        <XmlIgnore>
        Public NumeroLance As Integer
        Public MustOverride Function GetIsProposta() As Boolean

        Public Function IsNegociacao() As Boolean
            Return IDNegociacao.HasValue
        End Function

        ''' <summary>
        ''' Proposals are never treated as bids. Negotiations are treated as bids only when
        ''' incluirNegociacao is True.
        ''' </summary>
        Public Function IsLance(ByVal incluirNegociacao As Boolean) As Boolean
            If (Not incluirNegociacao AndAlso IsNegociacao()) Then
                Return False
            End If
            Return Not GetIsProposta()
        End Function

    End Class

    Public Class clsItem
        Public dqtitem As Decimal
        Public dvlreferencia As Decimal
        <XmlArrayItem("pregaoeletronicoitemenderecodto")>
        Public lstpregaoeletronicoitemenderecodto As List(Of clsItemEndereco)
        <XmlArrayItem("pregaoeletronicoitemlancedto")>
        Public lstpregaoeletronicoitemlancedto As List(Of clsItemLance)
        <XmlArrayItem("pregaoeletronicopropostadto")>
        Public lstpregaoeletronicopropostadto As List(Of clsProposta)
        Public ncditemsequencial As Integer
        Public nstitem As Integer
        Public scdclasse As String
        Public scditemlegado As String
        Public scdlotelegado As String
        Public scdproduto As String
        Public scdunidademedida As String
        Public sdsitem As String

        ''' <summary>
        ''' For example, with prefix "4" the code "4123" gives 123. Any other start throws, and a
        ''' non-numeric remainder makes CInt throw.
        ''' </summary>
        Public Function ObterCodigoTabela() As Integer
            If Not scdproduto.StartsWith(PREFIXO_TABELA) Then
                Throw New Exception("Código do produto não tem identificador de Tabela de Preço")
            End If
            Return CInt(scdproduto.Remove(0, PREFIXO_TABELA.Length))
        End Function

        ''' <summary>
        ''' Returns a deferred filter, so it reflects the list as it stands when enumerated.
        ''' </summary>
        Public Function ObterListaLances(ByVal incluirNegociacao As Boolean) As IEnumerable(Of clsItemLance)
            Return lstpregaoeletronicoitemlancedto.Where(Function(x) x.IsLance(incluirNegociacao))
        End Function

        Public Function ObterListaNegociacao() As IEnumerable(Of clsItemLance)
            Return lstpregaoeletronicoitemlancedto.Where(Function(x) x.IsNegociacao)
        End Function
    End Class

    Public Class clsItemEndereco
        Public dqtitem As Decimal
    End Class

    Public Class clsItemLance
        Inherits clsLanceBase
        Public bflbeneficiariolei123 As Integer
        Public dvllance As Decimal
        Public nnrranking As Integer
        Public sdsmarca As String
        Public sdsmodelo As String
        Public tdtlance As Date
        ''' <summary>
        ''' Filled in after parsing by IdentificarLancesItemReferenteProposta.
        ''' </summary>
        <XmlIgnore>
        Public IsProposta As Boolean
        Public Overrides Function GetIsProposta() As Boolean
            Return Me.IsProposta
        End Function
    End Class

    Public Class clsProposta
        ''' <summary>
        ''' Declared on its own field here, since this class does not inherit from clsLanceBase.
        ''' </summary>
        Public bflvencedor As Integer
        Public dqtproposta As Decimal
        Public dvlproposta As Decimal
        Public scdempresa As String
        Public sdsjustificativa As String
        Public sdsmarca As String
        Public sdsobservacao As String
        Public tdtproposta As Date
    End Class

    Public Class clsLote
        Public dvlreferencia As Decimal
        <XmlArrayItem("pregaoeletronicolotelancedto")>
        Public lstpregaoeletronicolotelancedto As List(Of clsLoteLance)
        Public ncdlotesequencial As Integer
        Public ncdlotesequencialpai As Integer
        Public nstlote As Integer
        Public scdlotelegado As String
        Public sdslote As String

        Public Function ObterListaPropostas() As IEnumerable(Of clsLoteLance)
            Return lstpregaoeletronicolotelancedto.Where(Function(x) x.bflproposta)
        End Function

        Public Function ObterListaLances(ByVal incluirNegociacao As Boolean) As IEnumerable(Of clsLoteLance)
            Return lstpregaoeletronicolotelancedto.Where(Function(x) x.IsLance(incluirNegociacao))
        End Function

        Public Function ObterListaNegociacao() As IEnumerable(Of clsLoteLance)
            Return lstpregaoeletronicolotelancedto.Where(Function(x) x.IsNegociacao)
        End Function
    End Class

    Public Class clsLoteLance
        Inherits clsLanceBase
        ''' <summary>
        ''' Read directly from the XML, whereas item bids get their proposal flag by matching
        ''' proposals.
        ''' </summary>
        Public bflproposta As Boolean
        Public dvllotelance As Decimal
        Public nnrranking As Integer
        Public sdsjustificativa As String
        Public tdtlotelance As Date

        Public Overrides Function GetIsProposta() As Boolean
            Return Me.bflproposta
        End Function

    End Class


End Class
