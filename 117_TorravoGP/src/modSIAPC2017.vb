' Builds two fixed-width text exports from payroll data: GeraVerbas_4_2017 lists each pay item
' mapped to a SIAPC code plus the totalizer types, and GeraFolha_2_2017 lists values per employee,
' competence and pay item or totalizer. Each function gathers rows from the current employer and
' the employers in EmpresaAgrupadaSIAPC into a timer-named table in the NomeDatabaseGPWork
' database. It switches databases with AbreDatabaseEmpresa along the way and reopens the current
' one afterwards. Data lines go to file number 1 behind a header and end with a FINALIZADOR count.
' With chkAtualiza, lines are logged to SelleBexSiapcHistoricoGeracao inside a transaction, and
' optNovas suppresses lines already logged with identical content.
Imports VBLibrary
Imports SULibrary
Imports GP.BibliotecaGeral
Imports GP.BibliotecaGeral.modSIAPC2017

Module modSIAPC2017
    ''' <summary>
    ''' Writes TCE_4960.TXT: one line per pay item mapped in SelleBexVerbasSIAPCxVerbasGP, then one line
    ''' per totalizer type from SELLEBEX_VERBA_TOTALIZADORA, gathered from the current employer and
    ''' every affiliated employer. Returns True only when the whole run finishes without a cancel.
    ''' Any Exit Function leaves the result False.
    ''' </summary>
    Public Function GeraVerbas_4_2017(parLocCriticas As clsCriticasRS, parForm As frmSELLEBEXSiapcGera, dadosSelecaoFuncionario As Seleciona) As Boolean
        Dim locTextoArquivo As String = ""
        Dim locArqNome As String = ""
        Dim locRegValor As Double
        Dim locLinha As String = ""
        Dim locTipoReg As String = ""
        Dim locLinhaGravacao As String = ""
        Dim locConteudoHistorico As Object = Nothing
        Dim locCampoAux As String = ""
        Dim snpHistoricoGeracao As DAORecordset = Nothing
        ' Remembers each cdVerba already checked in the no-legal-act branch (categories other than
        ' F), so a missing law number or description produces at most one critique per code in a
        ' run; it is emptied with DeleteAll after the loop.
        Dim lndTabVerba As New SULibrary.clsContainer

        lndTabVerba.AddField("cdVerba", SULibrary.enuContainerDataType.CO_TYPE_INTEGER)

        ' Index 0 is never read: every loop over this array starts at 1, so position 1 is always
        ' the current employer, whose database is already open, and affiliated employers are
        ' appended after it.
        Dim locCdEmpresasAgrup() As Short = {0, glbCdEmpresa}

        glbSQL = "SELECT * FROM EmpresaAgrupadaSIAPC"
        ' Everything below, including creating the output file, runs only when reading
        ' EmpresaAgrupadaSIAPC succeeds; otherwise the function returns its default False and no
        ' file is opened.
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then

            Do While Not glbSnapShot.EOF

                ' Grows the array by one slot per affiliated employer: with two rows in
                ' EmpresaAgrupadaSIAPC the upper bound goes from 1 to 3, and the two codes land at
                ' positions 2 and 3.
                ReDim Preserve locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1) + 1)

                locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)) = glbSnapShot("cdEmpresaAgrupada").Value

                glbSnapShot.MoveNext()

            Loop

            ' The table name is WorkAgr plus the seconds since midnight from Timer6 as six digits,
            ' so a Timer value of 45296 gives WorkAgr045296. The DROP that follows targets that
            ' name both in the work database and in the company database, and its result is not
            ' checked, so a table that does not exist yet does not end the run.
            Dim locTabelaPrinciAgr As String = "WorkAgr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            glbSQL = "DROP TABLE " & NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr & "; DROP TABLE " & locTabelaPrinciAgr
            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

            parForm.lblPnlAviso.Text = "Aguarde... Gerando Verbas."

            GeraVerbas_4_2017 = False

            locArqNome = "TCE_4960.TXT"
            ' Output mode creates or truncates TCE_4960.TXT in the current directory; the later
            ' writes and the final close address file number 1.
            VB6FileMethods.FileOpen6(CShort(VB6FileMethods.FreeFile6(0)), locArqNome, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

            locRegValor = 0

            ' locRegProcesso lives on the form's controller and drives both header and trailer: it
            ' is reset to 0 here so the header is printed just before the first data line and the
            ' trailer carries only this run's count.
            parForm.Controlador.locRegProcesso = 0
            locTextoArquivo = ""

            parForm.lblPnlAviso.Text = "Aguarde... Selecionando Verbas."

            ' Position 1 is the current employer, so its database is not reopened; for later
            ' positions AbreDatabaseEmpresa opens that employer's database before the query is
            ' built and run against it.
            For locIndiceEmp As Short = 1 To VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)

                If locIndiceEmp <> 1 Then
                    AbreDatabaseEmpresa(locCdEmpresasAgrup(locIndiceEmp))
                End If

                glbSQL = ""
                ' The first employer creates the work table through SELECT ... INTO; every later
                ' employer appends with INSERT INTO using the same column order, so position 1
                ' must run, and succeed, before the others.
                If locIndiceEmp <> 1 Then
                    glbSQL = glbSQL & "INSERT INTO " & _
                            NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr & "(dtCompetencia, tpCalculo, CdVerbaSIAPC, cdVerbaGP, dsVerbaGP, tpCategoriaGP, CD_TIPO_REGISTRO, dsBaseLegal, cdEmpresa) "
                End If

                ' First half of the union: mapped pay items, tagged with CD_TIPO_REGISTRO 0 and
                ' the source employer code. dsBaseLegal is the newest legal-act text for table
                ' code 5 keyed by the GP code, cut to 150 characters by the convert.
                glbSQL = glbSQL & "SELECT dtCompetencia, tpCalculo, CdVerbaSIAPC, cdVerbaGP, VS.dsVerba as dsVerbaGP, VS.tpCategoria as tpCategoriaGP, 0 as CD_TIPO_REGISTRO, "

                glbSQL = glbSQL & " (SELECT TOP 1 convert(Varchar(150),dsMovimentoAtoLegal) FROM MovimentoAtoLegalTabela WHERE cdTabela = 5 and cdChave = cdVerbaGP ORDER BY dtInicioValidade DESC) dsBaseLegal, " & locCdEmpresasAgrup(locIndiceEmp) & " as cdEmpresa"

                If locIndiceEmp = 1 Then
                    glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr
                End If

                glbSQL = glbSQL & "  FROM SelleBexVerbasSIAPCxVerbasGP LEFT JOIN Verba VS ON SelleBexVerbasSIAPCxVerbasGP.cdVerbaGP = VS.cdverba "
                ' The IN subquery keeps mapping rows whose dtCompetencia lies between dtDe and
                ' dtAte inclusive; dates are written as #mm/dd/yyyy# literals, the same form used
                ' by the other date filters in this module.
                glbSQL = glbSQL & " WHERE dtCompetencia IN (SELECT TB2.dtCompetencia FROM SelleBexVerbasSIAPCxVerbasGP TB2 WHERE TB2.dtCompetencia >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND TB2.dtCompetencia <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

                ' Second half: totalizer entries from SELLEBEX_VERBA_TOTALIZADORA whose validity
                ' start falls in the period, using CD_VERBA as both codes with an empty
                ' description and category; UNION drops rows that are identical in every column.
                glbSQL = glbSQL & " UNION SELECT DT_INICIO_VALIDADE AS dtCompetencia, CD_TIPO_CALCULO as tpCalculo, CD_VERBA as cdverbaSIAPC, CD_VERBA as cdverbaGP, '' as dsVerbaGP, '' as tpCategoriaGP, CD_TIPO_REGISTRO, "
                glbSQL = glbSQL & " (SELECT TOP 1  convert(Varchar(150),dsMovimentoAtoLegal) FROM MovimentoAtoLegalTabela WHERE cdTabela = 5 and cdChave = CD_VERBA ORDER BY dtInicioValidade DESC) dsBaseLegal, " & locCdEmpresasAgrup(locIndiceEmp) & " as cdEmpresa"
                glbSQL = glbSQL & "  FROM SELLEBEX_VERBA_TOTALIZADORA "
                glbSQL = glbSQL & " WHERE DT_INICIO_VALIDADE IN (SELECT TB2.DT_INICIO_VALIDADE FROM SELLEBEX_VERBA_TOTALIZADORA TB2 WHERE TB2.DT_INICIO_VALIDADE >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND TB2.DT_INICIO_VALIDADE <= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

                glbSQL = glbSQL & " ORDER BY cd_tipo_registro, CdVerbaSIAPC "

                ' A failed query for any employer ends the run with False before the copy and the
                ' output loop are reached.
                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                    Exit Function
                End If

            Next

            ' The copy and the output loop below work against the current employer, so its
            ' database is reopened after the last affiliated employer has been queried.
            AbreDatabaseEmpresa(glbCdEmpresa)

            ' Copies the gathered rows into a same-named table in the current employer's database,
            ' so the next query can reference it unqualified and join it with that employer's
            ' Verba table.
            glbSQL = "SELECT * INTO " & locTabelaPrinciAgr &
                     " FROM " & NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr

            If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then

                ' DISTINCT rows per source employer; description and category come from the
                ' current employer's Verba matched by SIAPC code when present, else from what was
                ' captured at the source. Sorting by cd_tipo_registro then CdVerbaSIAPC puts all
                ' type-0 pay items first and keeps each totalizer type together, which the
                ' duplicate checks in the loop depend on.
                glbSQL = "SELECT DISTINCT GS.cdVerbaGP as cdVerba, GS.CdVerbaSIAPC as cdVerbaPara, dsBaseLegal, COALESCE(VS.tpCategoria, GS.tpCategoriaGP) tpCategoria, COALESCE(VS.dsVerba, GS.dsVerbaGP) dsVerba, gs.cd_tipo_registro, GS.cdEmpresa "
                glbSQL = glbSQL & " FROM " & locTabelaPrinciAgr & " GS LEFT JOIN Verba VS ON GS.cdVerbaSIAPC = VS.cdverba"

                glbSQL = glbSQL & " ORDER BY gs.cd_tipo_registro, GS.CdVerbaSIAPC"

                Dim snpVerbasRS As DAORecordset = Nothing

                If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpVerbasRS) Then

                    ' Only a non-empty selection with chkAtualiza checked opens a transaction, and
                    ' the commit after the loop tests the same two conditions. With optTodos the
                    ' register-4 history for exactly this dtDe/dtAte pair is deleted first, so the
                    ' run replaces it.
                    If snpVerbasRS.RecordCount > 0 Then
                        If parForm.chkAtualiza.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            supBeginTrans()

                            If parForm.optTodos.Checked Then
                                glbSQL = "DELETE FROM SelleBexSiapcHistoricoGeracao WHERE  cdRegistro = 4 and dtCompetenciaDe = #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and dtCompetenciaAte =  #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "

                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                                    Exit Function
                                End If
                            End If

                        End If
                    End If

                    ' Last pay-item code and last totalizer type handled; they let the loop write
                    ' only the first of consecutive rows carrying the same value.
                    Dim locCdVerba As Short = 0
                    Dim locCDTipoRegistro As Short = 0
                    While Not snpVerbasRS.EOF
                        ' The cancel flag is read before each row, and DoEvents6 lets the form
                        ' process events so the flag can be set mid-run. An early exit still
                        ' writes the trailer, commits and closes the file, but the result stays
                        ' False.
                        If parForm.Controlador.locCancela Then Exit While

                        VB6Methods.DoEvents6()

                        ' Pay-item rows repeat when a code appears in several employers; only the
                        ' first of consecutive rows with the same cdVerba is written. For example,
                        ' code 150 found in employers 1 and 3 gives one line, and the skipped row
                        ' bypasses both the file and the history insert.
                        If snpVerbasRS("CD_TIPO_REGISTRO").Value = 0 Then
                            If locCdVerba = snpVerbasRS("cdVerba").Value Then
                                GoTo LeRegVerbas_MoveNext
                            End If
                            locCdVerba = snpVerbasRS("cdVerba").Value
                        End If

                        ' Counts rows that reach output for the progress label; skipped duplicates
                        ' are not counted, so the final figure can stay below RecordCount.
                        locRegValor += 1
                        parForm.lblPnlAviso.Text = "Aguarde...Gerando Verbas " & CStr(locRegValor) & " de " & CStr(snpVerbasRS.RecordCount)

                        If snpVerbasRS("CD_TIPO_REGISTRO").Value = 0 Then

                            ' Pay-item line layout: "000", the description in 45 characters, the
                            ' legal act in 150 characters and the SIAPC code in five digits, with
                            ' dtAte as ddmmyyyy put in front afterwards.
                            locTipoReg = "000"

                            locCampoAux = RetiraAcentuacao(If(IsNull(snpVerbasRS("dsVerba").Value), "", snpVerbasRS("dsVerba").Value))
                            locCampoAux = UCase(Trim(Left(locCampoAux, 45)))
                            ' Left and Trim can shorten the text, so the padding is computed from
                            ' what remains: a 12-character description gets 33 spaces, making the
                            ' field exactly 45 wide.
                            locTipoReg = locTipoReg & locCampoAux & Space(45 - VB6Methods.Len6(Mid(locCampoAux, 1, 45)))
                            locTipoReg = Tira_Enter(locTipoReg)
                            ' The "000" plus padded description is kept as the history key
                            ' (cdChave), both for the optNovas lookup and for the insert, so two
                            ' codes with the same description share a key.
                            locLinhaGravacao = locTipoReg

                            ' Without a stored legal act, the law number and description come from
                            ' SELLEBEX_VERBAS_LEIS instead.
                            If Trim(snpVerbasRS("dsBaseLegal").Value) = "" Or IsNull(snpVerbasRS("dsBaseLegal").Value) Then

                                ' SELLEBEX_VERBAS_LEIS is read from the employer the row came from.
                                ' The connection must go back to the current employer before the
                                ' history lookup and the next row, because both use whatever
                                ' database is open.
                                If snpVerbasRS("cdEmpresa").Value <> glbCdEmpresa Then
                                    AbreDatabaseEmpresa(snpVerbasRS("cdEmpresa").Value)
                                End If

                                Dim locCodigoLei As String = RetiraAcentuacao(BuscaDescricao("SELLEBEX_VERBAS_LEIS", snpVerbasRS("cdVerba").Value, "CD_VERBA", "NR_LEI_VERBA", ""))
                                Dim locDSCodigoLei As String = RetiraAcentuacao(BuscaDescricao("SELLEBEX_VERBAS_LEIS", snpVerbasRS("cdVerba").Value, "CD_VERBA", "DS_LEI_VERBA", ""))

                                ' Adds a critique when the code was not checked before, its
                                ' category is not F and either the law number or the law
                                ' description is blank; a code with a law number but no
                                ' description is therefore reported once.
                                If Not lndTabVerba.Locate("cdVerba", snpVerbasRS("cdVerba").Value) And (snpVerbasRS("TpCategoria").Value <> "F") And (Trim(locCodigoLei) = "" Or Trim(locDSCodigoLei) = "") Then
                                    parLocCriticas.AddCritica(snpVerbasRS("cdEmpresa").Value,
                                                              parLocCriticas.VANTAGEM_DESC_TOTAL,
                                                              snpVerbasRS("cdVerba").Value,
                                                              snpVerbasRS("dsVerba").Value & " não possui parametrização referente ao Ato Legal (Número e Descrição da Lei).")
                                End If

                                ' Every non-F code is recorded after the check, which is what
                                ' limits the critique to one per code.
                                If (snpVerbasRS("TpCategoria").Value <> "F") Then
                                    lndTabVerba.Insert()
                                    lndTabVerba.Fields("cdVerba").AsInteger = snpVerbasRS("cdVerba").Value
                                End If

                                ' Number and description are joined with no separator before being
                                ' cut to 150 characters; if both are blank the legal-act field
                                ' becomes 150 spaces.
                                locCampoAux = Trim(locCodigoLei) & Trim(locDSCodigoLei)

                                If snpVerbasRS("cdEmpresa").Value <> glbCdEmpresa Then
                                    AbreDatabaseEmpresa(glbCdEmpresa)
                                End If
                            Else
                                ' With a stored legal act its text is used directly, after
                                ' RetiraAcentuacao, and SELLEBEX_VERBAS_LEIS is not read.
                                locCampoAux = RetiraAcentuacao(If(IsNull(snpVerbasRS("dsBaseLegal").Value), "", snpVerbasRS("dsBaseLegal").Value))
                            End If
                            locCampoAux = UCase(Trim(Left(locCampoAux, 150)))
                            locTipoReg = locTipoReg & locCampoAux & Space(150 - VB6Methods.Len6(Mid(locCampoAux, 1, 150)))
                            ' The SIAPC code is zero-padded to five digits, so 42 becomes 00042;
                            ' the body is then 3 + 45 + 150 + 5 = 203 characters.
                            locTipoReg = locTipoReg & VB6Methods.Format6(snpVerbasRS("cdverbapara").Value, "00000", 0, 0)
                            locTipoReg = Tira_Enter(locTipoReg)
                            locLinha = locTipoReg
                            ' Every line in this file starts with the period end dtAte as
                            ' ddmmyyyy, so a full line is 211 characters when no field overflows.
                            locTipoReg = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "ddmmyyyy", 0, 0) & locLinha

                            If parForm.optNovas.Checked Then
                                ' With optNovas the first history row for this key is compared
                                ' with the new full line; an exact match jumps to
                                ' LeRegVerbas_Prox, which skips the file write and the line
                                ' counter but still logs history when chkAtualiza is checked.
                                glbSQL = "select * from SelleBexSiapcHistoricoGeracao where  cdRegistro = 4 and cdChave = """ & supDuplicaAspas(locLinhaGravacao) & """"
                                If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpHistoricoGeracao) Then
                                    Exit Function
                                End If
                                If Not snpHistoricoGeracao.EOF Then
                                    locConteudoHistorico = snpHistoricoGeracao("dsConteudo").Value
                                    If locTipoReg = locConteudoHistorico Then
                                        GoTo LeRegVerbas_Prox
                                    End If
                                End If
                                Call snpHistoricoGeracao.Close()
                            End If

                            ' The counter numbers written lines; the header is printed just before
                            ' the first one, so a run that writes nothing leaves an empty file.
                            parForm.Controlador.locRegProcesso = parForm.Controlador.locRegProcesso + 1
                            If parForm.Controlador.locRegProcesso = 1 Then
                                Call VB6FileMethods.FilePrintLine6(1, parForm.Controlador.locCabecalho)
                            End If
                            Call VB6FileMethods.FilePrintLine6(1, locTipoReg)

                        Else
                            ' Totalizer rows come one per verba in the type; only the first row of
                            ' each CD_TIPO_REGISTRO is written, because all rows of a type are
                            ' adjacent in the sort. Five verbas of type 4 therefore give a single
                            ' type-4 line.
                            If locCDTipoRegistro = snpVerbasRS("CD_TIPO_REGISTRO").Value Then
                                GoTo LeRegVerbas_MoveNext
                            End If

                            locCDTipoRegistro = snpVerbasRS("CD_TIPO_REGISTRO").Value

                            locTipoReg = "000"

                            ' Types 1 to 10 each have a fixed description, cut and padded to 45
                            ' characters like a pay-item description.
                            Select Case snpVerbasRS("CD_TIPO_REGISTRO").Value
                                Case 1
                                    locCampoAux = RetiraAcentuacao("TCERS804-Total de horas extras")
                                Case 2
                                    locCampoAux = RetiraAcentuacao("TCERS805-Base cálc. desc. prev")
                                Case 3
                                    locCampoAux = RetiraAcentuacao("TCERS806-Base cálculo do IRRF")
                                Case 4
                                    locCampoAux = RetiraAcentuacao("TCERS801-Total de vantagens")
                                Case 5
                                    locCampoAux = RetiraAcentuacao("TCERS802-Total de descontos")
                                Case 6
                                    locCampoAux = RetiraAcentuacao("TCERS803-Total Liquido")

                                Case 7
                                    locCampoAux = RetiraAcentuacao("TCERS901-Jornada sem. trabalho")
                                Case 8
                                    locCampoAux = RetiraAcentuacao("TCERS902-Jornada men. trabalho")
                                Case 9
                                    locCampoAux = RetiraAcentuacao("TCERS903-Qtde horas normais")
                                Case 10
                                    locCampoAux = RetiraAcentuacao("TCERS904-Qtde total horas ext.")

                            End Select
                            locCampoAux = UCase(Trim(Left(locCampoAux, 45)))
                            locTipoReg = locTipoReg & locCampoAux & Space(45 - VB6Methods.Len6(Mid(locCampoAux, 1, 45)))
                            locTipoReg = Tira_Enter(locTipoReg)

                            ' Totalizer lines take the legal act only from dsBaseLegal, without
                            ' the SELLEBEX_VERBAS_LEIS fallback used for pay items.
                            locCampoAux = RetiraAcentuacao(If(IsNull(snpVerbasRS("dsBaseLegal").Value), "", snpVerbasRS("dsBaseLegal").Value))
                            locCampoAux = UCase(Trim(Left(locCampoAux, 150)))
                            locTipoReg = locTipoReg & locCampoAux & Space(150 - VB6Methods.Len6(Mid(locCampoAux, 1, 150)))

                            ' Builds the five-character code; + and - bind tighter than &, so the
                            ' arithmetic happens first. Types 1 to 3 give 99804 to 99806, types 4
                            ' to 6 give 99801 to 99803, and types 7 to 10 give 99901 to 99904;
                            ' type 2 yields "9980" & 5 = 99805.
                            Select Case snpVerbasRS("CD_TIPO_REGISTRO").Value
                                Case 1 To 3
                                    locTipoReg = locTipoReg & "9980" & snpVerbasRS("CD_TIPO_REGISTRO").Value + 3
                                Case 4 To 6
                                    locTipoReg = locTipoReg & "9980" & snpVerbasRS("CD_TIPO_REGISTRO").Value - 3
                                Case 7 To 10
                                    locTipoReg = locTipoReg & "9990" & snpVerbasRS("CD_TIPO_REGISTRO").Value - 6
                            End Select

                            locTipoReg = Tira_Enter(locTipoReg)

                            locLinha = locTipoReg

                            ' Totalizer lines get the same dtAte prefix but are never checked
                            ' against history, so optNovas does not suppress them.
                            locTipoReg = VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "ddmmyyyy", 0, 0) & locLinha

                            parForm.Controlador.locRegProcesso = parForm.Controlador.locRegProcesso + 1
                            If parForm.Controlador.locRegProcesso = 1 Then
                                Call VB6FileMethods.FilePrintLine6(1, parForm.Controlador.locCabecalho)
                            End If
                            Call VB6FileMethods.FilePrintLine6(1, locTipoReg)

                        End If
LeRegVerbas_Prox:

                        ' The history row records register 4, the current line counter as
                        ' SqMovimento, the key and full content with double quotes doubled by
                        ' supDuplicaAspas, the period bounds and today's date without time. A
                        ' suppressed line reuses the counter of the last written one, and the
                        ' insert result is not checked.
                        If parForm.chkAtualiza.Value = VBRUN.CheckBoxConstants.vbChecked Then

                            glbSQL = "INSERT INTO SelleBexSiapcHistoricoGeracao ("
                            glbSQL = glbSQL & "cdRegistro, "
                            glbSQL = glbSQL & "SqMovimento, "
                            glbSQL = glbSQL & "cdChave, "
                            glbSQL = glbSQL & "DsConteudo, "
                            glbSQL = glbSQL & "dtCompetenciaDe, "
                            glbSQL = glbSQL & "dtCompetenciaAte, "
                            glbSQL = glbSQL & "dtGravacao) VALUES ("

                            glbSQL = glbSQL & "4, "

                            glbSQL = glbSQL & parForm.Controlador.locRegProcesso & ", "
                            glbSQL = glbSQL & """" & supDuplicaAspas(locLinhaGravacao) & """, "
                            glbSQL = glbSQL & """" & supDuplicaAspas(locTipoReg) & """, "
                            glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#, "
                            glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#, "

                            glbSQL = glbSQL & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#)"

                            supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)
                        End If
