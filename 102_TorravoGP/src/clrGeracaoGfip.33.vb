' Builds one fixed-width "32" register for the employee at the current row of snpFuncionario and
' writes it through GravaMovimento, and also looks up a job's CBO group code.
' GravaRegistro32Rescisao first filters by category, recolhimento code, checkbox and a
' rescission-history query, then appends fields to locRegistro in the order Layout32 expects.
' Before the 32 is written, any pending 00, 10, 12 and 30 registers held in class fields are
' written and cleared, so the output order is 00, 10, 12, 30, 32. LeituraCargo is a separate
' lookup that returns an empty string or a five-digit code.
Imports SULibrary
Imports VBLibrary.VB6Methods
Imports VBLibrary.VB6VariantMethods

Partial Public Class clrGeracaoGfip
Inherits SULibrary.SUControlador

#Region "Variaveis Locais"

    'Layout

#End Region

#Region "Declaração de campos do Visual"

#End Region

#Region "Procedimentos para registro 00 do arquivo de GPIS"

    'Se CdMatricula do último período também não foi processado, gera o registro 32
    Private Sub GravaRegistro32Rescisao()
        ' glbSQLProc accumulates the history query, glbProcesso receives its rows, and
        ' LfnIdCalculoComplementar keeps the V3 flag, staying 0 when no row matches.
        Dim glbSQLProc As String
        Dim glbProcesso As SULibrary.clsContainer
        Dim LfnIdCalculoComplementar As Short

        glbSQLProc = ""

        glbProcesso = New SULibrary.clsContainer()

        ' From here on, a runtime error in any statement is ignored and execution continues with
        ' the next statement, so later steps run even when an earlier field read fails.
        On Error Resume Next

        ' A locTpCalculo of 6 produces no register for this employee.
        If locTpCalculo = 6 Then Exit Sub

        ' Only the listed category codes go on; any other category skips both Selects and reaches
        ' SaidaMovimento without writing anything.
        Select Case snpFuncionario.Fields("cdCategoriaTrabalhador").value
            Case 1, 2, 3, 4, 5, 6, 7, 11, 12, 19, 20, 21
                ' Recolhimento codes 145 and 345 match an empty Case, so nothing is written for
                ' them.
                Select Case Val(MskCdRecolhimento.Text)
                    Case 145, 345
                    Case Else
                        ' When chkCompetencia13 is checked, Exit Select leaves the inner Select,
                        ' which ends the work without a register.
                        If chkCompetencia13.Value Then Exit Select
                        LfnIdCalculoComplementar = 0

                        ' The query looks for a rescission history row for this matricula and
                        ' contract in the selected competence, excluding IN_OPCAO_CALCULO 4, whose
                        ' FL_PAGTO_MOVIMENTACAO_V3 is -1 (VB True). FormattedText is read as
                        ' MM/YYYY: the first two characters give the month and the last four the
                        ' year, both passed through Val so they enter the SQL as numbers.
                        glbSQLProc = "SELECT TOP 1 FL_PAGTO_MOVIMENTACAO_V3 " & _
                            "FROM HISTORICO_RESCISAO_COMP "

                        glbSQLProc = glbSQLProc & " WHERE CD_MATRICULA= " & _
                                     Val(snpFuncionario.Fields("cdMatricula").value)

                        glbSQLProc = glbSQLProc & " AND SQ_CONTRATO = " & _
                                     Val(snpFuncionario.Fields("Sqcontrato").value)

                        glbSQLProc = glbSQLProc + " AND NR_ANO_COMPETENCIA = " & _
                                     Val(Right(mskdtCompetencia.FormattedText, 4))

                        glbSQLProc = glbSQLProc + " AND NR_MES_COMPETENCIA = " & _
                                     Val(Left(mskdtCompetencia.FormattedText, 2))

                        glbSQLProc = glbSQLProc + " AND IN_OPCAO_CALCULO <> 4 "
                        glbSQLProc = glbSQLProc + " AND FL_PAGTO_MOVIMENTACAO_V3 = -1 "

                        ' CarregaSQL_GPEmpresa fills glbProcesso; EOF afterwards means no history
                        ' row matched.
                        CarregaSQL_GPEmpresa(glbSQLProc, glbProcesso)

                        ' With no history row, recolhimento 327 skips the register. Otherwise the
                        ' register is kept only when the competence equals the month of dtRescisao
                        ' or the month after it. Both sides are formatted mm/yyyy, so only month
                        ' and year are compared: a rescission in month M passes for competence M
                        ' or M+1, and competence M+2 jumps to SaidaMovimento.
                        If glbProcesso.EOF Then
                            If Val(MskCdRecolhimento.Text) = 327 Then
                                GoTo SaidaMovimento
                            End If

                            glbProcesso = Nothing

                            If Format6(snpFuncionario.Fields("dtRescisao").value, "mm/yyyy", 0, 0) <> _
                               Format6(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then

                                ' The empty Then branch lets the month-after case continue; only
                                ' the Else branch exits.
                                If Format6(DateAdd6("m", 1, snpFuncionario.Fields("dtRescisao").value), "mm/yyyy", 0, 0) = _
                                   Format6(Format6(mskdtCompetencia.Text, "00/0000", 0, 0), "mm/yyyy", 0, 0) Then
                                Else
                                    GoTo SaidaMovimento
                                End If
                            End If
                        Else
                            ' Because the query filters on -1, a found row stores -1 here. This
                            ' later selects movement code "V3" and forces a blank indicator.
                            LfnIdCalculoComplementar = _
                                            glbProcesso.FieldByName("FL_PAGTO_MOVIMENTACAO_V3").AsInteger

                            glbProcesso = Nothing
                        End If

                        ' Fields are appended in strict order and width. The Mid calls at the end
                        ' cut key fields out by Layout32 positions, so every width here must match
                        ' that layout.
                        locRegistro = "32"

                        ' The inscription type comes first, trimmed because Str6 of a number may
                        ' carry a leading space. It is followed by a 14-digit inscription: the
                        ' company's locInscricao, or the branch's NrInscricaoFilial when
                        ' LocTotalizaFilial is set.
                        locRegistro = locRegistro & Trim(Str6(locTpInscricao))

                        If LocTotalizaFilial = False Then
                            locRegistro = locRegistro & Format6(locInscricao, "00000000000000", 0, 0)
                        Else
                            locRegistro = locRegistro & _
                                          Format6(snpFuncionario.Fields("NrInscricaoFilial").value, _
                                                 "00000000000000", 0, 0)
                        End If

                        ' This builds a 15-character tomador block: a 1-digit type plus a 14-digit
                        ' number. With a tomador number above zero, its own type and number are
                        ' used, and types above 2 are lowered by one (3 becomes 2). Without a
                        ' tomador number, the company or branch inscription is repeated. Without
                        ' locGeraTomador the block is 15 spaces.
                        If locGeraTomador Then
                            If snpFuncionario.Fields("nrInscricaoTomador").value > 0 Then
                                If snpFuncionario.Fields("TpInscricaoTomador").value > 2 Then
                                    locRegistro = locRegistro & _
                                                  Trim(Str6(snpFuncionario.Fields("TpInscricaoTomador").value - 1))

                                Else
                                    locRegistro = locRegistro & _
                                                  Trim(Str6(snpFuncionario.Fields("TpInscricaoTomador").value))

                                End If

                                locRegistro = locRegistro & _
                                              Format6(snpFuncionario.Fields("nrInscricaoTomador").value, _
                                                     "00000000000000", 0, 0)
                            Else
                                locRegistro = locRegistro & _
                                              Trim(Str6(locTpInscricao))

                                If LocTotalizaFilial = False Then
                                    locRegistro = locRegistro & _
                                                  Format6(locInscricao, "00000000000000", 0, 0)
                                Else
                                    locRegistro = locRegistro & _
                                                  Format6(snpFuncionario.Fields("NrInscricaoFilial").value, _
                                                         "00000000000000", 0, 0)
                                End If
                            End If
                        Else
                            locRegistro = locRegistro & _
                                          String6(15, " ")
                        End If


                        ' The 11-character PIS field is handled here. When optTipoSEFIP1 is set
                        ' and the row is marked idMatriculaCalculoComplementar, the value comes
                        ' from characters 33 to 43 of cdregistroanterior in
                        ' glfContainerFuncionario. Otherwise it comes from nrPis, which is also
                        ' kept in LocPisAtu.
                        Dim LcdEmpresa As String = ""
                        If optTipoSEFIP1.Value And _
                           snpFuncionario.Fields("idMatriculaCalculoComplementar").value Then

                            LcdEmpresa = ""
                            ' The container is positioned at the recordset's AbsolutePosition plus
                            ' one before cdregistroanterior is read from it.
                            glfContainerFuncionario.Index = (snpFuncionario.AbsolutePosition + 1)
                            LcdEmpresa = Mid(glfContainerFuncionario.FieldByName("cdregistroanterior").AsString, 33, 11)

                            CompletaComBrancos(Mid(LcdEmpresa, 1, 11), 11)

                        Else
                            CompletaComBrancos(Mid(snpFuncionario.Fields("nrPis").value, 1, 11), 11)

                            LocPisAtu = Mid(snpFuncionario.Fields("nrPis").value, 1, 11)

                        End If

                        ' This is an 8-character ddmmyyyy date field. Category 2 passes the outer
                        ' filter but is not listed here, so it gets 8 spaces, as does any row with
                        ' an invalid dtAdmissao. Categories 4 and 7 get blanks when the competence
                        ' is before their own cutoff. Past the checks, DtOpcaoFgts is used if
                        ' admission is on or after a fixed cutoff and that option date is valid;
                        ' otherwise dtAdmissao is used.
                        Select Case snpFuncionario.Fields("cdCategoriaTrabalhador").value
                            Case 1, 3, 4, 5, 6, 7, 11, 12, 19, 20, 21
                                If IsDate6(snpFuncionario.Fields("dtAdmissao").value) Then

                                    If snpFuncionario.Fields("cdCategoriaTrabalhador").value = 4 Then
                                        ' Prefixing "01/" turns the MM/YYYY competence into the
                                        ' first day of that month, so it can be compared as a
                                        ' date.
                                        If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/01/1998") Then
                                            If (snpFuncionario.Fields("dtAdmissao").value >= CDate6("05/10/1988") And _
                                               IsDate6(snpFuncionario.Fields("DtOpcaoFgts").value)) Then
                                                ' When LocMudoudtAdmissao is set, the chosen date is
                                                ' moved forward one day. For example, an option date
                                                ' on the 31st of a month is written as the 1st of
                                                ' the next month.
                                                If LocMudoudtAdmissao Then
                                                    locRegistro = locRegistro + _
                                                                  Format6(DateAdd6("d", 1, snpFuncionario.Fields("DtOpcaoFgts").value), "ddmmyyyy", 0, 0)
                                                Else
                                                    locRegistro = locRegistro + _
                                                                  Format6(snpFuncionario.Fields("DtOpcaoFgts").value, "ddmmyyyy", 0, 0)
                                                End If
                                            Else
                                                If LocMudoudtAdmissao Then
                                                    locRegistro = locRegistro + _
                                                                  Format6(DateAdd6("d", 1, snpFuncionario.Fields("dtAdmissao").value), "ddmmyyyy", 0, 0)
                                                Else
                                                    locRegistro = locRegistro + _
                                                                  Format6(snpFuncionario.Fields("dtAdmissao").value, "ddmmyyyy", 0, 0)
                                                End If
                                            End If
                                        Else
                                            locRegistro = locRegistro + _
                                                          String6(8, " ")
                                        End If
                                    ElseIf snpFuncionario.Fields("cdCategoriaTrabalhador").value = 7 Then

                                        If CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/12/2000") Then
                                            If (snpFuncionario.Fields("dtAdmissao").value >= CDate6("05/10/1988") And _
                                               IsDate6(snpFuncionario.Fields("DtOpcaoFgts").value)) Then
                                                If LocMudoudtAdmissao Then
                                                    locRegistro = locRegistro + _
                                                                  Format6(DateAdd6("d", 1, snpFuncionario.Fields("DtOpcaoFgts").value), "ddmmyyyy", 0, 0)
                                                Else
                                                    locRegistro = locRegistro + _
                                                                  Format6(snpFuncionario.Fields("DtOpcaoFgts").value, "ddmmyyyy", 0, 0)
                                                End If
                                            Else
                                                If LocMudoudtAdmissao Then
                                                    locRegistro = locRegistro + _
                                                                  Format6(DateAdd6("d", 1, snpFuncionario.Fields("dtAdmissao").value), "ddmmyyyy", 0, 0)
                                                Else
                                                    locRegistro = locRegistro + _
                                                                  Format6(snpFuncionario.Fields("dtAdmissao").value, "ddmmyyyy", 0, 0)
                                                End If
                                            End If
                                        Else
                                            locRegistro = locRegistro + _
                                                          String6(8, " ")
                                        End If
                                    Else
                                        If snpFuncionario.Fields("dtAdmissao").value >= CDate6("05/10/1988") And _
                                        IsDate6(snpFuncionario.Fields("DtOpcaoFgts").value) Then
                                            If LocMudoudtAdmissao Then
                                                locRegistro = locRegistro + _
                                                              Format6(DateAdd6("d", 1, snpFuncionario.Fields("DtOpcaoFgts").value), "ddmmyyyy", 0, 0)
                                            Else
                                                locRegistro = locRegistro + _
                                                        Format6(snpFuncionario.Fields("DtOpcaoFgts").value, "ddmmyyyy", 0, 0)
                                            End If
                                        Else
                                            If LocMudoudtAdmissao Then
                                                locRegistro = locRegistro + _
                                                              Format6(DateAdd6("d", 1, snpFuncionario.Fields("dtAdmissao").value), "ddmmyyyy", 0, 0)
                                            Else
                                                locRegistro = locRegistro + _
                                                        Format6(snpFuncionario.Fields("dtAdmissao").value, "ddmmyyyy", 0, 0)
                                            End If
                                        End If
                                    End If
                                Else
                                    locRegistro = locRegistro + _
                                                  String6(8, " ")
                                End If

                            Case Else
                                locRegistro = locRegistro + _
                                              String6(8, " ")

                        End Select

                        ' The category is written as two digits, e.g. 1 becomes "01".
                        locRegistro = locRegistro + _
                                      Format6(snpFuncionario.Fields("cdCategoriaTrabalhador").value, "00", 0, 0)

                        ' The name has accents removed, is cleaned and cut to at most 60
                        ' characters, then padded with spaces to 70. A 25-character name therefore
                        ' gets 45 spaces.
                        locNome = funTiraAcentuacao(snpFuncionario.Fields("nmFuncionario").value)
                        locNome = Trim(Left(LimpaDados(locNome, 0), 60))

                        locRegistro = locRegistro & _
                                      Mid(locNome, 1, 70) & _
                                      Space(70 - Len6(Mid(locNome, 1, 70)))

                        ' The 2-character movement code is "V3" when the history row was found,
                        ' otherwise the upper-cased LocCdMovimentacao.
                        If LfnIdCalculoComplementar Then
                            CompletaComBrancos("V3", 2)
                        Else
                            CompletaComBrancos(Trim(UCase(Me.LocCdMovimentacao)), 2)
                        End If

                        ' The movement date is written as ddmmyyyy.
                        locRegistro = locRegistro & _
                                      Format6(LocDtMovimentacao, "ddmmyyyy", 0, 0)

                        ' This is a 1-character indicator. It is only filled for competences on or
                        ' after a cutoff and without the V3 flag. Not works here as a logical
                        ' negation because the flag holds only 0 or -1. Codes I1 to I6 and L get
                        ' "S" or "N" from LocInRecolheGRFP; every other code, an earlier
                        ' competence or a V3 row gets a space.
                        If (CDate6("01/" & mskdtCompetencia.FormattedText) >= CDate6("01/02/1998") And _
                            Not LfnIdCalculoComplementar) Then
                            If UCase(Me.LocCdMovimentacao) <> "I1" And _
                               UCase(Me.LocCdMovimentacao) <> "I2" And _
                               UCase(Me.LocCdMovimentacao) <> "I3" And _
                               UCase(Me.LocCdMovimentacao) <> "I4" And _
                               UCase(Me.LocCdMovimentacao) <> "I5" And _
                               UCase(Me.LocCdMovimentacao) <> "I6" And _
                               UCase(Me.LocCdMovimentacao) <> "L" Then
                                locRegistro = locRegistro + _
                                              String6(1, " ")
                            ElseIf LocInRecolheGRFP = "S" Then
                                locRegistro = locRegistro + _
                                              String6(1, "S")
                            Else
                                locRegistro = locRegistro + _
                                              String6(1, "N")
                            End If
                        Else
                            locRegistro = locRegistro + _
                                          String6(1, " ")
                        End If

                        ' 225 spaces of filler are followed by the "*" terminator that closes the
                        ' record.
                        locRegistro = locRegistro + String6(225, " ")
                        locRegistro = locRegistro + "*"

                        ' A pending 30 register means this employee's header has not been written
                        ' yet. When a 10 is also pending, the stored 00, 10 and 12 are written
                        ' first and then cleared. The 30 is written next and cleared, so each
                        ' pending register is emitted once and before this 32.
                        If Me.LocRegistro30 <> "" Then

                            If Me.LocRegistro10 <> "" Then
                                If Me.LocRegistro00 <> "" Then GravaMovimento(0, 0, 0, "", Me.LocRegistro00, 0, 0)
                                ' Each GravaMovimento key is the concatenation of layout fields
                                ' cut out of the stored register by PosIni and Tamanho, together
                                ' with the current company's campo1.
                                If Me.LocRegistro10 <> "" Then GravaMovimento(10, 0, 0, Mid(Me.LocRegistro10, Layout10(2).PosIni, Layout10(2).Tamanho) & Mid(Me.LocRegistro10, Layout10(3).PosIni, Layout10(3).Tamanho), Me.LocRegistro10, locEmpresas(locY).campo1, 0)
                                If Me.locRegistro12 <> "" Then GravaMovimento(12, 0, 0, Mid(Me.locRegistro12, Layout12(2).PosIni, Layout12(2).Tamanho) + Mid(Me.locRegistro12, Layout12(3).PosIni, Layout12(3).Tamanho), Me.locRegistro12, locEmpresas(locY).campo1, 0)

                                Me.LocRegistro00 = "" : Me.LocRegistro10 = "" : Me.locRegistro12 = ""
                            End If

                            GravaMovimento(30, snpFuncionario.Fields("cdMatricula").value, snpFuncionario.Fields("Sqcontrato").value, Mid(Me.LocRegistro30, Layout30(2).PosIni, Layout30(2).Tamanho) & Mid(Me.LocRegistro30, Layout30(3).PosIni, Layout30(3).Tamanho) & Mid(Me.LocRegistro30, Layout30(4).PosIni, Layout30(4).Tamanho) & Mid(Me.LocRegistro30, Layout30(5).PosIni, Layout30(5).Tamanho), Me.LocRegistro30, locEmpresas(locY).campo1, glfCdUltimaModalidade)

                            Me.LocRegistro30 = ""

                        End If

                        ' TiraEnter works on the shared glbParametro, so the register is copied
                        ' there and read back, and GravaMovimento receives the processed text.
                        glbParametro = locRegistro

                        TiraEnter()

                        locRegistro = glbParametro

                        ' The 32 is written with matricula, contract, a key built from Layout32
                        ' fields 2 to 5, 10 and 11, the company's campo1 and
                        ' glfCdUltimaModalidade.
                        GravaMovimento(32, snpFuncionario.Fields("cdMatricula").value, snpFuncionario.Fields("Sqcontrato").value, Mid(locRegistro, Layout32(2).PosIni, Layout32(2).Tamanho) + _
                                Mid(locRegistro, Layout32(3).PosIni, Layout32(3).Tamanho) + _
                                Mid(locRegistro, Layout32(4).PosIni, Layout32(4).Tamanho) + _
                                Mid(locRegistro, Layout32(5).PosIni, Layout32(5).Tamanho) + _
                                Mid(locRegistro, Layout32(10).PosIni, Layout32(10).Tamanho) + _
                                Mid(locRegistro, Layout32(11).PosIni, Layout32(11).Tamanho), locRegistro, locEmpresas(locY).campo1, glfCdUltimaModalidade)
                End Select
        End Select

' The label is reached both by the GoTo exits and by falling through, so glbProcesso is released
' on every path.
SaidaMovimento:
        glbProcesso = Nothing
    End Sub


    ''' <summary>
    ''' LeituraCargo returns an empty string when the recordset cannot be created (a nonzero result)
    ''' or no Cargo row matches. Otherwise it returns cdGrupoCboCargo as five digits, e.g. 1234
    ''' becomes "01234". It overwrites the shared glbSQL, and Val turns a non-numeric pCargo into 0.
    ''' </summary>
    Private Function LeituraCargo(ByVal pCargo As Object) As Object

        Dim ConAux As VBLibrary.DAORecordset

        LeituraCargo = ""

        glbSQL = "SELECT * FROM Cargo where CdCargo = " & Val(pCargo)

        If supCreateRecordset(glbSQL, _
                              0, _
                              glbDataBaseEmpresa, _
                              glbDatabaseEmpresaODBC, _
                              tpRecordsetForwardReadOnly, _
                              glbPlataforma, _
                     ConAux) = 0 Then

            If Not ConAux.EOF Then

                LeituraCargo = Format6(ConAux("cdGrupoCboCargo").value, "00000", 0, 0)

            End If

            ' The forward-only recordset is closed and released only inside the success branch,
            ' where it was actually opened.
            ConAux.Close()

            ConAux = Nothing

        End If

    End Function

#End Region

End Class
