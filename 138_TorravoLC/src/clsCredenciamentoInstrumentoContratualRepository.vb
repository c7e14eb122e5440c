' Finds, for one supplier in a bidding process, the most recent contractual instrument of each
' kind: a commitment request, a contract or an amendment. The instrument is wrapped in a small
' read-only object. The nested abstract base holds Data and Ano. Each subclass fixes its Titulo in
' its constructor and formats AsDisplay from its own numbers. Each Get…MaiorData function builds
' SQL and, when idItemObjeto is given, joins down to item tables to filter by that item. It sorts
' by the first selected column, the date, in descending order and keeps TOP 1. It returns Nothing
' when no row matches. The contract and amendment lookups can sort by expiry date instead of start
' date.
Imports [AS].Comum

Public Class clsCredenciamentoInstrumentoContratualRepository

    ''' <summary>
    ''' Classe abstrata que representa os instrumentos contratuais do credenciamento
    ''' </summary>
    Public MustInherit Class clsDocInstrumentoContratual

        ''' <summary>
        ''' Titulo is a fixed label per subclass, while AsDisplay is the instrument's number text
        ''' built from the subclass's own fields.
        ''' </summary>
        Public MustOverride ReadOnly Property Titulo() As String
        Public MustOverride ReadOnly Property AsDisplay() As String

        ''' <summary>
        ''' Data and Ano are set only through the constructor and never change afterwards.
        ''' </summary>
        Public ReadOnly Property Data As Date
        Public ReadOnly Property Ano As Integer

        Public Sub New(Data As Date, Ano As Integer)
            Me.Data = Data
            Me.Ano = Ano
        End Sub
    End Class

    Public Class clsDocInstrumentoContratual_PedidoEmpenho
        Inherits clsDocInstrumentoContratual

        Public ReadOnly Property Numero As Integer

        ''' <summary>
        ''' A read-only auto property assigned only in the constructor, so every instance of this
        ''' subclass reports the same title.
        ''' </summary>
        Public Overrides ReadOnly Property Titulo As String

        Public Overrides ReadOnly Property AsDisplay() As String
            Get
                ' Number over year. For example, Numero 12 with Ano 7 gives "12/7".
                Return String.Format("{0}/{1}", Me.Numero, Me.Ano)
            End Get
        End Property

        Public Sub New(Data As Date, Ano As Integer, Numero As Integer)
            MyBase.New(Data, Ano)
            Me.Titulo = "Pedido de Empenho"
            Me.Numero = Numero
        End Sub
    End Class

    Public Class clsDocInstrumentoContratual_Contrato
        Inherits clsDocInstrumentoContratual

        Public ReadOnly Property Numero As Integer

        ''' <summary>
        ''' Like the commitment request, the title is assigned once in the constructor and is the
        ''' same for every contract.
        ''' </summary>
        Public Overrides ReadOnly Property Titulo As String
        Public Overrides ReadOnly Property AsDisplay() As String
            Get
                Return String.Format("{0}/{1}", Me.Numero, Me.Ano)
            End Get
        End Property

        Public Sub New(Data As Date, Ano As Integer, Numero As Integer)
            MyBase.New(Data, Ano)
            Me.Titulo = "Contrato"
            Me.Numero = Numero
        End Sub
    End Class

    Public Class clsDocInstrumentoContratual_TermoAditivo
        Inherits clsDocInstrumentoContratual

        Public ReadOnly Property NumeroContrato As Integer
        Public ReadOnly Property NumeroTermoAditivo As Integer

        Public Overrides ReadOnly Property Titulo As String
        Public Overrides ReadOnly Property AsDisplay() As String
            Get
                ' Contract number, then amendment number, then year. For example, contract 3,
                ' amendment 2 and Ano 7 give "3/2/7".
                Return String.Format("{0}/{1}/{2}", Me.NumeroContrato, Me.NumeroTermoAditivo, Me.Ano)
            End Get
        End Property

        Public Sub New(Data As Date, Ano As Integer, NumeroContrato As Integer, NumeroTermoAditivo As Integer)
            MyBase.New(Data, Ano)
            Me.Titulo = "Termo Aditivo"
            Me.NumeroContrato = NumeroContrato
            Me.NumeroTermoAditivo = NumeroTermoAditivo
        End Sub
    End Class

    ''' <summary>
    ''' Devolve o instrumento contratual de maior data (Pedido de Empenho)
    ''' </summary>
    ''' <param name="idProcesso"></param>
    ''' <param name="cdFornecedor"></param>
    ''' <param name="idItemObjeto">Opcional - informar quando o processo é por lote/item para filtrar por item</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetPedidoEmpenhoMaiorData(ByVal idProcesso As Integer, ByVal cdFornecedor As Integer,
                                                     Optional idItemObjeto As Integer? = Nothing) As clsDocInstrumentoContratual_PedidoEmpenho
        Using qry = clsQuery.NewRaw("")
            qry.Append("select TOP 1 PE.Data, PE.Ano, PE.Numero")
            qry.Append("from Pedido_Empenho PE")
            ' The item tables are joined only when filtering by item. These are inner joins, so a
            ' request with no item row for that item is excluded. A request with several matching
            ' item rows yields repeated rows, which TOP 1 absorbs.
            If (idItemObjeto.HasValue) Then
                qry.Append("inner join Pedido_Empenho_Despesa PED on PED.ID_Pedido_Empenho = PE.ID")
                qry.Append("inner join Pedido_Empenho_Item PEI on PEI.ID_Pedido_Empenho_Despesa = PED.ID")
            End If
            qry.Append($"where PE.ID_ProcessoLicitatorio={idProcesso} and PE.cd_Fornecedor={cdFornecedor}")
            If (idItemObjeto.HasValue) Then
                ' The nullable value is appended only inside the HasValue branch, so its digits
                ' always land in the SQL text.
                qry.Append(" and PEI.ID_Item_Objeto = " & idItemObjeto)
            End If
            ' "order by 1" refers to the first selected column, PE.Data, so TOP 1 returns the
            ' latest request. Among requests with equal dates, the one returned is not determined.
            qry.Append("order by 1 DESC")
            qry.Open()
            ' Returns Nothing instead of throwing, so callers must test the result before reading
            ' its properties.
            If (qry.Empty) Then Return Nothing
            Return New clsDocInstrumentoContratual_PedidoEmpenho(qry.Field("Data").AsDate, qry.Field("Ano").AsInteger, qry.Field("Numero").AsInteger)
        End Using
    End Function

    ''' <summary>
    ''' Devolve o instrumento contratual de maior data (Contrato)
    ''' </summary>
    ''' <param name="idProcesso"></param>
    ''' <param name="cdFornecedor"></param>
    ''' <param name="idItemObjeto">Opcional - informar quando o processo é por lote/item para filtrar por item</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetContratoMaiorData(ByVal idProcesso As Integer, ByVal cdFornecedor As Integer,
                                                Optional idItemObjeto As Integer? = Nothing,
                                                Optional expiracao As Boolean = False) As clsDocInstrumentoContratual_Contrato
        Using qry = clsQuery.NewRaw("")
            ' expiracao switches the sort column between expiry and start date. The alias Data
            ' keeps both "order by 1" and the field read below unchanged either way.
            qry.Append($"select TOP 1 C.{If(expiracao, "dtExpiracao", "dtInicioContrato")} as Data,")
            qry.Append(" C.dtAnoInstrumentoContratual as Ano, C.nrInstrumentoContratual as Numero")
            qry.Append("from InstrumentoContratual IC")
            qry.Append("inner join Contrato C on C.ID_InstrumentoContratual = IC.ID")
            If (idItemObjeto.HasValue) Then
                ' Contract items carry lot and item numbers, so they are matched to ItemObjeto
                ' through process, lot and item number before filtering by the item ID.
                qry.Append("inner join Contrato_Item CItem on CItem.ID_Contrato = C.PKID")
                qry.Append("inner join ItemObjeto IO on")
                qry.Append("     IO.ID_ProcessoLicitatorio = IC.ID_ProcessoLicitatorio")
                qry.Append(" and IO.Lote = CItem.nr_Lote")
                qry.Append(" and IO.nrItem = CItem.nr_Item")
            End If
            ' The process and supplier filters apply to the parent InstrumentoContratual, so every
            ' contract under it is a candidate.
            qry.Append("where IC.ID_ProcessoLicitatorio = " & idProcesso)
            qry.Append("  and IC.cdFornecedor = " & cdFornecedor)
            If (idItemObjeto.HasValue) Then
                qry.Append(" and IO.ID = " & idItemObjeto)
            End If
            qry.Append("order by 1 DESC")
            qry.Open()
            If (qry.Empty) Then Return Nothing
            Return New clsDocInstrumentoContratual_Contrato(qry.Field("Data").AsDate, qry.Field("Ano").AsInteger, qry.Field("Numero").AsInteger)
        End Using
    End Function

    ''' <summary>
    ''' Devolve o instrumento contratual de maior data (Termo Aditivo)
    ''' </summary>
    ''' <param name="idProcesso"></param>
    ''' <param name="cdFornecedor"></param>
    ''' <param name="idItemObjeto">Opcional - informar quando o processo é por lote/item para filtrar por item</param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Shared Function GetTermoAditivoMaiorData(ByVal idProcesso As Integer, ByVal cdFornecedor As Integer,
                                                    Optional idItemObjeto As Integer? = Nothing,
                                                    Optional expiracao As Boolean = False) As clsDocInstrumentoContratual_TermoAditivo
        Using qry = clsQuery.NewRaw("")
            ' expiracao chooses between the amendment's expiry date and its own date. The alias
            ' Data keeps the ordering and reading code the same.
            qry.Append($"select TOP 1 TA.{If(expiracao, "dtExpiracao", "dtTermoAditivo")} as Data,")
            qry.Append(" TA.dtAnoInstrumentoContratual as Ano, TA.nrInstrumentoContratual as NumContrato, TA.nrTermoAditivo as NumTermoAditivo")
            qry.Append("from InstrumentoContratual IC")
            qry.Append("inner join Contrato C on C.ID_InstrumentoContratual = IC.ID")
            ' In the item branch, amendments are reached through Termo_Aditivo_Item. Only
            ' amendments that touch that contract item count, and the amendment number must also
            ' match.
            If (idItemObjeto.HasValue) Then
                qry.Append("inner join Contrato_Item CItem on CItem.ID_Contrato = C.PKID")
                qry.Append("inner join Termo_Aditivo_Item TAI on TAI.FK_Contrato_Item = CItem.PKID")
                qry.Append("inner join TermoAditivo TA on TA.ID_Contrato = C.PKID and TA.nrTermoAditivo = TAI.nr_Termo_Aditivo")
                qry.Append("inner join ItemObjeto IO on")
                qry.Append("     IO.ID_ProcessoLicitatorio = IC.ID_ProcessoLicitatorio")
                qry.Append(" and IO.Lote = CItem.nr_Lote")
                qry.Append(" and IO.nrItem = CItem.nr_Item")
            Else
                ' Without an item filter, every amendment of every contract held by the supplier
                ' in the process is a candidate.
                qry.Append("inner join TermoAditivo TA on TA.ID_Contrato = C.PKID")
            End If
            qry.Append("where IC.ID_ProcessoLicitatorio = " & idProcesso)
            qry.Append("  and IC.cdFornecedor = " & cdFornecedor)
            If (idItemObjeto.HasValue) Then
                qry.Append(" and IO.ID = " & idItemObjeto)
            End If
            qry.Append("order by 1 DESC")
            qry.Open()
            If (qry.Empty) Then Return Nothing
            ' The field names read here must match the column aliases NumContrato and
            ' NumTermoAditivo chosen in the select above.
            Return New clsDocInstrumentoContratual_TermoAditivo(qry.Field("Data").AsDate, qry.Field("Ano").AsInteger, qry.Field("NumContrato").AsInteger, qry.Field("NumTermoAditivo").AsInteger)
        End Using
    End Function


End Class
