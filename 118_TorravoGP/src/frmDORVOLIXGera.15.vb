' Builds a fixed-width text file of death records for the selected employees, as part of the
' frmDORVOLIXGera form. GeraFalecimento opens the output file and collects the dismissal codes
' flagged as death. It then selects the matching employees of the chosen organogram and filters
' each row by situation, rescission date and transfers. Each surviving row becomes one line
' assembled from cadastre lookups, cargo data and salary history. Progress and cancellation go
' through the form fields pnlAviso and locCancela, and a temporary work table, when one is
' created, is dropped after the loop.
Imports VBLibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6FileMethods
Imports VBLibrary.VBRUN
Imports SULibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL

Partial Public Class frmDORVOLIXGera
   Inherits frmBase

   ''' <summary>
   ''' Returns 0 on each early exit (file not opened, a query failing) and on cancellation, and
   ''' returns -1 only when the loop finishes uncancelled.
   ''' </summary>
   Private Function GeraFalecimento() As Short
      Dim locValor As Double
      Dim locCausaMortis As String
      locCausaMortis = ""

      pnlAviso.Caption = "Aguarde... Gerando Falecimento."
      GeraFalecimento = 0

      locTxtNomeArq = "Falecimento.txt"

      locNroArquivo = AbreArquivo(locTxtNomeArq)

      ' AbreArquivo signals failure with -1; no query has run yet, so leaving here returns 0.
      If locNroArquivo = -1 Then
         Exit Function
      End If

      LocTotalReg = 0
      locTotalGerado = 0
      locNrCpfAnt = 0

      Screen6.MousePointer = MousePointerConstants.vbHourglass

      ' The list opens with 0, so the IN clause is never empty even when no reason is flagged.
      ' With codes 5 and 7 it ends as " AND cdDesligamento IN(0,5,7)" once the trailing comma is
      ' cut below.
      locCausaMortis = " AND cdDesligamento IN(0,"
      glbSQL = "SELECT cdDesligamento FROM DORVOLIXMotivoDesligamentoTC"
      ' Picks only reasons whose inMorte flag holds -1, the VB True value.
      glbSQL = glbSQL & " WHERE inMorte = -1"
      If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapshot, glbPlataforma, snpWk) Then
         Exit Function
      End If
      While Not snpWk.EOF
         locCausaMortis &= snpWk("cdDesligamento").Value & ","
         snpWk.MoveNext()
      End While
      snpWk.Close()
      locCausaMortis = Mid(locCausaMortis, 1, Len6(locCausaMortis) - 1) & ")"

      If dadosSelecaoFuncionario.cdOrganograma = Nothing Then
            dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
        End If
      LocMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
      ' The header level is the larger of the totalization and page-break levels, e.g. 2 and 3
      ' give 3. The mask length below stays 0 when that level is 0.
      locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

        LocTamanhoMascara = 0

        If locNivelCabecalho > 0 Then
            LocTamanhoMascara = Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, locNivelCabecalho))
        End If

        pnlAviso.Caption = "Aguarde... Selecionando Funcionários."

        locTabelaWork = "Funcionario"
        ' A temporary work table is used when the period ends in a month other than the reference
        ' month, or when cedencia or funcao selection is on. Its name is "Work" plus Timer6
        ' formatted to six digits.
        If (Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy") <> Format6(glbDtRef, "mm/yyyy") Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao) Then
            locTabelaWork = "Work" & Format6(Timer6(), "000000")
            subTabWorkFuncionarioCriacao(locTabelaWork, dadosSelecaoFuncionario, False, False, False)
        End If

        glbSQL = "Select Pessoa.*, Pessoa.cdPessoa as Pessoa,"
        glbSQL &= "Funcionario.*, "
        glbSQL &= " Lotacao.cdOrganograma, "
        glbSQL &= " Lotacao.CdLotacao, "
        glbSQL &= " Lotacao.NrNivel, "
        glbSQL &= " Lotacao.nmLotacao "
        glbSQL &= " FROM Funcionario, Pessoa , Lotacao "
        glbSQL &= " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
        glbSQL &= " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
        glbSQL &= locCausaMortis
        glbSQL &= " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
        glbSQL &= funSQLSelecao(locTabelaWork, dadosSelecaoFuncionario)
        ' Rows come out grouped by CPF, then registration and contract, which fixes the order of
        ' lines in the file.
        glbSQL &= " order by NrCPF, cdMatricula, sqcontrato "

        If locTabelaWork <> "Funcionario" Then
            glbSQL = subTabWorkFuncionarioSubstituicao(locTabelaWork, glbSQL)
        End If
        If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapshot, glbPlataforma, snpProcesso) Then
            Exit Function
        End If
        Do While Not snpProcesso.EOF

            ' Cancellation is checked before each row. DoEvents6 lets pending form events run so
            ' the progress caption and the cancel control stay responsive.
            If locCancela Then
                Exit Do
            End If

            DoEvents6()

            LocTotalReg = LocTotalReg + 1
            pnlAviso.Caption = "Aguarde...Gerando Falecimento " & LocTotalReg & " de " & snpProcesso.RecordCount

            ' Each of situations 1 to 4 left unticked in the selection excludes employees
            ' currently in that situation.
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) Then
                If snpProcesso("inSituacaoFuncional").Value = 1 Then
                    GoTo PROXIMO
                End If
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) Then
                If snpProcesso("inSituacaoFuncional").Value = 2 Then
                    GoTo PROXIMO
                End If
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) Then
                If snpProcesso("inSituacaoFuncional").Value = 3 Then
                    GoTo PROXIMO
                End If
            End If
            If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) Then
                If snpProcesso("inSituacaoFuncional").Value = 4 Then
                    GoTo PROXIMO
                End If
            End If

            ' Rescission dates are compared as yyyy/mm/dd strings so that text order matches date
            ' order. A row without a valid rescission date is not filtered here.
            If (IsDate6(snpProcesso("dtRescisao").Value)) Then
                If (Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm/dd") > Format6(CDate6(dadosSelecaoFuncionario.dtAte), "yyyy/mm/dd")) Or (Format6(CDate6(snpProcesso("dtRescisao").Value), "yyyy/mm/dd") < Format6(CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd")) Then
                    GoTo PROXIMO

                End If
            End If

            LocDtInicio = Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy")
            LocDtFim = Format6(dadosSelecaoFuncionario.dtAte, "dd/mm/yyyy")
            LocInTransfer = ""

            ' Looks up transfers to another company (type E, service L) in the year of the period
            ' start for this registration and contract. Any one qualifying row can drop the
            ' employee.
            glbSQL = "SELECT  DtTransferencia, inTransferencia "

            glbSQL = glbSQL & " FROM HistoricoLotacao "

            glbSQL &= " WHERE HistoricoLotacao.cdmatricula = " & snpProcesso("cdMatricula").Value
            glbSQL &= " AND HistoricoLotacao.sqContrato = " & snpProcesso("Sqcontrato").Value
            glbSQL = glbSQL & " AND Year(HistoricoLotacao.dtTransferencia) = " & Year(CDate6(LocDtInicio))
            glbSQL = glbSQL & " AND HistoricoLotacao.cdEmpresaTransf <> " & glbCdEmpresa
            glbSQL = glbSQL & " AND HistoricoLotacao.TpTransferencia = " & Chr(34) & "E" & Chr(34)
            glbSQL = glbSQL & " AND HistoricoLotacao.inServico = " & Chr(34) & "L" & Chr(34)
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapshot, glbPlataforma) Then
                Exit Function
            End If

            While Not glbSnapShot.EOF
                ' For a D transfer, the row survives only if the transfer month is not after the
                ' start month and not after the end month, because the query already pins the
                ' year. With start month 3 and end month 6, a transfer in month 2 keeps the row
                ' and one in month 4 skips it.
                If glbSnapShot("inTransferencia").Value = "D" Then
                    If Year(CDate6(glbSnapShot("DtTransferencia").Value)) > Year(CDate6(LocDtInicio)) Or (Year(CDate6(glbSnapShot("DtTransferencia").Value)) = Year(CDate6(LocDtInicio)) _
                       And Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtInicio))) Then

                        If Year(CDate6(glbSnapShot("DtTransferencia").Value)) < Year(CDate6(LocDtFim)) Or (Year(CDate6(glbSnapShot("DtTransferencia").Value)) = Year(CDate6(LocDtFim)) _
                           And Month(CDate6(glbSnapShot("DtTransferencia").Value)) <= Month(CDate6(LocDtFim))) Then

                        Else
                            GoTo PROXIMO
                        End If
                    Else
                        GoTo PROXIMO
                    End If
                ElseIf glbSnapShot("inTransferencia").Value = "O" Then
                    If ((Year(CDate6(LocDtInicio)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value))) _
                      And (Year(CDate6(LocDtInicio)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) _
                      Or Month(CDate6(LocDtInicio)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) _
                      Or ((Year(CDate6(LocDtFim)) <= Year(CDate6(glbSnapShot("DtTransferencia").Value))) _
                      And (Year(CDate6(LocDtFim)) < Year(CDate6(glbSnapShot("DtTransferencia").Value)) _
                      Or Month(CDate6(LocDtFim)) < Month(CDate6(glbSnapShot("DtTransferencia").Value)))) Then
                        GoTo PROXIMO
                    End If
                End If
                glbSnapShot.MoveNext()
            End While
            glbSnapShot.Close()

            ' The certificate number, left-aligned in 16 characters, opens the record.
            glbItemSelect = BuscaInformacaoCadastroTC(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, "nrCertidaoObito")

            locRegistro = glbItemSelect & Space(16 - Len6(glbItemSelect))

            glbItemSelect = BuscaInformacaoCadastroTC(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, "dtFalecimento")

            ' The death date is written as yyyymmdd, or as 8 blanks when the stored value is not a
            ' date, so later columns stay aligned.
            If (IsDate6(glbItemSelect)) Then
                locRegistro = locRegistro & Format6(glbItemSelect, "yyyymmdd")
            Else
                locRegistro = locRegistro & Space(8)
            End If

            ' Registration followed by a two-digit contract, e.g. 1234 and 3 give "123403", then
            ' padded to 16.
            glbItemSelect = Trim(CStr(snpProcesso("cdMatricula").Value) & Format6(snpProcesso("Sqcontrato").Value, "00"))
            locRegistro = locRegistro & (glbItemSelect & Space(16 - Len6(glbItemSelect)))


            glbItemSelect = BuscaInformacaoCadastroTC(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, "dsCausaMortis")
            ' The cause of death is trimmed and padded to 255 characters.
            locRegistro = locRegistro & Trim(CStr(glbItemSelect)) & Space(255 - Len6(Trim(CStr(glbItemSelect))))

            ' Writes S only for situation 1.
            If snpProcesso("inSituacaoFuncional").Value = 1 Then
                locRegistro = locRegistro & "S"
            Else
                locRegistro = locRegistro & "N"
            End If

            ' The quadro type comes from the cargo's scale; when no row matches, "01" is written.
            glbSQL = "SELECT tpQuadro FROM Escala,DORVOLIXCargos"
            glbSQL = glbSQL & " WHERE Escala.cdEscala = DORVOLIXCargos.TpQuadro"
            glbSQL &= " AND DORVOLIXCargos.cdCargo = " & snpProcesso("CdCargo").Value
            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.tsSnapshot, glbPlataforma) Then
            End If
            If Not (glbSnapShot.EOF) Then
                locRegistro = locRegistro & Format6(glbSnapShot("tpQuadro").Value, "00")
            Else
                locRegistro = locRegistro & "01"
            End If
            glbSnapShot.Close()
            locRegistro = locRegistro & Trim(snpProcesso("CdCargo").Value) & Space(16 - Len6(Trim(snpProcesso("CdCargo").Value)))

            ' The validity value from BuscaDtVingenciaCargo is appended as returned, with no
            ' padding here.
            locRegistro = locRegistro & BuscaDtVingenciaCargo(snpProcesso("CdCargo").Value)

            ' Each of the three salary-structure fields is cut to its first 16 characters or
            ' right-padded to 16, keeping the columns fixed.
            If Len6(snpProcesso("cdEstruturaSalarial").Value) >= 16 Then
                locRegistro = locRegistro & Mid(CStr(snpProcesso("cdEstruturaSalarial").Value), 1, 16)
            Else
                locRegistro = locRegistro & CStr(snpProcesso("cdEstruturaSalarial").Value) & Space(16 - Len6(snpProcesso("cdEstruturaSalarial").Value))
            End If
            If Len6(snpProcesso("nrSequenciaFaixa").Value) >= 16 Then
                locRegistro = locRegistro & Mid(CStr(snpProcesso("nrSequenciaFaixa").Value), 1, 16)
            Else
                locRegistro = locRegistro & CStr(snpProcesso("nrSequenciaFaixa").Value) & Space(16 - Len6(snpProcesso("nrSequenciaFaixa").Value))
            End If
            If Len6(snpProcesso("cdGrupoFaixaSalarial").Value) >= 16 Then
                locRegistro = locRegistro & Mid(CStr(snpProcesso("cdGrupoFaixaSalarial").Value), 1, 16)
            Else
                locRegistro = locRegistro & CStr(snpProcesso("cdGrupoFaixaSalarial").Value) & Space(16 - Len6(snpProcesso("cdGrupoFaixaSalarial").Value))
            End If


            ' Marital status is mapped to its TC code through DORVOLIXEstadoCivilTC. Val turns an
            ' empty or non-numeric result into 0, which is written as "00".
            glbItemSelect = Val(BuscaDescricaoTabela("DORVOLIXEstadoCivilTC", snpProcesso("cdEstadoCivil").Value, "cdEstadoCivil", "cdEstadoCivilTC", True))

            locRegistro = locRegistro & Format6(glbItemSelect, "00")
            ' Only locValor is used afterwards, so the amount written is whatever it holds after
            ' this call.
            glbItemSelect = BuscaHistoricoSalarial(snpProcesso("cdMatricula").Value, snpProcesso("Sqcontrato").Value, locValor)

            ' The amount is scaled to cents and zero-padded to 15 digits, then the @ mask inserts
            ' a point before the last two. For example, 1234.56 becomes "0000000001234.56".
            locRegistro = locRegistro & Format6(Format6(locValor * 100, "000000000000000"), "@@@@@@@@@@@@@.@@")

            FilePrintLine6(1, locRegistro)
            ' Counts only lines actually written, whereas LocTotalReg counts every row read.
            locTotalGerado = locTotalGerado + 1
' Every skipped row jumps here so that the cursor still advances.
PROXIMO:
            snpProcesso.MoveNext()
        Loop
        snpProcesso.Close()
        FileClose6(locNroArquivo)

        ' The temporary table exists only when the name was changed above, so it is dropped only
        ' in that case.
        If locTabelaWork <> "Funcionario" Then
            subTabWorkFuncionarioDelecao(locTabelaWork)
        End If

            ' locUltimoGerado records the file name only when at least one line was written.
            If locTotalGerado > 0 Then
                locUltimoGerado = locTxtNomeArq
            End If

            Screen6.MousePointer = MousePointerConstants.vbDefault

            ' A cancelled run leaves the return value at 0, even though the file was closed
            ' normally.
            If Not locCancela Then
                GeraFalecimento = -1
                Exit Function
            End If
   End Function

End Class
