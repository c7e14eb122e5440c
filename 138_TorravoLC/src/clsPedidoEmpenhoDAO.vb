''' <summary>
''' Maps a pedido de empenho (PEDIDO_EMPENHO), its despesas (PEDIDO_EMPENHO_DESPESA) and each
''' despesa's items (PEDIDO_EMPENHO_ITEM) onto DAO objects derived from clsBaseDAO. Each DAO can be
''' built empty or filled from arguments, and the pedido and despesa DAOs also have constructors
''' that compose SELECT text and copy the first matching row into their properties and the inherited
''' glfID. The tables chain by id: a despesa points at its pedido through ID_PEDIDO_EMPENHO, and an
''' item at its despesa through ID_PEDIDO_EMPENHO_DESPESA. The Lista classes return many rows,
''' either through an explicit query or through supEnumeraSQL. Every path here that opens a cursor
''' closes it in a Finally block.
''' </summary>
Public Class clsPedidoEmpenhoDAO
    Inherits Global.[AS].Comum.clsBaseDAO

    Public Sub New()
        MyBase.New()
    End Sub

    'O próprio DAO consegue preencher seus dados
    Public Sub New(ByVal pANO As Int16, ByVal pNUMERO As Int32, ByVal pID_PROCESSOLICITATORIO As Int32, ByVal pCD_FORNECEDOR As Int32, ByVal pDATA As Date, ByVal pDATA_PAGAMENTO As Date, ByVal pID_PEDIDO_EMPENHO_TIPO_GERACAO As Int32, ByVal pID_PEDIDO_EMPENHO_TIPO As Int32, ByVal pOBSERVACAO As String, ByVal pORDEM As Int16, ByVal pID_PEDIDO_EMPENHO As Int32?)
        ' Me.New() runs first so base initialization comes before the properties are set; glfID is
        ' not assigned here, unlike the constructors that load from the database.
        Me.New()
        Me.ANO = pANO
        Me.NUMERO = pNUMERO
        Me.ID_PROCESSOLICITATORIO = pID_PROCESSOLICITATORIO
        Me.CD_FORNECEDOR = pCD_FORNECEDOR
        Me.DATA = pDATA
        Me.DATA_PAGAMENTO = pDATA_PAGAMENTO
        Me.ID_PEDIDO_EMPENHO_TIPO_GERACAO = pID_PEDIDO_EMPENHO_TIPO_GERACAO
        Me.ID_PEDIDO_EMPENHO_TIPO = pID_PEDIDO_EMPENHO_TIPO
        Me.OBSERVACAO = pOBSERVACAO
        Me.ORDEM = pORDEM
        Me.ID_PEDIDO_EMPENHO = pID_PEDIDO_EMPENHO
    End Sub
    ''' <summary>
    ''' Loads the pedido whose ID equals pId by handing Inicializa only the WHERE clause, e.g. pId =
    ''' 7 gives WHERE ID = 7.
    ''' </summary>
    Public Sub New(ByVal pId As Integer)
        ' The outer String.Format gets the already formatted text and no arguments, so it returns
        ' that text unchanged because an integer's digits contain no braces.
        Inicializa(String.Format(String.Format("WHERE ID = {0}", pId)))
    End Sub
    ''' <summary>
    ''' Builds a two-line WHERE for the pair ano and numero, e.g. pAno = 1 and pNumero = 15 give
    ''' WHERE ANO = 1 followed by AND NUMERO = 15.
    ''' </summary>
    Public Sub New(ByVal pAno As Int16, ByVal pNumero As Int32)

        Dim sql As New Text.StringBuilder(String.Empty)
        sql.AppendLine(String.Format("WHERE ANO = {0}", pAno))
        sql.AppendLine(String.Format("  AND NUMERO = {0}", pNumero))

        Inicializa(sql.ToString)

    End Sub

    ''' <summary>
    ''' Prefixes the caller's WHERE clause with the fixed column list of PEDIDO_EMPENHO, so every
    ''' loading constructor fills the same fields and differs only in its filter.
    ''' </summary>
    Private Sub Inicializa(ByVal pWhere As String)
        Dim sql As New Text.StringBuilder(String.Empty)
        sql.AppendLine("SELECT ID,")
        sql.AppendLine("       ANO,")
        sql.AppendLine("       NUMERO,")
        sql.AppendLine("       ID_PROCESSOLICITATORIO,")
        sql.AppendLine("       CD_FORNECEDOR,")
        sql.AppendLine("       DATA,")
        sql.AppendLine("       DATA_PAGAMENTO,")
        sql.AppendLine("       ID_PEDIDO_EMPENHO_TIPO_GERACAO,")
        sql.AppendLine("       ID_PEDIDO_EMPENHO_TIPO,")
        sql.AppendLine("       OBSERVACAO,")
        sql.AppendLine("       ORDEM,")
        sql.AppendLine("       ID_PEDIDO_EMPENHO")
        sql.AppendLine("  FROM PEDIDO_EMPENHO")
        sql.AppendLine(pWhere)

        Dim cursor As VBLibrary.DAORecordset
        ' Consulta receives the unassigned cursor variable and the code then reads from it, so
        ' Consulta must assign it; the call sits outside the Try, so Close is reached only once
        ' the query has run.
        Global.[AS].Comum.clsSQL.Consulta(sql.ToString, cursor)
        Try
            ' Only the first returned row is copied, and no loop follows. When nothing matches,
            ' every field keeps its default and glfID is not written.
            If Not cursor.EOF Then
                ' The auto-property backing fields are set directly, and each column is read by
                ' name, so the SELECT list order does not matter.
                _ANO = cursor("ANO").Value
                _NUMERO = cursor("NUMERO").Value
                _ID_PROCESSOLICITATORIO = cursor("ID_PROCESSOLICITATORIO").Value
                _CD_FORNECEDOR = cursor("CD_FORNECEDOR").Value
                _DATA = cursor("DATA").Value
                _DATA_PAGAMENTO = cursor("DATA_PAGAMENTO").Value
                _ID_PEDIDO_EMPENHO_TIPO_GERACAO = cursor("ID_PEDIDO_EMPENHO_TIPO_GERACAO").Value
                _ID_PEDIDO_EMPENHO_TIPO = cursor("ID_PEDIDO_EMPENHO_TIPO").Value
                ' OBSERVACAO is the only column passed through ToString, which turns a database
                ' null into text rather than assigning DBNull to the String field.
                _OBSERVACAO = cursor("OBSERVACAO").Value.ToString
                _ORDEM = cursor("ORDEM").Value
                _ID_PEDIDO_EMPENHO = cursor("ID_PEDIDO_EMPENHO").Value

                ' glfID, inherited from clsBaseDAO, carries the row's ID. It is not a property of
                ' this class.
                glfID = cursor("ID").Value

            End If

        Finally
            ' Runs even when reading a column throws, so the recordset does not stay open.
            cursor.Close()
        End Try
    End Sub


    <Global.[AS].Comum.AttributeCampoLog(True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_PEDIDO_EMPENHO_TIPO As Int32

    ''' <summary>
    ''' This nullable column has no AttributeCampoLog, unlike ID_PEDIDO_EMPENHO_TIPO, ORDEM, DATA
    ''' and the key columns.
    ''' </summary>
    <Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_PEDIDO_EMPENHO As Int32?

    <Global.[AS].Comum.AttributeCampoLog(True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ORDEM As Int16

    ''' <summary>
    ''' The only property of this class without AttributeHash; it carries AttributeCampoGravaExclui
    ''' alone.
    ''' </summary>
    <Global.[AS].Comum.AttributeCampoGravaExclui>
    Public Property OBSERVACAO As String


    <Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_PEDIDO_EMPENHO_TIPO_GERACAO As Int32
    <Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property DATA_PAGAMENTO As Date

    <Global.[AS].Comum.AttributeCampoLog(True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property DATA As Date
    <Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property CD_FORNECEDOR As Int32
    ''' <summary>
    ''' ID_PROCESSOLICITATORIO, NUMERO and ANO are the three columns here whose AttributeCampoLog
    ''' takes a second True argument.
    ''' </summary>
    <Global.[AS].Comum.AttributeCampoLog(True, True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_PROCESSOLICITATORIO As Int32


    <Global.[AS].Comum.AttributeCampoLog(True, True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property NUMERO As Int32

    <Global.[AS].Comum.AttributeCampoLog(True, True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ANO As Int16

    ''' <summary>
    ''' Matches the table named in the FROM clause of Inicializa.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PEDIDO_EMPENHO"
        End Get
    End Property

End Class

''' <summary>
''' Despesa line of a pedido, loaded by reserva, by pedido ano and numero, or by pedido id. Every
''' loading constructor ends in the shared Inicializa, which takes a complete SQL statement.
''' </summary>
<Serializable()> _
Public Class clsPedidoEmpenhoDAODespesa
    Inherits Global.[AS].Comum.clsBaseDAO

    Public Sub New()
        MyBase.New()
    End Sub

    'O próprio DAO consegue se preencher
    Public Sub New(ByVal pID_PEDIDO_EMPENHO As Int32, ByVal pVALOR As Decimal, ByVal pCODIGO_CONTA As Int32, ByVal pCODIGO_UG As Int16, ByVal pID_DESPESA As Int32, ByVal pID_CODIGOAPLICACAO As Int32, ByVal pID_FONTERECURSO As Int32)
        ' Fills a despesa from arguments without touching glfID. ID_PEDIDO_EMPENHO ties it to its
        ' parent pedido.
        Me.New()
        Me.ID_PEDIDO_EMPENHO = pID_PEDIDO_EMPENHO
        Me.VALOR = pVALOR
        Me.CODIGO_CONTA = pCODIGO_CONTA
        Me.CODIGO_UG = pCODIGO_UG
        Me.ID_DESPESA = pID_DESPESA
        Me.ID_CODIGOAPLICACAO = pID_CODIGOAPLICACAO
        Me.ID_FONTERECURSO = pID_FONTERECURSO
    End Sub

    ''' <summary>
    ''' Finds the despesa linked to a reserva number and to a DESPESA row identified by unidade
    ''' gestora, despesa code and year.
    ''' </summary>
    Public Sub New(ByVal pNrReservasaldoCP As Int32, ByVal pCdUnidadeGestrora As Int16, ByVal pCdDespesa As Int32, ByVal pAno As Int16)
        Dim sql As New Text.StringBuilder(String.Empty)

        sql.AppendLine("SELECT PD.ID,")
        sql.AppendLine("       PD.ID_PEDIDO_EMPENHO,")
        sql.AppendLine("       PD.ID_DESPESA,")
        sql.AppendLine("       PD.ID_CODIGOAPLICACAO,")
        sql.AppendLine("       PD.ID_FONTERECURSO,")
        sql.AppendLine("       PD.CODIGO_UG,")
        sql.AppendLine("       PD.CODIGO_CONTA,")
        sql.AppendLine("       PD.VALOR")
        sql.AppendLine("  FROM PEDIDO_EMPENHO_DESPESA PD")
        ' The link table and INSCON_RESERVA are left-joined, but the WHERE below tests
        ' R.NUMERO_RESERVA_CP. A despesa with no reserva link yields a null there and is excluded.
        sql.AppendLine("  LEFT JOIN INSCON_RESERVA_PED_EMP_DESPESA RPD ON RPD.ID_PEDIDO_EMPENHO_DESPESA = PD.ID")
        sql.AppendLine("  LEFT JOIN INSCON_RESERVA R ON R.ID = RPD.ID_INSCON_RESERVA")
        sql.AppendLine(" INNER JOIN DESPESA D")
        sql.AppendLine("    ON D.ID = PD.ID_DESPESA")
        ' When several rows match, Inicializa keeps the one the database returns first, because
        ' the query sets no ORDER BY.
        sql.AppendLine(String.Format(" WHERE R.NUMERO_RESERVA_CP = {0}", pNrReservasaldoCP))
        sql.AppendLine(String.Format("   AND D.cdUnidadeGestora = {0}", pCdUnidadeGestrora))
        sql.AppendLine(String.Format("   AND D.cdDespesa = {0}", pCdDespesa))
        sql.AppendLine(String.Format("   AND D.dtAno = {0}", pAno))


        Inicializa(sql.ToString)
    End Sub

    ''' <summary>
    ''' Joins each pedido to its despesas and filters on the pedido's ANO and NUMERO, so the result
    ''' is the first despesa of that pedido.
    ''' </summary>
    Public Sub New(ByVal pAno As Int16, ByVal pNumero As Int32)
        Dim sql As New Text.StringBuilder(String.Empty)

        sql.AppendLine(" Select PD.ID ")
        sql.AppendLine("     ,PD.ID_PEDIDO_EMPENHO ")
        sql.AppendLine("     ,PD.ID_DESPESA ")
        sql.AppendLine("     ,PD.ID_CODIGOAPLICACAO ")
        sql.AppendLine("     ,PD.ID_FONTERECURSO ")
        sql.AppendLine("     ,PD.CODIGO_UG ")
        sql.AppendLine("     ,PD.CODIGO_CONTA ")
        sql.AppendLine("     ,PD.VALOR ")
        sql.AppendLine(" From PEDIDO_EMPENHO pe ")
        sql.AppendLine(" INNER Join PEDIDO_EMPENHO_DESPESA pd ON pd.ID_PEDIDO_EMPENHO = pe.id ")
        sql.AppendLine(String.Format(" WHERE ANO = {0} ", pAno))
        sql.AppendLine(String.Format("     And NUMERO = {0} ", pNumero))

        Inicializa(sql.ToString)
    End Sub

    ''' <summary>
    ''' Queries PEDIDO_EMPENHO_DESPESA directly by parent id; a pedido with several despesas yields
    ''' only the first row returned.
    ''' </summary>
    Public Sub New(ByVal pID_PEDIDO_EMPENHO As Int32)
        Dim sql As New Text.StringBuilder(String.Empty)
        sql.AppendLine("SELECT ID,")
        sql.AppendLine("       ID_PEDIDO_EMPENHO,")
        sql.AppendLine("       ID_DESPESA,")
        sql.AppendLine("       ID_CODIGOAPLICACAO,")
        sql.AppendLine("       ID_FONTERECURSO,")
        sql.AppendLine("       CODIGO_UG,")
        sql.AppendLine("       CODIGO_CONTA,")
        sql.AppendLine("       VALOR")
        sql.AppendLine("  FROM PEDIDO_EMPENHO_DESPESA")
        sql.AppendLine(String.Format(" WHERE ID_PEDIDO_EMPENHO = {0}", pID_PEDIDO_EMPENHO))

        Inicializa(sql.ToString)
    End Sub

    ''' <summary>
    ''' Every constructor's SELECT must expose columns named ID, ID_PEDIDO_EMPENHO, ID_DESPESA,
    ''' ID_CODIGOAPLICACAO, ID_FONTERECURSO, CODIGO_UG, CODIGO_CONTA and VALOR, since they are read
    ''' by name. With no row, fields stay at defaults.
    ''' </summary>
    Private Sub Inicializa(ByVal pSql As String)


        Dim cursor As VBLibrary.DAORecordset
        Global.[AS].Comum.clsSQL.Consulta(pSql.ToString, cursor)
        Try
            If Not cursor.EOF Then

                ' The aliased PD.ID still arrives under the column name ID, which is what lets the
                ' joined queries feed this lookup.
                glfID = cursor("ID").Value
                _ID_PEDIDO_EMPENHO = cursor("ID_PEDIDO_EMPENHO").Value
                _ID_DESPESA = cursor("ID_DESPESA").Value
                _ID_CODIGOAPLICACAO = cursor("ID_CODIGOAPLICACAO").Value
                _ID_FONTERECURSO = cursor("ID_FONTERECURSO").Value
                _CODIGO_UG = cursor("CODIGO_UG").Value
                _CODIGO_CONTA = cursor("CODIGO_CONTA").Value
                _VALOR = cursor("VALOR").Value


            End If

        Finally
            cursor.Close()
        End Try
    End Sub


    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PEDIDO_EMPENHO_DESPESA"
        End Get
    End Property

    <Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_FONTERECURSO As Int32

    <Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_CODIGOAPLICACAO As Int32


    <Global.[AS].Comum.AttributeCampoLog(True, True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_PEDIDO_EMPENHO As Int32

    <Global.[AS].Comum.AttributeCampoLog(True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_DESPESA As Int32


    <Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property CODIGO_UG As Int16


    <Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property CODIGO_CONTA As Int32


    <Global.[AS].Comum.AttributeCampoLog(True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property VALOR As Decimal
    ''' <summary>
    ''' Removes every row of INSCON_RESERVA_PED_EMP_DESPESA that points at this despesa's glfID.
    ''' Afterwards the reserva-based constructor no longer finds it. glfID must already hold the
    ''' loaded ID.
    ''' </summary>
    Public Sub DesfazVinculoReserva()
        Global.[AS].Comum.clsSQL.Executa("DELETE FROM INSCON_RESERVA_PED_EMP_DESPESA WHERE ID_PEDIDO_EMPENHO_DESPESA = " & glfID)
    End Sub
End Class

Public Class clsPedidoEmpenhoDAODespesaLista
    ''' <summary>
    ''' A blank instance exists only to produce the query text. The enumerated rows are materialized
    ''' with ToList before returning.
    ''' </summary>
    Public Shared Function MontaLista() As List(Of clsPedidoEmpenhoDAODespesa)
        Return SULibrary.modSUSQL.supEnumeraSQL(Of clsPedidoEmpenhoDAODespesa)(New clsPedidoEmpenhoDAODespesa().MontaSqlConsulta("", ""), 0, SULibrary.modSUSQL.glbDataBaseODBC).ToList
    End Function
End Class

Public Class clsPedidoEmpenhoDAOItem
    Inherits Global.[AS].Comum.clsBaseDAO

    Public Sub New()
        MyBase.New()
    End Sub
    ''' <summary>
    ''' Describes a new item: glfID is left untouched, and ID_INSCON_ITEM_DESPESA_OCORRE may be
    ''' Nothing.
    ''' </summary>
    Public Sub New(ByVal pID_PEDIDO_EMPENHO_DESPESA As Int32,
                    ByVal pID_INSCON_ITEM As Int32,
                    ByVal pID_INSCON_ITEM_DESPESA_OCORRE As Int32?,
                    ByVal pQUANTIDADE As Decimal, ByVal pVALOR_UNITARIO As Decimal,
                    ByVal pID_TIPO_EXECUCAO As Integer)
        MyBase.New()
        Me.ID_PEDIDO_EMPENHO_DESPESA = pID_PEDIDO_EMPENHO_DESPESA
        Me.ID_INSCON_ITEM = pID_INSCON_ITEM
        Me.ID_INSCON_ITEM_DESPESA_OCORRE = pID_INSCON_ITEM_DESPESA_OCORRE
        Me.QUANTIDADE = pQUANTIDADE
        Me.VALOR_UNITARIO = pVALOR_UNITARIO
        Me.ID_TIPO_EXECUCAO = pID_TIPO_EXECUCAO
    End Sub
    ''' <summary>
    ''' Same as the overload above but also sets glfID. Lista uses it to rebuild items already
    ''' stored.
    ''' </summary>
    Public Sub New(ByVal pID As Int32, ByVal pID_PEDIDO_EMPENHO_DESPESA As Int32,
                   ByVal pID_INSCON_ITEM As Int32,
                    ByVal pID_INSCON_ITEM_DESPESA_OCORRE As Int32?,
                    ByVal pQUANTIDADE As Decimal, ByVal pVALOR_UNITARIO As Decimal,
                    ByVal pID_TIPO_EXECUCAO As Integer)
        MyBase.New()
        glfID = pID
        Me.ID_PEDIDO_EMPENHO_DESPESA = pID_PEDIDO_EMPENHO_DESPESA
        Me.ID_INSCON_ITEM = pID_INSCON_ITEM
        Me.ID_INSCON_ITEM_DESPESA_OCORRE = pID_INSCON_ITEM_DESPESA_OCORRE
        Me.QUANTIDADE = pQUANTIDADE
        Me.VALOR_UNITARIO = pVALOR_UNITARIO
        Me.ID_TIPO_EXECUCAO = pID_TIPO_EXECUCAO
    End Sub

    <Global.[AS].Comum.AttributeCampoLog(True),
    Global.[AS].Comum.AttributeCampoGravaExclui,
    Global.[AS].Comum.AttributeHash>
    Public Property VALOR_UNITARIO As Decimal

    <Global.[AS].Comum.AttributeCampoLog(True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property QUANTIDADE As Decimal

    <Global.[AS].Comum.AttributeCampoLog(True, True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_INSCON_ITEM As Int32
    <Global.[AS].Comum.AttributeCampoLog(True, True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_INSCON_ITEM_DESPESA_OCORRE As Int32?

    <Global.[AS].Comum.AttributeCampoLog(True, True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_PEDIDO_EMPENHO_DESPESA As Int32

    <Global.[AS].Comum.AttributeCampoLog(True),
     Global.[AS].Comum.AttributeCampoGravaExclui,
     Global.[AS].Comum.AttributeHash>
    Public Property ID_TIPO_EXECUCAO As Integer

    ''' <summary>
    ''' Computed on each read and never stored: the setter discards the value assigned. Every read
    ''' runs a query unless the early check below returns Nothing.
    ''' </summary>
    <Global.[AS].Comum.AttributeCampoGravaExclui>
    <Obsolete>
    Public Property ID_ITEM_OBJETO As Int32?
        Get


            ' Items flagged by clsINSCON_RepAdicaoItens as added after homologação have no
            ' ITEMOBJETO match, so the lookup is skipped.
            If clsINSCON_RepAdicaoItens.ItemAdicionadoAposHomologacao(_ID_INSCON_ITEM) Then
                Return Nothing
            End If

            ' Matches the INSCON_ITEM to ITEMOBJETO on processo licitatório, lote and item number,
            ' all of which must agree.
            Dim sql As New Text.StringBuilder
            sql.AppendLine("SELECT IO.ID FROM ITEMOBJETO IO")
            sql.AppendLine("INNER JOIN INSCON_ITEM II ON II.ID_PROCESSOLICITATORIO = IO.ID_PROCESSOLICITATORIO")
            sql.AppendLine("                         AND II.NUMERO_LOTE = IO.Lote")
            sql.AppendLine("                         AND II.NUMERO_ITEM = IO.nrItem")
            sql.AppendLine("WHERE II.ID = " & _ID_INSCON_ITEM)
            Return Global.[AS].Comum.clsSQL.LerValorAsInteger(sql.ToString)
        End Get
        Set(ByVal pValue As Int32?)
        End Set
    End Property

    ''' <summary>
    ''' Table name for the item rows that Lista reads by ID_PEDIDO_EMPENHO_DESPESA.
    ''' </summary>
    Public Overrides ReadOnly Property NomeTabela As String
        Get
            Return "PEDIDO_EMPENHO_ITEM"
        End Get
    End Property

End Class


Public Class clsPedidoEmpenhoDAOItemLista
    ''' <summary>
    ''' Returns every item of one despesa as fully built objects, in the order the database returns
    ''' them. It returns an empty list when none match.
    ''' </summary>
    Public Shared Function Lista(ByVal pIdPedidoEmpenhoDespesa As Integer) As List(Of clsPedidoEmpenhoDAOItem)
        Dim cursor As VBLibrary.DAORecordset


        Dim listaItens As New List(Of clsPedidoEmpenhoDAOItem)

        Dim sql As New Text.StringBuilder(String.Empty)
        sql.AppendLine("SELECT ID,")
        sql.AppendLine("       ID_PEDIDO_EMPENHO_DESPESA,")
        sql.AppendLine("       ID_INSCON_ITEM,")
        sql.AppendLine("       ID_INSCON_ITEM_DESPESA_OCORRE,")
        sql.AppendLine("       ID_TIPO_EXECUCAO,")
        sql.AppendLine("       QUANTIDADE,")
        sql.AppendLine("       VALOR_UNITARIO")
        sql.AppendLine("  FROM PEDIDO_EMPENHO_ITEM")
        ' Only the despesa id filters the query, e.g. pIdPedidoEmpenhoDespesa = 12 gives WHERE
        ' ID_PEDIDO_EMPENHO_DESPESA = 12.
        sql.AppendLine(String.Format("WHERE ID_PEDIDO_EMPENHO_DESPESA = {0}", pIdPedidoEmpenhoDespesa))

        Global.[AS].Comum.clsSQL.Consulta(sql.ToString, cursor)
        Try
            While Not cursor.EOF
                ' Arguments follow the constructor's order, not the SELECT order, which is safe
                ' because each value is fetched by column name.
                listaItens.Add(New clsPedidoEmpenhoDAOItem(
                          cursor("ID").Value,
                           cursor("ID_PEDIDO_EMPENHO_DESPESA").Value,
                              cursor("ID_INSCON_ITEM").Value,
                          cursor("ID_INSCON_ITEM_DESPESA_OCORRE").Value,
                          cursor("QUANTIDADE").Value,
                          cursor("VALOR_UNITARIO").Value,
                          cursor("ID_TIPO_EXECUCAO").Value))

                ' Advancing last keeps the current row valid while its values are read; without it
                ' the loop would never reach EOF.
                cursor.MoveNext()
            End While
        Finally
            cursor.Close()
        End Try


        Return listaItens
    End Function


    ''' <summary>
    ''' Same pattern as the despesa list, enumerating item rows through supEnumeraSQL over the
    ''' base-built query.
    ''' </summary>
    Public Shared Function MontaLista() As List(Of clsPedidoEmpenhoDAOItem)
        Return SULibrary.modSUSQL.supEnumeraSQL(Of clsPedidoEmpenhoDAOItem)(New clsPedidoEmpenhoDAOItem().MontaSqlConsulta("", ""), 0, SULibrary.modSUSQL.glbDataBaseODBC).ToList
    End Function

End Class
