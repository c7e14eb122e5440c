' Generates the leave-of-absence export file afastamentoLicenca.txt for the DORVOLIX layout.
' GeraAfastamentoLicenca gathers the leave codes mapped in DORVOLIXLicenca and selects employees
' whose leave history uses those codes. For each qualifying contract it writes one fixed-width
' line per legal act of movement type 5. It relies on form-level state shared with the rest of the
' class, such as dadosSelecaoFuncionario, locCancela and the loc* counters and file fields. It
' also relies on the shared glbSnapShot recordset, which each lookup reopens and closes in turn.
' When a work table is needed, it is created before the main query and dropped after the loop.
Imports System.Data.OleDb
Imports System.Data.Odbc
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports VBLibrary.VB6.Support
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    ''' <summary>
    ''' Returns -1 (True converted to Short) when the loop ends without cancellation. Returns 0 when
    ''' the file cannot be opened, a query fails or the user cancels.
    ''' </summary>
    Private Function GeraAfastamentoLicenca() As Short
        Dim Resultado As Short
        Dim Condicao As String
        Condicao = ""

        CType(pnlAviso, VB6Label).Caption = "Aguarde... Afastamento por Licença."
        Resultado = 0

        locTxtNomeArq = "afastamentoLicenca.txt"
        ' AbreArquivo yields -1 when the file cannot be opened; then nothing else runs and 0 is
        ' returned.
        locNroArquivo = AbreArquivo(locTxtNomeArq)

        If locNroArquivo <> -1 Then
            ' Counters are reset on each run. LocTotalReg drives the progress caption, and
            ' locTotalGerado decides whether the file is recorded as the last one generated.
            LocTotalReg = 0
            locTotalGerado = 0
            locNrCpfAnt = 0

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' The list starts with a 0 so the IN clause is never empty. With codes 3 and 7 it
            ' becomes " IN(0,3,7," and then " IN(0,3,7)". With an empty DORVOLIXLicenca it is "
            ' IN(0)".
            Condicao = " IN(0,"

            glbSQL = "SELECT  * FROM DORVOLIXLicenca"
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpEdicao, glbPlataforma) Then GoTo Fim


            While glbSnapShot.EOF = False
                Condicao = Condicao & glbSnapShot("cdAfastamento").Value & ","
                glbSnapShot.MoveNext()
            End While

            glbSnapShot.Close()

            Condicao = Mid(Condicao, 1, Len6(Condicao) - 1) & ")"

            ' An organogram code of 0 means none was chosen, so the main one is used. It then
            ' feeds the mask and the Lotacao filter of the main query.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' The header level is the larger of the totalization and page-break levels; for
            ' example, 2 and 3 give 3. A level of 0 leaves the mask length at 0.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            LocTamanhoMascara = 0

            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
            End If

            CType(pnlAviso, VB6Label).Caption = "Aguarde... Selecionando Funcionários."

            locTabelaWork = "Funcionario"

            ' A separate work table is built when the end date falls in a different month from
            ' glbDtRef, or when cession or function data are requested. Its name is Work plus the
            ' Timer value as six digits, and subTabWorkFuncionarioSubstituicao later points the
            ' query at it.
            If CBool(Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy")) Or (dadosSelecaoFuncionario.inCedencia) Or (dadosSelecaoFuncionario.inFuncao) Then
                locTabelaWork = "Work" & Format6((Timer6()), "000000")

                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"

            glbSQL = glbSQL & "Funcionario.*, "

            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel, "
            glbSQL = glbSQL & " Lotacao.nmLotacao, "
            glbSQL = glbSQL & " HistoricoAfastamento.CdMotivoAfastamento,"
            glbSQL = glbSQL & " HistoricoAfastamento.DtInicioAfastamento,"
            glbSQL = glbSQL & " HistoricoAfastamento.DtFimAfastamento"

            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao, HistoricoAfastamento "

            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            glbSQL = glbSQL & " AND HistoricoAfastamento.cdMatricula = Funcionario.cdMatricula"
            glbSQL = glbSQL & " AND HistoricoAfastamento.sqContrato = Funcionario.sqContrato"
            ' Only leave rows whose motive is one of the mapped codes are joined; with no mapping
            ' the list is IN(0).
            glbSQL = glbSQL & " AND HistoricoAfastamento.CdMotivoAfastamento " & Condicao

            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            ' Ordering by CPF, then registration and contract, keeps all contracts of one person
            ' together in the output.
            glbSQL = glbSQL & " order by NrCPF, Funcionario.cdMatricula, Funcionario.sqcontrato "

            If locTabelaWork <> "Funcionario" Then
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpEdicao, glbPlataforma, snpProcesso) Then GoTo Fim


            While snpProcesso.EOF = False

                ' Cancellation is checked before each row. Leaving here still closes the file and
                ' drops the work table, but the function returns 0.
                If locCancela Then Exit While

                ' DoEvents6 lets the form repaint the caption and react to a cancel request during
                ' long runs.
                DoEvents6()

                LocTotalReg += 1
                CType(pnlAviso, VB6Label).Caption = "Aguarde...Gerando Afastamento por Licença " & LocTotalReg & " de " & snpProcesso.RecordCount


                ' Each of the four functional situations is skipped when its flag in the selection
                ' is off. For example, with only flags 1 and 2 on, rows with situation 3 or 4 go
                ' to Proximo.
                If (Not dadosSelecaoFuncionario.inSituacaoFuncional(1)) Then
                    If (snpProcesso("inSituacaoFuncional").Value = 1) Then
                        GoTo Proximo
                    End If
                End If

                If (Not dadosSelecaoFuncionario.inSituacaoFuncional(2)) Then
                    If (snpProcesso("inSituacaoFuncional").Value = 2) Then
                        GoTo Proximo
                    End If
                End If

                If (Not dadosSelecaoFuncionario.inSituacaoFuncional(3)) Then
                    If (snpProcesso("inSituacaoFuncional").Value = 3) Then
                        GoTo Proximo
                    End If
                End If

                If (Not dadosSelecaoFuncionario.inSituacaoFuncional(4)) Then
                    If (snpProcesso("inSituacaoFuncional").Value = 4) Then
                        GoTo Proximo
                    End If
                End If

                ' Dates are compared as yyyy/mm/dd strings, which sort in the same order as the
                ' dates. A leave is kept when it starts on or before dtAte and, if it starts
                ' before dtDe, either has no end date or ends on or after dtDe. With a 01/03–31/03
                ' window, a leave from 10/02 to 05/03 is kept and one ending 28/02 is skipped; a
                ' leave starting after dtAte skips the whole block.
                If Format6(CDate6(snpProcesso("dtInicioAfastamento").Value), "yyyy/mm/dd") <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") Then

                    If Format6(CDate6(snpProcesso("dtInicioAfastamento").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
                        If IsDate6(snpProcesso("dtFimAfastamento").Value) AndAlso Not (Format6(CDate6(snpProcesso("dtFimAfastamento").Value), "yyyy/mm/dd") >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd")) Then GoTo Proximo
                    End If

                    ' A contract terminated before dtDe is skipped even when its leave overlaps
                    ' the window.
                    If IsDate6(snpProcesso("dtRescisao").Value) AndAlso Format6(CDate6((snpProcesso("dtRescisao").Value)), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then GoTo Proximo

                    LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
                    LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")

                    LocInTransfer = ""

                    ' Finds transfer rows of this contract dated in the year of dtDe that involve
                    ' a company other than glbCdEmpresa, with type E and service L. Any such row
                    ' can exclude the employee.
                    glbSQL = "SELECT  DtTransferencia, inTransferencia "
                    glbSQL = glbSQL & " FROM HistoricoLotacao "
                    glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
                    glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
                    glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
                    glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                    glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
                    glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpEdicao, glbPlataforma) Then GoTo Fim

                    While glbSnapShot.EOF = False
                        ' Because the query limits rows to the year of dtDe, the year tests here
                        ' reduce to month tests. For D rows the contract is skipped when the
                        ' transfer month comes after the start month, as with a May transfer and a
                        ' March start. The second test passes only when the transfer month is not
                        ' after the month of dtAte, or dtAte falls in a later year.
                        If glbSnapShot("inTransferencia").Value = "D" Then
                            If CInt(Year(CDate6(glbSnapShot("DtTransferencia").Value))) <= CInt(Year(CDate6(LocDtInicio))) Then
                                If (CInt(Year(CDate6(glbSnapShot("DtTransferencia").Value))) < CInt(Year(CDate6(LocDtInicio)))) _
                                    OrElse (CInt(Month(CDate6(glbSnapShot("DtTransferencia").Value))) > CInt(Month(CDate6(LocDtInicio)))) Then
                                    GoTo Proximo
                                End If
                            End If
                            If CInt(Year(CDate6(glbSnapShot("DtTransferencia").Value))) <= CInt(Year(CDate6(LocDtFim))) Then
                                If Not ((CInt(Year(CDate6(glbSnapShot("DtTransferencia").Value))) < CInt(Year(CDate6(LocDtFim)))) _
                                    OrElse (CInt(Month(CDate6(glbSnapShot("DtTransferencia").Value))) <= CInt(Month(CDate6(LocDtFim))))) Then
                                    GoTo Proximo
                                End If
                            Else
                                GoTo Proximo
                            End If
                        Else
                            ' For O rows the contract is skipped when the start month or the end
                            ' month comes before the transfer month. An April transfer skips a
                            ' March–May window, while a March transfer keeps it. Rows with any
                            ' other flag are ignored.
                            If glbSnapShot("inTransferencia").Value = "O" Then
                                If (CInt(Year(CDate6(LocDtInicio))) <= CInt(Year(CDate6(glbSnapShot("DtTransferencia").Value)))) AndAlso _
                                (CInt(Year(CDate6(LocDtInicio))) < CInt(Year(CDate6(glbSnapShot("DtTransferencia").Value))) OrElse _
                                (CInt(Month(CDate6(LocDtInicio))) < CInt(Month(CDate6(glbSnapShot("DtTransferencia").Value))))) Then
                                    GoTo Proximo
                                End If

                                If (CInt(Year(CDate6(LocDtFim))) <= CInt(Year(CDate6(glbSnapShot("DtTransferencia").Value)))) AndAlso _
                                (CInt(Year(CDate6(LocDtFim))) < CInt(Year(CDate6(glbSnapShot("DtTransferencia").Value))) OrElse _
                                (CInt(Month(CDate6(LocDtFim))) < CInt(Month(CDate6(glbSnapShot("DtTransferencia").Value))))) Then
                                    GoTo Proximo
                                End If
                            End If
                        End If

                        glbSnapShot.MoveNext()

                    End While

                    glbSnapShot.Close()

                    ' Fetches the contract's legal acts of movement type 5, ordered by document
                    ' type, year and number. Each act that passes the date window and has a
                    ' DocumentoLegal row becomes one line. An act is written once for every leave
                    ' row of the contract that passed the filters above.
                    glbSQL = "Select * from MovimentoAtoLegal where CdMatricula = " & snpProcesso("cdMatricula").Value & " And SqContrato = " & snpProcesso("Sqcontrato").Value
                    glbSQL = glbSQL & " and cdTipoMovimentoAto = 5 order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"

                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpEdicao, glbPlataforma, snpWk) Then GoTo Fim


                    While snpWk.EOF = False
                        ' Applies the same window test used for the leave to the act's validity
                        ' dates. Failing acts go to Proximo2, so the next act is still examined.
                        If Format6(CDate6(snpWk("DtInicioValidade").Value), "yyyy/mm/dd") <= Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd") Then

                            If Format6(CDate6(snpWk("DtInicioValidade").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd") Then
                                If IsDate6(snpWk("DtFinalValidade").Value) AndAlso Not (Format6(CDate6(snpWk("DtFinalValidade").Value), "yyyy/mm/dd") >= Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd")) Then GoTo Proximo2
                            End If

                            glbSQL = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk("CdTipoDocumentoLegal").Value & " and DtAnoDocumentoLegal = " & snpWk("DtAnoDocumentoLegal").Value & " AND NrDocumentoLegal LIKE " & Chr(34) & supDuplicaAspas(snpWk("NrDocumentoLegal").Value) & Chr(34)

                            ' A failing document lookup ends the whole run with result 0,
                            ' restoring the mouse pointer first.
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpEdicao, glbPlataforma, snpWk2) Then
                                Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                                GoTo Fim
                            End If

                            If Not snpWk2.EOF Then
                                ' The document number field holds up to 11 characters, left-padded
                                ' with zeros, then a slash and the four-digit year. Number 123 of
                                ' 2021 gives 00000000123/2021.
                                locRegistro = String6(11 - Len6(Mid(RTrim(snpWk2("NrDocumentoLegal").Value), 1, 11)), "0") & Mid(Trim(snpWk2("NrDocumentoLegal").Value), 1, 11) & "/" & Format6(snpWk2("DtAnoDocumentoLegal").Value, "0000")

                                locRegistro += Format6(snpWk("DtInicioValidade").Value, "yyyymmdd")

                                ' Missing dates are replaced by 8 spaces so later fields stay at
                                ' fixed offsets; the leave end date below follows the same rule.
                                If IsDate6(snpWk2("DtPublicacao").Value) Then

                                    locRegistro += Format6(snpWk2("DtPublicacao").Value, "yyyymmdd")
                                Else
                                    locRegistro += Space(8)
                                End If

                                ' The description field is 255 characters: at most the first 255
                                ' characters, trimmed, passed through TiraEnter, with quotes
                                ' doubled and space-padded. An empty description gives 255 spaces.
                                If Trim(snpWk2("DsDocumentoLegal").Value) <> "" Then

                                    glbItemSelect = Trim(Mid(snpWk2("DsDocumentoLegal").Value, 1, 255))
                                    glbItemSelect = TiraEnter(glbItemSelect)

                                    If Len6(glbItemSelect) >= 255 Then
                                        locRegistro += supDuplicaAspas(glbItemSelect)
                                    Else
                                        locRegistro += supDuplicaAspas(glbItemSelect) & Space(255 - Len6(glbItemSelect))
                                    End If
                                Else
                                    locRegistro += Space(255)
                                End If

                                ' The registration is followed by the two-digit contract number,
                                ' left-aligned in 16 characters. Registration 4521 with contract 1
                                ' gives 452101 followed by ten spaces.
                                glbItemSelect = Trim((CStr(snpProcesso("cdMatricula").Value) & Format6(snpProcesso("Sqcontrato").Value, "00")))

                                locRegistro += glbItemSelect & Space(16 - Len6(glbItemSelect))

                                If IsDate6(snpProcesso("dtFimAfastamento").Value) Then
                                    locRegistro += Format6(snpProcesso("dtFimAfastamento").Value, "yyyymmdd")
                                Else
                                    locRegistro += Space(8)
                                End If

                                ' The leave code mapped in DORVOLIXLicenca, two digits. A non-numeric
                                ' value gives "00".
                                locRegistro += Format6(Val(BuscaDescricaoTabela("DORVOLIXLicenca", snpProcesso("cdMotivoAfastamento").Value, "cdAfastamento", "cdLicenca", True)), "00")

                                ' The motive description from MotivoAfastamento is trimmed and
                                ' padded to 255 characters.
                                glbItemSelect = BuscaDescricaoTabela("MotivoAfastamento", snpProcesso("cdMotivoAfastamento").Value, "cdAfastamento", "dsAfastamento", True)

                                locRegistro = locRegistro & (Trim(glbItemSelect) & Space(255 - Len6(Trim(glbItemSelect))))

                                ' Finds the staff grade through DORVOLIXCargos, keeping it only
                                ' when an Escala row with that code exists.
                                glbSQL = "SELECT tpQuadro FROM Escala,DORVOLIXCargos"
                                glbSQL = glbSQL & " WHERE Escala.cdEscala = DORVOLIXCargos.TpQuadro"
                                glbSQL = glbSQL & " AND DORVOLIXCargos.cdCargo = " & snpProcesso("CdCargo").Value

                                supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpEdicao, glbPlataforma)

                                ' Staff grade, two digits. It defaults to "01" when the position
                                ' has no matching DORVOLIXCargos and Escala row.
                                If Not glbSnapShot.EOF Then

                                    locRegistro += Format6(glbSnapShot("tpQuadro").Value, "00")
                                Else
                                    locRegistro += "01"
                                End If

                                glbSnapShot.Close()


                                ' The position code is left-aligned in 16 characters and followed
                                ' by the value BuscaDtVingenciaCargo returns for that position.
                                locRegistro += Trim(snpProcesso("CdCargo").Value) & Space(16 - Len6(Trim(snpProcesso("CdCargo").Value)))

                                locRegistro += BuscaDtVingenciaCargo(snpProcesso("CdCargo").Value)

                                FilePrintLine6(1, locRegistro)

                                ' Counts only written lines; employees without qualifying acts add
                                ' nothing.
                                locTotalGerado += 1

                            End If

                            snpWk2.Close()

                        End If
Proximo2:
                        snpWk.MoveNext()

                    End While

                    snpWk.Close()

                End If

Proximo:
                snpProcesso.MoveNext()

            End While

            ' This cleanup runs after a normal end or a cancel, but not after a jump to Fim.
            FileClose6(locNroArquivo)

            snpProcesso.Close()

            ' Only a generated work table is dropped; the Funcionario table itself is left alone.
            If locTabelaWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(locTabelaWork)

            Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' locUltimoGerado is updated only when the file has at least one line, so an empty
            ' export leaves its previous value unchanged.
            If locTotalGerado > 0 Then
                locUltimoGerado = locTxtNomeArq
            End If

            ' True becomes -1 when stored in a Short; a cancelled run keeps 0.
            If Not locCancela Then Resultado = True

        End If

Fim:
        Return Resultado

    End Function


End Class
