' Imports balance-implantation entries and their account lines into PPALancamentoImplantacaoSaldo
' and PPALancamentoImplantacaoSaldoContas, reading each table from a .expdad XML file packed
' inside a ZIP archive. The header table is handled first. Each entry gets a cdLancamento, either
' reused from the row already stored under the same protocol or taken from a running counter above
' the current maximum. The account table is handled second and reads those numbers back from the
' header container by matching parent protocols. It then resolves the debit, credit and
' origin-of-balance level codes to account ids. In verify mode both passes resolve everything in
' memory but delete and insert nothing.
Imports System.Data.Odbc
Imports SULibrary.modSUSQL
Imports SULibrary.modSULIB
Imports SULibrary
Imports SUControls.clsSUUtil
Imports System.Windows.Forms
Imports SUControls
Imports SUControls.clsSUTagValue
Imports SUControls.modSUMsgCtrl
Imports GARMETIX.Financeira.Dominio.clsBDFinanceira
Imports GARMETIX.Financeira.Dominio.modEmpenho
Imports GARMETIX.Financeira.Dominio
Imports GARMETIX.Financeira.Dominio.clsRecordSetFinanceira
Imports VBLibrary

Partial Public Module modExportaDados


    ''' <summary>
    ''' Returns True only when both passes finish; a failed query, delete, insert or hierarchy
    ''' rebuild leaves the initial False in place. parExecutouRefazHierarquiaPlano is ByRef, so
    ''' callers can share one flag across several imports and have the hierarchy rebuilt at most
    ''' once; passing False requests the rebuild here. Missing accounts and mask problems go into
    ''' parTabMsgErro and do not make the function fail.
    ''' </summary>
    Public Function funImportaImplantacaoSaldo(ByVal glfArquivoZip As clsZIP, ByVal glfListaTabelas As clsContainer, _
                                   ByVal glfArquivoOrigem As String, ByRef parTabMsgErro() As typMsgErroAtualiza, _
                                   ByVal parMascaraNivel As String, Optional ByVal parVerifica As Boolean = False, _
                                   Optional ByVal parAtualizaInformacoes As clsAtualizaInformacoes = Nothing, _
                                   Optional ByRef parExecutouRefazHierarquiaPlano As Boolean = True) As Boolean

        ' glfContainerDst holds the header rows and stays alive through the second pass, where it
        ' is searched by protocol. glfContainerOri holds the account rows, and glfContainerAux is
        ' an insert-only copy used to write each table.
        Dim glfContainerOri As New clsContainerDB
        Dim glfContainerDst As New clsContainerDB
        Dim glfContainerAux As New clsContainerDB
        Dim glfRS As New RecordSetFinanceira
        Dim glfCorrigeMascara As String = ""

        Dim glfUltimoID As Integer
        Dim glfID As Integer
        Dim glfDataVigencia As Date
        Dim glfDescricao As String
        Dim glfIDCredito As Integer
        Dim glfIDDebito As Integer
        Dim glfIDOrigemSaldo As Integer
        ' Seeds the id counter; COALESCE makes an empty table start at 0, so the first new entry
        ' gets 1.
        Dim glfSql As String = "Select COALESCE(MAX(cdLancamento),0) ultimoId from PPALancamentoImplantacaoSaldo"
        Dim glfSituacao As Int16
        Dim glfProtocolo As String = ""

        funImportaImplantacaoSaldo = False
        glfRS.setSQL(glfSql, TGOVBR_DB)
        If glfRS.Exec Then

            ' The counter is incremented for each header row whose protocol is not yet stored; for
            ' example, a stored maximum of 40 and two new protocols give ids 41 and 42.
            glfUltimoID = glfRS("ultimoId")
            glfRS = Nothing

            ' The located table-list record supplies both the table name, used for the file name,
            ' and the database id for the container.
            glfListaTabelas.Locate("nmTabela", "PPALancamentoImplantacaoSaldo")
            Call glfContainerDst.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, _
                                             CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira), _
                                             TipoParametro.enuTPLocal)

            ' Added before loading so the lookup below can read the parent protocol; a blank value
            ' means the row stands for itself.
            Call glfContainerDst.Data.AddField("cdProtocoloIdentificacaoPai", enuContainerDataType.AsInteger)

            ' The archive member is extracted into glfArquivoOrigem under the same name and loaded
            ' from there; if loading fails, the header pass is skipped but the account pass still
            ' runs.
            glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
            If glfContainerDst.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

                ' Runs before any header row is touched, also in verify mode; the flag is set to
                ' True first, so the rebuild is not retried even when it fails.
                If Not parExecutouRefazHierarquiaPlano Then
                    parExecutouRefazHierarquiaPlano = True
                    If Not fugRefazHierarquiaPlanoContas() Then
                        Exit Function
                    End If
                End If

                glfContainerDst.Data.MoveFirst()

                If parAtualizaInformacoes IsNot Nothing Then
                    Call parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainerDst.Data.Count, "Atualizando Implantação de Saldo")
                End If

                Do While Not glfContainerDst.Data.EOF

                    ' Rows with a parent protocol take the parent's stored cdLancamento; rows
                    ' without one are looked up under their own protocol.
                    glfProtocolo = If(Trim(glfContainerDst("cdProtocoloIdentificacaoPai").AsString) = "", _
                                    glfContainerDst("cdProtocoloIdentificacao").AsString, _
                                    glfContainerDst("cdProtocoloIdentificacaoPai").AsString)

                    glfSql = "SELECT cdLancamento FROM PPALancamentoImplantacaoSaldo WHERE cdProtocoloIdentificacao = " & funSQLAjustaString(glfProtocolo)
                    VB6SpecialMethods.AutoNew6(glfRS)
                    glfRS.setSQL(glfSql, TGOVBR_DB)
                    If Not glfRS.Exec Then
                        Exit Function
                    End If

                    ' Reset for every row so that a situation read for one row never carries into
                    ' the next.
                    glfSituacao = 0

                    glfDataVigencia = glfContainerDst.Data.FieldByName("dtVigencia").AsDate

                    ' No stored row for the protocol means a new entry, which takes the next
                    ' counter value.
                    If glfRS.EOF Then
                        glfUltimoID = glfUltimoID + 1
                        glfID = glfUltimoID
                    Else
                        glfID = glfRS("cdLancamento")

                        glfRS = Nothing
                        ' The id came from the parent protocol, but situation and effective date
                        ' are read under the row's own protocol; if that row is absent, the
                        ' situation stays 0 and the file's date is kept.
                        glfSql = "SELECT cdLancamento, idSituacao, dtVigencia FROM PPALancamentoImplantacaoSaldo WHERE cdProtocoloIdentificacao = " & _
                                  funSQLAjustaString(glfContainerDst("cdProtocoloIdentificacao").AsString)
                        VB6SpecialMethods.AutoNew6(glfRS)
                        glfRS.setSQL(glfSql, TGOVBR_DB)
                        If Not glfRS.Exec Then
                            Exit Function

                        End If

                        If Not glfRS.EOF Then
                            glfSituacao = glfRS("idSituacao")
                            glfDataVigencia = glfRS("dtVigencia")
                        End If

                    End If

                    glfRS = Nothing

                    ' Stored rows for the protocol are removed so the re-insert after the loop
                    ' replaces the entry instead of duplicating it; deletes happen row by row,
                    ' while the insert is a single step at the end.
                    If Not parVerifica Then

                        glbSQL = "DELETE FROM PPALancamentoImplantacaoSaldo WHERE cdProtocoloIdentificacao = " & _
                                  " " & funSQLAjustaString(glfContainerDst("cdProtocoloIdentificacao").AsString)
                        If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuExecute, glbPlataforma) Then
                            Exit Function
                        End If

                    End If

                    ' The account pass reads cdLancamento from this container, so writing the id
                    ' here matters for that pass as well as for the insert.
                    glfContainerDst.Data.FieldByName("cdLancamento").AsInteger = glfID

                    ' Only an Aprovado situation from the database overrides the file's
                    ' idSituacao, which keeps an approved entry approved after re-import; any
                    ' other stored situation gives way to the file's value.
                    If glfSituacao = enuLancamentoSituacao.Aprovado Then
                        glfContainerDst.Data.FieldByName("idSituacao").AsInteger = glfSituacao
                    End If

                    If parAtualizaInformacoes IsNot Nothing Then
                        Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
                    End If

                    glfContainerDst.Data.MoveNext()

                Loop

                If Not parVerifica Then

                    Call glfContainerAux.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, _
                                                     CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira), _
                                                     TipoParametro.enuTPLocal)

                    glfContainerAux.Servico = enumContainerDBServico.enuInsert

                    ' All header rows, with ids already rewritten, are copied into the insert
                    ' container and written in one Executar call.
                    Call glfContainerAux.Data.LoadFromContainer(glfContainerDst.Data, "", False)

                    If Not glfContainerAux.Executar Then
                        Exit Function
                    End If

                End If

            End If

            ' Runs whether or not the header file loaded.
            Call glfListaTabelas.Locate("nmTabela", "PPALancamentoImplantacaoSaldoContas")

            ' A new container replaces the one used for the header insert, which was initialized
            ' for the other table.
            glfContainerAux = New clsContainerDB()

            Call glfContainerOri.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, _
                                             CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira), _
                                             TipoParametro.enuTPLocal)

            ' The three level-code columns come from the file and are translated to account ids
            ' below; the parent protocol links each row to its header.
            Call glfContainerOri.Data.AddField("cdNivelDebito", enuContainerDataType.AsInteger)
            Call glfContainerOri.Data.AddField("cdNivelCredito", enuContainerDataType.AsInteger)
            Call glfContainerOri.Data.AddField("cdNivelOrigemSaldo", enuContainerDataType.AsInteger)
            Call glfContainerOri.Data.AddField("cdProtocoloIdentificacaoPai", enuContainerDataType.AsInteger)

            glfArquivoZip.Extrai(glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad")
            If glfContainerOri.Data.LoadXML(glfArquivoOrigem & "\" & glfListaTabelas.FieldByName("nmTabela").AsString & ".expdad", False) Then

                ' If glfCorrigeMascara is non-empty after the call, the message is logged and the
                ' whole account table is skipped, yet the function still returns True.
                Call subCorrigeMascaraNivel(glfContainerOri, parMascaraNivel, vbNullChar, glfCorrigeMascara)
                If glfCorrigeMascara <> "" Then
                    Call subAlimentaTabelaErro(glfCorrigeMascara, enuFuncionalidade.enuFunImplantacaoSaldo, parTabMsgErro, 1)
                Else

                    glfContainerOri.Data.MoveFirst()

                    ' These values apply when a row's parent is not found in glfContainerDst;
                    ' glfID then keeps the value from the previous match or from the first row.
                    ' glfDataVigencia is not updated inside the loop, so every delete below uses
                    ' the first row's date.
                    glfID = glfContainerOri.Data.FieldByName("cdLancamento").AsInteger
                    glfDataVigencia = glfContainerOri.Data.FieldByName("dtVigencia").AsDate

                    If parAtualizaInformacoes IsNot Nothing Then
                        Call parAtualizaInformacoes.subSetMaxProgressBarParcial(glfContainerOri.Data.Count, "Atualizando Implantação de Saldo - Contas")
                    End If

                    Do While Not glfContainerOri.Data.EOF

                        ' Positions glfContainerDst on the header whose own protocol equals this
                        ' row's parent protocol and picks up the cdLancamento assigned in the
                        ' header pass.
                        If glfContainerDst.Data.LocateWhere("cdProtocoloIdentificacao = " & funSQLAjustaString(glfContainerOri("cdProtocoloIdentificacaoPai").AsString), True) Then
                            glfID = glfContainerDst("cdLancamento").AsInteger
                            glfDescricao = glfContainerDst("dsLancamento").AsString
                        End If

                        ' Finds the account for the debit level code, using the newest occurrence
                        ' changed on or before 31 December of the row's effective year. For
                        ' example, dtVigencia 10/03/2015 gives a cutoff of 31/12/2015, so a change
                        ' made in 2016 is ignored.
                        glfSql = "SELECT PC.cdContaContabil, idTipoConta FROM PPAPlanoContaOcorrencia PCO,"
                        glfSql = glfSql & "      PPAPlanoConta PC"
                        glfSql = glfSql & " WHERE PCO.cdContaContabil = PC.cdContaContabil"
                        glfSql = glfSql & "   AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
                        glfSql = glfSql & "                          FROM PPAPlanoContaOcorrencia PPAOC "
                        glfSql = glfSql & "                          WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "
                        glfSql = glfSql & "                            And PPAOC.dtAlteracao <= " & _
                            funSQLAjustaData(VB6Methods.CDate6("31/12/" & CStr(Year(glfContainerOri("dtVigencia").AsDate)))) & " ) "
                        glfSql = glfSql & "   AND PC.cdNivelContabil = " & funSQLAjustaString(glfContainerOri("cdNivelDebito").AsString)

                        VB6SpecialMethods.AutoNew6(glfRS)
                        glfRS.setSQL(glfSql, TGOVBR_DB)
                        If Not glfRS.Exec Then
                            Exit Function

                        End If

                        If Not glfRS.EOF Then
                            glfIDDebito = glfRS("cdContaContabil")

                        Else

                            ' Unknown accounts are reported only when glbExercicio is before 2016;
                            ' from 2016 on, the row is dropped without a message.
                            If glbExercicio < 2016 Then
                                glfMsg = "Conta Contábil " & glfContainerOri("cdNivelDebito").AsString & " não cadastrada."
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunImplantacaoSaldo, parTabMsgErro, 1)
                            End If

                            ' The row is removed so that it is not inserted, and the loop restarts
                            ' without calling MoveNext.
                            glfContainerOri.Data.Delete()
                            glfRS = Nothing
                            Continue Do

                        End If

                        glfRS = Nothing

                        ' The same lookup as for the debit account, applied to the credit level
                        ' code.
                        glfSql = "SELECT PC.cdContaContabil, idTipoConta FROM PPAPlanoContaOcorrencia PCO,"
                        glfSql = glfSql & "      PPAPlanoConta PC"
                        glfSql = glfSql & " WHERE PCO.cdContaContabil = PC.cdContaContabil"
                        glfSql = glfSql & "   AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
                        glfSql = glfSql & "                          FROM PPAPlanoContaOcorrencia PPAOC "
                        glfSql = glfSql & "                          WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "
                        glfSql = glfSql & "                            And PPAOC.dtAlteracao <= " & _
                            funSQLAjustaData(VB6Methods.CDate6("31/12/" & CStr(Year(glfContainerOri("dtVigencia").AsDate)))) & " ) "
                        glfSql = glfSql & "   AND PC.cdNivelContabil = " & funSQLAjustaString(glfContainerOri("cdNivelCredito").AsString)

                        VB6SpecialMethods.AutoNew6(glfRS)
                        glfRS.setSQL(glfSql, TGOVBR_DB)
                        If Not glfRS.Exec Then
                            Exit Function

                        End If

                        If Not glfRS.EOF Then
                            glfIDCredito = glfRS("cdContaContabil")

                        Else

                            If glbExercicio < 2016 Then
                                glfMsg = "Conta Contábil " & glfContainerOri("cdNivelCredito").AsString & " não cadastrada."
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunImplantacaoSaldo, parTabMsgErro, 1)
                            End If

                            glfContainerOri.Data.Delete()
                            glfRS = Nothing
                            Continue Do

                        End If

                        glfRS = Nothing

                        ' The same lookup again, for the origin-of-balance level code; a row is
                        ' kept only when all three codes resolve.
                        glfSql = "SELECT PC.cdContaContabil, idTipoConta FROM PPAPlanoContaOcorrencia PCO,"
                        glfSql = glfSql & "      PPAPlanoConta PC"
                        glfSql = glfSql & " WHERE PCO.cdContaContabil = PC.cdContaContabil"
                        glfSql = glfSql & "   AND PCO.dtAlteracao = (SELECT MAX(dtAlteracao) "
                        glfSql = glfSql & "                          FROM PPAPlanoContaOcorrencia PPAOC "
                        glfSql = glfSql & "                          WHERE PCO.cdContaContabil  = PPAOC.cdContaContabil  "
                        glfSql = glfSql & "                            And PPAOC.dtAlteracao <= " & _
                            funSQLAjustaData(VB6Methods.CDate6("31/12/" & CStr(Year(glfContainerOri("dtVigencia").AsDate)))) & " ) "
                        glfSql = glfSql & "   AND PC.cdNivelContabil = " & funSQLAjustaString(glfContainerOri("cdNivelOrigemSaldo").AsString)

                        VB6SpecialMethods.AutoNew6(glfRS)
                        glfRS.setSQL(glfSql, TGOVBR_DB)
                        If Not glfRS.Exec Then
                            Exit Function

                        End If

                        If Not glfRS.EOF Then
                            glfIDOrigemSaldo = glfRS("cdContaContabil")

                        Else

                            If glbExercicio < 2016 Then
                                glfMsg = "Conta Contábil " & glfContainerOri("cdNivelOrigemSaldo").AsString & " não cadastrada."
                                Call subAlimentaTabelaErro(glfMsg, enuFuncionalidade.enuFunImplantacaoSaldo, parTabMsgErro, 1)
                            End If

                            glfContainerOri.Data.Delete()
                            glfRS = Nothing
                            Continue Do

                        End If

                        glfRS = Nothing

                        If Not parVerifica Then

                            ' Clears the stored account lines for the entry and date before the
                            ' insert; several rows for the same entry repeat the same delete.
                            glbSQL = "DELETE FROM " & glfListaTabelas.FieldByName("nmTabela").AsString & _
                                      " WHERE cdLancamento = " & CStr(glfID) & _
                                      " AND dtVigencia = " & funSQLAjustaData(glfDataVigencia)

                            If Not supCreateRecordset(glbSQL, 0, glbDataBasePA, glbDataBasePAODBC, TipoRecordset.enuExecute, glbPlataforma) Then
                                Exit Function
                            End If

                        End If

                        ' Each of the three ids was assigned on this path, since every lookup
                        ' either sets its id or skips the row, so the file's values are always
                        ' overwritten here.
                        glfContainerOri.Data.FieldByName("cdLancamento").AsInteger = glfID
                        glfContainerOri.Data.FieldByName("cdContaContabilDebito").AsInteger = glfIDDebito
                        glfContainerOri.Data.FieldByName("cdContaContabilCredito").AsInteger = glfIDCredito
                        glfContainerOri.Data.FieldByName("cdContaContabilOrigemSaldo").AsInteger = glfIDOrigemSaldo

                        If parAtualizaInformacoes IsNot Nothing Then
                            Call parAtualizaInformacoes.subIncrementaProgressBarParcial()
                        End If

                        glfContainerOri.Data.MoveNext()

                    Loop

                    If Not parVerifica Then

                        Call glfContainerAux.Inicializar(glfListaTabelas.FieldByName("nmTabela").AsString, _
                                                         CType(glfListaTabelas.FieldByName("idDataBase").AsInteger, enuBancoFinanceira), _
                                                         TipoParametro.enuTPLocal)

                        glfContainerAux.Servico = enumContainerDBServico.enuInsert

                        ' Only the rows that survived the account lookups remain in
                        ' glfContainerOri, and those are inserted.
                        Call glfContainerAux.Data.LoadFromContainer(glfContainerOri.Data, "", False)

                        If Not glfContainerAux.Executar Then
                            Exit Function
                        End If

                    End If

                End If

            End If

            ' Reached unless an earlier Exit Function fired; a file that fails to load or a
            ' rejected mask does not prevent it.
            funImportaImplantacaoSaldo = True
            glfContainerOri = Nothing
            glfContainerDst = Nothing
        End If

    End Function

End Module