LeRegVerbas_MoveNext:

                        snpVerbasRS.MoveNext()
                    End While

                    lndTabVerba.DeleteAll()
                    If parForm.Controlador.locRegProcesso > 0 Then
                        ' The trailer is FINALIZADOR plus the count of data lines in ten digits,
                        ' so 37 written lines give FINALIZADOR0000000037; the header is not
                        ' counted, and with no data lines neither header nor trailer appears.
                        locTextoArquivo = "FINALIZADOR" & VB6Methods.Format6(VB6Methods.Format6(parForm.Controlador.locRegProcesso, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0)
                        Call VB6FileMethods.FilePrintLine6(1, locTextoArquivo)
                    End If

                    ' Commits under the same two conditions that began the transaction; with
                    ' chkAtualiza unchecked no transaction was started.
                    If snpVerbasRS.RecordCount > 0 Then
                        If parForm.chkAtualiza.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            supCommitTrans()
                        End If
                    End If

                    snpVerbasRS.Close()

                    VB6FileMethods.FileClose6(1)

                    ' The file is closed either way; only a run that was not cancelled reports
                    ' True.
                    If Not parForm.Controlador.locCancela Then
                        GeraVerbas_4_2017 = True
                    End If

                End If

            End If

        End If

    End Function

    ''' <summary>
    ''' Writes TCE_4810.TXT for the selected calculation types. It gathers pay-item entries (TIPOREG
    ''' 0) and totalizer entries (TIPOREG 1 to 10) per employer and per type into a work table, then
    ''' reads it in two passes. Pass 0 sums consecutive rows of one pay item for an employee into
    ''' one line; pass 1 does the same per totalizer type. Returns True only when the loops finish
    ''' without a cancel; every Exit Function leaves it False.
    ''' </summary>
    Public Function GeraFolha_2_2017(parLocCriticas As clsCriticasRS, parForm As frmSELLEBEXSiapcGera, dadosSelecaoFuncionario As Seleciona) As Boolean
        Dim snpHistoricoGeracao As DAORecordset = Nothing
        Dim snpHistoricoGeracao1 As DAORecordset = Nothing
        Dim locRegValor As Double
        Dim locArqNome As String
        Dim locTipoReg As String = ""
        Dim locLinha As String = ""
        Dim locMatriculaAnt As Double
        Dim locSqContratoAnt As Short
        Dim locVlMensalPessoal As Double
        Dim locConteudoHistorico As Object = Nothing
        Dim locTpCalculo As Short
        Dim locVlMensalCalculo As Double
        Dim locCampoAux As String = ""
        Dim locCdFilial As Short
        Dim locNrConta As String = ""
        Dim locNrAgenciaContaPagar As Short
        Dim locNRBancoContaPagar As Short
        Dim locDtCompetenciaAnt As String
        Dim locCodigoAux As Short
        Dim locVlMensalCalculo12 As Double
        Dim locCdEmpresasAgrup() As Short
        Dim locTabelaPrinciAgr As String = ""
        Dim locTabWorkFuncionario As String = ""
        Dim locTabWorkMatricula As String = ""
        Dim locIndiceEmp As Short
        Dim locIndice As Short
        Dim locWHEREInCategoriaSalarial As String = ""
        Dim locSQLExclusao As String = ""
        Dim locListaTpCalculo As String = ""

        parForm.lblPnlAviso.Text = "Aguarde... Gerando Folha de Pagamento."

        GeraFolha_2_2017 = False

        locArqNome = "TCE_4810.TXT"
        ' Output mode creates or truncates TCE_4810.TXT in the current directory; the writes and
        ' the close use file number 1.
        VB6FileMethods.FileOpen6(CShort(VB6FileMethods.FreeFile6(0)), locArqNome, OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        locRegValor = 0

        ' locRegProcesso on the shared controller numbers written lines; it feeds the header
        ' check, SqMovimento in the history and the trailer count.
        parForm.Controlador.locRegProcesso = 0
        parForm.Controlador.locSegSelecionado = 0
        locWHEREInCategoriaSalarial = ""
        locMatriculaAnt = 0
        locSqContratoAnt = 0

        locDtCompetenciaAnt = ""

        locCodigoAux = 0
        locVlMensalCalculo12 = 0

        ' Here locCdEmpresasAgrup holds the selected calculation types in a fixed order: 9, 6, 3,
        ' 1, 10 and 99 for the others box. Index 0 stays unused, so with every box checked the
        ' array is {0, 9, 6, 3, 1, 10, 99}.
        ReDim locCdEmpresasAgrup(0)

        If parForm.chkCalculo9.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ReDim Preserve locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1) + 1)
            locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)) = 9
        End If
        If parForm.chkCalculo6.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ReDim Preserve locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1) + 1)
            locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)) = 6
        End If
        If parForm.chkCalculo3.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ReDim Preserve locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1) + 1)
            locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)) = 3
        End If
        If parForm.chkCalculo1.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ReDim Preserve locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1) + 1)
            locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)) = 1
        End If
        If parForm.chkCalculo10.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ReDim Preserve locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1) + 1)
            locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)) = 10
        End If
        If parForm.chkCalculoOutros.Value = VBRUN.CheckBoxConstants.vbChecked Then
            ReDim Preserve locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1) + 1)
            locCdEmpresasAgrup(VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)) = 99
        End If

        ' tpCalcSIAPC is taken by position, not by type: the nth selected type gets
        ' locArrayLotacao(n). If only the 3 box is checked, type 3 sits at position 1 and its rows
        ' get tpCalcSIAPC 1.
        Dim locArrayLotacao() As Short = {0, 1, 2, 3, 4, 5, 9}
        ' LAÇO PARA FORMAR O WHERE COM TIPO DE CALCULO ... PARA ESCOLHER AS FICHAS FINANCEIRAS DO POSSIVEL MES COMPLEMENTAR
        For locIndice = 1 To VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)

            ' Type 10 adds neither a comma nor a value, and 99 is written as 2. Selecting 9, 6, 10
            ' and others gives "9, 6, 2"; selecting only 10 leaves the list empty, which skips the
            ' employee pruning below.
            If locIndice > 1 Then
                If locCdEmpresasAgrup(locIndice) <> 10 Then
                    locListaTpCalculo = locListaTpCalculo & ", "
                End If
            End If

            If locCdEmpresasAgrup(locIndice) <> 99 Then
                If locCdEmpresasAgrup(locIndice) <> 10 Then
                    locListaTpCalculo = locListaTpCalculo & locCdEmpresasAgrup(locIndice)
                End If
            Else
                locListaTpCalculo = locListaTpCalculo & "2"
            End If

        Next

        ' Employer list built as in GeraVerbas_4_2017: position 1 is the current employer and
        ' affiliated employers follow.
        Dim locCdEmpresasAgrupFu() As Short = {0, glbCdEmpresa}

        glbSQL = "SELECT * FROM EmpresaAgrupadaSIAPC"
        If supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then

            Do While Not glbSnapShot.EOF

                ReDim Preserve locCdEmpresasAgrupFu(VB6ArrayMethods.UBound6(locCdEmpresasAgrupFu, 1) + 1)

                locCdEmpresasAgrupFu(VB6ArrayMethods.UBound6(locCdEmpresasAgrupFu, 1)) = glbSnapShot("cdEmpresaAgrupada").Value

                glbSnapShot.MoveNext()

            Loop

            ' Both names use Timer6 seconds as six digits; the matricula table is fully qualified
            ' in the work database and is dropped and rebuilt for every employer and type.
            locTabelaPrinciAgr = "WorkAgr" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            locTabWorkMatricula = NomeDatabaseGPWork & ".DBO.WorkMat" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

            ' Outer loop over employers, inner loop over selected types; the first combination
            ' (employer 1, type position 1) creates the aggregate table and all later ones append
            ' to it.
            For locIndiceEmp = 1 To VB6ArrayMethods.UBound6(locCdEmpresasAgrupFu, 1)

                If locIndiceEmp <> 1 Then
                    AbreDatabaseEmpresa(locCdEmpresasAgrupFu(locIndiceEmp))
                End If

                ' A zero organogram is replaced by the main one and stored in
                ' dadosSelecaoFuncionario, so later employers in this run reuse the code found for
                ' the first.
                If dadosSelecaoFuncionario.cdOrganograma = 0 Then
                    dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()
                End If

                ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)
                ' locNivelCabecalho is the larger of the totalization and page-break levels; when
                ' it is positive Monta_Lotacao is called and the length of its result is
                ' discarded.
                parForm.Controlador.locNivelCabecalho = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)
                If parForm.Controlador.locNivelCabecalho > 0 Then
                    Call VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, parForm.Controlador.locNivelCabecalho))
                End If

                parForm.lblPnlAviso.Text = "Aguarde... Selecionando Funcionários."
                ' Saves the filtering option on the controller, then sets "T" for every employer
                ' after the first; the value saved here is written back after the loops.
                parForm.Controlador.glfTipoSelecaoAgrupada = dadosSelecaoFuncionario.inOpcaoFiltragem.Value

                If locIndiceEmp <> 1 Then
                    dadosSelecaoFuncionario.inOpcaoFiltragem.Value = "T"
                End If

                ' A fresh employee work table per employer, built by subTabWorkFuncionarioCriacao
                ' from the selection; the queries below are rewritten by
                ' subTabWorkFuncionarioSubstituicao to read it.
                locTabWorkFuncionario = NomeDatabaseGPWork & ".DBO.SIAPCWork" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
                Call subTabWorkFuncionarioCriacao(locTabWorkFuncionario, dadosSelecaoFuncionario, False, False, False)

                For locIndice = 1 To VB6ArrayMethods.UBound6(locCdEmpresasAgrup, 1)
                    ' The SELECT ... INTO below needs the table to be absent, so it is dropped
                    ' first; the drop result is not checked.
                    glbSQL = "DROP TABLE " & locTabWorkMatricula
                    supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

                    ' Collects distinct employee/contract pairs in the organogram with a location
                    ' above 0 and with a financial entry (habilitation above 0) for a mapped pay
                    ' item.
                    glbSQL = " Select DISTINCT "
                    glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato INTO " & locTabWorkMatricula
                    glbSQL = glbSQL & "   FROM Funcionario, Pessoa , Lotacao, SelleBexVerbasSIAPCxVerbasGP, FichaFinanceira, Local, Cargo "
                    glbSQL = glbSQL & "  WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
                    glbSQL = glbSQL & "    AND (Funcionario.CdLocal = Lotacao.cdLocal) "
                    glbSQL = glbSQL & "    AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                    glbSQL = glbSQL & "    AND Funcionario.CdLocal > 0"
                    glbSQL = glbSQL & "    AND (Funcionario.CdLocal = Local.cdLocal) "
                    glbSQL = glbSQL & "    AND (Funcionario.cdCargo = Cargo.cdCargo) "

                    ' An employee qualifies while either termination date is empty or on/after
                    ' dtDe; only when both dates are before dtDe is the employee left out.
                    glbSQL = glbSQL & " and ((dtCalcRescisao is null or dtCalcRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & " or (dtRescisao is null or dtRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#))"

                    If Not parForm.optTodos.Checked Then
                        ' Without optTodos, admission year and admission month are tested
                        ' separately against the period: a period from March to May of one year
                        ' keeps employees admitted in March, April or May of that year.
                        glbSQL = glbSQL & " AND (year(Funcionario.DTADMISSAO) between " & Year(CDate(dadosSelecaoFuncionario.dtDe)) & " and " & Year(CDate(dadosSelecaoFuncionario.dtAte))
                        glbSQL = glbSQL & " AND month(Funcionario.DTADMISSAO) between " & Month(CDate(dadosSelecaoFuncionario.dtDe)) & " and " & Month(CDate(dadosSelecaoFuncionario.dtAte)) & ")"
                    End If

                    glbSQL = glbSQL & " and ("

                    glbSQL = glbSQL & "     (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
                    glbSQL = glbSQL & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
                    glbSQL = glbSQL & " and  FichaFinanceira.cdVerba =  SelleBexVerbasSIAPCxVerbasGP.cdVerbaGP)"

                    glbSQL = glbSQL & " OR"

                    glbSQL = glbSQL & "     (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
                    glbSQL = glbSQL & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
                    glbSQL = glbSQL & " and  FichaFinanceira.cdVerba =  SelleBexVerbasSIAPCxVerbasGP.cdVerbaGP"

                    glbSQL = glbSQL & " and  FichaFinanceira.tpCalculo = 10"
                    glbSQL = glbSQL & " and  FichaFinanceira.dtPagamento between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#)"

                    glbSQL = glbSQL & "     )"

                    ' SUBSTITUI O FROM PARA INCLUIR A TABELA TEMPORARIA PARA SELECAO DO FUNCIONARIO
                    If locTabWorkFuncionario <> "Funcionario" Then
                        glbSQL = subTabWorkFuncionarioSubstituicao(locTabWorkFuncionario, glbSQL)
                    End If

                    ' On failure the current employer's database is reopened before leaving, so
                    ' the run does not end on an affiliated employer.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma, snpHistoricoGeracao) Then
                        AbreDatabaseEmpresa(glbCdEmpresa)
                        Exit Function
                    End If

                    glbSQL = ""

                    ' Only employer 1 with type position 1 uses SELECT ... INTO; every other
                    ' combination inserts with an explicit column list whose order must match the
                    ' select list that follows.
                    If Not (locIndiceEmp = 1) Or Not (locIndice = 1) Then
                        glbSQL = glbSQL & "INSERT INTO " & _
                            NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr & "([TIPOREG],[CDEMPRESA],[TPCALCULO],[SQHABILITACAO],[TPCALCSIAPC],[TPCALCULOGP],[NRBANCOCONTACORRENTE],[NRAGENCIACONTACORRENTE],[NRCONTACORRENTE],[DGCONTACORRENTE],[INPAGAMENTOLIQUIDO],[CDMATRICULA],[SQCONTRATO],[VLMENSAL],[DTCOMPETENCIA],[DTPAGAMENTO],[CDVERBA],[CDVERBAPARA],[INRETIFICACAO],[SQCATEGORIA],[INSITUACAOFUNCIONAL],[DTADMISSAO],[DTRESCISAO],[DTCALCRESCISAO],[DTREINTEGRACAO],[VLCOMPLEMENTO],[QTINTEGRAL],[QTMENSAL],[NMPESSOA],[CDPESSOA],[TPCATEGORIA])"
                    End If

                    ' Pay-item rows carry TIPOREG 0, the employer code, the selected type as
                    ' tpCalculo (99 for others), the positional tpCalcSIAPC and the entry's own
                    ' type as tpCalculoGP.
                    glbSQL = glbSQL & "Select DISTINCT " & _
                         0 & " as TIPOREG, " & _
                         locCdEmpresasAgrupFu(locIndiceEmp) & " as cdEmpresa, " & _
                         locCdEmpresasAgrup(locIndice) & " as tpCalculo, " & _
                         "FichaFinanceira.sqHabilitacao as SQHABILITACAO, " & _
                         locArrayLotacao(locIndice) & " as tpCalcSIAPC, " & _
                         "FichaFinanceira.tpCalculo as tpCalculoGP, " & _
                         "Funcionario.NrBancoContaCorrente , " & _
                         "Funcionario.NrAgenciaContaCorrente , "

                    glbSQL = glbSQL & " Funcionario.NrContaCorrente, Funcionario.DgContaCorrente, Funcionario.InPagamentoLiquido,Funcionario.cdMatricula, Funcionario.sqContrato, FichaFinanceira.vlmensal, FichaFinanceira.dtCompetencia, "
                    glbSQL = glbSQL & " FichaFinanceira.dtPagamento, FichaFinanceira.cdVerba As cdVerba, SelleBexVerbasSIAPCxVerbasGP.CdVerbaSIAPC as cdVerbaPara, inRetificacao, sqCategoria, "
                    glbSQL = glbSQL & " inSituacaoFuncional, dtAdmissao, dtrescisao, dtCalcRescisao, dtReintegracao, "
                    glbSQL = glbSQL & " FichaFinanceira.vlcomplemento, FichaFinanceira.qtintegral, FichaFinanceira.qtmensal, "
                    glbSQL = glbSQL & " Pessoa.nmPessoa, Pessoa.cdPessoa, Verba.TpCategoria "

                    If locIndiceEmp = 1 And locIndice = 1 Then
                        glbSQL = glbSQL & " INTO " & NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr
                    End If

                    glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, SelleBexVerbasSIAPCxVerbasGP, FichaFinanceira, Verba, " & locTabWorkMatricula
                    glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
                    glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
                    glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                    glbSQL = glbSQL & " AND Funcionario.CdLocal > 0"

                    glbSQL = glbSQL & " AND Funcionario.cdmatricula = " & locTabWorkMatricula & ".cdMatricula "
                    glbSQL = glbSQL & " AND Funcionario.sqContrato = " & locTabWorkMatricula & ".sqContrato "

                    glbSQL = glbSQL & " and ((dtCalcRescisao is null or dtCalcRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & " or (dtRescisao is null or dtRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#))"

                    glbSQL = glbSQL & " and (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
                    glbSQL = glbSQL & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
                    glbSQL = glbSQL & " and  FichaFinanceira.cdVerba = SelleBexVerbasSIAPCxVerbasGP.cdVerbaGP"

                    ' Type 99 takes every entry type outside 1, 3, 6, 7, 9, 10 and 11; any other
                    ' selection matches its type exactly. Type 10 is filtered by payment date, all
                    ' others by competence date.
                    If locCdEmpresasAgrup(locIndice) = 99 Then
                        glbSQL = glbSQL & " and not FichaFinanceira.tpcalculo in (1,3,6,7,9,10,11)  "
                    Else
                        glbSQL = glbSQL & " and  FichaFinanceira.tpcalculo = " & locCdEmpresasAgrup(locIndice)
                    End If

                    If locCdEmpresasAgrup(locIndice) = 10 Then
                        glbSQL = glbSQL & " and FichaFinanceira.dtPagamento between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
                    Else
                        glbSQL = glbSQL & " and FichaFinanceira.DtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "
                    End If

                    glbSQL = glbSQL & " and SelleBexVerbasSIAPCxVerbasGP.CDVERBAGP = Verba.cdVerba "

                    ' Uses the mapping version in force for the entry: the latest dtCompetencia
                    ' not after the entry's competence, with the same calculation type. With
                    ' mappings dated January and June, an April entry uses the January one.
                    glbSQL = glbSQL & " and SelleBexVerbasSIAPCxVerbasGP.dtCompetencia = (SELECT MAX (dtCompetencia) FROM SelleBexVerbasSIAPCxVerbasGP WHERE dtCompetencia <= FICHAFINANCEIRA.dtCompetencia)"
                    glbSQL = glbSQL & " and SelleBexVerbasSIAPCxVerbasGP.tpCalculo = FichaFinanceira.tpCalculo)"

                    glbSQL = glbSQL & modSELECAO.funSQLSelecao(locTabWorkFuncionario, dadosSelecaoFuncionario)

                    ' Totalizer half: TIPOREG is the totalizer's CD_TIPO_REGISTRO, cdVerbaPara is
                    ' 0, and the totalizer version is the latest validity start not after the
                    ' entry's competence; unlike the mapping half it does not match the
                    ' calculation type.
                    glbSQL = glbSQL & "  UNION Select DISTINCT " & _
                         " SELLEBEX_VERBA_TOTALIZADORA.CD_TIPO_REGISTRO as TIPOREG, " & _
                         locCdEmpresasAgrupFu(locIndiceEmp) & " as cdEmpresa, " & _
                         locCdEmpresasAgrup(locIndice) & " as tpCalculo, " & _
                         "FichaFinanceira.sqHabilitacao as SQHABILITACAO, " & _
                         locArrayLotacao(locIndice) & " as tpCalcSIAPC, " & _
                         "FichaFinanceira.tpCalculo as tpCalculoGP, " & _
                         "Funcionario.NrBancoContaCorrente , " & _
                         "Funcionario.NrAgenciaContaCorrente , "

                    glbSQL = glbSQL & " Funcionario.NrContaCorrente, Funcionario.DgContaCorrente, Funcionario.InPagamentoLiquido,Funcionario.cdMatricula, Funcionario.sqContrato, FichaFinanceira.vlmensal, FichaFinanceira.dtCompetencia, "
                    glbSQL = glbSQL & " FichaFinanceira.dtPagamento, FichaFinanceira.cdVerba As cdVerba, 0 as cdVerbaPara, inRetificacao, sqCategoria, "
                    glbSQL = glbSQL & " inSituacaoFuncional, dtAdmissao, dtrescisao, dtCalcRescisao, dtReintegracao, "
                    glbSQL = glbSQL & " FichaFinanceira.vlcomplemento, FichaFinanceira.qtintegral, FichaFinanceira.qtmensal, "
                    glbSQL = glbSQL & " Pessoa.nmPessoa, Pessoa.cdPessoa, Verba.TpCategoria "

                    glbSQL = glbSQL & " FROM Funcionario, Pessoa , Lotacao, SELLEBEX_VERBA_TOTALIZADORA, FichaFinanceira, Verba, " & locTabWorkMatricula
                    glbSQL = glbSQL & " WHERE (Funcionario.CdPessoa = Pessoa.CdPessoa)"
                    glbSQL = glbSQL & " AND (Funcionario.CdLocal = Lotacao.cdLocal) "
                    glbSQL = glbSQL & " AND Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma
                    glbSQL = glbSQL & " AND Funcionario.CdLocal > 0"

                    glbSQL = glbSQL & " AND Funcionario.cdmatricula = " & locTabWorkMatricula & ".cdMatricula "
                    glbSQL = glbSQL & " AND Funcionario.sqContrato = " & locTabWorkMatricula & ".sqContrato "

                    glbSQL = glbSQL & " and ((dtCalcRescisao is null or dtCalcRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#)"
                    glbSQL = glbSQL & " or (dtRescisao is null or dtRescisao >= #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#))"


                    glbSQL = glbSQL & " and (FichaFinanceira.cdmatricula = Funcionario.cdmatricula"
                    glbSQL = glbSQL & " and  FichaFinanceira.sqContrato = Funcionario.sqContrato and FichaFinanceira.sqHabilitacao > 0"
                    glbSQL = glbSQL & " and  FichaFinanceira.cdVerba = SELLEBEX_VERBA_TOTALIZADORA.CD_VERBA"

                    If locCdEmpresasAgrup(locIndice) = 99 Then
                        glbSQL = glbSQL & " and not FichaFinanceira.tpcalculo in (1,3,6,7,9,10,11)  "
                    Else
                        glbSQL = glbSQL & " and  FichaFinanceira.tpcalculo = " & locCdEmpresasAgrup(locIndice)
                    End If

                    If locCdEmpresasAgrup(locIndice) = 10 Then
                        glbSQL = glbSQL & " and FichaFinanceira.dtPagamento between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
                    Else
                        glbSQL = glbSQL & " and FichaFinanceira.DtCompetencia between #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#"
                    End If

                    glbSQL = glbSQL & " and SELLEBEX_VERBA_TOTALIZADORA.CD_VERBA = Verba.cdVerba "

                    glbSQL = glbSQL & " and SELLEBEX_VERBA_TOTALIZADORA.DT_INICIO_VALIDADE = (SELECT MAX (DT_INICIO_VALIDADE) FROM SELLEBEX_VERBA_TOTALIZADORA WHERE DT_INICIO_VALIDADE <= FICHAFINANCEIRA.dtCompetencia))"


                    glbSQL = glbSQL & modSELECAO.funSQLSelecao(locTabWorkFuncionario, dadosSelecaoFuncionario)

                    glbSQL = glbSQL & " ORDER BY "
                    glbSQL = glbSQL & " TIPOREG, FichaFinanceira.DtCompetencia, Funcionario.cdmatricula, Funcionario.sqContrato, sqCategoria, FichaFinanceira.cdVerba "

                    If locTabWorkFuncionario <> "Funcionario" Then
                        glbSQL = subTabWorkFuncionarioSubstituicao(locTabWorkFuncionario, glbSQL)
                    End If

                    ' Before the main insert, employees are removed from the work table when, in
                    ' the period, they have no entry that is either verba 1013 with a positive
                    ' value or a verba of category P, V or D, with a type in the list (or, with
                    ' the others box, any type outside the fixed set). The main query joins this
                    ' table, so removed employees produce no rows.
                    If locListaTpCalculo <> "" Then
                        locWHEREInCategoriaSalarial = "           DELETE FROM " & locTabWorkFuncionario & " WHERE NOT EXISTS ( SELECT VB2.cdverba FROM fichafinanceira, VERBA VB2"
                        locWHEREInCategoriaSalarial = locWHEREInCategoriaSalarial & "       WHERE ((fichafinanceira.cdverba = 1013 AND fichafinanceira.vlmensal > 0) OR"
                        locWHEREInCategoriaSalarial = locWHEREInCategoriaSalarial & "              (VB2.CdVerba = fichafinanceira.cdVerba AND VB2.tpcategoria in ('P','V','D')))"

                        locWHEREInCategoriaSalarial = locWHEREInCategoriaSalarial & "         AND FichaFinanceira.cdmatricula = " & locTabWorkFuncionario & ".cdmatricula"
                        locWHEREInCategoriaSalarial = locWHEREInCategoriaSalarial & "         AND  FichaFinanceira.sqContrato = " & locTabWorkFuncionario & ".sqContrato and FichaFinanceira.sqHabilitacao > 0"
                        If parForm.chkCalculoOutros.Value = VBRUN.CheckBoxConstants.vbChecked Then
                            locWHEREInCategoriaSalarial = locWHEREInCategoriaSalarial & "     AND (NOT FichaFinanceira.tpcalculo IN (1,3,6,7,9,10,11) OR FichaFinanceira.tpcalculo in (" & locListaTpCalculo & ")) "
                        Else
                            locWHEREInCategoriaSalarial = locWHEREInCategoriaSalarial & "     AND FichaFinanceira.tpcalculo IN (" & locListaTpCalculo & ")"
                        End If

                        locWHEREInCategoriaSalarial = locWHEREInCategoriaSalarial & " AND FichaFinanceira.DtCompetencia BETWEEN #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# AND #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# )"
                        If Not supCreateRecordset(locWHEREInCategoriaSalarial, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                            AbreDatabaseEmpresa(glbCdEmpresa)
                            Exit Function
                        End If
                    End If

                    ' Runs the union insert into the aggregate table; on failure the current
                    ' employer is reopened and the run ends with False.
                    If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma, snpHistoricoGeracao) Then
                        AbreDatabaseEmpresa(glbCdEmpresa)
                        Exit Function
                    End If

                    ' Removes rows whose type, habilitation and competence match a
                    ' HabilitacaoCalculo with tpCalculo 10 and inTransitaFolhaComp = -1; since
                    ' TPCALCULO holds the selected type, only rows gathered for type 10 can match.
                    ' It runs after every insert, through supExecutaSQL on the company ODBC
                    ' connection.
                    locSQLExclusao = "DELETE FROM " & NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr
                    locSQLExclusao = locSQLExclusao & " Where Exists"
                    locSQLExclusao = locSQLExclusao & " ("
                    locSQLExclusao = locSQLExclusao & "     SELECT tpCalculo"
                    locSQLExclusao = locSQLExclusao & "     FROM HabilitacaoCalculo HC"
                    locSQLExclusao = locSQLExclusao & "     WHERE(HC.tpCalculo = 10"
                    locSQLExclusao = locSQLExclusao & "           AND HC.tpCalculo = " & NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr & ".TPCALCULO"
                    locSQLExclusao = locSQLExclusao & "           AND HC.sqHabilitacao = " & NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr & ".SQHABILITACAO"
                    locSQLExclusao = locSQLExclusao & "           AND HC.dtCompetencia = " & NomeDatabaseGPWork & ".DBO." & locTabelaPrinciAgr & ".DTCOMPETENCIA"
                    locSQLExclusao = locSQLExclusao & "           AND HC.inTransitaFolhaComp = -1)"
                    locSQLExclusao = locSQLExclusao & " )"

                    If Not supExecutaSQL(locSQLExclusao, 0, glbDatabaseEmpresaODBC) Then
                        AbreDatabaseEmpresa(glbCdEmpresa)

                        Exit Function
                    End If

                Next

            Next

            ' The reading passes use the current employer's database for their lookups, so it is
            ' reopened after the last affiliated employer.
            AbreDatabaseEmpresa(glbCdEmpresa)

            ' Pass 0 reads pay-item rows sorted so that rows with the same employee, contract,
            ' category and pay item are adjacent; pass 1 reads totalizer rows sorted by employer,
            ' competence, employee and type, so rows of one type for an employee are adjacent.
            For locIndice = 0 To 1

                If locIndice = 0 Then
                    glbSQL = "SELECT * FROM " & locTabelaPrinciAgr & " WHERE TIPOREG  = " & locIndice
                    glbSQL = glbSQL & " ORDER BY TIPOREG, tpCalcSIAPC, cdEmpresa, DtCompetencia, cdmatricula, sqContrato, sqCategoria, cdVerba"
                Else
                    ' Pass 1 closes the pass-0 recordset and resets the accumulators and trackers,
                    ' so nothing carries over from the pay-item lines.
                    snpHistoricoGeracao.Close()

                    locRegValor = 0
                    parForm.Controlador.locSegSelecionado = 0
                    locLinha = ""
                    locMatriculaAnt = 0
                    locSqContratoAnt = 0
                    locVlMensalPessoal = 0
                    locVlMensalCalculo = 0
                    locTipoReg = ""
                    locDtCompetenciaAnt = ""

                    glbSQL = "SELECT * FROM " & locTabelaPrinciAgr & " WHERE TIPOREG  >= " & locIndice
                    glbSQL = glbSQL & " ORDER BY cdEmpresa, DtCompetencia, cdmatricula, sqContrato, TIPOREG "
                End If


                ' The aggregate table is read from the work database by its unqualified name; a
                ' failed read ends the run with False.
                If Not supCreateRecordset(glbSQL, 0, glbDatabaseWork, glbDataBaseWorkODBC, CType(2, TipoRecordset), glbPlataforma, snpHistoricoGeracao) Then
                    Exit Function
                End If

                ' With rows and chkAtualiza, a transaction begins for this pass, and with optTodos
                ' the register-2 history for exactly this dtDe/dtAte pair is deleted.
                If snpHistoricoGeracao.RecordCount > 0 Then
                    If parForm.chkAtualiza.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        supBeginTrans()

                        If parForm.optTodos.Checked Then
                            glbSQL = "DELETE FROM SelleBexSiapcHistoricoGeracao WHERE  cdRegistro = 2 and dtCompetenciaDe = #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "# and dtCompetenciaAte =  #" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "# "

                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                                Exit Function
                            End If
                        End If

                    End If

                    ' The paying account comes from the employer's filial; if either lookup
                    ' returns no row the previous values, initially 0 and empty, stay in use.
                    glbSQL = "Select cdFilial from Empresa"
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork)
                    If Not snpWork.EOF Then
                        locCdFilial = snpWork("cdFilial").Value
                    End If
                    Call snpWork.Close()

                    glbSQL = "Select nrContaCorrente, nrBancoContaCorrente, nrAgenciaContaCorrente from filial where cdfilial = " & locCdFilial
                    supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork)
                    If Not snpWork.EOF Then
                        locNrConta = snpWork("NrContaCorrente").Value
                        locNRBancoContaPagar = snpWork("NrbancoContaCorrente").Value
                        locNrAgenciaContaPagar = snpWork("NrAgenciaContaCorrente").Value
                    End If
                    Call snpWork.Close()
                End If

                Dim locCdEmpresaWhile As Short = glbCdEmpresa

                While Not snpHistoricoGeracao.EOF
                    If parForm.Controlador.locCancela Then Exit While

                    VB6Methods.DoEvents6()

                    ' When the row's employer changes, AbreDatabaseEmpresa is called with the
                    ' tracked code and the tracker then takes the row's code.
                    If snpHistoricoGeracao("cdEmpresa").Value <> locCdEmpresaWhile Then
                        AbreDatabaseEmpresa(locCdEmpresaWhile)
                        locCdEmpresaWhile = snpHistoricoGeracao("cdEmpresa").Value
                    End If

                    locRegValor = locRegValor + 1
                    parForm.lblPnlAviso.Text = "Aguarde...Gerando Folha de Pagamento " & CStr(locRegValor) & " de " & CStr(snpHistoricoGeracao.RecordCount)


                    ' Rows whose functional situation 1 to 4 is not selected are skipped without
                    ' output or history.
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(1) = True Then
                        If snpHistoricoGeracao("inSituacaoFuncional").Value = 1 Then
                            GoTo LeHistorico_MoveNext
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(2) = True Then
                        If snpHistoricoGeracao("inSituacaoFuncional").Value = 2 Then
                            GoTo LeHistorico_MoveNext
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(3) = True Then
                        If snpHistoricoGeracao("inSituacaoFuncional").Value = 3 Then
                            GoTo LeHistorico_MoveNext
                        End If
                    End If
                    If Not dadosSelecaoFuncionario.inSituacaoFuncional(4) = True Then
                        If snpHistoricoGeracao("inSituacaoFuncional").Value = 4 Then
                            GoTo LeHistorico_MoveNext
                        End If
                    End If


                    If snpHistoricoGeracao("TIPOREG").Value = 0 Then
                        If (VB6Methods.IsDate6(snpHistoricoGeracao("dtCalcRescisao").Value)) Then
                            'Exclui os calculso retroativos de desligados para a competencia do funcionario (SQ200024727)
                            'Exclui apenas as competencias > Data de desligamento
                            If Not (Year(CDate(snpHistoricoGeracao("dtAdmissao").Value)) = Year(CDate(dadosSelecaoFuncionario.dtDe)) And
                                Month(CDate(snpHistoricoGeracao("dtAdmissao").Value)) = Month(CDate(dadosSelecaoFuncionario.dtDe)) And
                                Year(CDate(snpHistoricoGeracao("dtCalcRescisao").Value)) = Year(CDate(dadosSelecaoFuncionario.dtDe)) And
                                Month(CDate(snpHistoricoGeracao("dtCalcRescisao").Value)) = Month(CDate(dadosSelecaoFuncionario.dtDe))) Then
                                ' The termination test compares yyyy/mm/dd strings, whose text
                                ' order equals date order, and is bypassed when admission and
                                ' calculated termination both fall in the month of dtDe.
                                If VB6Methods.Format6(VB6Methods.CDate6(snpHistoricoGeracao("dtCalcRescisao").Value), "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0) Then
                                    GoTo LeHistorico_MoveNext
                                End If
                            End If
                        End If


                        ' A new competence resets the employee tracker, so the same employee in
                        ' the next competence counts as new.
                        If locDtCompetenciaAnt <> snpHistoricoGeracao("DtCompetencia").Value Then
                            locDtCompetenciaAnt = snpHistoricoGeracao("DtCompetencia").Value
                            locMatriculaAnt = 0
                        End If

                        ' On a new employee/contract the trackers take its values; the empty Then
                        ' branch leaves them unchanged for the same employee.
                        If (locMatriculaAnt = snpHistoricoGeracao("cdMatricula").Value) And (locSqContratoAnt = snpHistoricoGeracao("Sqcontrato").Value) Then

                        Else
                            locMatriculaAnt = snpHistoricoGeracao("cdMatricula").Value
                            locSqContratoAnt = snpHistoricoGeracao("Sqcontrato").Value
                            locCodigoAux = snpHistoricoGeracao("cdVerba").Value
                        End If

                        ' Look-ahead sum: AbsolutePosition is zero-based, so the last row is
                        ' excluded. If the next row has the same pay item, employee and contract,
                        ' this row's signed value is added to locVlMensalCalculo12 and the row is
                        ' skipped, so the last row of the run writes the total. Three rows of 50,
                        ' 30 and 20 under category P with inRetificacao C give one line of 100.
                        If snpHistoricoGeracao.RecordCount <> snpHistoricoGeracao.AbsolutePosition + 1 Then
                            locCodigoAux = snpHistoricoGeracao("cdVerba").Value
                            snpHistoricoGeracao.MoveNext()

                            If (locCodigoAux = snpHistoricoGeracao("cdVerba").Value) And (locMatriculaAnt = snpHistoricoGeracao("cdMatricula").Value) And (locSqContratoAnt = snpHistoricoGeracao("Sqcontrato").Value) Then
                                snpHistoricoGeracao.MovePrevious()
                                ' Sign rule: P and V add for inRetificacao C or B and subtract
                                ' otherwise; D adds for D or B and subtracts otherwise; any other
                                ' category always adds.
                                If (snpHistoricoGeracao("TpCategoria").Value = "P") Or (snpHistoricoGeracao("TpCategoria").Value = "V") Then
                                    If Trim(snpHistoricoGeracao("inRetificacao").Value) = "C" Or Trim(snpHistoricoGeracao("inRetificacao").Value) = "B" Then
                                        locVlMensalCalculo12 = locVlMensalCalculo12 + snpHistoricoGeracao("vlMensal").Value
                                    Else
                                        locVlMensalCalculo12 = locVlMensalCalculo12 - snpHistoricoGeracao("vlMensal").Value
                                    End If
                                ElseIf snpHistoricoGeracao("TpCategoria").Value = "D" Then
                                    If Trim(snpHistoricoGeracao("inRetificacao").Value) = "D" Or Trim(snpHistoricoGeracao("inRetificacao").Value) = "B" Then
                                        locVlMensalCalculo12 = locVlMensalCalculo12 + snpHistoricoGeracao("vlMensal").Value
                                    Else
                                        locVlMensalCalculo12 = locVlMensalCalculo12 - snpHistoricoGeracao("vlMensal").Value
                                    End If
                                Else
                                    locVlMensalCalculo12 = locVlMensalCalculo12 + snpHistoricoGeracao("vlMensal").Value
                                End If
                                GoTo LeHistorico_MoveNext
                            Else
                                snpHistoricoGeracao.MovePrevious()
                            End If
                        End If

                        locTipoReg = ""
                        ' The first character encodes the selected type: 9 gives 1, 6 gives 2, 3
                        ' gives 3, 1 gives 4, 10 gives 5; any other, including 99, gives 9 plus
                        ' the type's description from TipoCalculo, looked up by the entry's own
                        ' type.
                        locTpCalculo = snpHistoricoGeracao("tpCalculo").Value
                        Select Case locTpCalculo
                            Case 9
                                locCampoAux = "1"
                            Case 6
                                locCampoAux = "2"
                            Case 3
                                locCampoAux = "3"
                            Case 1
                                locCampoAux = "4"
                            Case 10
                                locCampoAux = "5"
                            Case Else
                                locCampoAux = "9"
                                locTipoReg = BuscaDescricao("TipoCalculo", snpHistoricoGeracao("tpCalculoGP").Value, "cdTipoCalculo", "dsTipoCalculo", "")
                        End Select

                        ' Both layouts give 12 characters: with locGeraAgrupado = 1 employer (3),
                        ' registration (7) and contract (2), so employer 5, registration 1234,
                        ' contract 1 give 005000123401; otherwise registration in 10 digits and
                        ' contract in 2.
                        If parForm.Controlador.locGeraAgrupado = 1 Then
                            locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("cdEmpresa").Value, "000", 0, 0), "@@@", 0, 0) & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("cdMatricula").Value, "0000000", 0, 0), "@@@@@@@", 0, 0) & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("Sqcontrato").Value, "00", 0, 0), "@@", 0, 0)
                        Else
                            locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("cdMatricula").Value, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0) & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("Sqcontrato").Value, "00", 0, 0), "@@", 0, 0)
                        End If
                        ' Competence and payment dates follow as ddmmyyyy, then the constant
                        ' "000".
                        locCampoAux = locCampoAux & VB6Methods.Format6(snpHistoricoGeracao("DtCompetencia").Value, "ddmmyyyy", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(snpHistoricoGeracao("DtPagamento").Value, "ddmmyyyy", 0, 0)

                        locCampoAux = locCampoAux & "000"

                        If (snpHistoricoGeracao("TpCategoria").Value = "P") Or (snpHistoricoGeracao("TpCategoria").Value = "V") Then
                            If Trim(snpHistoricoGeracao("inRetificacao").Value) = "C" Or Trim(snpHistoricoGeracao("inRetificacao").Value) = "B" Then
                                locVlMensalCalculo12 = locVlMensalCalculo12 + snpHistoricoGeracao("vlMensal").Value
                            Else
                                locVlMensalCalculo12 = locVlMensalCalculo12 - snpHistoricoGeracao("vlMensal").Value
                            End If
                        ElseIf snpHistoricoGeracao("TpCategoria").Value = "D" Then
                            If Trim(snpHistoricoGeracao("inRetificacao").Value) = "D" Or Trim(snpHistoricoGeracao("inRetificacao").Value) = "B" Then
                                locVlMensalCalculo12 = locVlMensalCalculo12 + snpHistoricoGeracao("vlMensal").Value
                            Else
                                locVlMensalCalculo12 = locVlMensalCalculo12 - snpHistoricoGeracao("vlMensal").Value
                            End If
                        Else
                            locVlMensalCalculo12 = locVlMensalCalculo12 + snpHistoricoGeracao("vlMensal").Value
                        End If

                        ' Negative totals are written as zero; the amount goes in hundredths over
                        ' 17 digits, so 1234.56 becomes 00000000000123456, and the accumulator is
                        ' then cleared for the next pay item.
                        If locVlMensalCalculo12 < 0 Then
                            locVlMensalCalculo12 = 0
                        End If

                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(locVlMensalCalculo12 * 100, "00000000000000000", 0, 0), "@@@@@@@@@@@@@@@@@", 0, 0)
                        locVlMensalCalculo12 = 0

                        ' Category character: F becomes T, P becomes V, and any other category is
                        ' written as stored.
                        If snpHistoricoGeracao("TpCategoria").Value = "F" Then
                            locCampoAux = locCampoAux & "T"
                        Else
                            If snpHistoricoGeracao("TpCategoria").Value = "P" Then
                                locCampoAux = locCampoAux & "V"
                            Else
                                locCampoAux = locCampoAux & snpHistoricoGeracao("TpCategoria").Value
                            End If
                        End If

                        'Define a incidência de pensão alimenticia
                        glbSQL = "Select cdIncidencia from VerbaIncidencia where cdVerba = " & snpHistoricoGeracao("cdVerba").Value & " and cdIncidencia in(3120,3121,3122)"
                        ' Only the first incidence row among 3120 to 3122 is examined; 3120 or
                        ' 3122 writes S, while 3121 or no row writes N.
                        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork)
                        If Not snpWork.EOF Then
                            If snpWork("cdIncidencia").Value = 3120 Or snpWork("cdIncidencia").Value = 3122 Or snpWork("cdIncidencia").Value = 3122 Then
                                locCampoAux = locCampoAux & "S"
                            Else
                                locCampoAux = locCampoAux & "N"
                            End If
                        Else
                            locCampoAux = locCampoAux & "N"
                        End If
                        snpWork.Close()

                        ' Bank fields: the filial's bank and agency in five digits and its account
                        ' left-padded with zeros to 20, then the employee's bank and agency in
                        ' five digits, the account through Val in 19 digits and the check digit in
                        ' one. Val stops at the first non-numeric character, so an account "12-3"
                        ' becomes 12 and a digit "X" becomes 0.
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(locNRBancoContaPagar, "00000", 0, 0), "@@@@@", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(locNrAgenciaContaPagar, "00000", 0, 0), "@@@@@", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(Right("00000000000000000000" & locNrConta, 20), "@@@@@@@@@@@@@@@@@@@@", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("NrbancoContaCorrente").Value, "00000", 0, 0), "@@@@@", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("NrAgenciaContaCorrente").Value, "00000", 0, 0), "@@@@@", 0, 0)
                        locCampoAux = locCampoAux & Mid(VB6Methods.Format6(VB6Methods.Format6(Val(snpHistoricoGeracao("NrContaCorrente").Value), "0000000000000000000", 0, 0), "@@@@@@@@@@@@@@@@@@@", 0, 0), 1, 19)
                        locCampoAux = locCampoAux & Mid(VB6Methods.Format6(VB6Methods.Format6(Val(snpHistoricoGeracao("dgContaCorrente").Value), "0", 0, 0), "@", 0, 0), 1, 1)

                        locTipoReg = RetiraAcentuacao(locTipoReg)
                        locTipoReg = UCase(Trim(Left(locTipoReg, 30)))
                        ' The type description is cut and padded to 30 characters; for the five
                        ' named types it is blank, giving 30 spaces.
                        locCampoAux = locCampoAux & locTipoReg & Space(30 - VB6Methods.Len6(Mid(locTipoReg, 1, 30)))

                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("cdverbapara").Value, "00000", 0, 0), "@@@@@", 0, 0)

                        locCampoAux = Tira_Enter(locCampoAux)
                        ' In this file the whole line is the history key, so with optNovas a line
                        ' is suppressed only when an identical line was logged before.
                        locLinha = locCampoAux

                        If parForm.optNovas.Checked Then
                            glbSQL = "select * from SelleBexSiapcHistoricoGeracao where  cdRegistro = 2 and cdChave = """ & supDuplicaAspas(locLinha) & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpHistoricoGeracao1) Then
                                Exit Function
                            End If
                            If Not snpHistoricoGeracao1.EOF Then
                                locConteudoHistorico = snpHistoricoGeracao1("dsConteudo").Value
                                If locCampoAux = locConteudoHistorico Then
                                    GoTo LeHistorico_Prox
                                End If
                            End If
                            Call snpHistoricoGeracao1.Close()
                        End If

                        ' The header is written only here, before the first pay-item line;
                        ' totalizer lines in pass 1 increment the same counter without this check.
                        parForm.Controlador.locRegProcesso = parForm.Controlador.locRegProcesso + 1
                        If parForm.Controlador.locRegProcesso = 1 Then
                            Call VB6FileMethods.FilePrintLine6(1, parForm.Controlador.locCabecalho)
                        End If
                        Call VB6FileMethods.FilePrintLine6(1, locCampoAux)
                        locCampoAux = ""

                    Else
                        ' A zero value with nothing accumulated for the employee is skipped
                        ' without output or history.
                        If (snpHistoricoGeracao("vlMensal").Value = 0 And locVlMensalPessoal = 0) Then
                            GoTo LeHistorico_MoveNext
                        End If
                        If (VB6Methods.IsDate6(snpHistoricoGeracao("dtCalcRescisao").Value)) Then
                            'Exclui os calculso retroativos de desligados para a competencia do funcionario (SQ200024727)
                            'Exclui apenas as competencias > Data de desligamento
                            If Not (Year(CDate(snpHistoricoGeracao("dtAdmissao").Value)) = Year(CDate(dadosSelecaoFuncionario.dtDe)) And
                                Month(CDate(snpHistoricoGeracao("dtAdmissao").Value)) = Month(CDate(dadosSelecaoFuncionario.dtDe)) And
                                Year(CDate(snpHistoricoGeracao("dtCalcRescisao").Value)) = Year(CDate(dadosSelecaoFuncionario.dtDe)) And
                                Month(CDate(snpHistoricoGeracao("dtCalcRescisao").Value)) = Month(CDate(dadosSelecaoFuncionario.dtDe))) Then
                                If VB6Methods.Format6(VB6Methods.CDate6(snpHistoricoGeracao("dtCalcRescisao").Value), "yyyy/mm/dd", 0, 0) < VB6Methods.Format6(VB6Methods.CDate6(dadosSelecaoFuncionario.dtDe), "yyyy/mm/dd", 0, 0) Then
                                    GoTo LeHistorico_MoveNext
                                End If
                            End If
                        End If


                        If locDtCompetenciaAnt <> snpHistoricoGeracao("DtCompetencia").Value Then
                            locDtCompetenciaAnt = snpHistoricoGeracao("DtCompetencia").Value
                            locMatriculaAnt = 0
                        End If

                        If (locMatriculaAnt = snpHistoricoGeracao("cdMatricula").Value) And (locSqContratoAnt = snpHistoricoGeracao("Sqcontrato").Value) Then

                        Else
                            locMatriculaAnt = snpHistoricoGeracao("cdMatricula").Value
                            locSqContratoAnt = snpHistoricoGeracao("Sqcontrato").Value
                            locCodigoAux = snpHistoricoGeracao("TIPOREG").Value
                        End If

                        ' Rows of pay item 2200 are not merged with the next row, so each one
                        ' builds its own line.
                        If snpHistoricoGeracao("CdVerba").Value <> 2200 Then
                            ' Look-ahead as in pass 0, but keyed on TIPOREG: consecutive rows of
                            ' the same totalizer type for one employee and contract are summed
                            ' into locVlMensalPessoal, and only the last one writes.
                            If snpHistoricoGeracao.RecordCount <> snpHistoricoGeracao.AbsolutePosition + 1 Then
                                locCodigoAux = snpHistoricoGeracao("TIPOREG").Value
                                snpHistoricoGeracao.MoveNext()

                                If (locCodigoAux = snpHistoricoGeracao("TIPOREG").Value) And (locMatriculaAnt = snpHistoricoGeracao("cdMatricula").Value) And (locSqContratoAnt = snpHistoricoGeracao("Sqcontrato").Value) Then
                                    snpHistoricoGeracao.MovePrevious()
                                    ' Value source by type: 1 to 6 use vlMensal, 7 divides
                                    ' qtIntegral by 5 (40 gives 8), 8 uses qtIntegral, 9 qtMensal
                                    ' and 10 the numeric part of vlComplemento.
                                    Select Case snpHistoricoGeracao("TIPOREG").Value
                                        '<Campos Numericos >
                                        Case 1, 2, 3, 4, 5, 6
                                            locVlMensalCalculo = snpHistoricoGeracao("vlMensal").Value
                                        Case 7
                                            locVlMensalCalculo = snpHistoricoGeracao("qtIntegral").Value / 5
                                        Case 8
                                            locVlMensalCalculo = snpHistoricoGeracao("qtIntegral").Value
                                        Case 9
                                            locVlMensalCalculo = snpHistoricoGeracao("qtMensal").Value
                                        Case 10
                                            locVlMensalCalculo = Val(snpHistoricoGeracao("vlComplemento").Value)
                                    End Select
                                    If snpHistoricoGeracao("TpCategoria").Value = "P" Or snpHistoricoGeracao("TpCategoria").Value = "V" Then
                                        If Trim(snpHistoricoGeracao("inRetificacao").Value) = "C" Or Trim(snpHistoricoGeracao("inRetificacao").Value) = "B" Then
                                            locVlMensalPessoal = locVlMensalPessoal + locVlMensalCalculo
                                        Else
                                            locVlMensalPessoal = locVlMensalPessoal - locVlMensalCalculo
                                        End If
                                    ElseIf snpHistoricoGeracao("TpCategoria").Value = "D" Then
                                        If Trim(snpHistoricoGeracao("inRetificacao").Value) = "D" Or Trim(snpHistoricoGeracao("inRetificacao").Value) = "B" Then
                                            locVlMensalPessoal = locVlMensalPessoal + locVlMensalCalculo
                                        Else
                                            locVlMensalPessoal = locVlMensalPessoal - locVlMensalCalculo
                                        End If
                                    Else
                                        locVlMensalPessoal = locVlMensalPessoal + locVlMensalCalculo
                                    End If
                                    GoTo LeHistorico_MoveNext
                                Else
                                    snpHistoricoGeracao.MovePrevious()
                                End If
                            End If
                        End If

                        locTipoReg = ""
                        locTpCalculo = snpHistoricoGeracao("tpCalculo").Value
                        Select Case locTpCalculo
                            Case 9
                                locCampoAux = "1"
                            Case 6
                                locCampoAux = "2"
                            Case 3
                                locCampoAux = "3"
                            Case 1
                                locCampoAux = "4"
                            Case 10
                                locCampoAux = "5"
                            Case Else
                                locCampoAux = "9"
                                locTipoReg = BuscaDescricao("TipoCalculo", snpHistoricoGeracao("tpCalculoGP").Value, "cdTipoCalculo", "dsTipoCalculo", "")
                        End Select

                        If parForm.Controlador.locGeraAgrupado = 1 Then
                            locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("cdEmpresa").Value, "000", 0, 0), "@@@", 0, 0) & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("cdMatricula").Value, "0000000", 0, 0), "@@@@@@@", 0, 0) & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("Sqcontrato").Value, "00", 0, 0), "@@", 0, 0)
                        Else
                            locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("cdMatricula").Value, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0) & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("Sqcontrato").Value, "00", 0, 0), "@@", 0, 0)
                        End If
                        locCampoAux = locCampoAux & VB6Methods.Format6(snpHistoricoGeracao("DtCompetencia").Value, "ddmmyyyy", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(snpHistoricoGeracao("DtPagamento").Value, "ddmmyyyy", 0, 0)

                        locCampoAux = locCampoAux & "000"

                        Select Case snpHistoricoGeracao("TIPOREG").Value
                            '<Campos Numericos >
                            Case 1, 2, 3, 4, 5, 6
                                locVlMensalCalculo = snpHistoricoGeracao("vlMensal").Value
                            Case 7
                                locVlMensalCalculo = snpHistoricoGeracao("qtIntegral").Value / 5
                            Case 8
                                locVlMensalCalculo = snpHistoricoGeracao("qtIntegral").Value
                            Case 9
                                locVlMensalCalculo = snpHistoricoGeracao("qtMensal").Value
                            Case 10
                                locVlMensalCalculo = Val(snpHistoricoGeracao("vlComplemento").Value)
                        End Select
                        If snpHistoricoGeracao("TpCategoria").Value = "P" Or snpHistoricoGeracao("TpCategoria").Value = "V" Then
                            If Trim(snpHistoricoGeracao("inRetificacao").Value) = "C" Or Trim(snpHistoricoGeracao("inRetificacao").Value) = "B" Then
                                locVlMensalPessoal = locVlMensalPessoal + locVlMensalCalculo
                            Else
                                locVlMensalPessoal = locVlMensalPessoal - locVlMensalCalculo
                            End If
                        ElseIf snpHistoricoGeracao("TpCategoria").Value = "D" Then
                            If Trim(snpHistoricoGeracao("inRetificacao").Value) = "D" Or Trim(snpHistoricoGeracao("inRetificacao").Value) = "B" Then
                                locVlMensalPessoal = locVlMensalPessoal + locVlMensalCalculo
                            Else
                                locVlMensalPessoal = locVlMensalPessoal - locVlMensalCalculo
                            End If
                        Else
                            locVlMensalPessoal = locVlMensalPessoal + locVlMensalCalculo
                        End If

                        ' Clamped at zero and written in hundredths like pay items, so for type 8
                        ' a qtIntegral of 160 becomes 00000000000016000.
                        If locVlMensalPessoal < 0 Then
                            locVlMensalPessoal = 0
                        End If
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(locVlMensalPessoal * 100, "00000000000000000", 0, 0), "@@@@@@@@@@@@@@@@@", 0, 0)
                        locVlMensalPessoal = 0

                        ' Class character: T for types 1 to 6, O for 7 to 10.
                        Select Case snpHistoricoGeracao("TIPOREG").Value
                            Case 1 To 6
                                locCampoAux = locCampoAux & "T"
                            Case 7 To 10
                                locCampoAux = locCampoAux & "O"
                        End Select

                        'Define a incidência de pensão alimenticia
                        glbSQL = "Select cdIncidencia from VerbaIncidencia where cdVerba = " & snpHistoricoGeracao("cdVerba").Value & " and cdIncidencia in(3120,3121,3122)"
                        supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork)
                        If Not snpWork.EOF Then
                            If snpWork("cdIncidencia").Value = 3120 Or snpWork("cdIncidencia").Value = 3122 Or snpWork("cdIncidencia").Value = 3122 Then
                                locCampoAux = locCampoAux & "S"
                            Else
                                locCampoAux = locCampoAux & "N"
                            End If
                        Else
                            locCampoAux = locCampoAux & "N"
                        End If
                        snpWork.Close()

                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(locNRBancoContaPagar, "00000", 0, 0), "@@@@@", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(locNrAgenciaContaPagar, "00000", 0, 0), "@@@@@", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(locNrConta, "00000000000000000000", 0, 0), "@@@@@@@@@@@@@@@@@@@@", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("NrbancoContaCorrente").Value, "00000", 0, 0), "@@@@@", 0, 0)
                        locCampoAux = locCampoAux & VB6Methods.Format6(VB6Methods.Format6(snpHistoricoGeracao("NrAgenciaContaCorrente").Value, "00000", 0, 0), "@@@@@", 0, 0)
                        locCampoAux = locCampoAux & Mid(VB6Methods.Format6(VB6Methods.Format6(Val(snpHistoricoGeracao("NrContaCorrente").Value), "0000000000000000000", 0, 0), "@@@@@@@@@@@@@@@@@@@", 0, 0), 1, 19)
                        locCampoAux = locCampoAux & Mid(VB6Methods.Format6(VB6Methods.Format6(Val(snpHistoricoGeracao("dgContaCorrente").Value), "0", 0, 0), "@", 0, 0), 1, 1)

                        ' Fixed description per type, cut and padded to 30 characters, using the
                        ' same texts as the totalizer lines of TCE_4960.TXT.
                        Select Case snpHistoricoGeracao("TIPOREG").Value
                        '< Campos Numericos >
                            Case 1
                                locTipoReg = RetiraAcentuacao("TCERS804-Total de horas extras")
                            Case 2
                                locTipoReg = RetiraAcentuacao("TCERS805-Base cálc. desc. prev")
                            Case 3
                                locTipoReg = RetiraAcentuacao("TCERS806-Base cálculo do IRRF")
                            Case 4
                                locTipoReg = RetiraAcentuacao("TCERS801-Total de vantagens")
                            Case 5
                                locTipoReg = RetiraAcentuacao("TCERS802-Total de descontos")
                            Case 6
                                locTipoReg = RetiraAcentuacao("TCERS803-Total Liquido")

                            Case 7
                                locTipoReg = RetiraAcentuacao("TCERS901-Jornada sem. trabalho")
                            Case 8
                                locTipoReg = RetiraAcentuacao("TCERS902-Jornada men. trabalho")
                            Case 9
                                locTipoReg = RetiraAcentuacao("TCERS903-Qtde horas normais")
                            Case 10
                                locTipoReg = RetiraAcentuacao("TCERS904-Qtde total horas ext.")
                        End Select

                        locTipoReg = UCase(Trim(Left(locTipoReg, 30)))
                        locCampoAux = locCampoAux & locTipoReg & Space(30 - VB6Methods.Len6(Mid(locTipoReg, 1, 30)))

                        ' Same five-character code as in the pay-item file, so type 7 gives 99901.
                        Select Case snpHistoricoGeracao("TIPOREG").Value
                            Case 1 To 3
                                locCampoAux = locCampoAux & "9980" & snpHistoricoGeracao("TIPOREG").Value + 3
                            Case 4 To 6
                                locCampoAux = locCampoAux & "9980" & snpHistoricoGeracao("TIPOREG").Value - 3
                            Case 7 To 10
                                locCampoAux = locCampoAux & "9990" & snpHistoricoGeracao("TIPOREG").Value - 6
                        End Select

                        locCampoAux = Tira_Enter(locCampoAux)
                        locLinha = locCampoAux


                        If parForm.optNovas.Checked Then
                            glbSQL = "select * from SelleBexSiapcHistoricoGeracao where  cdRegistro = 2 and cdChave = """ & supDuplicaAspas(locLinha) & """"
                            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpHistoricoGeracao1) Then
                                Exit Function
                            End If
                            If Not snpHistoricoGeracao1.EOF Then
                                locConteudoHistorico = snpHistoricoGeracao1("dsConteudo").Value
                                If locCampoAux = locConteudoHistorico Then
                                    GoTo LeHistorico_Prox
                                End If
                            End If
                            Call snpHistoricoGeracao1.Close()
                        End If

                        ' Pass-1 lines increment the counter and are written without the header
                        ' check.
                        parForm.Controlador.locRegProcesso = parForm.Controlador.locRegProcesso + 1
                        Call VB6FileMethods.FilePrintLine6(1, locCampoAux)
                        locCampoAux = ""
                    End If
LeHistorico_Prox:
                    ' Logs register 2 with the counter as SqMovimento, the line as key, the
                    ' content, the period bounds and today's date; the insert result is not
                    ' checked.
                    If parForm.chkAtualiza.Value = VBRUN.CheckBoxConstants.vbChecked Then
                        glbSQL = "INSERT INTO SelleBexSiapcHistoricoGeracao ("
                        glbSQL = glbSQL & "cdRegistro, "
                        glbSQL = glbSQL & "SqMovimento, "
                        glbSQL = glbSQL & "cdChave, "
                        glbSQL = glbSQL & "DsConteudo, "
                        glbSQL = glbSQL & "dtCompetenciaDe, "
                        glbSQL = glbSQL & "dtCompetenciaAte, "
                        glbSQL = glbSQL & "dtGravacao) VALUES ("
                        glbSQL = glbSQL & "2, "
                        glbSQL = glbSQL & parForm.Controlador.locRegProcesso & ", "
                        glbSQL = glbSQL & """" & supDuplicaAspas(locLinha) & """, "
                        glbSQL = glbSQL & """" & supDuplicaAspas(locCampoAux) & """, "
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "mm/dd/yyyy", 0, 0) & "#, "
                        glbSQL = glbSQL & "#" & VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/dd/yyyy", 0, 0) & "#, "

                        glbSQL = glbSQL & "#" & VB6Methods.Format6(Now, "mm/dd/yyyy", 0, 0) & "#)"

                        supCreateRecordset(glbSQL, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)

                    End If
LeHistorico_MoveNext:

                    snpHistoricoGeracao.MoveNext()
                End While
            Next

            ' The current employer is reopened, the filtering option saved before the loops is
            ' written back and the controller copy is cleared.
            AbreDatabaseEmpresa(glbCdEmpresa)

            dadosSelecaoFuncionario.inOpcaoFiltragem.Value = parForm.Controlador.glfTipoSelecaoAgrupada
            parForm.Controlador.glfTipoSelecaoAgrupada = ""

            ' Trailer FINALIZADOR with the ten-digit count of data lines from both passes, written
            ' only when at least one line was written.
            If parForm.Controlador.locRegProcesso > 0 Then
                locCampoAux = "FINALIZADOR" & VB6Methods.Format6(VB6Methods.Format6(parForm.Controlador.locRegProcesso, "0000000000", 0, 0), "@@@@@@@@@@", 0, 0)
                Call VB6FileMethods.FilePrintLine6(1, locCampoAux)
            End If

            ' Commits when the last pass read rows and chkAtualiza is checked.
            If snpHistoricoGeracao.RecordCount > 0 Then
                If parForm.chkAtualiza.Value = VBRUN.CheckBoxConstants.vbChecked Then
                    supCommitTrans()
                End If
            End If

            snpHistoricoGeracao.Close()

            VB6FileMethods.FileClose6(1)

            ' The result is True only when neither pass was cancelled; a cancel in pass 0 still
            ' lets pass 1 run, but the flag stays set.
            If Not parForm.Controlador.locCancela Then
                GeraFolha_2_2017 = True
            End If

        End If

    End Function


End Module
