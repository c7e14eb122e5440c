' Removes the rows tied to one commitment (empenho) from its related tables, using the current
' record in cDados for the keys (management unit, issue year, commitment number, type and
' sub-commitment sequence). Each method builds a SQL statement by string concatenation and runs it
' through the shared supCreateRecordset, supConsultaSQL or supExecutaSQL helpers, returning False
' on the first failure so the caller can stop. Several deletes join through Movimento or
' ItensOrdemPagamento, so they only find their rows while those parent rows still exist.
' funExcluiChequeBordero collects item IDs while it walks the cheques and hands them to
' FunDeletaTabelasOrdemBancaria, and it leaves a summary of what it removed in glfObsExcluidas.
Option Strict Off
Option Explicit On

Imports GARMETIX.Financeira.Dominio
Imports System.Runtime.InteropServices.Marshal
Imports VBLibrary
Imports System.Runtime.InteropServices
Imports CP.ExportadorStimulsoft
Imports GARMETIX.Financeira.Dominio.PP
Imports GARMETIX.Financeira.CP.DOMINIO
Imports GARMETIX.Financeira.Dominio.Core

Partial Public Class clsExclusaoEmpenho

    ''' <summary>
    ''' Generic keyed delete for one table. The WHERE clause always filters by unit, year and
    ''' commitment number, then adds optional filters. For example, with unit 12, commitment '045',
    ''' sub-sequence 3 and parConsideraSequenciaSubEmpenho True, it gives "DELETE FROM T WHERE
    ''' cdUnidadeGestora = 12 AND dtAnoEmissao = &lt;year&gt; AND nrEmpenho = '045' AND
    ''' nrSequenciaSubEmpenho = 3". parNomeCampoAnoEmissao renames only the year column in the
    ''' target table; the value still comes from cDados dtAnoEmissao. Returns False, the default,
    ''' when the statement fails.
    ''' </summary>
    Private Function funExcluiTabela(ByVal parNomeTabela As String,
                                     ByVal parConsideraSequenciaSubEmpenho As Boolean,
                                     Optional ByVal parConsideraIdEmpenho As Boolean = False,
                                     Optional ByVal parSQL As String = "",
                                     Optional ByVal parBancoDados As enuBancoFinanceira = enuBancoFinanceira.CPE,
                                     Optional parNomeCampoAnoEmissao As String = "dtAnoEmissao") As Boolean
        ' DesTipoDB is set to SQLClause below, so the text is sent as a raw SQL statement.
        Dim clsDelete As String, DesTipoDB As SULibrary.modSUSQL.enuDesTipoDB
        ' Stays Nothing, so supCreateRecordset gets only the ODBC connection chosen below.
        Dim l_DataBase As DAODatabase = Nothing
        Dim l_DataBaseODBC As DAODatabase

        clsDelete = "DELETE FROM " & parNomeTabela
        clsDelete = clsDelete & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        clsDelete = clsDelete & "   AND " & parNomeCampoAnoEmissao & " = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        clsDelete = clsDelete & "   AND nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
        ' A sub-sequence of zero or less means the whole commitment, so the filter is added only
        ' for a positive sub-commitment and only when the caller asks for it.
        If parConsideraSequenciaSubEmpenho And cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            clsDelete = clsDelete & "   AND nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
        End If
        If parConsideraIdEmpenho Then
            clsDelete = clsDelete & "   AND idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
        End If
        ' parSQL is appended verbatim after AND, so callers must pass a complete condition such as
        ' "idFormularioGerador IN (1,6)".
        If Trim(parSQL) <> "" Then
            clsDelete = clsDelete & " AND " & parSQL
        End If

        ' For PPAContasControleEmpenho with a sub-commitment, rows are narrowed through a
        ' correlated EXISTS on Movimento in the CPE database of the current exercise
        ' (glbPrefixoSql & "CPE" & glbExercicio). Only control rows whose movement sequence
        ' belongs to that sub-commitment are removed.
        If parNomeTabela = "PPAContasControleEmpenho" And cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            clsDelete = clsDelete & " AND EXISTS (SELECT 1 FROM " & glbPrefixoSql & "CPE" & glbExercicio & ".dbo.Movimento M "
            clsDelete = clsDelete & "              WHERE M.cdUnidadeGestora = PPAContasControleEmpenho.cdUnidadeGestora"
            clsDelete = clsDelete & "                AND M.dtAnoEmissao = PPAContasControleEmpenho.dtAnoEmissao"
            clsDelete = clsDelete & "                AND M.nrEmpenho = PPAContasControleEmpenho.nrEmpenho"
            clsDelete = clsDelete & "                AND M.nrSequencia = PPAContasControleEmpenho.nrSequencia"
            clsDelete = clsDelete & "                AND M.nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
            clsDelete = clsDelete & ")"
        End If

        DesTipoDB = SULibrary.modSUSQL.enuDesTipoDB.SQLClause

        ' TC and CPE map to their own ODBC connections. Every other enum value, including PA,
        ' falls through to glbDataBasePAODBC.
        Select Case parBancoDados
            Case enuBancoFinanceira.TC
                l_DataBaseODBC = glbDataBaseTCODBC
            Case enuBancoFinanceira.CPE
                l_DataBaseODBC = glbDatabaseMvtoODBC
            Case Else
                l_DataBaseODBC = glbDataBasePAODBC
        End Select

        If supCreateRecordset(clsDelete, DesTipoDB, l_DataBase, l_DataBaseODBC, SULibrary.TipoRecordset.Dynaset, 2) = True Then
            funExcluiTabela = True
        End If

    End Function

    ''' <summary>
    ''' Deletes print-queue notes in two passes. The second pass runs only if the first succeeds,
    ''' and the result is True only when both succeed.
    ''' </summary>
    Private Function funExcluiNotaAImprimir() As Boolean
        Dim sql As String = ""

        ' The form filter depends on commitment type: type 1 removes notes from generator forms 1
        ' and 6, and any other type removes forms 2 and 6.
        If funExcluiTabela("NotaAImprimir",
                           True,
                           False,
                           If(cDados.FieldByName("idEmpenho").AsInteger = 1,
                              "idFormularioGerador IN (1,6)",
                              "idFormularioGerador IN (2,6)"),
                           enuBancoFinanceira.CPE) Then

            ' The second pass removes form 3 notes, which belong to payment orders. In these notes
            ' nrEmpenho holds the order number, and year and sub-sequence are zero. The join goes
            ' through ItensOrdemPagamento, so it must run before funExcluiOP deletes those items,
            ' or nothing will match.
            sql = "DELETE NotaAImprimir"
            sql = sql & "  FROM ItensOrdemPagamento OP"
            sql = sql & " WHERE OP.idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
            sql = sql & "   AND OP.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sql = sql & "   AND OP.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            sql = sql & "   AND OP.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                sql = sql & " AND OP.nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
            End If
            sql = sql & "   AND NotaAImprimir.idFormularioGerador = 3"
            sql = sql & "   AND NotaAImprimir.dtAnoEmissao = 0"
            sql = sql & "   AND NotaAImprimir.nrEmpenho = OP.nrOrdemPagto"
            sql = sql & "   AND NotaAImprimir.nrSequenciaSubEmpenho = 0"
            sql = sql & "   AND NotaAImprimir.cdUnidadeGestora = OP.cdUnidadeGestora"
            If supCreateRecordset(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) = True Then
                funExcluiNotaAImprimir = True
            End If
        End If
    End Function

    ''' <summary>
    ''' Removes authentication records of the commitment's movements by joining on the movement
    ''' sequence and unit. It matches only while the Movimento rows still exist, so it has to run
    ''' before those rows are deleted.
    ''' </summary>
    Private Function funExcluiMovimentoAutenticacao() As Boolean
        Dim sql As String
        Dim glhMovimento As DAORecordset

        sql = "DELETE MovimentoAutenticacao"
        sql = sql & " FROM Movimento"
        sql = sql & " WHERE Movimento.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        sql = sql & "   AND Movimento.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
        sql = sql & "   AND Movimento.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sql = sql & "   AND Movimento.idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
        sql = sql & "   AND Movimento.nrSequencia = MovimentoAutenticacao.nrSequenciaMovimento"
        sql = sql & "   AND Movimento.cdUnidadeGestora = MovimentoAutenticacao.cdUnidadeGestora"
        If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            sql = sql & "   AND Movimento.nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
        End If

        If supCreateRecordset(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma, glhMovimento) = True Then
            funExcluiMovimentoAutenticacao = True
        End If

    End Function

    ''' <summary>
    ''' Removes the history complements referenced by the commitment's movements through
    ''' nrComplHistorico. Like the authentication delete, it needs the Movimento rows to still be
    ''' present.
    ''' </summary>
    Private Function funExcluiComplementoHistorico() As Boolean
        Dim sql As String

        sql = "DELETE FROM ComplementoHistorico"
        sql = sql & "  FROM Movimento"
        sql = sql & " WHERE Movimento.cdUnidadeGestora = ComplementoHistorico.cdUnidadeGestora"
        sql = sql & "   AND Movimento.nrComplHistorico = ComplementoHistorico.nrComplHistorico"
        sql = sql & "   AND Movimento.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sql = sql & "   AND Movimento.nrEmpenho = " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
        sql = sql & "   AND Movimento.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        sql = sql & "   AND Movimento.idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
        If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            sql = sql & "   AND Movimento.nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
        End If

        If supCreateRecordset(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) = True Then
            funExcluiComplementoHistorico = True
        End If

    End Function

    ''' <summary>
    ''' Deletes the bank-order child rows for a comma-separated list of ItensChequeBordero IDs. The
    ''' dependents, OBE_Movimento and CodigoBarrasChequeBordero, go first and the items themselves
    ''' go last. It stops at the first failed statement.
    ''' </summary>
    Private Function FunDeletaTabelasOrdemBancaria(ByVal parListaIds As String) As Boolean

        ' An empty list means there was nothing linked, which counts as success.
        If String.IsNullOrWhiteSpace(parListaIds) Then Return True

        ' The caller builds the list as ",7,9", so the leading comma is dropped to form a valid IN
        ' (7,9).
        If Mid(parListaIds, 1, 1) = "," Then
            parListaIds = Mid(parListaIds, 2)
        End If

        Dim sSQL = String.Format("DELETE FROM OBE_Movimento WHERE ID_ITENSCHEQUEBORDERO IN ({0})", parListaIds)
        If Not supExecutaSQL(sSQL, enuDesTipoDB.SQLClause, glbDatabaseMvtoODBC) Then Return False

        sSQL &= String.Format("DELETE FROM CodigoBarrasChequeBordero WHERE ID_ITENSCHEQUEBORDERO IN ({0})", parListaIds)
        If Not supExecutaSQL(sSQL, enuDesTipoDB.SQLClause, glbDatabaseMvtoODBC) Then Return False

        sSQL &= String.Format("DELETE FROM ItensChequeBordero WHERE ID IN ({0})", parListaIds)
        If Not supExecutaSQL(sSQL, enuDesTipoDB.SQLClause, glbDatabaseMvtoODBC) Then Return False

        Return True

    End Function

    ''' <summary>
    ''' Deletes the ChequeBordero header for the document in the current row of snpConsulta. It does
    ''' so only when no other commitment or sub-commitment still uses that document. Returns True
    ''' when the header is kept as well, since that is not a failure.
    ''' </summary>
    Private Function FunExcluirChequeBordero(ByVal snpConsulta As DAORecordset) As Boolean

        Dim glhVerificaChequeOBE As DAORecordset

        Try

            'Determina se o número do cheque pertence aos demais empenhos, sub e itens de empenho,
            'na mesma ordem bancária, caso não haja outGroup retorna true informando que deleto normal
            If Not supConsultaSQL("Select Distinct idDocumentoPagto, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho From ItensChequeBordero " &
                                " Where nrDocumentoPagto = " & Fix(snpConsulta("nrDocumentoPagto").Value) &
                                  " AND idDocumentoPagto = " & snpConsulta("idDocumentoPagto").Value &
                                  " AND cdUnidadeGestora = " & snpConsulta("cdUnidadeGestora").Value &
                                  " AND cdContaContabil = " & snpConsulta("cdContaContabil").Value, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvtoODBC, glhVerificaChequeOBE) Then
                Return False
            End If

            'Deleto um por um, caso não esteja mais vinculado.
            If glhVerificaChequeOBE.RecordCount = 1 Then
                If Not supExecutaSQL("Delete From ChequeBordero Where nrDocumentoPagto = " & Fix(snpConsulta("nrDocumentoPagto").Value) &
                                     " AND idDocumentoPagto = " & snpConsulta("idDocumentoPagto").Value &
                                     " AND cdUnidadeGestora = " & snpConsulta("cdUnidadeGestora").Value &
                                     " AND cdContaContabil = " & snpConsulta("cdContaContabil").Value, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvtoODBC) Then
                    Return False
                End If
            End If

            Return True

        Finally

            ' The Finally block closes the lookup on every exit, including the early returns. The
            ' null-conditional call covers the case where the query never produced a recordset.
            glhVerificaChequeOBE?.Close()

        End Try

    End Function

    'Não efetua exclusão por "ID_ITENSCHEQUEBORDERO IN (SELECT ID FROM ItensChequeBordero WHERE idEmpenho = ..."
    'talvez impacto devido aos volumes existentes em campos. Apresentou milhares de bloqueios.
    Private Function funExcluiChequeBordero() As Boolean

        Dim glhCheques As DAORecordset
        Dim sql As String
        Dim strListaIds As AutoStringBuilder = ""

        ' Reset before filling, so it describes only the documents of this deletion.
        glfObsExcluidas = ""

        'Consulta a ordem bancária envolvida em ItensChequeBordero para posterior exclusão das tabelas filhas
        sql = "Select ItensChequeBordero.ID, idDocumentoPagto, nrDocumentoPagto, cdContaContabil, cdUnidadeGestora From ItensChequeBordero "
        sql = sql & "Where idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
        sql = sql & " And cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sql = sql & " And dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        sql = sql & " And nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)

        If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            sql = sql & " And NrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
        End If

        If supCreateRecordset(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, glhCheques) = True Then
            Do Until glhCheques.EOF

                ' IDs are prefixed with a comma, which gives ",7,9" for items 7 and 9.
                ' FunDeletaTabelasOrdemBancaria strips the first comma.
                strListaIds &= String.Format(",{0}", glhCheques("ID").Value)

                ' Document type 2 is labelled OBE and any other type Cheque, each as
                ' account/number, for example " OBE: 1111/250".
                If glhCheques("idDocumentoPagto").Value = 2 Then
                    glfObsExcluidas &= String.Format(" OBE: {0}/{1}", glhCheques("cdContaContabil").Value, glhCheques("nrDocumentoPagto").Value)
                Else
                    glfObsExcluidas &= String.Format(" Cheque: {0}/{1}", glhCheques("cdContaContabil").Value, glhCheques("nrDocumentoPagto").Value)
                End If

                If Not FunExcluirChequeBordero(glhCheques) Then Return False

                glhCheques.MoveNext()

            Loop

        Else
            Return False
        End If

        glhCheques.Close()

        ' The child tables are cleared after the loop, once all IDs are known and the recordset is
        ' closed.
        If Not FunDeletaTabelasOrdemBancaria(strListaIds) Then Return False

        Return True

    End Function


    ''' <summary>
    ''' Removes the payment-order items of the commitment and deletes each order that served only
    ''' this commitment. For an order that is still shared, it recalculates the order's total from
    ''' its remaining items.
    ''' </summary>
    Private Function funExcluiOP() As Boolean
        Dim sql As String
        Dim lngNrOrdemPagto As Integer = 0

        Dim glhItens As DAORecordset

        sql = "Select * From ItensOrdemPagamento "
        sql = sql & "Where idEmpenho = " & cDados.FieldByName("idEmpenho").AsInteger
        sql = sql & " And cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
        sql = sql & " And dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
        sql = sql & " And nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
        If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
            sql = sql & " And NrSequenciaSubempenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
        End If
        If Not supConsultaSQL(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvtoODBC, glhItens) Then Return False

        ' For each item, it checks how many distinct commitment keys share its payment order.
        Do While Not glhItens.EOF
            ' Holds the order number of the most recent item. It is reset to zero below when that
            ' order is deleted, so the later recalculation applies only to the order of the last
            ' item read, if it survived.
            lngNrOrdemPagto = glhItens("nrOrdemPagto").Value

            sql = "Select Distinct nrOrdemPagto, cdUnidadeGestora, dtAnoEmissao, nrEmpenho, nrSequenciaSubempenho From ItensOrdemPagamento "
            sql = sql & "Where nrOrdemPagto = " & glhItens("nrOrdemPagto").Value
            sql = sql & " AND cdUnidadeGestora = " & glhItens("cdUnidadeGestora").Value

            If Not supCreateRecordset(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma) Then
                Return False
            End If

            ' The result of the Distinct query is read from glbSnapShot, the recordset the code
            ' uses right after this call. One row means the order belongs to this commitment
            ' alone, so the whole OrdemPagamento header is deleted.
            If glbSnapShot.RecordCount = 1 Then
                sql = "Delete From OrdemPagamento Where nrOrdemPagto = " & glbSnapShot("nrOrdemPagto").Value
                sql = sql & " AND cdUnidadeGestora = " & glbSnapShot("cdUnidadeGestora").Value
                If Not supExecutaSQL(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvtoODBC) Then Return False
                lngNrOrdemPagto = 0
            End If

            glhItens.MoveNext()
        Loop

        glhItens.Close()


        ' Items are deleted with both the sub-sequence and idEmpenho filters, only after every
        ' order has been checked, because the sharing test reads these same rows.
        If Not funExcluiTabela("ItensOrdemPagamento", True, True, "", enuBancoFinanceira.CPE) Then Return False
        If lngNrOrdemPagto > 0 Then

            ' vlDocumento becomes the sum of vlEmpenho of the items left on the order. For
            ' example, items of 500 and 300 minus the removed 300 leave 500.
            sql = "UPDATE OrdemPagamento SET OrdemPagamento.vlDocumento = "
            sql = sql & " (SELECT SUM(ItensOrdemPagamento.vlEmpenho) FROM ItensOrdemPagamento WHERE ItensOrdemPagamento.nrOrdemPagto = OrdemPagamento.nrOrdemPagto) "
            sql = sql & " WHERE OrdemPagamento.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sql = sql & " AND OrdemPagamento.nrOrdemPagto = " & lngNrOrdemPagto

            If Not supExecutaSQL(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvtoODBC) Then Return False
        End If

        Return True

    End Function

    ''' <summary>
    ''' Reverses this commitment's effect on the supplier balance when the commitment belongs to an
    ''' earlier year. It returns False, the default, on a failed query or update.
    ''' </summary>
    Private Function funAtualizaSaldoFornecedor() As Boolean
        Dim sql As String
        Dim glhFornecedor As DAORecordset

        sql = ""

        ' Commitments of the current exercise return at once with success and leave the balance
        ' untouched.
        If cDados.FieldByName("dtAnoEmissao").AsInteger = glbExercicio Then
            funAtualizaSaldoFornecedor = True
            Exit Function
        End If

        ' Type 1 reads the ordinary tables and honours the sub-sequence. Other types read the
        ' Extra tables by unit, year and number only.
        If cDados.FieldByName("idEmpenho").AsInteger = 1 Then
            ' The value is the net amount per supplier: for example, 1000 committed and 200
            ' annulled give 800.
            sql = "Select Empenho.cdFornecedor, SUM(vlEmpenhado - vlAnulado) as Empenhado"
            sql = sql & " From ValoresEmpenho, Empenho"
            sql = sql & " WHERE ValoresEmpenho.cdUnidadeGestora = Empenho.cdUnidadeGestora"
            sql = sql & " AND ValoresEmpenho.dtAnoEmissao = Empenho.dtAnoEmissao"
            sql = sql & " AND ValoresEmpenho.nrEmpenho = Empenho.nrEmpenho"
            sql = sql & " AND Empenho.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sql = sql & " AND Empenho.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            sql = sql & " AND Empenho.nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
            If cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger > 0 Then
                sql = sql & " AND nrSequenciaSubEmpenho = " & cDados.FieldByName("nrSequenciaSubEmpenho").AsInteger
            End If
        Else
            sql = "Select EmpenhoExtra.cdFornecedor, SUM(vlEmpenhado - vlAnulado) as Empenhado"
            sql = sql & " From ValoresEmpenhoExtra, EmpenhoExtra"
            sql = sql & " WHERE ValoresEmpenhoExtra.cdUnidadeGestora = EmpenhoExtra.cdUnidadeGestora"
            sql = sql & " AND ValoresEmpenhoExtra.dtAnoEmissao = EmpenhoExtra.dtAnoEmissao"
            sql = sql & " AND ValoresEmpenhoExtra.nrEmpenho = EmpenhoExtra.nrEmpenho"
            sql = sql & " AND EmpenhoExtra.cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sql = sql & " AND EmpenhoExtra.dtAnoEmissao = " & cDados.FieldByName("dtAnoEmissao").AsInteger
            sql = sql & " AND EmpenhoExtra.nrEmpenho =  " & funSQLAjustaString(cDados.FieldByName("nrEmpenho").AsString)
        End If

        sql = sql & " GROUP BY cdFornecedor"

        If Not supCreateRecordset(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Snapshot, glbPlataforma, glhFornecedor) Then Exit Function

        ' Only the first grouped row is used. An empty result skips the update and still returns
        ' True.
        If Not glhFornecedor.EOF Then

            sql = "UPDATE SaldoFornecedor SET "
            ' The net amount is formatted with a dot decimal separator so the SQL text parses. It
            ' is subtracted from vlEmpenhadoExtra in the month 1 balance row of that supplier and
            ' unit.
            sql = sql & "vlEmpenhadoExtra = vlEmpenhadoExtra - " & SULibrary.modSUSQL.supConverteNumeroFormatoAmericano(glhFornecedor("Empenhado").Value)
            sql = sql & " WHERE cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger
            sql = sql & " And cdFornecedor = " & glhFornecedor("cdFornecedor").Value
            sql = sql & " AND dtMesMovimento = 1"

            If Not supCreateRecordset(sql, SULibrary.modSUSQL.enuDesTipoDB.SQLClause, glbDatabaseMvto, glbDatabaseMvtoODBC, SULibrary.TipoRecordset.Dynaset, glbPlataforma) Then
                Exit Function
            End If

        End If

        glhFornecedor.Close()

        Return True
    End Function

    ''' <summary>
    ''' Picks the value table by commitment type. Type 1 deletes from ValoresEmpenho, filtered by
    ''' sub-sequence when one is set. Other types delete from ValoresEmpenhoExtra without the
    ''' sub-sequence filter, matching the keys used for the Extra tables in
    ''' funAtualizaSaldoFornecedor.
    ''' </summary>
    Private Function funExcluiValoresEmpenho() As Boolean

        If cDados.FieldByName("idEmpenho").AsInteger = 1 Then
            If Not funExcluiTabela("ValoresEmpenho", True, False, "", enuBancoFinanceira.CPE) Then Return False
        Else
            If Not funExcluiTabela("ValoresEmpenhoExtra", False, False, "", enuBancoFinanceira.CPE) Then Return False
        End If

        Return True

    End Function


End Class
