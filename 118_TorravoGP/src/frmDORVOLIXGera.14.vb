' Builds the fixed-width text file "Desligamento.txt", one line per terminated employee whose
' rescission date falls in the selected period. It selects employees with a rescission date in the
' chosen organogram, then drops rows by functional situation, date range and transfer history
' within the period. For each remaining employee it finds the first legal act of movement type 2
' or 17 and writes a line from that act's legal document, the cargo data and the
' termination-reason codes. A temporary work table replaces the Funcionario table when the
' selection needs one, and it is deleted at the end. The form's shared loc* fields and the
' glbSQL/glbSnapShot globals carry state between steps.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports SULibrary
Imports VBLibrary

Partial Public Class frmDORVOLIXGera
    Inherits frmBase

    ''' <summary>
    ''' Returns -1 only when the whole run finishes without cancellation. It returns 0 if the file
    ''' cannot be opened, if any checked query fails, or if the user cancels.
    ''' </summary>
    Private Function GeraDemissaoExoneracao() As Short
        CType(pnlAviso, VBLibrary.VB6Label).Caption = "Aguarde... Demissão/Exoneração."
        GeraDemissaoExoneracao = 0
        locTxtNomeArq = "Desligamento.txt"
        ' AbreArquivo signals failure with -1, and in that case nothing else runs.
        locNroArquivo = AbreArquivo(locTxtNomeArq)
        If locNroArquivo <> -1 Then
            ' The counters are reset on every call because they are form-level fields that keep
            ' their values from the previous run.
            LocTotalReg = 0
            locTotalGerado = 0
            locNrCpfAnt = 0
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' An organogram code of 0 means none was chosen, so the main organogram is used for
            ' both the mask lookup and the SQL filter.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
            End If

            LocMascara = procuraMascaralotacao(CStr(dadosSelecaoFuncionario.cdOrganograma))


            ' The header level is the larger of the totalization and page-break levels. For
            ' example, with totalization 2 and page break 3 the level is 3, and the mask length
            ' becomes the length of the lotação code at that level.
            locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
            LocTamanhoMascara = 0
            If locNivelCabecalho > 0 Then
                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(CStr(dadosSelecaoFuncionario.cdOrganograma), locNivelCabecalho))
            End If

            CType(pnlAviso, VBLibrary.VB6Label).Caption = "Aguarde... Selecionando Funcionários."
            locTabelaWork = "Funcionario"
            ' The plain Funcionario table is used only when the end date is in the current
            ' reference month/year and neither the cedência nor the função option is set.
            ' Otherwise a snapshot work table is built first.
            If (VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0)) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then
                ' The work table name comes from the seconds-since-midnight timer formatted to six
                ' digits, giving names such as "Work043210".
                locTabelaWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
            End If

            'Pegando os funcionarios que estao OK()
            glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
            glbSQL = glbSQL & "Funcionario.*, "
            glbSQL = glbSQL & " Lotacao.cdOrganograma, "
            glbSQL = glbSQL & " Lotacao.CdLotacao, "
            glbSQL = glbSQL & " Lotacao.NrNivel, "
            glbSQL = glbSQL & " Lotacao.nmLotacao "
            glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao "
            glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
            glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
            glbSQL = glbSQL & " AND (dtRescisao is not null)"
            glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & CStr(dadosSelecaoFuncionario.cdOrganograma)
            glbSQL = glbSQL & funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
            ' Ordering by CPF, matricula and contract keeps each person's contracts together in
            ' the output.
            glbSQL = glbSQL & " order by NrCPF, cdMatricula, sqcontrato "
            If locTabelaWork <> "Funcionario" Then
                ' When a work table exists, this rewrites the query so that it reads from the work
                ' table instead of Funcionario.
                glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
            End If
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpProcesso) Then Exit Function
            ' The locCancela flag, which can change during DoEvents, stops the loop after the
            ' current employee.
            Do While Not snpProcesso.EOF AndAlso locCancela = 0
                VB6Methods.DoEvents6()
                LocTotalReg = LocTotalReg + 1
                CType(pnlAviso, VBLibrary.VB6Label).Caption = "Aguarde...Gerando Demissão/Exoneração " & LocTotalReg & " de " & snpProcesso.RecordCount
                ' Each of the four situations is skipped when its checkbox in the selection is
                ' off.
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                    If snpProcesso!inSituacaoFuncional.Value = 1 Then GoTo ProximaGP
                End If
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                    If snpProcesso!inSituacaoFuncional.Value = 2 Then GoTo ProximaGP
                End If
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                    If snpProcesso!inSituacaoFuncional.Value = 3 Then GoTo ProximaGP
                End If
                If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                    If snpProcesso!inSituacaoFuncional.Value = 4 Then GoTo ProximaGP
                End If

                If Not VB6Methods.IsDate6(snpProcesso!dtRescisao.Value) Then GoTo ProximaGP

                ' The dates are compared as "yyyy/mm/dd" strings, which sort in calendar order.
                ' For example, "2024/04/01" > "2024/03/31", so a rescission on 01/04/2024 with an
                ' end date of 31/03/2024 is skipped.
                If VB6Methods.Format6(VB6Methods.CDate6(snpProcesso!dtRescisao.Value), "yyyy/mm/dd", 0, 0) > VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd", 0, 0) Then GoTo ProximaGP
                If VB6Methods.Format6(VB6Methods.CDate6(snpProcesso!dtRescisao.Value), "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0) Then GoTo ProximaGP

                LocDtInicio = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)
                LocDtFim = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy", 0, 0)

                LocInTransfer = ""
                glbSQL = "SELECT  DtTransferencia, inTransferencia "
                glbSQL = glbSQL & " FROM HistoricoLotacao "
                glbSQL = glbSQL & " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso!cdMatricula.Value
                glbSQL = glbSQL & " AND HistoricoLotacao.sqContrato = " & snpProcesso!Sqcontrato.Value
                ' Only transfers in the same year as the start date are read, so in the checks
                ' below the transfer year always equals the start year.
                glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(VB6Methods.CDate6(LocDtInicio))
                glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
                glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = ""E"""
                glbSQL = glbSQL & " AND HistoricoLotacao.inServico = ""L"""
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma) Then Exit Function
                Do While Not glbSnapShot.EOF
                    ' Since the years are equal, an inTransferencia "D" row skips the employee
                    ' when the transfer month is after the start month, or when the transfer is
                    ' after the end month in the end year. Example: dtDe 01/03/2024 and a transfer
                    ' on 15/05/2024 gives month 5 > 3, so the employee is skipped.
                    If glbSnapShot!inTransferencia.Value = "D" Then
                        If (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) <= Year(VB6Methods.CDate6(LocDtInicio)) AndAlso
                            (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) < Year(VB6Methods.CDate6(LocDtInicio)) OrElse
                             Month(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) > Month(VB6Methods.CDate6(LocDtInicio)))) OrElse
                            Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) > Year(VB6Methods.CDate6(LocDtFim)) Then
                            GoTo ProximaGP
                        End If
                        If Not (Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) < Year(VB6Methods.CDate6(LocDtFim)) OrElse
                                Month(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) <= Month(VB6Methods.CDate6(LocDtFim))) Then
                            GoTo ProximaGP
                        End If
                    ElseIf glbSnapShot!inTransferencia.Value = "O" Then
                        If (Year(VB6Methods.CDate6(LocDtInicio)) <= Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) AndAlso
                            (Year(VB6Methods.CDate6(LocDtInicio)) < Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) OrElse
                             Month(VB6Methods.CDate6(LocDtInicio)) < Month(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)))) OrElse
                           (Year(VB6Methods.CDate6(LocDtFim)) <= Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) AndAlso
                            (Year(VB6Methods.CDate6(LocDtFim)) < Year(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)) OrElse
                             Month(VB6Methods.CDate6(LocDtFim)) < Month(VB6Methods.CDate6(glbSnapShot!DtTransferencia.Value)))) Then
                            GoTo ProximaGP
                        End If
                    End If
                    glbSnapShot.MoveNext()
                Loop
                glbSnapShot.Close()

                ' Only the first act of movement type 2 or 17 is used, chosen by document type,
                ' year and number in that order.
                glbSQL = "Select TOP 1 * from MovimentoAtoLegal where CdMatricula = " & snpProcesso!cdMatricula.Value & " And SqContrato = " & snpProcesso!Sqcontrato.Value
                glbSQL = glbSQL & " and cdTipoMovimentoAto IN(2,17) order by CdTipoDocumentoLegal, DtAnoDocumentoLegal, NrDocumentoLegal"
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk) Then Exit Function
                If Not snpWk.EOF Then

                    'Retornando dados do Documento Legal
                    glbSQL = "SELECT * FROM DocumentoLegal WHERE CdTipoDocumentoLegal = " & snpWk!CdTipoDocumentoLegal.Value & " and DtAnoDocumentoLegal = " & snpWk!DtAnoDocumentoLegal.Value & " and NrDocumentoLegal LIKE " & Chr(34) & supDuplicaAspas(snpWk!NrDocumentoLegal.Value) & Chr(34)
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma, snpWk2) Then
                        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
                        Exit Function
                    End If
                    If Not snpWk2.EOF Then
                        ' The number is cut to 11 characters, left-padded with zeros, and followed
                        ' by "/" and a four-digit year. For example, number "123" of 2023 gives
                        ' "00000000123/2023".
                        locRegistro = VB6Methods.String6(11 - VB6Methods.Len6(Mid(RTrim(snpWk2!NrDocumentoLegal.Value), 1, 11)), "0") & Mid(Trim(snpWk2!NrDocumentoLegal.Value), 1, 11) & "/" & VB6Methods.Format6(snpWk2!DtAnoDocumentoLegal.Value, "0000", 0, 0)
                        locRegistro = locRegistro & VB6Methods.Format6(snpWk!DtInicioValidade.Value, "yyyymmdd", 0, 0)

                        If VB6Methods.IsDate6(snpWk2!DtPublicacao.Value) Then
                            locRegistro = locRegistro & VB6Methods.Format6(snpWk2!DtPublicacao.Value, "yyyymmdd", 0, 0)
                        Else
                            ' A missing publication date is replaced by eight spaces so that the
                            ' later fields keep their positions.
                            locRegistro = locRegistro & Space(8)
                        End If

                        glbItemSelect = Trim(CStr(snpProcesso!cdMatricula.Value) & VB6Methods.Format6(snpProcesso!Sqcontrato.Value, "00", 0, 0))
                        ' The matricula is joined to a two-digit contract number and right-padded
                        ' to 16 characters. For example, matricula 4521, contract 1 gives "452101"
                        ' plus 10 spaces.
                        locRegistro = locRegistro & (glbItemSelect & Space(16 - VB6Methods.Len6(glbItemSelect)))
                        glbSQL = "SELECT tpQuadro FROM Escala,DORVOLIXCargos"
                        glbSQL = glbSQL & " WHERE Escala.cdEscala = DORVOLIXCargos.TpQuadro"
                        glbSQL = glbSQL & " AND DORVOLIXCargos.cdCargo = " & snpProcesso!CdCargo.Value
                        ' This call passes no recordset argument, so the result is read from
                        ' glbSnapShot. When the cargo has no matching scale, "01" is written.
                        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, 2, glbPlataforma)
                        If Not glbSnapShot.EOF Then
                            locRegistro = locRegistro & VB6Methods.Format6(glbSnapShot!tpQuadro.Value, "00", 0, 0)
                        Else
                            locRegistro = locRegistro & "01"
                        End If
                        glbSnapShot.Close()
                        locRegistro = locRegistro & Trim(snpProcesso!CdCargo.Value) & Space(16 - VB6Methods.Len6(Trim(snpProcesso!CdCargo.Value)))
                        locRegistro = locRegistro & BuscaDtVingenciaCargo(snpProcesso!CdCargo.Value)
                        locRegistro = locRegistro & "N" 'Sem Alteração Salarial
                        locRegistro = locRegistro & "N" 'Sem Progressão

                        ' The termination code is mapped through DORVOLIXMotivoDesligamentoTC to a
                        ' reason code and then a type code. Val turns a non-numeric or empty
                        ' result into 0, which is written as "00".
                        glbItemSelect = Val(BuscaDescricaoTabela("DORVOLIXMotivoDesligamentoTC", snpProcesso!cdDesligamento.Value, "cdDesligamento", "cdMotivoDesligamento", True))
                        locRegistro = locRegistro & VB6Methods.Format6(glbItemSelect, "00", 0, 0)
                        glbItemSelect = Val(BuscaDescricaoTabela("DORVOLIXMotivoDesligamentoTC", snpProcesso!cdDesligamento.Value, "cdDesligamento", "cdTipoDesligamento", True))
                        locRegistro = locRegistro & VB6Methods.Format6(glbItemSelect, "00", 0, 0)

                        VB6FileMethods.FilePrintLine6(1, locRegistro)
                        ' Only lines actually written are counted. LocTotalReg counts every
                        ' employee that was read.
                        locTotalGerado = locTotalGerado + 1
                    End If
                    snpWk2.Close()
                End If
                snpWk.Close()
' Every skip jumps here, so the employee cursor always advances whatever filter rejected the row.
ProximaGP:      snpProcesso.MoveNext()
            Loop
            snpProcesso.Close()

            VB6FileMethods.FileClose6(locNroArquivo)

            ' The temporary work table is removed only when one was created above.
            If locTabelaWork <> "Funcionario" Then subTabWorkFuncionarioDelecao(locTabelaWork)
            ' locUltimoGerado is updated only when at least one line was written. An empty file
            ' leaves the previous value in place.
            If locTotalGerado > 0 Then locUltimoGerado = locTxtNomeArq
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            If Not locCancela Then
                GeraDemissaoExoneracao = -1
                Exit Function
            End If
        End If
    End Function

End Class
