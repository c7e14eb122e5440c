' Contract-level operations on the contract record held in cDados: a lookup of one year's
' contracts visible to the logged-in user, checks for items and for full suspension or
' cancellation, setting and clearing a rescission, changing the responsible member, and recording
' the supplier as impeded. Except for Consulta, every method reads its keys from cDados, so that
' record must be loaded first. SQL is built by string concatenation and run through
' supCreateRecordset or supExecutaSQL on the global database handles. Rescindir, ExcluirRescisao
' and AtualizaFornecedorImpedido open their own transaction only when glbInTransacao is false, so
' they can join a caller's transaction; Rescindir calls AtualizaFornecedorImpedido when a limit
' date is given.
Imports SULibrary
Imports VBLibrary
Imports [AS].Comum

Partial Public Class clsContrato
    Implements clsIConsulta

    ''' <summary>
    ''' Fills the global lookup settings and SQL, then shows the lookup grid; parProcesso narrows
    ''' the list to one process, otherwise the list is filtered by trade name.
    ''' </summary>
    Public Sub Consulta(pardtAnoContrato As Short, Optional parProcesso As clsProcessoLicitatorio = Nothing)
        Dim strSQL As String = ""

        Try
            glbNomeTabela = "InstrumentoContratual"
            ' glbCampo, glbNomeColunas and glbTamanhoColunas are parallel space-separated lists of
            ' five entries each, matched by position.
            glbCampo = "cdUnidadeGestora dtAnoInstrumentoContratual nrInstrumentoContratual nrProcesso nmFantasia"
            glbNomeColunas = "[UG] [Ano] [Contrato] [Processo] [Nome Fantasia]"
            glbTamanhoColunas = "[05] [06] [12] [12] [60]"
            glbRetorno = "nrInstrumentoContratual cdUnidadeGestora "


            strSQL = vbNullString
            strSQL = strSQL & "SELECT nrProcesso"
            strSQL = strSQL & "     , dtAnoProcesso"
            strSQL = strSQL & "     , dtAnoInstrumentoContratual"
            strSQL = strSQL & "     , nrInstrumentoContratual"
            strSQL = strSQL & "     , Fornecedor.nmFantasia"
            ' Pads the unit code to four characters, e.g. 7 becomes '00007' and RIGHT keeps
            ' '0007'; codes longer than four digits lose their leading digits.
            strSQL = strSQL & "     , RIGHT('0000' + CAST(InstrumentoContratual.cdUnidadeGestora AS VARCHAR), 4) AS cdUnidadeGestora"
            strSQL = strSQL & "  FROM InstrumentoContratual"
            strSQL = strSQL & " INNER JOIN Fornecedor"
            strSQL = strSQL & "    ON Fornecedor.cdFornecedor = InstrumentoContratual.cdFornecedor"
            ' Joining the permission table keeps only units where this user has InPossuiPermissao
            ' = -1; because it is an inner join, these ON conditions filter rows just as WHERE
            ' conditions would.
            strSQL = strSQL & " INNER JOIN PERMISSAOUSUARIOxUG PU"
            strSQL = strSQL & "         ON PU.cdUnidadeGestora = InstrumentoContratual.cdUnidadeGestora"
            strSQL = strSQL & "        AND PU.cdUsuario = " & glbCdUsuario
            strSQL = strSQL & "        AND PU.InPossuiPermissao = -1"
            ' The contract type is fixed at 1, the same value DadosContratoLog writes to the log.
            strSQL = strSQL & "        AND InstrumentoContratual.tpInstrumentoContratual = " & 1
            strSQL = strSQL & "        AND InstrumentoContratual.dtAnoInstrumentoContratual = " & pardtAnoContrato

            strSQL = strSQL & " WHERE InstrumentoContratual.dtAnoInstrumentoContratual = " & pardtAnoContrato
            If parProcesso IsNot Nothing Then
                strSQL = strSQL & "     AND InstrumentoContratual.dtAnoProcesso = " & parProcesso.DtAnoProcesso
                strSQL = strSQL & "     AND InstrumentoContratual.cdTipoProcesso = " & parProcesso.cdTipoProcesso
                strSQL = strSQL & "     AND InstrumentoContratual.nrProcesso = " & parProcesso.NrProcesso
            Else
                ' Without a process, the only extra condition is on Fornecedor.nmFantasia, left
                ' open with an @ marker in the text handed to the lookup.
                strSQL = strSQL & "     AND Fornecedor.nmFantasia @"
            End If
            ' Grouping on every selected column collapses rows repeated by the joins, such as one
            ' contract matching several permission rows.
            strSQL = strSQL & " GROUP BY dtAnoInstrumentoContratual "
            strSQL = strSQL & "        , nrInstrumentoContratual "
            strSQL = strSQL & "        , Fornecedor.nmFantasia "
            strSQL = strSQL & "        , dtAnoProcesso "
            strSQL = strSQL & "        , nrProcesso "
            strSQL = strSQL & "        , InstrumentoContratual.cdUnidadeGestora "
            ' Since the year is fixed by the filter, the effective order is by contract number,
            ' highest first.
            strSQL = strSQL & " ORDER BY dtAnoInstrumentoContratual "
            strSQL = strSQL & "        , nrInstrumentoContratual DESC "

            glbSQL = strSQL

            glbConnect = glbDataBaseODBC.Connect

            frmConsultaTabela.Width = 10000
            supConsultaTabela2(String.Empty, glbSQL, 0, Nothing)

        Catch ex As Exception
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Returns True when CONTRATO_ITEM has at least one row for the current contract's year and
    ''' number; the unit code is not part of this filter. A failed query leaves the result False.
    ''' </summary>
    Public Function PossuiItens() As Boolean
        Dim strSQL As String = "SELECT TOP 1 PKID FROM CONTRATO_ITEM "
        Dim rs As DAORecordset

        PossuiItens = False

        If supCreateRecordset(strSQL & _
                        " WHERE DT_ANO_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger & _
                        "   AND NR_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("nrInstrumentoContratual").AsInteger & _
                        " ORDER BY PKID ", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, rs) = 0 Then
            PossuiItens = Not (rs.EOF)
            rs.Close()
        End If
    End Function
    ''' <summary>
    ''' Returns True only when the contract has a suspension or cancellation and every one of its
    ''' items is fully covered by suspended plus cancelled quantities.
    ''' </summary>
    Public Function PossuiSuspensaoCancelamentoTotal() As Boolean
        Dim rs As DAORecordset

        On Error GoTo TrataErro

        PossuiSuspensaoCancelamentoTotal = False
        'Quando o contrato esta suspenso ou cancelado parcialmente, nao pode ser cancelado
        If Not funContratoPossuiSuspensaoCancelamento(cDados.FieldByName("cdUnidadeGestora").AsInteger _
                                            , cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger _
                                            , cDados.FieldByName("nrInstrumentoContratual").AsInteger) Then
            Exit Function
        End If

        ' Looks for an item not fully covered: with QT_ITEM 10, suspended 4 and cancelled 6 the
        ' item matches neither side and is skipped, while 4 and 3 (sum 7) makes it qualify.
        ' COALESCE turns an item with no suspension rows into 0, so any item with a non-zero
        ' quantity qualifies.
        If supCreateRecordset("SELECT TOP 1 PKID FROM CONTRATO_ITEM " & _
                        " WHERE QT_ITEM <> (SELECT COALESCE(SUM(QT_ITEM_SUSPENSO) + SUM(QT_ITEM_CANCELADO),0) " & _
                        "                     FROM CONTRATO_SUSPENSAO_ITEM " & _
                        "                    WHERE CONTRATO_SUSPENSAO_ITEM.FK_CONTRATO_ITEM = CONTRATO_ITEM.PKID " & _
                        "                  ) " & _
                        "   AND DT_ANO_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger & _
                        "   AND NR_INSTRUMENTO_CONTRATUAL = " & cDados.FieldByName("nrInstrumentoContratual").AsInteger & _
                        "   AND CD_UG = " & cDados.FieldByName("cdUnidadeGestora").AsInteger & _
                        " ORDER BY PKID", 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, rs) = 0 Then
            ' No remaining item (EOF) means everything is suspended or cancelled, so the result is
            ' True.
            PossuiSuspensaoCancelamentoTotal = rs.EOF
            rs.Close()
            Exit Function
        End If

