' Builds an accounting posting table from payroll amounts and writes a critique report of what
' could not be posted. The routine first fills CritCont.rel with employees whose local has no
' lotação in the accounting organograma and with verbas that have no classification row. It then
' sums the work table's vlMensal per verba, local, indicator sequence, branch, lotação and
' project. For each group it finds the matching classification rows and builds a fixed-width
' account string from their fields. It then inserts a row into the result table or adds the amount
' to a matching one. The globals glbSql, glbSnapShot, snpWork, snpWork1 and glbParametro serve as
' shared scratch. locCampoIndicador, locVerbasFGTS and LocTabelaVerbaRetencao must be filled
' before the call.
Imports SULibrary
Imports VBLibrary
Imports VBLibrary.VBRUN
Partial Public Module modCONTABIL

    ''' <summary>
    ''' PoptDtCompetencia selects filtering by competence date or by payment date within
    ''' PDtDe..PDtAte. PtpCalculo and PsqCalculo restrict the calculation run and pick which verbas
    ''' are read. LocInTotalFilial allows classification rows keyed by branch as well as by local.
    ''' LocTamanhoMascara is the number of leading lotação characters kept in the result key.
    ''' </summary>
    Public Sub ProcessaFichaFinanceira(ByVal locTabelaWork As Object, ByVal LocTabelaVariavelWork As Object, ByVal LocNomeTabela As Object, ByVal LocCdOrganogramaContabil As Object, ByVal PcdTipoIntegracao As Object, ByVal PoptDtCompetencia As Object, ByVal PDtDe As Object, ByVal PDtAte As Object, ByVal PsqCalculo As Object, ByVal PtpCalculo As Object, ByVal LocInTotalFilial As Object, ByVal LocTamanhoMascara As Object, ByVal PdsMascara As Object, Optional ByVal PRateio As Boolean = False)

        Dim j As Integer
        Dim snpInstal As DAORecordset
        Dim snpFichaFunc As DAORecordset
        Dim snpCampoInd As DAORecordset
        Dim Item As Short
        Dim ipos As Short
        Dim brclassificacao As String = ""
        Dim dsConta As String = ""
        Dim txtString As String = ""
        Dim dsIdentificacao As String = ""
        Dim dsContaContabil As String = ""
        Dim NatOrigem As String = ""
        Dim idLancamento As String = ""
        Dim inTipoLancamento As String = ""
        Dim locTipoLancamentoRetifica As String = ""
        Dim dsString As String = ""
        Dim locSequenciaPadrao As Short
        Dim nrArquivo As Short
        Dim IndSituacao As String = ""
        Dim Contador As Short
        Dim CampoObrigatorio As Short
        Dim locDsMascaraTMP As String = ""
        Dim locFilialTMP As String = ""
        Dim inRegistro As String = ""

        ' Any runtime error jumps to TrataErro, which closes the report file and the progress
        ' window and then lets supVerificaErro decide whether to retry.
        On Error GoTo TrataErro
        ' inRegistro doubles as a marker: "-1" means a retention classification is being looked up
        ' and its Campo20 should be captured.
        inRegistro = "0"
        ' When the accounting organograma defines a branch level, locDsMascaraTMP becomes the mask
        ' cut to that many levels with its separators removed. Its length is later used as the
        ' number of leading lotação characters that identify a branch. When nrNivelFilial is zero
        ' it stays empty, so those branch prefixes come out empty.
        locFilialTMP = modComum.BuscaDescricao("organograma", LocCdOrganogramaContabil, "cdOrganograma", "nrNivelFilial", "")
        If Val(locFilialTMP) > 0 Then
            locDsMascaraTMP = modComum.BuscaDescricao("organograma", LocCdOrganogramaContabil, "cdOrganograma", "dsMascara", "")
            locDsMascaraTMP = modSULIB.supRetornaNNiveisMascara(locDsMascaraTMP, Val(locFilialTMP))
            locDsMascaraTMP = modSULIB.supTiraMascara(locDsMascaraTMP, locFilialTMP)
        End If

        ' The default indicator sequence is the second fallback when no classification exists for
        ' a group's own sequence.
        locSequenciaPadrao = LeituraSequenciaPadrao(PcdTipoIntegracao)
        nrArquivo = VB6FileMethods.FreeFile6(0)
        VB6FileMethods.FileClose6()
        ' Output mode truncates CritCont.rel, so each run's critique replaces the previous one.
        VB6FileMethods.FileOpen6(nrArquivo, RetornaDiretorioEmpresa() & "\CritCont.rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        ' Identificar Filiais Sem Local Contábil Vinculado ao Organograma Contábil
        glbSql = "SELECT cdMatricula, sqContrato, "
        glbSql = glbSql & locTabelaWork & ".cdLocal, dsLocal from "
        glbSql = glbSql & locTabelaWork & ", Local"
        glbSql = glbSql & " where Local.cdLocal = " & locTabelaWork & ".cdLocal"
        ' Organograma codes above 100 go through the break organogramas listed in Nivel. A local
        ' is reported only if none of those break organogramas holds it and at least one break
        ' entry exists. Other codes check Lotacao of the organograma itself.
        If LocCdOrganogramaContabil > 100 Then
            glbSql = glbSql & " and (not exists (Select cdLotacao from Nivel,Lotacao"
            glbSql = glbSql & " where Nivel.cdOrganograma =" & LocCdOrganogramaContabil
            glbSql = glbSql & "   and cdOrganogramaQuebra > 0 "
            glbSql = glbSql & "   and Lotacao.cdOrganograma = cdOrganogramaQuebra"
            glbSql = glbSql & "   and Lotacao.cdLocal = " & locTabelaWork & ".cdLocal)"
            glbSql = glbSql & "   and exists(Select * from Nivel Where cdOrganograma =" & LocCdOrganogramaContabil
            glbSql = glbSql & "   and cdOrganogramaQuebra > 0))"
        Else
            glbSql = glbSql & " and not exists (select cdLotacao from Lotacao"
            glbSql = glbSql & " where cdOrganograma = " & LocCdOrganogramaContabil
            glbSql = glbSql & " and Lotacao.cdLocal = " & locTabelaWork & ".cdLocal)"
        End If
        ' Grouping collapses the many work rows of one contract into a single report line per
        ' contract and local.
        glbSql = glbSql & " group by cdMatricula, sqContrato, "
        glbSql = glbSql & locTabelaWork & ".cdLocal, dsLocal"
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork) Then Exit Sub
        ' The heading is printed only when at least one offending row exists, so a clean run
        ' leaves this section out.
        If Not snpWork.EOF Then VB6FileMethods.FilePrintLine6(nrArquivo, "Funcionários com Local não Vinculados no Organograma Contábil")
        While Not snpWork.EOF
            ' For a non-principal accounting organograma, the lotação that holds the same local in
            ' the principal organograma is shown after "=>" to help place the employee.
            If LocCdOrganogramaContabil <> glbcdOrganogramaPrincipal Then
                glbSql = "Select * from Lotacao"
                glbSql = glbSql & " where cdOrganograma =" & glbcdOrganogramaPrincipal
                glbSql = glbSql & "   and cdLocal =" & snpWork!cdlocal.Value
                If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then Exit Sub
                glbParametro = ""
                If Not glbSnapShot.EOF Then
                    glbParametro = glbSnapShot!cdLotacao.Value
                End If
                glbSnapShot.Close()
            End If
            ' Example line: matrícula 123, contract 1, local 45 "Sede", principal lotação 0102
            ' gives "123-1 -> 45-Sede => 0102".
            VB6FileMethods.FilePrintLine6(nrArquivo, snpWork!cdMatricula.Value & "-" & snpWork!Sqcontrato.Value & " -> " & snpWork!cdlocal.Value & "-" & snpWork!dsLocal.Value & " => " & glbParametro)
            snpWork.MoveNext()
        End While
        snpWork.Close()

        ' Incluído Filial no Group By para Evitar Duplicação
        glbSql = "Select cdVerba, cdLocal, cdFilial, nrSequenciaIndicadorContabil from " & locTabelaWork
        glbSql = glbSql & " where not exists (Select cdLocalContabil from " & LocTabelaVariavelWork
        glbSql = glbSql & "     where " & LocTabelaVariavelWork & ".cdVerba =" & locTabelaWork & ".cdVerba"
        glbSql = glbSql & "     and (" & LocTabelaVariavelWork & ".nrSequenciaIndicadorContabil =" & locTabelaWork & ".nrSequenciaIndicadorContabil"
        glbSql = glbSql & "      or " & LocTabelaVariavelWork & ".nrSequenciaIndicadorContabil = 0"
        glbSql = glbSql & "      or " & LocTabelaVariavelWork & ".nrSequenciaIndicadorContabil = " & locSequenciaPadrao
        glbSql = glbSql & "      or " & LocTabelaVariavelWork & ".cdLocalContabil =" & locTabelaWork & ".cdLocal"
        glbSql = glbSql & "      or " & LocTabelaVariavelWork & ".cdLocalContabil = 0"
        If LocInTotalFilial Then
            glbSql = glbSql & "  or " & LocTabelaVariavelWork & ".cdFilial = " & locTabelaWork & ".cdFilial"
        End If
        glbSql = glbSql & "))"
        glbSql = glbSql & " group by cdVerba, cdLocal, cdFilial, nrSequenciaIndicadorContabil"
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork) Then Exit Sub
        If Not snpWork.EOF Then VB6FileMethods.FilePrintLine6(nrArquivo, "Verbas não Instaladas na Integração Contábil")
        While Not snpWork.EOF
            VB6FileMethods.FilePrintLine6(nrArquivo, "Verba = " & snpWork!cdVerba.Value & " Local Contábil = " & snpWork!cdlocal.Value & " Filial = " & snpWork!cdFilial.Value & " Sequência Indicador =" & snpWork!nrSequenciaIndicadorContabil.Value)
            snpWork.MoveNext()
        End While
        snpWork.Close()

        glbBotaoCancela = True    'glbBotaoCancela é True quando houver SubClassing do Botão Cancelar

        ' The cross join expects one row in each installation table. Its two flags decide the
        ' verba filter for calculation types 5–7 and 1–2 below.
        glbSql = "Select * from Instalacao13Salario, InstalacaoRescisao"
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpInstal) Then GoTo TrataErro

        VB6Methods.DoEvents6()

        ' Main source query: one summed vlMensal per verba, retention verba, local, sequence,
        ' competence, rectification flag and lotação/project columns.
        glbSql = "SELECT " & locTabelaWork & ".cdVerba,cdVerbaRetencao,"
        glbSql = glbSql & locTabelaWork & ".cdLocal, nrSequenciaIndicadorContabil, dtCompetencia, SUM(" & locTabelaWork & ".vlMensal) as vlMensal, "

        glbSql = glbSql & " inRetificacao, Verba.tpCategoria, Verba.dsVerba, cdFilial,cdLocalLot,cdLotacao,nmLotacao,cdProjeto,cdContabilProjeto "

        ' Each indicator column named in row 1 of locCampoIndicador is added with nulls turned
        ' into 0. This keeps grouping stable, and the field loop later reads these columns from
        ' snpFichaFunc by name.
        For ipos = 1 To VB6ArrayMethods.UBound6(locCampoIndicador, 2)
            glbSql = glbSql & ", COALESCE(" & locCampoIndicador(1, ipos) & ",0) AS " & locCampoIndicador(1, ipos)
        Next
        glbSql = glbSql & " from " & locTabelaWork & ", Verba, Lotacao "
        ' For break organogramas, employees are tied to their break lotação through the per-user
        ' selection table. cdUsuario and nrUsuario keep one user's selection apart from another's.
        If LocCdOrganogramaContabil > 100 Then
            glbSql = glbSql & ",TMPSELECAOMATRICULAQUEBRA"
        End If
        glbSql = glbSql & " where " & locTabelaWork & ".cdMatricula > 0"
        glbSql = glbSql & " and Lotacao.cdOrganograma = " & LocCdOrganogramaContabil
        If LocCdOrganogramaContabil > 100 Then
            glbSql = glbSql & " and cdMatriculaTMP = " & locTabelaWork & ".cdMatricula"
            glbSql = glbSql & " and sqContratoTMP = " & locTabelaWork & ".sqContrato"
            glbSql = glbSql & " and cdUsuario =" & glbCdUsuario
            glbSql = glbSql & " and nrUsuario =" & glbNrUsuario
            glbSql = glbSql & " and Lotacao.cdLotacao = TMPSELECAOMATRICULAQUEBRA.cdLotacaoQuebra"
        Else
            glbSql = glbSql & " and Lotacao.cdLocal = " & locTabelaWork & ".cdLocalLot"
        End If
        If PoptDtCompetencia Then
            ' Dates are formatted mm/dd/yyyy inside # delimiters. The whole range filter is kept
            ' in parentheses so it binds as one condition.
            glbSql = glbSql & " and (dtCompetencia between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSql = glbSql & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        Else
            glbSql = glbSql & " and (dtPagamento between #" & VB6Methods.Format6(PDtDe, "mm/dd/yyyy", 0, 0) & "#"
            glbSql = glbSql & " and #" & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & "#)"
        End If
        ' Type 3 runs are not filtered by habilitation sequence. Every other type is restricted to
        ' PsqCalculo.
        If PtpCalculo <> 3 Then glbSql = glbSql & " and sqHabilitacao =" & PsqCalculo
        glbSql = glbSql & " and tpCalculo =" & PtpCalculo
        glbSql = glbSql & " and Verba.cdverba = " & locTabelaWork & ".cdVerba "
        ' Verba filter by calculation type. For 5–7 and for 1–2, the installation flag chooses
        ' between excluding verba 3239 and keeping only verbas 3239 and 1013. For 5–7, the
        ' excluding case also requires process type 8. Any other type, except 9, keeps only those
        ' two verbas.
        If PtpCalculo = 9 Then ' Adiantamento de Ferias
            glbSql = glbSql & " and Verba.cdVerba <> 3239"
        ElseIf PtpCalculo = 5 Or PtpCalculo = 6 Or PtpCalculo = 7 Then
            If snpInstal!inNaoTransita13Folha.Value Then
                glbSql = glbSql & " and Verba.cdVerba <> 3239"
                glbSql = glbSql & " and exists(Select cdVerba from VerbaTipoProcesso"
                glbSql = glbSql & "            where VerbaTipoProcesso.cdVerba = Verba.cdVerba"
                glbSql = glbSql & "              and cdTipoProcesso = 8)"
            Else
                glbSql = glbSql & "  and  (Verba.cdVerba = 3239"
                glbSql = glbSql & "   or     Verba.cdVerba = 1013)"
            End If
        ElseIf PtpCalculo = 1 Or PtpCalculo = 2 Then
            If snpInstal!inNaoTransitaRescFolha.Value Then
                glbSql = glbSql & " and Verba.cdVerba <> 3239"
            Else
                glbSql = glbSql & "  and  (Verba.cdVerba = 3239"
                glbSql = glbSql & "   or     Verba.cdVerba = 1013)"
            End If
        Else                                         'Se For Mensal
            If PtpCalculo <> 2 Then
                glbSql = glbSql & "  and  (Verba.cdVerba = 3239"
                glbSql = glbSql & "   or      Verba.cdVerba = 1013)"
            End If
        End If

        ' The GROUP BY must list every non-aggregated column of the SELECT, including the same
        ' indicator columns, or the query fails.
        glbSql = glbSql & " group by " & locTabelaWork & ".cdVerba, cdVerbaRetencao,"
        glbSql = glbSql & locTabelaWork & ".cdLocal, nrSequenciaIndicadorContabil, dtCompetencia, "

        glbSql = glbSql & " inRetificacao, Verba.tpCategoria, Verba.dsVerba, cdFilial,cdLocalLot,cdLotacao,nmLotacao,cdProjeto,cdContabilProjeto"

        For ipos = 1 To VB6ArrayMethods.UBound6(locCampoIndicador, 2)
            glbSql = glbSql & "," & locCampoIndicador(1, ipos)
        Next

        ' On failure the routine closes snpWork before the error handler runs.
        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpFichaFunc) Then
            snpWork.Close()
            GoTo TrataErro
        End If
        snpInstal.Close()
        ' brclassificacao holds the key of the group whose classification rows are loaded in
        ' snpWork. Adjacent source rows with the same key reuse them instead of querying again.
        ' The key concatenates the values without a separator, for example verba 10, local 2,
        ' sequence 1, branch 3 give "10213".
        brclassificacao = ""

        While Not snpFichaFunc.EOF
            inRegistro = "0"
            ' A new key triggers the full lookup: retention verba, retention classification type
            ' and the group's classification rows.
            If brclassificacao <> CStr(snpFichaFunc!cdVerba.Value) & CStr(snpFichaFunc!cdlocal.Value) & CStr(snpFichaFunc!nrSequenciaIndicadorContabil.Value) & CStr(snpFichaFunc!cdFilial.Value) Then
                ' Item records whether classification rows were found for the current key. It
                ' stays False for every following row of the same key, so those rows are skipped
                ' as well.
                Item = True
                ' The retention mapping table gives the retention verba configured for this
                ' integration type, sequence and verba. glbParametro stays "0" when there is none.
                glbSql = "Select * from " & LocTabelaVerbaRetencao
                glbSql = glbSql & " where cdTipoIntegracao =" & PcdTipoIntegracao
                glbSql = glbSql & "    and nrSequenciaIndicadorContabil =" & snpFichaFunc!nrSequenciaIndicadorContabil.Value
                glbSql = glbSql & "    and cdVerba = " & snpFichaFunc!cdVerba.Value

                If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                    snpWork.Close()
                    GoTo TrataErro
                End If
                glbParametro = "0"
                If Not glbSnapShot.EOF Then
                    glbParametro = glbSnapShot!cdVerbaRetencao.Value
                    glbSql = "Select * from Variavel" & PcdTipoIntegracao
                    glbSql = glbSql & " where cdLocalContabil =" & snpFichaFunc!cdlocal.Value
                    glbSql = glbSql & "   and nrSequenciaIndicadorContabil =" & snpFichaFunc!nrSequenciaIndicadorContabil.Value
                    glbSql = glbSql & "   and cdVerba = " & snpFichaFunc!cdVerba.Value

                    If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                        snpWork.Close()
                        GoTo TrataErro
                    End If

                    ' When the verba's own variable row has classification type 4, its Campo20 is
                    ' kept in CampoObrigatorio.
                    If Not glbSnapShot.EOF Then
                        If glbSnapShot!CdTipoClassificacao.Value = 4 Then
                            CampoObrigatorio = glbSnapShot!campo20.Value
                        End If
                    End If
                End If
                glbSnapShot.Close()
                ' Resolves dsConta, the classification type of the retention verba, which is
                ' queried below as a second classification type. If the mapped verba has no
                ' variable row, one retry uses the row's own cdVerbaRetencao and sets inRegistro
                ' to "-1" so its Campo20 is captured. Example: no mapping ("0") and
                ' cdVerbaRetencao 500 lead to a second pass on verba 500. If 500 is also missing,
                ' inRegistro is still "-1" and the loop ends. At most two passes run.
                Do
                    If Val(glbParametro) > 0 Then
                        glbSql = "Select * from Variavel" & PcdTipoIntegracao
                        glbSql = glbSql & " where cdLocalContabil =" & snpFichaFunc!cdlocal.Value
                        glbSql = glbSql & "   and nrSequenciaIndicadorContabil =" & snpFichaFunc!nrSequenciaIndicadorContabil.Value
                        glbSql = glbSql & "   and cdVerba = " & glbParametro
                        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma) Then
                            snpWork.Close()
                            GoTo TrataErro
                        End If

                        If Not glbSnapShot.EOF Then
                            dsConta = glbSnapShot!CdTipoClassificacao.Value
                            If inRegistro = "-1" Then
                                inRegistro = glbSnapShot!campo20.Value
                            End If
                        Else
                            dsConta = "0"
                        End If
                        glbSnapShot.Close()
                    Else
                        dsConta = "0"
                    End If
                    If dsConta = "0" And snpFichaFunc!cdVerbaRetencao.Value > 0 And inRegistro > -1 And glbParametro <> snpFichaFunc!cdVerbaRetencao.Value Then
                        glbParametro = snpFichaFunc!cdVerbaRetencao.Value
                        inRegistro = "-1"
                    Else
                        Exit Do
                    End If
                Loop
                ' Classification rows for the verba may match the group's local, local 0, or, with
                ' LocInTotalFilial, the branch stored as cdFilial/1000. For example, branch 3
                ' becomes 0.003 in the point decimal format. Sorting by local plus sequence in
                ' descending order puts the most specific row first.
                glbSql = "Select " & LocTabelaVariavelWork & ".*, dsTipoClassificacao, tpRegistro from TipoClassificacaoContabil, " & LocTabelaVariavelWork
                glbSql = glbSql & " where cdVerba = " & snpFichaFunc!cdVerba.Value
                glbSql = glbSql & " and (cdLocalContabil =" & snpFichaFunc!cdlocal.Value
                glbSql = glbSql & " or cdLocalContabil = 0"
                If LocInTotalFilial Then glbSql = glbSql & " or cdLocalContabil =" & supConverteNumeroFormatoAmericano(snpFichaFunc!cdFilial.Value / 1000)
                glbSql = glbSql & ")"
                glbSql = glbSql & " and cdTipoIntegracao =" & PcdTipoIntegracao
                glbSql = glbSql & " and TipoClassificacaoContabil.cdTipoClassificacao = " & LocTabelaVariavelWork & ".cdTipoClassificacao"
                glbSql = glbSql & " and nrSequenciaIndicadorContabil = " & snpFichaFunc!nrSequenciaIndicadorContabil.Value
                glbSql = glbSql & " order by cdLocalContabil + nrSequenciaIndicadorContabil Desc"

                If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork) Then
                    snpWork.Close()
                    GoTo TrataErro
                End If
                ' First fallback: the same search with the default indicator sequence instead of
                ' the group's own.
                If snpWork.EOF Then
                    snpWork.Close()
                    glbSql = "Select " & LocTabelaVariavelWork & ".*, dsTipoClassificacao, tpRegistro from TipoClassificacaoContabil, " & LocTabelaVariavelWork

                    glbSql = glbSql & " where cdVerba = " & snpFichaFunc!cdVerba.Value
                    glbSql = glbSql & " and (cdLocalContabil =" & snpFichaFunc!cdlocal.Value
                    glbSql = glbSql & " or cdLocalContabil = 0"
                    If LocInTotalFilial Then glbSql = glbSql & " or cdLocalContabil =" & supConverteNumeroFormatoAmericano(snpFichaFunc!cdFilial.Value / 1000)
                    glbSql = glbSql & ")"
                    glbSql = glbSql & " and cdTipoIntegracao =" & PcdTipoIntegracao
                    glbSql = glbSql & " and TipoClassificacaoContabil.cdTipoClassificacao = " & LocTabelaVariavelWork & ".cdTipoClassificacao"
                    glbSql = glbSql & " and nrSequenciaIndicadorContabil = " & locSequenciaPadrao
                    glbSql = glbSql & " order by cdLocalContabil + nrSequenciaIndicadorContabil Desc"
                    If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork) Then
                        snpWork.Close()
                        GoTo TrataErro
                    End If
                    ' Last fallback: sequence 0. It is tried only when a default sequence exists,
                    ' because with a default of 0 the previous query already covered it.
                    If snpWork.EOF And locSequenciaPadrao > 0 Then
                        snpWork.Close()
                        glbSql = "Select " & LocTabelaVariavelWork & ".*, dsTipoClassificacao, tpRegistro from TipoClassificacaoContabil, " & LocTabelaVariavelWork

                        glbSql = glbSql & " where cdVerba = " & snpFichaFunc!cdVerba.Value
                        glbSql = glbSql & " and (cdLocalContabil =" & snpFichaFunc!cdlocal.Value
                        glbSql = glbSql & " or cdLocalContabil = 0"
                        If LocInTotalFilial Then glbSql = glbSql & " or cdLocalContabil =" & supConverteNumeroFormatoAmericano(snpFichaFunc!cdFilial.Value / 1000)
                        glbSql = glbSql & ")"
                        glbSql = glbSql & " and cdTipoIntegracao =" & PcdTipoIntegracao
                        glbSql = glbSql & " and TipoClassificacaoContabil.cdTipoClassificacao = " & LocTabelaVariavelWork & ".cdTipoClassificacao"
                        glbSql = glbSql & " and nrSequenciaIndicadorContabil = 0"
                        glbSql = glbSql & " order by cdLocalContabil + nrSequenciaIndicadorContabil Desc"
                        If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork) Then
                            snpWork.Close()
                            GoTo TrataErro
                        End If
                    End If
                End If

                On Error Resume Next
                On Error GoTo 0
                ' The key is stored before the empty check, so a group with no account is logged
                ' once and its repeated rows are skipped silently.
                brclassificacao = CStr(snpFichaFunc!cdVerba.Value) & CStr(snpFichaFunc!cdlocal.Value) & CStr(snpFichaFunc!nrSequenciaIndicadorContabil.Value) & CStr(snpFichaFunc!cdFilial.Value)
                ' With no classification row, the group is logged as having no account and the
                ' routine goes straight to the progress step.
                If snpWork.EOF Then
                    VB6FileMethods.FilePrintLine6(nrArquivo, "Conta não Cadastrada Verba =" & snpFichaFunc!cdVerba.Value & " Local = " & snpFichaFunc!cdlocal.Value & " Indicador Contábil = " & snpFichaFunc!nrSequenciaIndicadorContabil.Value)
                    Item = False
                    GoTo Proximo
                End If
                If snpWork!CdTipoClassificacao.Value = 4 Then
                    CampoObrigatorio = snpWork!campo20.Value
                End If
            End If

            If Item Then
                ' snpWork may have been moved to the end by an earlier row of the same key, so it
                ' is rewound before being walked again.
                snpWork.MoveFirst()
                Do While Not snpWork.EOF
                    ' txtString is a 132-character buffer that becomes dsConta. glbParametro now
                    ' serves as the 1-based write position within it.
                    txtString = Space(132)
                    glbParametro = "1"
                    dsIdentificacao = " "
                    dsContaContabil = ""
                    ' Field layout comes from the row's own classification type and the retention
                    ' type dsConta, limited to fields marked as data and ordered by field number.
                    glbSql = "Select nrCampoObrigatorio, VariavelCampo.dsIdentificacaoCampo, dsLabelRelatorio, vlTamanhoCampo, vlDecimaisCampo, TpCampo, inDados, cdIndicadorContabil from TipoClassificacaoContabilCampo, VariavelCampo"
                    glbSql = glbSql & " where cdTipoIntegracao =" & PcdTipoIntegracao
                    glbSql = glbSql & " and (cdTipoClassificacao ='" & snpWork!CdTipoClassificacao.Value & "'"
                    glbSql = glbSql & "  or cdTipoClassificacao ='" & dsConta & "')"
                    glbSql = glbSql & " and inDados <> 0 "
                    glbSql = glbSql & " and VariavelCampo.cdVariavelTipo =" & PcdTipoIntegracao
                    glbSql = glbSql & " and VariavelCampo.nrVariavelCampo = TipoClassificacaoContabilCampo.nrCampoObrigatorio"
                    glbSql = glbSql & " group by nrCampoObrigatorio, VariavelCampo.dsIdentificacaoCampo, dsLabelRelatorio, vlTamanhoCampo, vlDecimaisCampo, TpCampo, inDados, cdIndicadorContabil"
                    glbSql = glbSql & " order by nrCampoObrigatorio"
                    If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpCampoInd) Then
                        snpWork.Close()
                        GoTo TrataErro
                    End If
                    While Not snpCampoInd.EOF
                        ' For inDados = 1 the printable value comes from the classification row.
                        ' The padded accounting value, however, is taken from the payroll group's
                        ' indicator column of the same name. The column name is the text after the
                        ' first dot, up to 7 characters, for example "Variavel.Campo03" gives
                        ' "Campo03".
                        If snpCampoInd!inDados.Value = 1 Then
                            dsIdentificacao = dsIdentificacao & snpCampoInd!dsLabelRelatorio.Value & " "
                            ' The Mid statement overwrites the buffer in place with the value and
                            ' a trailing space. Example: "4110" at position 1 fills columns 1–5,
                            ' and the next field starts at 6.
                            Mid(txtString, CShort(glbParametro), VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1) = snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value & " "
                            glbParametro = glbParametro + (VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1)
                            dsContaContabil = dsContaContabil & funPreencheCampo(snpFichaFunc(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value, snpCampoInd!tpCampo.Value, snpCampoInd!vlTamanhoCampo.Value + snpCampoInd!vlDecimaisCampo.Value)
                        Else
                            dsIdentificacao = dsIdentificacao & snpCampoInd!dsLabelRelatorio.Value & " "
                            ' Campo20 of a type 4 classification is written only when it equals
                            ' inRegistro. Otherwise inRegistro is written in its place. The
                            ' position then advances by the trimmed length of inRegistro plus one.
                            If Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".")) = ".Campo20" Then
                                If snpWork!CdTipoClassificacao.Value <> 4 Then
                                    Mid(txtString, CShort(glbParametro), VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1) = snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value & " "
                                    glbParametro = glbParametro + (VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1)
                                    dsContaContabil = dsContaContabil & funPreencheCampo(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value, snpCampoInd!tpCampo.Value, snpCampoInd!vlTamanhoCampo.Value + snpCampoInd!vlDecimaisCampo.Value)
                                ElseIf snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value = inRegistro Then
                                    Mid(txtString, CShort(glbParametro), VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1) = snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value & " "
                                    glbParametro = glbParametro + (VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1)
                                    dsContaContabil = dsContaContabil & funPreencheCampo(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value, snpCampoInd!tpCampo.Value, snpCampoInd!vlTamanhoCampo.Value + snpCampoInd!vlDecimaisCampo.Value)
                                Else
                                    Mid(txtString, CShort(glbParametro), VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1) = inRegistro
                                    glbParametro = glbParametro + (VB6Methods.Len6(Trim(inRegistro)) + 1)
                                    dsContaContabil = dsContaContabil & funPreencheCampo(inRegistro, snpCampoInd!tpCampo.Value, snpCampoInd!vlTamanhoCampo.Value + snpCampoInd!vlDecimaisCampo.Value)
                                End If
                            Else
                                Mid(txtString, CShort(glbParametro), VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1) = snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value & " "
                                glbParametro = glbParametro + (VB6Methods.Len6(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value) + 1)
                                dsContaContabil = dsContaContabil & funPreencheCampo(snpWork(Mid(snpCampoInd!dsIdentificacaoCampo.Value, InStr(snpCampoInd!dsIdentificacaoCampo.Value, ".") + 1, 7)).Value, snpCampoInd!tpCampo.Value, snpCampoInd!vlTamanhoCampo.Value + snpCampoInd!vlDecimaisCampo.Value)
                            End If
                        End If
                        snpCampoInd.MoveNext()
                    End While
                    snpCampoInd.Close()
                    ' Source nature is D or C from the classification flags. If neither flag is
                    ' set, NatOrigem keeps the value of the previous iteration.
                    If snpWork!inDebito.Value Then
                        NatOrigem = "D"
                    ElseIf snpWork!inCredito.Value Then
                        NatOrigem = "C"
                    End If
                    idLancamento = "1"
                    ' For category F, a "B" rectification keeps the classification's nature. An
                    ' FGTS verba with a credit nature takes the rectification flag as its nature.
                    ' Any other case is inverted: "C" gives D and everything else gives C.
                    If snpFichaFunc!TpCategoria.Value = "F" Then
                        If snpFichaFunc!inRetificacao.Value = "B" Then
                            inTipoLancamento = NatOrigem
                        Else
                            glbParametro = False
                            ' locVerbasFGTS is scanned from index 1. glbParametro is reused here
                            ' as a Boolean match flag.
                            For Contador = 1 To VB6ArrayMethods.UBound6(locVerbasFGTS, 1)
                                If snpWork!cdVerba.Value = locVerbasFGTS(Contador) Then
                                    glbParametro = True
                                    Exit For
                                End If
                            Next
                            If glbParametro And NatOrigem = "C" Then
                                If NatOrigem = snpFichaFunc!inRetificacao.Value Then
                                    inTipoLancamento = NatOrigem
                                Else
                                    inTipoLancamento = snpFichaFunc!inRetificacao.Value
                                End If
                            ElseIf snpFichaFunc!inRetificacao.Value = "C" Then
                                inTipoLancamento = "D"
                            Else
                                inTipoLancamento = "C"
                            End If
                        End If
                    ElseIf snpFichaFunc!inRetificacao.Value = "B" Then
                        inTipoLancamento = NatOrigem
                        If snpFichaFunc!TpCategoria.Value = "D" Then
                            If NatOrigem <> "C" Then
                                VB6FileMethods.FilePrintLine6(nrArquivo, "Natureza (" & NatOrigem & ") Inválida p/ Desconto Funcionário Verba =" & snpFichaFunc!cdVerba.Value & " Local = " & snpFichaFunc!cdlocal.Value & " Indicador Contábil = " & snpFichaFunc!nrSequenciaIndicadorContabil.Value)
                            End If
                        ElseIf NatOrigem <> "D" Then
                            VB6FileMethods.FilePrintLine6(nrArquivo, "Natureza (" & NatOrigem & ") Inválida p/ Prov/Vant Funcionário Verba =" & snpFichaFunc!cdVerba.Value & " Local = " & snpFichaFunc!cdlocal.Value & " Indicador Contábil = " & snpFichaFunc!nrSequenciaIndicadorContabil.Value)
                        End If
                    ElseIf snpFichaFunc!inRetificacao.Value = "C" Then
                        inTipoLancamento = "D"
                    Else
                        inTipoLancamento = "C"
                    End If
                    ' Both branches yield inTipoLancamento, which becomes the tpNatureza of the
                    ' posting.
                    If NatOrigem = inTipoLancamento Then
                        locTipoLancamentoRetifica = NatOrigem
                    Else
                        locTipoLancamentoRetifica = inTipoLancamento
                    End If
                    ' IndSituacao is stored in inRetificacao. The plain "B" case is saved as a
                    ' single space so it still matches in the key lookup.
                    If snpFichaFunc!inRetificacao.Value <> "B" Then
                        IndSituacao = snpFichaFunc!inRetificacao.Value
                    Else
                        IndSituacao = " "
                    End If
                    ' Looks for an existing posting with the same key. The cdLotacao part has
                    ' three forms. A local-specific row uses the first LocTamanhoMascara
                    ' characters, for example "01020304" with 4 gives "0102". A branch row uses
                    ' the zero-padded branch code. Otherwise the branch prefix of the lotação is
                    ' used, or '0' for a general row.
                    glbSql = "Select * from " & LocNomeTabela
                    If LocInTotalFilial Then
                        If snpWork!cdLocalContabil.Value <> 0 And snpWork!cdFilial.Value = 0 Then
                            glbSql = glbSql & " where cdLotacao = '" & Left(snpFichaFunc!cdLotacao.Value, LocTamanhoMascara) & "'"
                        ElseIf snpWork!cdLocalContabil.Value = 0 And snpWork!cdFilial.Value < 0 Then
                            ' A negative cdFilial on a classification row carries a branch code.
                            ' It is negated and zero-padded to the branch prefix length, so -7
                            ' with length 3 gives "007".
                            glbSql = glbSql & " where cdLotacao = '" & Left(VB6Methods.Format6(snpWork!cdFilial.Value * -1, VB6Methods.String6(VB6Methods.Len6(locDsMascaraTMP), "0"), 0, 0), LocTamanhoMascara) & "'"
                        Else
                            glbSql = glbSql & " where cdLotacao = '" & Mid(snpFichaFunc!cdLotacao.Value, 1, VB6Methods.Len6(locDsMascaraTMP)) & "'"
                        End If
                    ElseIf snpWork!cdLocalContabil.Value <> 0 Then
                        glbSql = glbSql & " where cdLotacao = '" & Left(snpFichaFunc!cdLotacao.Value, LocTamanhoMascara) & "'"
                    Else
                        glbSql = glbSql & " where cdLotacao = '0'"
                    End If
                    glbSql = glbSql & " and cdVerba = " & snpWork!cdVerba.Value
                    If snpFichaFunc!cdVerbaRetencao.Value > 0 Then
                        glbSql = glbSql & " and cdVerbaRetencao = " & snpFichaFunc!cdVerbaRetencao.Value
                    End If
                    glbSql = glbSql & " and idLancamento = '" & idLancamento & "'"
                    glbSql = glbSql & " and tpNatureza = '" & TrataNulo(locTipoLancamentoRetifica, "S") & "'"
                    glbSql = glbSql & " and cdTipoClassificacao = '" & snpWork!CdTipoClassificacao.Value & "'"
                    glbSql = glbSql & " and dsConta ='" & txtString & "'"
                    glbSql = glbSql & " and nrSequenciaIndicadorContabil =" & snpWork!nrSequenciaIndicadorContabil.Value
                    glbSql = glbSql & " and inRetificacao ='" & IndSituacao & "'"
                    glbSql = glbSql & " and cdProjeto = " & snpFichaFunc!cdProjeto.Value
                    If LocInTotalFilial Then
                        If snpWork!cdFilial.Value > 0 Then
                            glbSql = glbSql & " and cdFilial =" & snpWork!cdFilial.Value
                        End If
                    End If
                    ' Date literal delimiter depends on the platform: quotes when glbPlataforma is
                    ' 2, # otherwise. It is used only in the INSERT.
                    If glbPlataforma = 2 Then
                        dsString = "'"
                    Else
                        dsString = "#"
                    End If
                    If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(2, TipoRecordset), glbPlataforma, snpWork1) Then
                        snpWork.Close()
                        GoTo TrataErro
                    End If
                    ' A missing key inserts a new posting, and an existing one gets vlMensal added
                    ' to vlLotacao. This is how several source groups add up into one posting
                    ' line.
                    If snpWork1.EOF Then
                        glbSql = "INSERT INTO " & LocNomeTabela & " ("
                        glbSql = glbSql & "cdVerba, "
                        glbSql = glbSql & "cdVerbaRetencao, "
                        glbSql = glbSql & "dsVerba, "
                        glbSql = glbSql & "cdFilial, "
                        glbSql = glbSql & "cdLotacao, "
                        glbSql = glbSql & "nmLotacao, "
                        glbSql = glbSql & "cdTipoClassificacao, "
                        glbSql = glbSql & "dsTipoClassificacao, "
                        glbSql = glbSql & "dsVariavel, "
                        glbSql = glbSql & "dtLancamento, "
                        glbSql = glbSql & "idLancamento, "
                        glbSql = glbSql & "tpNatureza, "
                        glbSql = glbSql & "inRetificacao, "
                        glbSql = glbSql & "vlLotacao, "
                        glbSql = glbSql & "dsConta, "
                        glbSql = glbSql & "dsContaContabil, "
                        glbSql = glbSql & "tpRegistro,"
                        glbSql = glbSql & "cdLocalContabil,"
                        glbSql = glbSql & "nrSequenciaIndicadorContabil,"
                        glbSql = glbSql & "inDeduzirRetificacao,"
                        glbSql = glbSql & "cdProjeto,"
                        glbSql = glbSql & "cdContabilProjeto) "
                        glbSql = glbSql & "VALUES ("
                        glbSql = glbSql & snpFichaFunc!cdVerba.Value
                        If snpFichaFunc!cdVerbaRetencao.Value > 0 Then
                            glbSql = glbSql & ", " & snpFichaFunc!cdVerbaRetencao.Value
                        Else
                            glbSql = glbSql & ",0 "
                        End If
                        ' The verba description has embedded single quotes doubled, so it fits
                        ' inside the single-quoted SQL literal.
                        glbSql = glbSql & ", '" & Replace(snpFichaFunc!DsVerba.Value & "", "'", "''") & "'"
                        If LocInTotalFilial Then
                            If snpWork!cdFilial.Value < 0 Then
                                glbSql = glbSql & ", '" & snpWork!cdFilial.Value * -1 & "'"
                            Else
                                glbSql = glbSql & ", '" & snpFichaFunc!cdFilial.Value & "'"
                            End If
                        Else
                            glbSql = glbSql & ", '" & snpFichaFunc!cdFilial.Value & "'"
                        End If
                        ' cdLotacao and nmLotacao follow the same three cases as the lookup.
                        ' Branch-level rows get a blank name, and general rows get "Geral", so the
                        ' inserted key matches later lookups.
                        If LocInTotalFilial Then
                            If snpWork!cdLocalContabil.Value <> 0 And snpWork!cdFilial.Value = 0 Then
                                glbSql = glbSql & ", """ & supDuplicaAspas(Left(snpFichaFunc!cdLotacao.Value, LocTamanhoMascara)) & """"
                                glbSql = glbSql & ", """ & supDuplicaAspas(snpFichaFunc!nmLotacao.Value) & """"
                            ElseIf snpWork!cdLocalContabil.Value = 0 And snpWork!cdFilial.Value < 0 Then
                                glbSql = glbSql & ", """ & supDuplicaAspas(Left(VB6Methods.Format6(snpWork!cdFilial.Value * -1, VB6Methods.String6(VB6Methods.Len6(locDsMascaraTMP), "0"), 0, 0), LocTamanhoMascara)) & """"
                                glbSql = glbSql & ", ' '"
                            Else
                                glbSql = glbSql & ", """ & supDuplicaAspas(Mid(snpFichaFunc!cdLotacao.Value, 1, VB6Methods.Len6(locDsMascaraTMP))) & """"
                                glbSql = glbSql & ", ' '"
                            End If
                        ElseIf snpWork!cdLocalContabil.Value <> 0 Then
                            glbSql = glbSql & ", """ & supDuplicaAspas(Left(snpFichaFunc!cdLotacao.Value, LocTamanhoMascara)) & """"
                            glbSql = glbSql & ", """ & supDuplicaAspas(snpFichaFunc!nmLotacao.Value) & """"
                        Else
                            glbSql = glbSql & ",'0'"
                            glbSql = glbSql & ", """ & supDuplicaAspas("Geral") & """"
                        End If
                        glbSql = glbSql & ", """ & supDuplicaAspas(snpWork!CdTipoClassificacao.Value) & """"
                        glbSql = glbSql & ", """ & supDuplicaAspas(snpWork!dsTipoClassificacao.Value) & """"
                        glbSql = glbSql & ", """ & supDuplicaAspas(Mid(dsIdentificacao, 1, 132)) & """"
                        ' Every posting is dated at the end of the selected period.
                        glbSql = glbSql & ", " & dsString & VB6Methods.Format6(PDtAte, "mm/dd/yyyy", 0, 0) & dsString
                        glbSql = glbSql & ", """ & supDuplicaAspas(idLancamento) & """"
                        glbSql = glbSql & ", """ & supDuplicaAspas(TrataNulo(locTipoLancamentoRetifica, "S")) & """"
                        glbSql = glbSql & ", """ & supDuplicaAspas(IndSituacao) & """"
                        glbSql = glbSql & ", " & supConverteNumeroFormatoAmericano(snpFichaFunc!vlMensal.Value)
                        glbSql = glbSql & ", """ & supDuplicaAspas(Mid(txtString, 1, 132)) & """"
                        glbSql = glbSql & ", """ & supDuplicaAspas(Mid(dsContaContabil, 1, 132)) & """"
                        glbSql = glbSql & ", """ & supDuplicaAspas(snpWork!tpRegistro.Value) & """"
                        ' A branch row stores its code in cdLocalContabil as a positive fraction,
                        ' -7 giving 0.007, matching the /1000 convention of the classification
                        ' search.
                        If LocInTotalFilial Then
                            If snpWork!cdLocalContabil.Value = 0 And snpWork!cdFilial.Value < 0 Then
                                glbSql = glbSql & ", " & supConverteNumeroFormatoAmericano(snpWork!cdFilial.Value / 1000 * -1)
                            Else
                                glbSql = glbSql & ", " & supConverteNumeroFormatoAmericano(snpWork!cdLocalContabil.Value)
                            End If
                        Else
                            glbSql = glbSql & ", " & supConverteNumeroFormatoAmericano(snpWork!cdLocalContabil.Value)
                        End If
                        glbSql = glbSql & ", " & snpWork!nrSequenciaIndicadorContabil.Value
                        glbSql = glbSql & ", " & snpWork!inDeduzirRetificacaoD.Value
                        glbSql = glbSql & ", " & snpFichaFunc!cdProjeto.Value
                        glbSql = glbSql & ", " & supConverteNumeroFormatoAmericano(snpFichaFunc!cdContabilProjeto.Value)
                        glbSql = glbSql & ")"
                    Else
                        glbSql = "update " & LocNomeTabela
                        glbSql = glbSql & " set vlLotacao = vlLotacao +" & supConverteNumeroFormatoAmericano(snpFichaFunc!vlMensal.Value)
                        If LocInTotalFilial Then
                            If snpWork!cdLocalContabil.Value <> 0 And snpWork!cdFilial.Value = 0 Then
                                glbSql = glbSql & " where cdLotacao = '" & Left(snpFichaFunc!cdLotacao.Value, LocTamanhoMascara) & "'"
                            ElseIf snpWork!cdLocalContabil.Value = 0 And snpWork!cdFilial.Value < 0 Then
                                glbSql = glbSql & " where cdLotacao = '" & Left(VB6Methods.Format6(VB6Methods.Format6(snpWork!cdFilial.Value * -1, VB6Methods.String6(VB6Methods.Len6(locDsMascaraTMP), "0"), 0, 0), VB6Methods.String6(VB6Methods.Len6(locDsMascaraTMP), "0"), 0, 0), LocTamanhoMascara) & "'"
                            Else
                                glbSql = glbSql & " where cdLotacao = '" & Mid(snpFichaFunc!cdLotacao.Value, 1, VB6Methods.Len6(locDsMascaraTMP)) & "'"
                            End If
                        ElseIf snpWork!cdLocalContabil.Value <> 0 Then
                            glbSql = glbSql & " where cdLotacao = '" & Left(snpFichaFunc!cdLotacao.Value, LocTamanhoMascara) & "'"
                        Else
                            glbSql = glbSql & " where cdLotacao = '0'"
                        End If
                        glbSql = glbSql & " and cdVerba = " & snpWork!cdVerba.Value
                        If snpFichaFunc!cdVerbaRetencao.Value > 0 Then
                            glbSql = glbSql & " and cdVerbaRetencao = " & snpFichaFunc!cdVerbaRetencao.Value
                        End If
                        glbSql = glbSql & " and idLancamento = '" & idLancamento & "'"
                        glbSql = glbSql & " and tpNatureza = '" & TrataNulo(locTipoLancamentoRetifica, "S") & "'"
                        glbSql = glbSql & " and cdTipoClassificacao = '" & snpWork!CdTipoClassificacao.Value & "'"
                        glbSql = glbSql & " and dsConta ='" & txtString & "'"
                        glbSql = glbSql & " and nrSequenciaIndicadorContabil =" & snpWork!nrSequenciaIndicadorContabil.Value
                        glbSql = glbSql & " and inRetificacao ='" & IndSituacao & "'"
                        glbSql = glbSql & " and cdProjeto = " & snpFichaFunc!cdProjeto.Value
                        If LocInTotalFilial Then
                            If snpWork!cdFilial.Value > 0 Then
                                glbSql = glbSql & " and cdFilial =" & snpWork!cdFilial.Value
                            End If
                        End If
                    End If
                    ' Executes the INSERT or UPDATE built above. TipoRecordset 4 is the action
                    ' form used for statements that return no rows.
                    If Not supCreateRecordset(glbSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma) Then
                        snpWork1.Close()
                        GoTo TrataErro
                    End If
                    snpWork1.Close()
                    snpWork.MoveNext()
                    ' Without LocInTotalFilial only the first, most specific classification row is
                    ' posted. With it, following rows are posted while their cdLocalContabil is
                    ' below 1, that is general (0) or branch (fraction) rows. Walking stops at the
                    ' next local-specific row.
                    If Not LocInTotalFilial Then Exit Do
                    If Not snpWork.EOF Then
                        If snpWork!cdLocalContabil.Value >= 1 Then Exit Do
                    End If
                Loop
            End If
' Every source row, posted or skipped, passes here so the progress counter reaches RecordCount.
Proximo:
            j = j + 1
            InstanciaProgressoCria("Aguarde...", 0, False, "Processando " & j & " de " & snpFichaFunc.RecordCount, "", "", "", False)
            VB6Methods.DoEvents6()
            If glbRelatorioCancelado Then
                ' 36 is a Yes/No question box and 6 is Yes. Confirming leaves the loop with
                ' glbItemSelect set to "CANCELADO" for the caller.
                If supFMsgBox("Confirma Cancelamento?", 36, 0) = 6 Then
                    glbRelatorioCancelado = True
                    glbItemSelect = "CANCELADO"
                    Exit While
                End If
                ' If the user declines, the cancel flag is cleared and processing continues with
                ' the next row.
                glbRelatorioCancelado = False
                VB6Methods.DoEvents6()
            End If
            snpFichaFunc.MoveNext()
        End While
        ' snpWork may already be closed or never opened for this run, so errors are ignored while
        ' closing it.
        On Error Resume Next
        snpWork.Close()
        On Error GoTo 0
        snpFichaFunc.Close()
        VB6FileMethods.FileClose6(nrArquivo)
        ' The retention mapping table is dropped only when its name contains WORK, that is when it
        ' is a per-run work table.
        If InStr(UCase(LocTabelaVerbaRetencao), "WORK") > 0 Then
            glbSql = "Drop Table " & LocTabelaVerbaRetencao
            supCreateRecordset(glbSql, 128, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, CType(4, TipoRecordset), glbPlataforma)
        End If

        InstanciaProgressoDestroi()

        VB6Methods.DoEvents6()

        If FileLen(RetornaDiretorioEmpresa() & "\CritCont.rel") > 0 Then
            Exit Sub

        Else
            Exit Sub

        End If

' The error path finishes the report, closes the critique file and the progress window, and
' restores the mouse pointer. supVerificaErro returning 1 retries the failing statement with
' Resume, and 2 clears the form.
TrataErro:
        supFinalizaRelatorio(Nothing)
        VB6FileMethods.FileClose6(nrArquivo)
        InstanciaProgressoDestroi()

        VB6Methods.Screen6.MousePointer = MousePointerConstants.vbDefault

        Select Case supVerificaErro(Err)
            Case 1 : Resume
            Case 2 : supLimpaForm(Nothing)
        End Select

    End Sub

End Module
