' Wraps a container of proponent rows for one process, giving cursor navigation and typed reads of
' the current row's fields. The Propostas property loads proposals lazily for the current
' cdFornecedor: it queries the database into a shared container only when needed, then filters
' those rows into a per-supplier container. RetornaProponentesComProposta walks every row, reads
' Propostas for each, copies the rows that have proposals into a new instance, and then restores
' the cursor. Two further functions query PROPONENTE for the current row's process.
Imports SULibrary

Public Class clsProponente
    ''' <summary>
    ''' Holds the proponent rows and the cursor that every field property reads from.
    ''' </summary>
    Dim glfPropoponente As SULibrary.clsContainer
    ''' <summary>
    ''' Holds the proposals read by SQL; it is searched before a new query is issued.
    ''' </summary>
    Dim glfPropostas As SULibrary.clsContainer
    ''' <summary>
    ''' Holds only the current supplier's proposals; Propostas returns this container.
    ''' </summary>
    Dim glfPropostasProponente As SULibrary.clsContainer

    Public Sub New()
        glfPropoponente = New SULibrary.clsContainer
    End Sub


    ''' <summary>
    ''' A row is inserted first, so each call adds a new row holding the passed container's current
    ''' record instead of loading into an existing row.
    ''' </summary>
    Public Sub LoadRecordFromContainer(ByVal parContainer As SULibrary.clsContainer)
        glfPropoponente.Insert()
        glfPropoponente.LoadRecordFromContainer(parContainer)
    End Sub

    Public Sub MoveFirst()
        glfPropoponente.MoveFirst()
    End Sub

    Public Sub MoveNext()
        glfPropoponente.MoveNext()
    End Sub

    Public Function Locate(ByVal parFieldName As String, ByVal parValue As Object) As Boolean
        Locate = glfPropoponente.Locate(parFieldName, parValue)
    End Function

    Public ReadOnly Property EOF As Boolean
        Get
            EOF = glfPropoponente.EOF
        End Get
    End Property

    Public ReadOnly Property count As Integer
        Get
            count = glfPropoponente.Count
        End Get
    End Property

    ''' <summary>
    ''' A cache check comes first. If the per-supplier container already locates the current
    ''' cdFornecedor, it is returned as is. Otherwise the shared container is queried only when it
    ''' lacks that supplier, and its rows are then filtered. A supplier with no proposals fails both
    ''' Locate calls, so the SQL runs again on every read.
    ''' </summary>
    Public Property Propostas As SULibrary.clsContainer
        Get
            Dim strSQL As String = ""
            If glfPropostas Is Nothing Then
                glfPropostas = New SULibrary.clsContainer
            End If
            If glfPropostasProponente Is Nothing Then
                glfPropostasProponente = New SULibrary.clsContainer
            End If
            If Not glfPropostasProponente.Locate("cdFornecedor", cdFornecedor) Then
                If Not glfPropostas.Locate("cdFornecedor", cdFornecedor) Then
                    strSQL = "         Select P.*, "
                    strSQL = strSQL & "       TP.CD_TABELA,"
                    strSQL = strSQL & "       TP.DS_TABELA,"
                    strSQL = strSQL & "       T.NM_LOTE,"
                    ' The CASE branches are tested in order, so a match in DESCLASSIFICACAO (type
                    ' 1) or ITEMDESCLASSIFICACAO gives 3 even if inVencedor is 'S'. COALESCE turns
                    ' a missing row into 0, so each comparison tests whether a row exists.
                    strSQL = strSQL & "       Case When COALESCE((Select TOP 1 D.dtAnoProcesso FROM DESCLASSIFICACAO D WHERE D.dtAnoProcesso = P.dtAnoProcesso And D.cdTipoProcesso = P.cdTipoProcesso And D.nrProcesso = P.nrProcesso And D.cdFornecedor = P.cdFornecedor And D.cdTipoDesclassificacao = 1), 0) > 0 Then 3"
                    strSQL = strSQL & "            When COALESCE((Select TOP 1 I.dtAnoProcesso FROM ITEMDESCLASSIFICACAO I WHERE I.dtAnoProcesso = P.dtAnoProcesso And I.cdTipoProcesso = P.cdTipoProcesso And I.nrProcesso = P.nrProcesso And I.cdFornecedor = P.cdFornecedor And I.Lote = P.Lote And I.nrItem = P.nrItemProposta), 0) > 0 Then 3"
                    ' Gives 0 when no CLASSIFICACAOPROPOSTA row has an Ordem other than 9999. Only
                    ' after that branch does the winner flag give 1, and every other proposal
                    ' falls to 2.
                    strSQL = strSQL & "            When COALESCE((Select TOP 1 C.dtAnoProcesso FROM CLASSIFICACAOPROPOSTA C WHERE C.dtAnoProcesso = P.dtAnoProcesso And C.cdTipoProcesso = P.cdTipoProcesso And C.nrProcesso = P.nrProcesso And C.cdFornecedor = P.cdFornecedor And C.Lote = P.Lote And C.nrItem = P.nrItemProposta And C.Ordem <> 9999), 0) = 0   Then 0"
                    strSQL = strSQL & "            When P.inVencedor = 'S' THEN 1"
                    strSQL = strSQL & "            ELSE 2"
                    strSQL = strSQL & "       END As stProposta"
                    strSQL = strSQL & "  FROM PROPOSTA P"
                    strSQL = strSQL & "  LEFT JOIN TABELA_PRECO_PROCESSO T"
                    strSQL = strSQL & "    ON P.FK_TABELA_PRECO_PROCESSO = T.PKID"
                    strSQL = strSQL & "  LEFT JOIN TABELA_PRECO TP"
                    strSQL = strSQL & "    ON T.FK_TABELA_PRECO = TP.PKID"
                    ' The key values come from the current proponent row and are concatenated into
                    ' the SQL as numbers.
                    strSQL = strSQL & " WHERE P.dtAnoProcesso = " & dtAnoProcesso
                    strSQL = strSQL & "   AND P.cdTipoProcesso = " & cdTipoProcesso
                    strSQL = strSQL & "   AND P.nrProcesso = " & nrProcesso
                    strSQL = strSQL & "   AND P.cdFornecedor = " & cdFornecedor

                    glfPropostas.LoadFromSQL(strSQL)
                End If
                ' The filter keeps only the current supplier's rows out of the shared container.
                glfPropostasProponente.LoadFromContainer(glfPropostas, "cdFornecedor = " & cdFornecedor)
            End If

            Return glfPropostasProponente
        End Get

        Set(ByVal value As SULibrary.clsContainer)
            ' Replaces the per-supplier container. The next Get keeps it if it locates the current
            ' cdFornecedor; otherwise it is reloaded.
            glfPropostasProponente = value
        End Set
    End Property

    Public Property Index As Integer
        Get
            Return glfPropoponente.Index
        End Get
        Set(ByVal value As Integer)
            glfPropoponente.Index() = value
        End Set
    End Property

    Public ReadOnly Property dtAnoProcesso As Int16
        Get
            dtAnoProcesso = glfPropoponente.FieldByName("dtAnoProcesso").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdTipoProcesso As Int32
        Get
            cdTipoProcesso = glfPropoponente.FieldByName("cdTipoProcesso").AsInteger
        End Get
    End Property

    Public ReadOnly Property nrProcesso As Int32
        Get
            nrProcesso = glfPropoponente.FieldByName("nrProcesso").AsInteger
        End Get
    End Property

    Public ReadOnly Property cdFornecedor As Int32
        Get
            cdFornecedor = glfPropoponente.FieldByName("cdFornecedor").AsInteger
        End Get
    End Property

    Public ReadOnly Property nmFornecedor As String
        Get
            nmFornecedor = glfPropoponente.FieldByName("nmFornecedor").AsString
        End Get
    End Property

    Public ReadOnly Property nmPorteEmpresa As String
        Get
            nmPorteEmpresa = glfPropoponente.FieldByName("nmPorteEmpresa").AsString
        End Get
    End Property


    ''' <summary>
    ''' The stored integer is converted to the enum without a range check.
    ''' </summary>
    Public ReadOnly Property stProponente As enuSituacaoClassificacao
        Get
            stProponente = glfPropoponente.FieldByName("stProponente").AsInteger
        End Get
    End Property

    Public ReadOnly Property EhVEencedor As Boolean
        Get
            EhVEencedor = glfPropoponente.Fields("inVencedor").AsBoolean
        End Get
    End Property

    ''' <summary>
    ''' The cursor position is saved and restored, so the caller's current row is unchanged
    ''' afterward. Each iteration reads Propostas, which may run one SQL query per proponent.
    ''' </summary>
    Public Function RetornaProponentesComProposta() As clsProponente
        Dim lcProponentes As clsProponente
        Dim lmIndex As Int16
        lmIndex = glfPropoponente.Index()
        lcProponentes = New clsProponente
        MoveFirst
        While Not EOF
            If Propostas.Count > 0 Then
                lcProponentes.LoadRecordFromContainer(glfPropoponente)
            End If
            MoveNext
        End While
        glfPropoponente.Index = lmIndex
        Return lcProponentes
    End Function

    ''' <summary>
    ''' Returns True when the current row's process has at least one PROPONENTE row with
    ''' INHABILITACAO = 'S'. On an exception it shows the translated error and returns False.
    ''' </summary>
    Public Function TemProponenteHabilitado() As Boolean
        Dim rs As VBLibrary.DAORecordset
        Try
            TemProponenteHabilitado = False
            Call supConsultaSQL("SELECT dtAnoProcesso FROM PROPONENTE" & _
                                " WHERE dtAnoProcesso = " & dtAnoProcesso & _
                                 " AND CDTIPOPROCESSO = " & cdTipoProcesso & _
                                 " AND NRPROCESSO = " & nrProcesso & _
                                 " AND INHABILITACAO = 'S'", _
                                 0, _
                                 glbDataBaseODBC, _
                                 rs)
            If Not rs.EOF Then
                TemProponenteHabilitado = True
            End If
            rs.Close()
        Catch ex As Exception
            Call supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
            TemProponenteHabilitado = False
        End Try
    End Function

    ''' <summary>
    ''' Counts the credentialed proponents of the current row's process. When the flag is set, it
    ''' counts only the enabled ones as well.
    ''' </summary>
    Public Function temProponenteCredenciado(Optional ByVal parConsiderarApenasHabilitados As Boolean = False) As Boolean
        Dim rs As VBLibrary.DAORecordset

        temProponenteCredenciado = False

        On Error GoTo trata_erro
        Dim strsql As String
        ' Concatenating onto Nothing starts from an empty string, so the SQL begins with a vbCr.
        strsql = Nothing

        strsql = strsql & vbCr & " SELECT COUNT(DTANOPROCESSO) DTANOPROCESSO"
        strsql = strsql & vbCr & " FROM PROPONENTE"
        strsql = strsql & vbCr & " WHERE DTANOPROCESSO = " & (dtAnoProcesso)
        strsql = strsql & vbCr & "    AND CDTIPOPROCESSO = " & (cdTipoProcesso)
        strsql = strsql & vbCr & "    AND NRPROCESSO = " & (nrProcesso)
        strsql = strsql & vbCr & "    AND INCREDENCIADO = -1"
        If parConsiderarApenasHabilitados Then strsql = strsql & vbCr & " AND INHABILITACAO = 'S'"

        ' When the query returns False, the recordset is closed and execution runs on into
        ' trata_erro. That shows the error message and returns False.
        If Not supConsultaSQL(strsql, 0, glbDataBaseODBC, rs) Then
            rs.Close()
        Else
            ' The COUNT is aliased DTANOPROCESSO, so this field holds the count; any value above 0
            ' gives True.
            temProponenteCredenciado = rs("dtAnoProcesso").Value > 0
            rs.Close()
            Exit Function
        End If

trata_erro:
        supSMsgBox(supRetornaErroTraduzido(Err), vbOKOnly + vbCritical)
        Exit Function
    End Function


End Class
