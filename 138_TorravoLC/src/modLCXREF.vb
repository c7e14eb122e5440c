''' <summary>
''' Answers "is anything attached to this record?" questions against the database. Most functions
''' take a process year, number and type (or a contract, supplier, location or qualification code),
''' build SQL, open a snapshot through SULibrary.modSUSQL.supCreateRecordset or the AS.Comum.clsSQL
''' helpers, and report whether rows came back. Results declared As Short receive True as -1 and
''' False as 0, and a function that exits before assigning returns the type's default of 0 or False.
''' Most functions build their SQL in the shared glfSQL buffer and read it through the shared
''' snpXRef recordset, so calls are meant to run one at a time. Errors are caught and shown through
''' supSMsgBox with the translated error text, except in XRefExisteProcessoViradaAnual and
''' XRefOrgaoProcesso, which have no Catch.
''' </summary>
Module modLCXREF

    ''' <summary>
    ''' Recordset shared by most XRef functions. Each call reopens it through supCreateRecordset's
    ''' last argument, so it holds only the rows of the most recent query. funXRefMunicipio,
    ''' funXRefPais, funXRefUnidadeFederacao, XRefReserva and XRefReserva_Virada declare a local
    ''' snpXRef that shadows this field, so their queries never touch it.
    ''' </summary>
    Private snpXRef As VBLibrary.DAORecordset
    ''' <summary>
    ''' Holds the SQL being assembled. Most functions build their statement here piece by piece and
    ''' pass it to supCreateRecordset, so after any call it contains that call's last query. No
    ''' function reads it back later.
    ''' </summary>
    Private glfSQL As String = ""

    ''' <summary>
    ''' Returns True when reclassifying proposals may go ahead. Returns False when a disqualified
    ''' supplier's proposal is still marked as winner, when the query cannot be opened, or when an
    ''' exception is caught.
    ''' </summary>
    Function xRefVerificaNecessidadeReclassificacaoProposta(pardtAnoProcesso As Short, parNrProcesso As Integer) As Boolean

        Dim snpProposta As VBLibrary.DAORecordset

        Try
            ' Setting False first means every early exit below, including a failed open, reports
            ' that reclassification may not proceed.
            xRefVerificaNecessidadeReclassificacaoProposta = False

            ' Selects proposals of this process year and number whose supplier is listed in
            ' itemdesclassificacao for the same lot and item. PROPOSTA supplies inVencedor through
            ' a six-column join. The LEFT JOIN to PregaoLancesTemp does not filter anything; it
            ' can only repeat a row once per matching bid. The process type is not part of the
            ' WHERE clause, so all process types with this year and number take part.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT PROPOSTAPREGAO.cdfornecedor, PROPOSTA.invencedor From PROPOSTAPREGAO " + _
            " INNER JOIN PROPOSTA " + _
            " ON PROPOSTAPREGAO.dtAnoProcesso = PROPOSTA.dtAnoProcesso " + _
            " AND PROPOSTAPREGAO.cdTipoProcesso = PROPOSTA.cdTipoProcesso " + _
            " AND PROPOSTAPREGAO.nrProcesso = PROPOSTA.nrProcesso " + _
            " AND PROPOSTAPREGAO.cdFornecedor = PROPOSTA.cdFornecedor " + _
            " AND PROPOSTAPREGAO.Lote = PROPOSTA.Lote " + _
            " AND PROPOSTAPREGAO.nrItemProposta = PROPOSTA.nrItemProposta " + _
            " LEFT JOIN PregaoLancesTemp " + _
            " ON PROPOSTAPREGAO.dtAnoProcesso = PregaoLancesTemp.dtanoProcesso " + _
            " AND PROPOSTAPREGAO.cdTipoProcesso = PregaoLancesTemp.cdtipoprocesso " + _
            " AND PROPOSTAPREGAO.nrProcesso = PregaoLancesTemp.nrProcesso " + _
            " AND PROPOSTAPREGAO.cdFornecedor = PregaoLancesTemp.cdfornecedor " + _
            " AND PROPOSTAPREGAO.Lote = PregaoLancesTemp.lote " + _
            " AND PROPOSTAPREGAO.nrItemProposta = PregaoLancesTemp.nritem " + _
            " Where PROPOSTAPREGAO.dtAnoProcesso = " & pardtAnoProcesso & _
            " And PROPOSTAPREGAO.nrProcesso = " & parNrProcesso & _
            " AND (PROPOSTAPREGAO.cdFornecedor IN " & _
            " (select cdfornecedor FROM itemdesclassificacao " & _
            " WHERE itemdesclassificacao.Lote = PROPOSTAPREGAO.Lote" & _
            " AND itemdesclassificacao.nrItem = PROPOSTAPREGAO.nrItemProposta " & _
            " AND itemdesclassificacao.dtAnoProcesso = " & pardtAnoProcesso & _
            " AND nrprocesso = " & parNrProcesso & _
            " ))", 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpProposta) Then
                ' A recordset that cannot be opened ends the function with the False set above,
                ' and no message is shown.
                Exit Function
            End If


            ' Only the first row is examined. AndAlso keeps inVencedor from being read on an empty
            ' result. Example: if the first row belongs to a supplier disqualified on lot 1, item
            ' 2, whose proposal still has inVencedor = 'S', the user is warned and False is
            ' returned. If that first row has 'N', the function goes on to return True.
            If (Not snpProposta.EOF) AndAlso _
               (snpProposta("inVencedor").Value = "S") Then
                SULibrary.modSULIB.supSMsgBox("É necessário efetuar a Classificação dos Lances caso existir, senão, efetue a Classificação das Propostas.", vbExclamation)
                ' The recordset is local, so it must be closed here before the early exit.
                snpProposta.Close()
                Exit Function
            End If
            snpProposta.Close()

            ' Reached only when no disqualified supplier has proposals, or when the first such row
            ' is not flagged 'S'.
            xRefVerificaNecessidadeReclassificacaoProposta = True

        Catch eERRO As Exception
            ' After the message, the result stays at the False assigned at the start.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Function
    ''' <summary>
    ''' Returns -1 when at least one MembroComissao row uses the given function code and 0 when none
    ''' does. A recordset that cannot be opened, or a caught error, leaves the Short default of 0.
    ''' </summary>
    Function FunFuncaoIntegranteMembro(pcdFuncaoIntegrante As Integer) As Short

        Dim snpMembro As VBLibrary.DAORecordset


        Try
            ' Builds the query in the shared glfSQL buffer, replacing any SQL left there by an
            ' earlier call.
            glfSQL = "SELECT CdFuncaoIntegrante FROM MembroComissao WHERE CdFuncaoIntegrante = " & pcdFuncaoIntegrante


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpMembro) Then
                Exit Function
            Else

                ' EOF straight after opening means the query returned no rows.
                If snpMembro.EOF Then
                    FunFuncaoIntegranteMembro = 0
                Else
                    FunFuncaoIntegranteMembro = -1
                End If

            End If
            snpMembro.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Boolean form of the membership test, keyed by the member code instead of the function code.
    ''' False is set first, so failure paths report "not a member".
    ''' </summary>
    Function FunIntegranteMembro(pCdIntegrante As Integer) As Boolean

        Dim snpMembro As VBLibrary.DAORecordset


        Try
            FunIntegranteMembro = False

            glfSQL = "SELECT CdIntegrante FROM MembroComissao WHERE CdIntegrante = " & pCdIntegrante

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpMembro) Then
                Exit Function
            End If


            ' Any returned row is enough; the values themselves are never read.
            If Not snpMembro.EOF Then
                FunIntegranteMembro = True
            End If
            snpMembro.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Checks nine sources for rows that reference the member code. Returns 1 to 9 for the last
    ''' source in the sequence that had a match, or 0 when none did. A later hit overwrites an
    ''' earlier value, so the block order decides priority. Example: a member with a Parecer row of
    ''' tpparecer 1 and also a Recurso row gets 4, not 1.
    ''' </summary>
    Function FunIntegranteParecer(pCdIntegrante As Integer) As Short


        Dim snpParecer As VBLibrary.DAORecordset

        Try
            ' 0 is the "no reference found" answer that survives when every check comes back
            ' empty.
            FunIntegranteParecer = 0

            '- Laudo
            glfSQL = "SELECT CdIntegrante FROM Parecer WHERE CdIntegrante = " & pCdIntegrante & " and tpparecer = 1"


            ' All checks reuse snpParecer. If any open fails, the function exits at once with the
            ' code set by earlier checks, and the remaining tables are not examined.
            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 1
                End If
                snpParecer.Close()
            End If

            ' A tpparecer 2 row replaces an earlier 1 with 2.
            glfSQL = "SELECT CdIntegrante FROM Parecer WHERE CdIntegrante = " & pCdIntegrante & " and tpparecer = 2"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 2
                End If
                snpParecer.Close()
            End If

            ' A tpparecer 3 row takes precedence over both earlier Parecer types.
            glfSQL = "SELECT CdIntegrante FROM Parecer WHERE CdIntegrante = " & pCdIntegrante & " and tpparecer = 3"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 3
                End If
                snpParecer.Close()
            End If

            '- Recurso
            glfSQL = "SELECT CdIntegrante FROM Recurso WHERE CdIntegrante = " & pCdIntegrante


            ' Recurso, Anulacao, Revogacao, Descartada, Deserta and Frustrada are matched on the
            ' member code alone, with no type column. They give codes 4 to 9 in that order.
            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 4
                End If
                snpParecer.Close()
            End If

            '- Anulação
            glfSQL = "SELECT CdIntegrante FROM Anulacao WHERE CdIntegrante = " & pCdIntegrante


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 5
                End If
                snpParecer.Close()
            End If

            '- Revogação
            glfSQL = "SELECT CdIntegrante FROM Revogacao WHERE CdIntegrante = " & pCdIntegrante


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 6
                End If
                snpParecer.Close()
            End If

            '- Descarta
            glfSQL = "SELECT CdIntegrante FROM Descartada WHERE CdIntegrante = " & pCdIntegrante


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 7
                End If
                snpParecer.Close()
            End If

            '- Deserta
            glfSQL = "SELECT CdIntegrante FROM Deserta WHERE CdIntegrante = " & pCdIntegrante


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 8
                End If
                snpParecer.Close()
            End If

            '- Frustrada
            glfSQL = "SELECT CdIntegrante FROM Frustrada WHERE CdIntegrante = " & pCdIntegrante


            ' Frustrada is checked last, so a match here returns 9 whatever the earlier checks
            ' found.
            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpParecer) Then
                Exit Function
            Else

                If Not snpParecer.EOF Then
                    FunIntegranteParecer = 9
                End If
                snpParecer.Close()
            End If

        Catch eERRO As Exception
            ' A caught exception leaves the code set by the checks that ran before the failure.
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Looks for an InstrumentoContratual row with this process year, number and type. Returns -1
    ''' when one exists and 0 otherwise, because False and True become 0 and -1 when assigned to the
    ''' Short result.
    ''' </summary>
    Function funRefProcessoInstrumento(pdtAnoProcesso As Short, pNrProcesso As Integer, pcdTipoProcesso As Short) As Short

        Try

            ' The default answer is 0, which failure paths also return.
            funRefProcessoInstrumento = False

            glfSQL = "SELECT dtAnoProcesso FROM InstrumentoContratual WHERE dtAnoProcesso = " & pdtAnoProcesso
            glfSQL = glfSQL & " AND nrProcesso = " & pNrProcesso
            glfSQL = glfSQL & " AND cdTipoProcesso = " & pcdTipoProcesso


            ' Uses the module-level snpXRef, replacing whatever recordset it held before.
            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If Not snpXRef.EOF Then
                funRefProcessoInstrumento = True
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Decides whether a process has records in a year other than its own. Which table to check
    ''' depends on the process's inRegistroPreco and stProcesso values in ProcessoLicitatorio. No
    ''' exception is caught here: a missing process, or a failing clsSQL call, reaches the caller
    ''' without a message box.
    ''' </summary>
    Public Function XRefExisteProcessoViradaAnual(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, parcdTipoProcesso As Short) As Boolean
        Dim xSql As String
        Dim AdoPL As VBLibrary.DAORecordset

        xSql = "select PKID, stProcesso, inRegistroPreco from ProcessoLicitatorio"
        xSql = xSql & " where dtAnoProcesso = " & pardtAnoProcesso
        xSql = xSql & "   and nrProcesso = " & parNrProcesso
        xSql = xSql & "   and cdTipoProcesso = " & parcdTipoProcesso
        ' Consulta runs before the Try, so the Finally below only closes a recordset that was
        ' actually requested.
        Global.[AS].Comum.clsSQL.Consulta(xSql, AdoPL, 0)

        Dim idInsCon As Integer
        Dim inExclusiva As Boolean
        Dim imPrecoInsCon As Boolean

        Try
            ' The Try has a Finally but no Catch. The exception thrown here first lets the Finally
            ' close AdoPL and then goes up to the caller.
            If AdoPL.EOF Then
                Throw New Exception(String.Format("Processo Licitatório {0}/{1} não encontrado", parNrProcesso, pardtAnoProcesso))
            End If

            ' PKID is kept so the InsCon_Orgao query can join on ID_ProcessoLicitatorio.
            idInsCon = CType(AdoPL("PKID").Value, Integer)
            ' inExclusiva is True only for stProcesso 1 or 7. Every other status, including ones
            ' not known to this code, gives False.
            inExclusiva = New Integer() {1, 7}.Contains(CType(AdoPL("stProcesso").Value, Integer))
            ' Any nonzero inRegistroPreco converts to True, so a stored -1 counts as set.
            imPrecoInsCon = CType(AdoPL("inRegistroPreco").Value, Boolean)
        Finally
            AdoPL.Close()
        End Try

        ' Three-way choice. With price registration, status 1 or 7 checks InsCon_Orgao and other
        ' statuses check ORGAOPROCESSO. Without price registration, VIRADAANUALPROCESSO is
        ' checked. Example: process 15 of 2023 with inRegistroPreco set and stProcesso 3 looks for
        ' ORGAOPROCESSO rows whose exercise year differs from 2023.
        If imPrecoInsCon Then
            If inExclusiva Then
                ' An InsCon_Orgao link of this process counts only if its Orgao belongs to a year
                ' other than the process year. Example: process year 2023 linked to an Orgao with
                ' dtAno 2024.
                xSql = "select TOP 1 IO.ID"
                xSql = xSql & " from InsCon_Orgao IO"
                xSql = xSql & " inner join Orgao O on O.ID = IO.ID_Orgao"
                xSql = xSql & " where IO.ID_ProcessoLicitatorio = " & idInsCon
                xSql = xSql & "   and O.dtAno <> " & pardtAnoProcesso
            Else
                ' For other statuses, a row counts only if its DTANOEXERCICIO differs from the
                ' process year. Rows of the process's own exercise year are ignored.
                xSql = "SELECT TOP 1 nrProcesso FROM ORGAOPROCESSO"
                xSql = xSql & " WHERE dtAnoProcesso = " & pardtAnoProcesso
                xSql = xSql & "   and nrProcesso = " & parNrProcesso
                xSql = xSql & "   and cdTipoProcesso = " & parcdTipoProcesso
                xSql = xSql & "   AND DTANOEXERCICIO <> " & pardtAnoProcesso
            End If
        Else
            ' Without price registration, any VIRADAANUALPROCESSO row for the process is enough;
            ' no year comparison is made.
            xSql = "SELECT TOP 1 nrProcesso FROM VIRADAANUALPROCESSO"
            xSql = xSql & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            xSql = xSql & "   and nrProcesso = " & parNrProcesso
            xSql = xSql & "   and cdTipoProcesso = " & parcdTipoProcesso
        End If

        ' Each branch uses TOP 1 because only existence matters. ConsultaTemRegistros answers
        ' whether the chosen query returned a row.
        Return Global.[AS].Comum.clsSQL.ConsultaTemRegistros(xSql, Nothing)

    End Function

    ''' <summary>
    ''' Returns -1 when a commitment request (PEDIDO_EMPENHO) of the given exercise year exists for
    ''' this process, the process has inRegistroPreco = -1, and the request has expense lines tied
    ''' to an Orgao. The Orgao can optionally be narrowed to one reduced code. Returns 0 otherwise,
    ''' and on failure.
    ''' </summary>
    Function XRefPedidoEmpenhoRP(ByVal parDtAnoExercicio As Short, ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short, Optional parcdOrgao As Integer = 0) As Short

        Try
            Dim sql As New System.Text.StringBuilder(String.Empty)

            ' Clearing a newly created, empty builder changes nothing; the query starts from an
            ' empty string either way.
            sql.Clear()
            sql.AppendLine(" SELECT PE.NUMERO ")
            sql.AppendLine(" FROM PEDIDO_EMPENHO PE ")
            sql.AppendLine(" INNER JOIN PROCESSOLICITATORIO PL ON(PL.PKID = PE.ID_PROCESSOLICITATORIO) ")
            sql.AppendLine(" INNER JOIN PEDIDO_EMPENHO_DESPESA PED ON(PED.ID_PEDIDO_EMPENHO = PE.ID) ")
            sql.AppendLine(" INNER JOIN DESPESA DE ON(DE.ID = PED.ID_DESPESA) ")
            ' ORGAO is reached through the expense's year and reduced organ code, so the organ
            ' filter below applies to the expense line, not to the process.
            sql.AppendLine(" INNER JOIN ORGAO O ON(O.dtAno = DE.dtAno ")
            sql.AppendLine("                   AND O.cdOrgaoReduzido = DE.cdOrgaoReduzido) ")
            sql.AppendLine(String.Format(" WHERE PL.dtAnoProcesso = {0} ", pardtAnoProcesso))
            sql.AppendLine(String.Format("   AND PL.cdTipoProcesso = {0} ", parcdTipoProcesso))
            sql.AppendLine(String.Format("   AND PL.nrProcesso = {0} ", parNrProcesso))
            sql.AppendLine(String.Format("   AND PE.ANO = {0} ", parDtAnoExercicio))
            sql.AppendLine("    AND PL.inRegistroPreco = -1 ")
            ' The default parcdOrgao of 0, or any negative value, skips this filter, so requests
            ' for every organ count.
            If parcdOrgao > 0 Then
                sql.AppendLine(String.Format("   AND O.cdOrgaoReduzido = {0} ", parcdOrgao))
            End If

            If Not SULibrary.modSUSQL.supCreateRecordset(sql.ToString, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            ' One row comes back per matching expense line, so any count above zero gives -1.
            If snpXRef.RecordCount > 0 Then
                XRefPedidoEmpenhoRP = True
            Else
                XRefPedidoEmpenhoRP = False
            End If
            snpXRef.Close()

        Catch mERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns -1 when no Logradouro, Bairro, Prefeitura or Fornecedor row references the
    ''' country/UF/municipality triple. Returns 0 as soon as one of these tables does. The tables
    ''' are checked in that order, and the first one with rows ends the search without querying the
    ''' rest.
    ''' </summary>
    Function funXRefMunicipio(parPais As Short, parUF As Short, parMunicipio As Integer) As Short

        ' This local declaration shadows the module-level snpXRef, so these queries leave the
        ' shared recordset alone.
        Dim snpXRef As VBLibrary.DAORecordset

        Try
            glfSQL = "select * from Logradouro where cdPais = " & parPais & " and cdUF = " & parUF & " and cdMunicipio = " & parMunicipio

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            ' Example: Logradouro empty but Bairro with rows sets -1 here, then 0 at the next
            ' step, and the function exits before Prefeitura and Fornecedor are read.
            If snpXRef.RecordCount = 0 Then
                funXRefMunicipio = True
            Else
                funXRefMunicipio = False
                snpXRef.Close()
                Exit Function
            End If

            glfSQL = "select * from Bairro where cdPais = " & parPais & " and cdUF = " & parUF & " and cdMunicipio = " & parMunicipio

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            ' Second table of the chain, reached only when no street references the municipality.
            If snpXRef.RecordCount = 0 Then
                funXRefMunicipio = True
            Else
                funXRefMunicipio = False
                snpXRef.Close()
                Exit Function
            End If

            glfSQL = "select * from Prefeitura where cdPais = " & parPais & " and cdUF = " & parUF & " and cdMunicipio = " & parMunicipio

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            If snpXRef.RecordCount = 0 Then
                funXRefMunicipio = True
            Else
                funXRefMunicipio = False
                snpXRef.Close()
                Exit Function
            End If

            ' Last table in the chain; its answer is the function's result, and the recordset is
            ' closed after the If.
            glfSQL = "select * from Fornecedor where cdPais = " & parPais & " and cdUF = " & parUF & " and cdMunicipio = " & parMunicipio

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            If snpXRef.RecordCount = 0 Then
                funXRefMunicipio = True
            Else
                funXRefMunicipio = False
            End If

            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Same chain as funXRefMunicipio, keyed by country only: UnidadeFederacao, then Prefeitura,
    ''' then Fornecedor. Returns -1 only when all three are empty and 0 at the first table that has
    ''' rows.
    ''' </summary>
    Function funXRefPais(parPais As Short) As Short

        ' Local recordset that shadows the module field.
        Dim snpXRef As VBLibrary.DAORecordset

        Try
            glfSQL = "select * from UnidadeFederacao where cdPais = " & parPais

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            ' SELECT * brings whole rows, but only the count decides the answer.
            If snpXRef.RecordCount = 0 Then
                funXRefPais = True
            Else
                funXRefPais = False
                snpXRef.Close()
                Exit Function
            End If

            glfSQL = "select * from Prefeitura where cdPais = " & parPais

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            If snpXRef.RecordCount = 0 Then
                funXRefPais = True
            Else
                funXRefPais = False
                snpXRef.Close()
                Exit Function
            End If

            glfSQL = "select * from Fornecedor where cdPais = " & parPais

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            If snpXRef.RecordCount = 0 Then
                funXRefPais = True
            Else
                funXRefPais = False
            End If

            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Checks Municipio, Prefeitura and Fornecedor for the country and UF pair in that order.
    ''' Returns -1 only when none has rows and 0 at the first table that does.
    ''' </summary>
    Function funXRefUnidadeFederacao(parPais As Short, parUF As Short) As Short

        ' Local recordset that shadows the module field, as in the other location checks.
        Dim snpXRef As VBLibrary.DAORecordset

        Try
            glfSQL = "select * from Municipio where cdPais = " & parPais & " and cdUF = " & parUF

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            If snpXRef.RecordCount = 0 Then
                funXRefUnidadeFederacao = True
            Else
                funXRefUnidadeFederacao = False
                snpXRef.Close()
                Exit Function
            End If

            glfSQL = "select * from Prefeitura where cdPais = " & parPais & " and cdUF = " & parUF

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            If snpXRef.RecordCount = 0 Then
                funXRefUnidadeFederacao = True
            Else
                funXRefUnidadeFederacao = False
                snpXRef.Close()
                Exit Function
            End If

            glfSQL = "select * from Fornecedor where cdPais = " & parPais & " and cdUF = " & parUF

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If


            If snpXRef.RecordCount = 0 Then
                funXRefUnidadeFederacao = True
            Else
                funXRefUnidadeFederacao = False
            End If

            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Anulacao has a row for the process and 0 otherwise. Every exit path,
    ''' including the error path, assigns the value explicitly instead of relying on the default.
    ''' </summary>
    Function XRefAnulacao(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short) As Short

        Try

            glfSQL = "SELECT dtAnoProcesso FROM Anulacao WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                XRefAnulacao = False
                Exit Function
            End If

            ' EOF rather than RecordCount is used as the existence test; both mean "at least one
            ' row" here.
            If Not snpXRef.EOF Then
                XRefAnulacao = True
                Exit Function
            End If

            XRefAnulacao = False

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
            XRefAnulacao = False
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Ata has a row for the process and 0 when it does not or the open fails.
    ''' </summary>
    Function XRefAta(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short) As Short


        Try
            glfSQL = "SELECT dtAnoProcesso FROM Ata "
            glfSQL = glfSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefAta = True
            Else
                XRefAta = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Function
    ''' <summary>
    ''' Same existence check as XRefAta, against AtaGeral.
    ''' </summary>
    Function XRefAtaPregao(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short

        Try
            glfSQL = "SELECT dtAnoProcesso FROM AtaGeral "
            glfSQL = glfSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefAtaPregao = True
            Else
                XRefAtaPregao = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Looks for a FaseProcesso row with phase code 34 for the process. The FaseProcesso checks in
    ''' this module differ only in the phase code: 30, 32, 34, 41, 42 and 45.
    ''' </summary>
    Function XRefAvisoLicitacao(pardtAnoProcesso As Short, parNrProcesso As Integer, ByVal parcdTipoProcesso As Short) As Short

        Try

            glfSQL = "SELECT dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And cdFaseProcesso = 34"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefAvisoLicitacao = True
            Else
                XRefAvisoLicitacao = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' FaseProcesso existence check with phase code 41, otherwise identical to XRefAvisoLicitacao.
    ''' </summary>
    Function XRefComissao(pardtAnoProcesso As Short, parNrProcesso As Integer, ByVal parcdTipoProcesso As Short) As Short

        Try

            glfSQL = "SELECT dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And cdFaseProcesso = 41"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefComissao = True
            Else
                XRefComissao = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Runs the same InstrumentoContratual lookup as funRefProcessoInstrumento and
    ''' XRefInstrumentoContratual, with the conditions in a different order. It returns -1 or 0 from
    ''' the row count.
    ''' </summary>
    Function XRefContrato(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short) As Short
        Try

            glfSQL = "SELECT dtAnoProcesso FROM InstrumentoContratual WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefContrato = True
            Else
                XRefContrato = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' True (-1) when the process row itself has stProcesso 7, one of the two statuses
    ''' XRefExisteProcessoViradaAnual treats as inExclusiva.
    ''' </summary>
    Function XRefDeliberacao(pardtAnoProcesso As Short, parNrProcesso As Integer, ByVal parcdTipoProcesso As Short) As Short

        Try

            glfSQL = "SELECT dtAnoProcesso FROM ProcessoLicitatorio WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And stProcesso = 7"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefDeliberacao = True
            Else
                XRefDeliberacao = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Deserta has a row for the process. The False set first is what a failed open
    ''' returns.
    ''' </summary>
    Function XRefDeserta(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            XRefDeserta = False

            glfSQL = "SELECT dtAnoProcesso FROM Deserta WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If Not snpXRef.EOF Then
                XRefDeserta = True
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when any Despesa row exists for the reduced organ code in the given year. SELECT
    ''' * is used, but only the row count matters.
    ''' </summary>
    Function XRefDespesa(parcdOrgaoReduzido As Integer, pardtExercicio As Short) As Short

        Try

            glfSQL = "SELECT * FROM Despesa WHERE dtAno = " & pardtExercicio
            glfSQL = glfSQL & " AND cdOrgaoReduzido = " & parcdOrgaoReduzido


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefDespesa = True
            Else
                XRefDespesa = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' FaseProcesso existence check with phase code 32.
    ''' </summary>
    Function XRefDispensaReserva(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And cdFaseProcesso = 32"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefDispensaReserva = True
            Else
                XRefDispensaReserva = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Divulgacao has a row for the process. Like XRefAnulacao, it sets 0
    ''' explicitly on every other path, including the catch.
    ''' </summary>
    Function XRefDivulgacao(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short

        Try


            glfSQL = "SELECT dtAnoProcesso FROM Divulgacao WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                XRefDivulgacao = False
                Exit Function
            End If

            If Not snpXRef.EOF Then
                XRefDivulgacao = True
                Exit Function
            End If

            XRefDivulgacao = False

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
            XRefDivulgacao = False
        End Try


    End Function
    ''' <summary>
    ''' Checks DocumentosExigidos by qualification type and code across all processes. A nonzero
    ''' result means some process still requires that qualification.
    ''' </summary>
    Function XRefDocumentosExigidos(parTpHabilitacao As Short, parCdHabilitacao As Short) As Short

        Try

            glfSQL = "SELECT dtAnoProcesso FROM DocumentosExigidos WHERE tpHabilitacao = " & parTpHabilitacao
            glfSQL = glfSQL & " And cdHabilitacao = " & parCdHabilitacao


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefDocumentosExigidos = True
            Else
                XRefDocumentosExigidos = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try


    End Function
    ''' <summary>
    ''' Same table as XRefDocumentosExigidos, keyed by process instead of by qualification.
    ''' </summary>
    Function XRefDocumentosExigidosProcesso(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM DocumentosExigidos WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefDocumentosExigidosProcesso = True
            Else
                XRefDocumentosExigidosProcesso = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when any supplier has a DocumentosFornecidos row for the process.
    ''' </summary>
    Function XRefDocumentosFornecidos(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM DocumentosFornecidos WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefDocumentosFornecidos = True
            Else
                XRefDocumentosFornecidos = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Narrows the DocumentosFornecidos check to one supplier within the process.
    ''' </summary>
    Function XRefDocumentosFornecidosFornecedor(pardtAnoProcesso As Short, parNrProcesso As Integer, parCdFornecedor As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT * FROM DocumentosFornecidos WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And cdFornecedor = " & parCdFornecedor


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefDocumentosFornecidosFornecedor = True
            Else
                XRefDocumentosFornecidosFornecedor = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Narrows the DocumentosFornecidos check to one qualification within the process, for any
    ''' supplier.
    ''' </summary>
    Function XRefDocumentosFornecidosProcesso(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parcdTipoProcesso As Short, parCdHabilitacao As Short, parTpHabilitacao As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM DocumentosFornecidos WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And cdHabilitacao = " & parCdHabilitacao
            glfSQL = glfSQL & " And tpHabilitacao = " & parTpHabilitacao


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefDocumentosFornecidosProcesso = True
            Else
                XRefDocumentosFornecidosProcesso = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Checks FornecedorQualificacao by qualification type and code across all suppliers.
    ''' </summary>
    Function XRefFornecedorQualificacao(parTpHabilitacao As Short, parCdHabilitacao As Short) As Short

        Try


            glfSQL = "SELECT * FROM FornecedorQualificacao WHERE tpHabilitacao = " & parTpHabilitacao
            glfSQL = glfSQL & " And cdHabilitacao = " & parCdHabilitacao


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefFornecedorQualificacao = True
            Else
                XRefFornecedorQualificacao = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns True when the process status is either Homologado or DeliberacaoSuperiorAprovado. A
    ''' caught exception leaves the Boolean default, False.
    ''' </summary>
    Function XRefHomologacao(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Boolean
        Try

            ' RetornaValorSqlInteiro gives the stProcesso column as an integer, which is then read
            ' as an enuSituacaoProcesso value.
            Dim situacaoProcesso As enuSituacaoProcesso = Global.[AS].Comum.clsSQL.RetornaValorSqlInteiro("SELECT stProcesso FROM ProcessoLicitatorio WHERE dtAnoProcesso = " & pardtAnoProcesso & _
                                  " And nrProcesso = " & parNrProcesso & _
                                  " And cdTipoProcesso = " & parcdTipoProcesso, _
                                  "stProcesso")

            ' Either status is enough, so a process approved by DeliberacaoSuperiorAprovado is
            ' treated like a homologated one.
            Return ((situacaoProcesso = enuSituacaoProcesso.Homologado) Or (situacaoProcesso = enuSituacaoProcesso.DeliberacaoSuperiorAprovado))

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try
    End Function
    ''' <summary>
    ''' InstrumentoContratual lookup for the process that assigns 0 explicitly on failure and after
    ''' the error message, unlike XRefContrato.
    ''' </summary>
    Function XRefInstrumentoContratual(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short

        Try

            glfSQL = "SELECT dtAnoProcesso FROM InstrumentoContratual WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                XRefInstrumentoContratual = False
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefInstrumentoContratual = True
                Exit Function
            End If

            XRefInstrumentoContratual = False

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
            XRefInstrumentoContratual = False
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Parecer has a tpParecer 1 row for the process.
    ''' </summary>
    Function XRefLaudo(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM Parecer WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And tpParecer = 1"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefLaudo = True
            Else
                XRefLaudo = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' The parameter is compared with dtAnoPesquisa, while dtAnoExercicio is fixed to the session's
    ''' modLCLIB.glbExercicio. Example: organ 5 with pardtExercicio 2022 during exercise 2023 needs
    ''' a row with both years.
    ''' </summary>
    Function XRefOrgaoPesquisa(parcdOrgaoReduzido As Integer, pardtExercicio As Short) As Short

        Try

            glfSQL = "SELECT dtAnoPesquisa FROM OrgaoPesquisa WHERE dtAnoPesquisa = " & pardtExercicio
            glfSQL = glfSQL & " AND cdOrgaoReduzido = " & parcdOrgaoReduzido
            glfSQL = glfSQL & " AND OrgaoPesquisa.dtAnoExercicio = " & modLCLIB.glbExercicio


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefOrgaoPesquisa = True
            Else
                XRefOrgaoPesquisa = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    Function XRefOrgaoProcesso(ByVal parcdOrgaoReduzido As Integer, ByVal parExercicio As Short) As Boolean
        ' Two-step check with no error handling. An OrgaoProcesso row for this process year, organ
        ' and session exercise wins first. Exceptions from clsSQL reach the caller.
        If Global.[AS].Comum.clsSQL.ConsultaTemRegistros("select TOP 1 cdOrgaoReduzido from OrgaoProcesso" &
                                " where dtAnoProcesso = " & parExercicio &
                                "   and cdOrgaoReduzido = " & parcdOrgaoReduzido &
                                "   and dtAnoExercicio = " & modLCLIB.glbExercicio, Nothing) Then
            Return True
        ElseIf Global.[AS].Comum.clsSQL.ConsultaTemRegistros("select TOP 1 O.cdOrgaoReduzido from InsCon_Orgao IO" &
                                                        " inner join ProcessoLicitatorio PL on PL.PKID = IO.ID_ProcessoLicitatorio" &
                                                        " inner join Orgao O on O.ID = IO.ID_Orgao" &
                                                        " where PL.dtAnoProcesso = " & parExercicio &
                                                        "   and O.cdOrgaoReduzido = " & parcdOrgaoReduzido &
                                                        "   and O.dtAno = " & modLCLIB.glbExercicio, Nothing) Then
            ' Reached only when OrgaoProcesso had no match. Accepts an InsCon_Orgao link whose
            ' process year is parExercicio and whose Orgao, dated in the session exercise year,
            ' has this reduced code.
            Return True
        End If
        Return False
    End Function
    ''' <summary>
    ''' Looks for a Parecer of the type that fits the process type, returning -1 when one exists and
    ''' 0 otherwise.
    ''' </summary>
    Function XRefParecer(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM Parecer WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            ' Process type 4 looks for tpParecer 1; every other type looks for tpParecer 3.
            ' Example: type 2 matches the same rows as XRefParecerJuridico.
            If parcdTipoProcesso <> 4 Then
                glfSQL = glfSQL & " And tpParecer = 3"
            Else
                glfSQL = glfSQL & " And tpParecer = 1"
            End If

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefParecer = True
            Else
                XRefParecer = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Parecer has a tpParecer 3 row for the process, regardless of process type.
    ''' </summary>
    Function XRefParecerJuridico(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM Parecer WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And tpParecer = 3"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefParecerJuridico = True
            Else
                XRefParecerJuridico = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Same Parecer check with tpParecer 2.
    ''' </summary>
    Function XRefParecerTecnico(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short

        Try

            glfSQL = "SELECT dtAnoProcesso FROM Parecer WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And tpParecer = 2"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefParecerTecnico = True
            Else
                XRefParecerTecnico = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when any PEDIDO_EMPENHO references this process through ID_PROCESSOLICITATORIO,
    ''' and 0 otherwise. Unlike XRefPedidoEmpenhoRP, there is no exercise-year or price-registration
    ''' filter.
    ''' </summary>
    Function XRefPedidoEmpenho(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short

        Try
            Dim sql As String = String.Empty

            ' This call passes 512 as the second argument, where every other call in the module
            ' passes 0.
            If Not SULibrary.modSUSQL.supCreateRecordset("SELECT P.DTANOPROCESSO FROM PEDIDO_EMPENHO E " + _
                                                      "INNER JOIN PROCESSOLICITATORIO P ON P.PKID = E.ID_PROCESSOLICITATORIO " + _
                                                     String.Format("WHERE P.DTANOPROCESSO = {0} ", pardtAnoProcesso) + _
                                                     String.Format("    AND P.CDTIPOPROCESSO = {0} ", parcdTipoProcesso) + _
                                                     String.Format("    AND P.NRPROCESSO = {0} ", parNrProcesso), _
                                                    512, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            ' Converting True to Short gives -1 and False gives 0, matching the other Short
            ' results.
            XRefPedidoEmpenho = CType(snpXRef.RecordCount > 0, Short)

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when ListaPresenca has a row for the process.
    ''' </summary>
    Function XRefPresenca(pardtAnoProcesso As Short, parNrProcesso As Integer, ByVal parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "Select dtAnoProcesso FROM ListaPresenca WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefPresenca = True
            Else
                XRefPresenca = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Checks Proponente for the supplier across all processes. A nonzero result means the supplier
    ''' has taken part in at least one.
    ''' </summary>
    Function XRefProponente(parCdFornecedor As Integer) As Short

        Try


            glfSQL = "Select * FROM Proponente WHERE cdFornecedor = " & parCdFornecedor


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefProponente = True
            Else
                XRefProponente = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' FaseProcesso check with phase code 45. TOP 1 limits the snapshot to one row.
    ''' </summary>
    Function XRefPropostaAdjudicada(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "Select TOP 1 dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso =" & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso =" & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso =" & parcdTipoProcesso
            glfSQL = glfSQL & " And cdFaseProcesso = 45"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefPropostaAdjudicada = True
            Else
                XRefPropostaAdjudicada = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when the process has proposals, optionally for one supplier. For the default
    ''' modality 0, it ignores proponents whose inHabilitacao is 'P'.
    ''' </summary>
    Function XRefPropostaFornecedor(ByVal pardtAnoProcesso As Short, ByVal parNrProcesso As Integer, ByVal parCdFornecedor As Integer, ByVal parcdTipoProcesso As Short, Optional ByVal parCdTipoModalidade As Short = 0) As Short


        Try

            ' The LEFT JOIN keeps proposals with no Proponente row. Their PR columns are Null,
            ' which the Null test below accepts.
            glfSQL = "SELECT P.dtAnoProcesso FROM Proposta P LEFT JOIN Proponente PR "
            glfSQL = glfSQL & "     ON (P.cdTipoProcesso=PR.cdTipoProcesso  "
            glfSQL = glfSQL & "     AND P.dtAnoProcesso=PR.dtAnoProcesso "
            glfSQL = glfSQL & "     AND P.nrProcesso=PR.nrProcesso "
            glfSQL = glfSQL & "     AND P.cdFornecedor=PR.cdFornecedor) "
            glfSQL = glfSQL & " WHERE P.dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " AND P.cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " AND P.nrProcesso = " & Val(parNrProcesso)
            ' A supplier code of 0 checks for any proposal in the process and skips both filters.
            If parCdFornecedor <> 0 Then
                glfSQL = glfSQL & " And P.cdFornecedor = " & parCdFornecedor
                ' Example: supplier 12 with inHabilitacao 'P' counts as having no proposal when
                ' parCdTipoModalidade is 0. It counts when any nonzero modality is passed.
                If parCdTipoModalidade = 0 Then
                    glfSQL = glfSQL & " AND (PR.inHabilitacao is Null OR PR.inHabilitacao <> 'P')"
                End If
            End If


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefPropostaFornecedor = True
            Else
                XRefPropostaFornecedor = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Proposta has any row for the process. TOP 1 keeps the snapshot to one row.
    ''' </summary>
    Function XRefPropostaProcesso(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short

        Try

            glfSQL = "SELECT TOP 1 dtAnoProcesso FROM Proposta WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefPropostaProcesso = True
            Else
                XRefPropostaProcesso = False
            End If
            snpXRef.Close()


        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Checks Qualificacao by qualification type and code.
    ''' </summary>
    Function XRefQualificacao(parTpHabilitacao As Short, parCdHabilitacao As Short) As Short

        Try

            glfSQL = "SELECT * FROM Qualificacao WHERE tpHabilitacao = " & parTpHabilitacao
            glfSQL = glfSQL & " And cdHabilitacao = " & parCdHabilitacao


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefQualificacao = True
            Else
                XRefQualificacao = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' FaseProcesso check with phase code 42. SELECT * is used, but only the count matters.
    ''' </summary>
    Function XRefQualificacaoProcesso(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT * FROM FaseProcesso WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And cdFaseProcesso = 42"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefQualificacaoProcesso = True
            Else
                XRefQualificacaoProcesso = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Reajuste has a row for the contract year and number. Callers that omit the
    ''' instrument type check type 2.
    ''' </summary>
    Function XRefReajuste(pdtAnoContrato As Short, pnrContrato As Integer, Optional ptpInstrumentoContratual As Short = 2) As Short


        Try

            XRefReajuste = False

            glfSQL = "SELECT dtAnoInstrumentoContratual FROM Reajuste WHERE dtAnoInstrumentoContratual = " & pdtAnoContrato
            glfSQL = glfSQL & " And nrInstrumentoContratual = " & pnrContrato
            glfSQL = glfSQL & " And tpInstrumentoContratual = " & ptpInstrumentoContratual


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If Not snpXRef.EOF Then
                XRefReajuste = True
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' FaseProcesso check with phase code 30.
    ''' </summary>
    Function XRefRecibo(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM FaseProcesso WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And cdFaseProcesso = 30"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefRecibo = True
            Else
                XRefRecibo = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 only for a Contrato row of this year and number whose dtRescisao is filled in.
    ''' Contracts without that date give 0.
    ''' </summary>
    Function XRefRecisao(pardtAnoContrato As Short, parnrContrato As Integer) As Short


        Try

            glfSQL = "SELECT dtAnoInstrumentoContratual FROM Contrato WHERE dtAnoInstrumentoContratual = " & pardtAnoContrato
            glfSQL = glfSQL & " And nrInstrumentoContratual = " & parnrContrato
            glfSQL = glfSQL & " And not isnull(dtRescisao)"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefRecisao = True
            Else
                XRefRecisao = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Recurso has a row for the process.
    ''' </summary>
    Function XRefRecurso(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short


        Try

            glfSQL = "SELECT dtAnoProcesso FROM Recurso WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefRecurso = True
            Else
                XRefRecurso = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when Solicitacao has an inStatus 1 row for the process in the chosen exercise
    ''' year. The local snpXRef shadows the module field.
    ''' </summary>
    Function XRefReserva(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short, Optional parExercicio As Short = 0) As Short

        Dim snpXRef As VBLibrary.DAORecordset

        Try

            XRefReserva = False

            glfSQL = "SELECT dtAnoProcesso FROM Solicitacao "
            glfSQL = glfSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " AND nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " AND cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " AND inStatus = 1"
            ' The default parExercicio of 0 falls back to the session's modLCLIB.glbExercicio.
            ' Example: 2024 checks 2024, while 0 during exercise 2023 checks 2023.
            If parExercicio <> 0 Then
                glfSQL = glfSQL & " AND dtAnoExercicio = " & parExercicio
            Else
                glfSQL = glfSQL & " AND dtAnoExercicio = " & modLCLIB.glbExercicio
            End If

            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            ' Closed on both paths, so the local recordset never stays open after the function
            ' returns normally.
            If Not snpXRef.EOF Then
                XRefReserva = True
                snpXRef.Close()
                Exit Function
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Narrows XRefReserva to one expense code in an explicit exercise year, counting only requests
    ''' that still have no commitment number.
    ''' </summary>
    Function XRefReserva_Virada(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short, parExercicio As Short, parDespesa As Integer) As Short

        Dim snpXRef As VBLibrary.DAORecordset

        Try

            XRefReserva_Virada = False

            glfSQL = "SELECT * FROM Solicitacao "
            glfSQL = glfSQL & " WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " AND nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " AND cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " AND inStatus = 1"
            glfSQL = glfSQL & " AND dtAnoExercicio = " & parExercicio
            glfSQL = glfSQL & " AND cdDespesa = " & parDespesa
            ' nrEmpenho = 0 keeps only requests not yet tied to a commitment. A request with
            ' number 15 is ignored.
            glfSQL = glfSQL & " AND nrEmpenho = 0"


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If Not snpXRef.EOF Then
                XRefReserva_Virada = True
                snpXRef.Close()
                Exit Function
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

    ''' <summary>
    ''' Returns -1 when Revogacao has a row for the process. The False set first is what a failed
    ''' open returns.
    ''' </summary>
    Function XRefRevogacao(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short

        Try

            XRefRevogacao = False

            glfSQL = "SELECT dtAnoProcesso FROM Revogacao WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If Not snpXRef.EOF Then
                XRefRevogacao = True
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Checks TermoAditivo for the contract year and number within one managing unit. The same
    ''' contract under another unit gives 0.
    ''' </summary>
    Function XRefTermoAditivo(pardtAnoContrato As Short, parnrContrato As Integer, parcdUG As Short) As Short

        Try

            glfSQL = "SELECT * FROM TermoAditivo WHERE dtAnoInstrumentoContratual = " & pardtAnoContrato
            glfSQL = glfSQL & " And nrInstrumentoContratual = " & parnrContrato
            glfSQL = glfSQL & " AND cdUnidadeGestora = " & parcdUG


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefTermoAditivo = True
            Else
                XRefTermoAditivo = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Checks PREGAOLANCESTEMP by year and number only, so bids of any process type with that year
    ''' and number count.
    ''' </summary>
    Function XRefLance(pardtAnoProcesso As Short, parNrProcesso As Integer) As Short


        Try

            glfSQL = "SELECT * FROM PREGAOLANCESTEMP WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefLance = True
            Else
                XRefLance = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function
    ''' <summary>
    ''' Returns -1 when desclassificacao has a type-1 row for the process.
    ''' </summary>
    Function XRefFornecedorInabilitado(pardtAnoProcesso As Short, parNrProcesso As Integer, parcdTipoProcesso As Short) As Short

        Try

            glfSQL = "SELECT * FROM desclassificacao WHERE dtAnoProcesso = " & pardtAnoProcesso
            glfSQL = glfSQL & " And nrProcesso = " & parNrProcesso
            glfSQL = glfSQL & " And cdTipoProcesso = " & parcdTipoProcesso
            glfSQL = glfSQL & " And cdtipodesclassificacao = " & 1 'Desclassificação(0) ou Inabilitação(1)


            If Not SULibrary.modSUSQL.supCreateRecordset(glfSQL, 0, SULibrary.modSULIB.glbDatabase, SULibrary.modSUSQL.glbDataBaseODBC, SULibrary.TipoRecordset.Snapshot, SULibrary.modSUSQL.glbPlataforma, snpXRef) Then
                Exit Function
            End If

            If snpXRef.RecordCount > 0 Then
                XRefFornecedorInabilitado = True
            Else
                XRefFornecedorInabilitado = False
            End If
            snpXRef.Close()

        Catch eERRO As Exception
            SULibrary.modSULIB.supSMsgBox(SULibrary.modSULIB.supRetornaErroTraduzido(Err, True), vbCritical)
        End Try

    End Function

End Module