' Reached on a runtime error and also when the item query returns non-zero, since there is no exit
' before the label; the result then stays False after the message.
TrataErro:
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Function
    End Function
    ''' <summary>
    ''' Records the rescission date and reason on CONTRATO for the current contract and, when a
    ''' limit date is given, marks the supplier as impeded until that date.
    ''' </summary>
    Public Sub Rescindir(parDtRescisao As Date, parDsMotivo As String, Optional parDtLimite As Date = #12/30/1899#)
        Dim strSQL As String = ""
        Dim blnTrans As Boolean

        Try
            If Not glbInTransacao Then
                blnTrans = True

                supBeginTrans()
            End If

            strSQL = "UPDATE CONTRATO SET "
            strSQL = strSQL & "  dtRescisao =  " & supRetornaDataSQL(parDtRescisao)
            ' The reason is wrapped in double quotes, with supDuplicaAspas applied to the reason
            ' text.
            strSQL = strSQL & ", dsMotivo = """ & supDuplicaAspas(parDsMotivo) & """"

            ' The default #12/30/1899# is day zero of the OLE date scale, so DateToDouble6 gives
            ' 0, Val is 0 and dtLimite is set to NULL; any other date, earlier ones included, is
            ' non-zero.
            If Val(VB6Support.DateToDouble6(parDtLimite)) Then
                strSQL = strSQL & " , dtLimite =  " & supRetornaDataSQL(parDtLimite)
                ' The supplier is updated while the contract UPDATE is still being built, before
                ' it runs.
                AtualizaFornecedorImpedido(parDtLimite)
            Else
                strSQL = strSQL & " , dtLimite =  NULL "
            End If

            ' A contract row is identified by year, number and managing unit together.
            strSQL = strSQL & " WHERE dtAnoInstrumentoContratual = " & cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger
            strSQL = strSQL & "   AND nrInstrumentoContratual = " & cDados.FieldByName("nrInstrumentoContratual").AsInteger
            strSQL = strSQL & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger

            If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) <> 0 Then Exit Sub

            If blnTrans Then
                supCommitTrans()
            End If

        Catch ex As Exception
            If blnTrans Then
                supRollback()
            End If
            supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        End Try
    End Sub
    ''' <summary>
    ''' Undoes a rescission by clearing both dates and replacing the reason with a single space;
    ''' only the contract row changes, and any FORNECEDORIMPEDIDO row written by
    ''' AtualizaFornecedorImpedido stays as it is.
    ''' </summary>
    Public Sub ExcluirRescisao()
        Dim strSQL As String = ""
        Dim blnTrans As Boolean

        On Error GoTo TrataErro

        If Not glbInTransacao Then
            blnTrans = True

            supBeginTrans()
        End If

        strSQL = "UPDATE Contrato SET " _
                                    & "dtRescisao = Null" _
                                    & ", dtLimite = Null" _
                                    & ", dsMotivo = """ & supDuplicaAspas(" ") & """" _
                        & " WHERE dtAnoInstrumentoContratual = " & cDados.FieldByName("dtAnoInstrumentoContratual").AsInteger _
                        & "   AND nrInstrumentoContratual = " & cDados.FieldByName("nrInstrumentoContratual").AsInteger _
                        & "   AND cdUnidadeGestora = " & cDados.FieldByName("cdUnidadeGestora").AsInteger

        ' A non-zero result is handled like a runtime error, so a transaction opened here is
        ' rolled back.
        If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) <> 0 Then GoTo TrataErro

        If blnTrans Then
            supCommitTrans()
        End If

        Exit Sub
TrataErro:
        If blnTrans Then
            supRollback()
        End If
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub
    ''' <summary>
    ''' Builds the key description used in log entries: the three contract keys read from cDados,
    ''' with the type always written as 1.
    ''' </summary>
    Private Function DadosContratoLog() As String
        Return "dtAnoInstrumentoContratual=" & cDados.Fields("dtAnoInstrumentoContratual").AsInteger _
               & "; nrInstrumentoContratual = " & cDados.Fields("nrInstrumentoContratual").AsInteger _
               & "; cdUnidadeGestora = " & cDados.Fields("cdUnidadeGestora").AsInteger _
               & "; tpInstrumentoContratual = " & 1
    End Function
    ''' <summary>
    ''' Sets CONTRATO.cdIntegrante by PKID, then logs the old value taken from cDados and the new
    ''' one; returns True only when both the update and the log succeed, and False on any exception.
    ''' </summary>
    Public Function AtualizaRespContrato(pCdRespCont) As Boolean
        Try
            If Not supExecutaSQL(" UPDATE CONTRATO SET cdIntegrante = " & pCdRespCont & " WHERE PKID = " & cDados.Fields("PKID").AsInteger, 0, Nothing) Then
                Return False
            End If
            If Not supLogAtualizacao(glfMenu, "ALT CONTRATO - " & DadosContratoLog() & " - cdIntegrante de: " & cDados.Fields("cdIntegrante").AsInteger & " para: " & pCdRespCont) Then
                Return False
            End If
            Return True
        Catch ex As Exception
            Global.[AS].Comum.modRotinas.supTrataErro(Err, Nothing)
            Return False
        End Try
    End Function
    ''' <summary>
    ''' Writes or refreshes the FORNECEDORIMPEDIDO row for the contract's supplier with the given
    ''' limit date; if the supplier is not found, nothing is written.
    ''' </summary>
    Public Sub AtualizaFornecedorImpedido(parDtLimite As Date)
        Dim strSQL As String = "", rsFornecedor As DAORecordset
        Dim rsFornImpedido As DAORecordset, blnTransacao As Boolean
        Dim nrCgcCpf As Double, nrDocrtoEstrangeiro As String = ""

        On Error GoTo TrataErro

        strSQL = "     SELECT InPessoaFisicaJuridica"
        strSQL = strSQL & " , nrCGCCPF"
        strSQL = strSQL & " , nrDocumentoEstrangeiro "
        strSQL = strSQL & " , nmFornecedor "
        strSQL = strSQL & " FROM FORNECEDOR "
        strSQL = strSQL & " WHERE cdFornecedor = " & cDados.FieldByName("cdFornecedor").AsInteger

        If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, rsFornecedor) <> 0 Then GoTo TrataErro

        If Not rsFornecedor.EOF Then
            ' Values below 3 are matched by the numeric CGC/CPF and store "0" as the foreign
            ' document; other values are matched by the quoted foreign document, with nrCgcCpf set
            ' to 0.
            If rsFornecedor.Item("inPessoaFisicaJuridica").Value < 3 Then
                strSQL = "SELECT * FROM FORNECEDORIMPEDIDO WHERE nrCGCCPF = " & rsFornecedor.Item("nrCGCCPF").Value
                nrCgcCpf = rsFornecedor.Item("nrCGCCPF").Value
                nrDocrtoEstrangeiro = CStr(0)
            Else
                strSQL = "SELECT * FROM FORNECEDORIMPEDIDO WHERE nrDocumentoEstrangeiro = " & """" & supDuplicaAspas(rsFornecedor.Item("nrDocumentoEstrangeiro").Value) & """"
                nrCgcCpf = 0
                nrDocrtoEstrangeiro = rsFornecedor.Item("nrDocumentoEstrangeiro").Value
            End If

            If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Consulta, glbPlataforma, rsFornImpedido) <> 0 Then GoTo TrataErro

            ' The transaction is opened only after both reads, so it covers just the insert or
            ' update.
            If Not glbInTransacao Then
                blnTransacao = True
                supBeginTrans()
            End If

            If rsFornImpedido.EOF Then
                strSQL = "INSERT INTO FORNECEDORIMPEDIDO ( "
                strSQL = strSQL & "   nrCgcCpf "
                strSQL = strSQL & " , nmFornecedor "
                strSQL = strSQL & " , dtLimite "
                strSQL = strSQL & " , nrDocumentoEstrangeiro "
                strSQL = strSQL & " , InPessoaFisicaJuridica "
                strSQL = strSQL & " , PKID)"
                strSQL = strSQL & "VALUES ("
                strSQL = strSQL & nrCgcCpf
                strSQL = strSQL & ", " & """" & supDuplicaAspas(rsFornecedor.Item("nmFornecedor").Value) & """"
                ' The date is written between # delimiters in month/day/year order, e.g. a limit
                ' on 3 April becomes #04/03/yyyy#, matching the column order nrCgcCpf, name, date,
                ' document, type, PKID.
                strSQL = strSQL & ", " & "#" & VB6Methods.Format6(parDtLimite, "mm/dd/yyyy", 0, 0) & "#"
                strSQL = strSQL & ", " & """" & supDuplicaAspas(Trim(nrDocrtoEstrangeiro)) & """"
                strSQL = strSQL & ", " & rsFornecedor.Item("inPessoaFisicaJuridica").Value
                ' The new PKID comes from funProximaSequenciaGenerica for the FornecedorImpedido
                ' table's PKID column.
                strSQL = strSQL & ", " & funProximaSequenciaGenerica(999999, "FornecedorImpedido", "PKID", "", "Fornecedor Impedido")
                strSQL = strSQL & ")"
            Else
                ' An existing row keeps its type and foreign document; only CGC/CPF, name and
                ' limit date are rewritten.
                strSQL = "UPDATE FORNECEDORIMPEDIDO SET "
                strSQL = strSQL & "  nrCgcCpf = " & nrCgcCpf
                strSQL = strSQL & ", nmFornecedor = " & """" & supDuplicaAspas(rsFornecedor.Item("nmFornecedor").Value) & """"
                strSQL = strSQL & ", dtLimite = " & "#" & VB6Methods.Format6(parDtLimite, "mm/dd/yyyy", 0, 0) & "#"
                strSQL = strSQL & " WHERE "
                ' The WHERE clause uses the same key chosen above, so the row updated is the one
                ' the earlier SELECT found.
                If rsFornecedor.Item("inPessoaFisicaJuridica").Value < 3 Then
                    strSQL = strSQL & "nrCGCCPF = " & nrCgcCpf
                Else
                    strSQL = strSQL & "nrDocumentoEstrangeiro = " & """" & supDuplicaAspas(nrDocrtoEstrangeiro) & """"
                End If
            End If

            If supCreateRecordset(strSQL, 0, glbDatabase, glbDataBaseODBC, TipoRecordset.Execucao, glbPlataforma) <> 0 Then GoTo TrataErro

            If blnTransacao Then
                supCommitTrans()
            End If

            rsFornImpedido.Close()
        End If

        rsFornecedor.Close()
        Exit Sub
' Errors from the reads arrive here before any transaction is opened, so only the write step can
' lead to a rollback.
TrataErro:
        If blnTransacao Then
            supRollback()
        End If
        supSMsgBox(supRetornaErroTraduzido(Err, True), 16)
        Exit Sub
    End Sub

End Class
