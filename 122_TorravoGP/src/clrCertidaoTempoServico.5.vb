' Prints the certificate of length of service. Imprime checks the reference date and the male and
' female time bounds, then builds a SQL query over Funcionario, Pessoa and Lotacao into snpPessoa.
' It optionally goes through a temporary work table and hands off to the formatter, separate or
' combined report routine. Before that hand-off it sets the shared flags
' glbConsiderar28DiasFevereiroBisexto and glbConsiderarRegraINSSCalculoTempoServico, which
' subAlimentaTempoSeparado reads when it rebuilds the shared glfMtzHistoricoTempo array for one
' person. subSeleciona supplies locDtRef, which Imprime checks, so a selection should come before
' printing.
Imports GP.DAO
Imports VBLibrary
Imports SULibrary.modSULIB
Imports SULibrary.modSUSQL
Imports GP.Dominio

Partial Public Class clrCertidaoTempoServico
    Inherits SULibrary.SUControlador

    ''' <summary>
    ''' Lower and upper bounds of service time by sex. They are compared only through Val, so the
    ''' text is read as a number. Limpa resets each pair to 00 and 99.
    ''' </summary>
    Public WithEvents mskqtTempoDeMasc As SUControls.ISUMask
    Public WithEvents mskqtTempoAMasc As SUControls.ISUMask
    Public WithEvents mskqtTempoAFem As SUControls.ISUMask
    Public WithEvents mskqtTempoDeFem As SUControls.ISUMask
    Public WithEvents mskIdadeMasc As SUControls.ISUMask
    Public WithEvents mskIdadeFem As SUControls.ISUMask
    ''' <summary>
    ''' Reference date field. subSeleciona writes it back together with locDtRef after the selection
    ''' form returns.
    ''' </summary>
    Public WithEvents mskDtRefPeriodo As SUControls.ISUMask
    ''' <summary>
    ''' Copied into glbConsiderar28DiasFevereiroBisexto at print time; any nonzero value counts as
    ''' checked.
    ''' </summary>
    Public WithEvents chkConsiderarFevereiro28diasAnoBissexto As SUControls.ISUCheckBox

    ''' <summary>
    ''' Rebuilds glfMtzHistoricoTempo from the person's HistoricoTempoServico rows. Element 0 is
    ''' left empty, so the first row lands at index 1. The three separate-day totals are set to zero
    ''' here but are not summed in this method.
    ''' </summary>
    Private Sub subAlimentaTempoSeparado(ByVal parcdPessoa As Integer)

        Dim lrsHistoricoTempo As VBLibrary.DAORecordset

        Try

            Dim lngUltimoHistoricoTempo As Integer

            Dim lngNrDiasEntreDuasDatas As Short

            ReDim glfMtzHistoricoTempo(0)

            glfNrDiasBrutoSeparado = 0

            glfNrDiasConcomitantes = 0

            glfNrDiasLiquidoSeparado = 0

            ' COALESCE turns a null print-separately flag into 0, so CBool gives False. If the
            ' query cannot be opened, the method returns with only element 0 and zero totals.
            If Not supCreateRecordset("SELECT HistoricoTempoServico.nrSequencia as NrSequencia, HistoricoTempoServico.nmEmpresa, " & "HistoricoTempoServico.dtDe as dtDe, HistoricoTempoServico.dtAte, HistoricoTempoServico.NrDias, COALESCE(HistoricoTempoServico.InImprimeSeparado, 0) AS InImprimeSeparado   " & "FROM HistoricoTempoServico " & " WHERE HistoricoTempoServico.CdPessoa = " & parcdPessoa & " ORDER BY nrSequencia, dtDe", 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpConsulta, glbPlataforma, lrsHistoricoTempo) Then Exit Sub

            While Not lrsHistoricoTempo.EOF

                ' Appends one slot per row, one past the current upper bound, keeping earlier
                ' entries through ReDim Preserve.
                lngUltimoHistoricoTempo = VB6ArrayMethods.UBound6(glfMtzHistoricoTempo, 1) + 1

                ReDim Preserve glfMtzHistoricoTempo(lngUltimoHistoricoTempo)

                glfMtzHistoricoTempo(lngUltimoHistoricoTempo).dtInicial = CDate(lrsHistoricoTempo("dtDe").Value)

                glfMtzHistoricoTempo(lngUltimoHistoricoTempo).dtFinal = CDate(lrsHistoricoTempo("dtAte").Value)

                glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nmOrgaoEmpresa = lrsHistoricoTempo("nmEmpresa").Value

                glfMtzHistoricoTempo(lngUltimoHistoricoTempo).InImprimeSeparado = CBool(lrsHistoricoTempo("InImprimeSeparado").Value)

                ' Only rows marked to print separately get day counts. The others stay in the
                ' array with all counts at zero, and concurrent days are always zero here.
                If glfMtzHistoricoTempo(lngUltimoHistoricoTempo).InImprimeSeparado = True Then

                    glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nrDiasComcomitantes = 0

                    ' Under the INSS rule the days are worked out from the two dates, and the
                    ' stored NrDias is ignored. Gross and net are therefore equal.
                    If glbConsiderarRegraINSSCalculoTempoServico = True Then

                        glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nrDiasBruto = GetDiasEntreDatasUsandoRegraINSS(lrsHistoricoTempo("dtDe").Value, lrsHistoricoTempo("dtAte").Value)

                        glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nrDiasLiquido = GetDiasEntreDatasUsandoRegraINSS(lrsHistoricoTempo("dtDe").Value, lrsHistoricoTempo("dtAte").Value)

                    Else

                        ' Otherwise the stored NrDias is reduced by the February adjustment only
                        ' when that flag is set. If NrDias is 400 and the adjustment returns 1,
                        ' gross and net are both 399.
                        lngNrDiasEntreDuasDatas = 0

                        If glbConsiderar28DiasFevereiroBisexto = True Then

                            lngNrDiasEntreDuasDatas = GetNumeroOcorrenciasFevereiro28DiasEntreDuasDatas(lrsHistoricoTempo("dtDe").Value, lrsHistoricoTempo("dtAte").Value)

                        End If

                        glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nrDiasBruto = lrsHistoricoTempo("NrDias").Value - lngNrDiasEntreDuasDatas

                        glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nrDiasLiquido = lrsHistoricoTempo("NrDias").Value - lngNrDiasEntreDuasDatas

                    End If

                Else

                    glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nrDiasBruto = 0

                    glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nrDiasComcomitantes = 0

                    glfMtzHistoricoTempo(lngUltimoHistoricoTempo).nrDiasLiquido = 0

                End If

                lrsHistoricoTempo.MoveNext()

            End While

            lrsHistoricoTempo.Close()

        Catch ex As Exception

            ' Errors are shown to the user and not rethrown, so the array may be left partly
            ' filled.
            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Checks the filters, picks the employees and dispatches to one of three print paths.
    ''' </summary>
    Public Sub sbbButtonBar_Imprime()

        Dim intNivel As Short
        Dim blnDataInvalida As Boolean
        Dim varTabelaTemp As Object = Nothing

        Try

            ' A blank mask shows as its literal separators, so both that text and an empty string
            ' mean no date was typed.
            If mskDtRefPeriodo.Text = "  /    / " Or mskDtRefPeriodo.Text = "" Then

                supSMsgBox("Data inválida ", MsgBoxStyle.Exclamation)

                Exit Sub

            End If

            ' Checks locDtRef, which subSeleciona sets, rather than the mask text itself.
            If Not VB6Methods.IsDate6(locDtRef) Then

                supSMsgBox("Data inválida ", MsgBoxStyle.Exclamation)

                Exit Sub

            End If

            ' A lower bound above the upper bound is rejected and focus returns to the field. For
            ' example, De 30 with Até 25 stops the print.
            If Val(mskqtTempoDeMasc.Text) > Val(mskqtTempoAMasc.Text) Then

                supSMsgBox("Data De maior que Data Até ", MsgBoxStyle.Exclamation)

                supVoltaCampo(mskqtTempoDeMasc)

                Exit Sub

            End If

            If Val(mskqtTempoDeFem.Text) > Val(mskqtTempoAFem.Text) Then

                supSMsgBox("Data De maior que Data Até ", MsgBoxStyle.Exclamation)

                supVoltaCampo(mskqtTempoDeFem)

                Exit Sub

            End If

            blnDataInvalida = False

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

            ' Zero means no organogram was chosen. The main one is written back into the selection
            ' data and used from here on.
            If dadosSelecaoFuncionario.cdOrganograma = 0 Then

                dadosSelecaoFuncionario.cdOrganograma = BuscaOrganogramaPrincipal()

            End If

            locMascara = ProcuraMascaraLotacao(dadosSelecaoFuncionario.cdOrganograma)

            ' Uses the larger of the totalization and page-break levels; levels 2 and 3 give 3.
            ' LocTamanhoMascara stays 0 when both levels are 0.
            intNivel = If(dadosSelecaoFuncionario.nrNivelTotalizacao > dadosSelecaoFuncionario.nrNivelSaltoPagina, dadosSelecaoFuncionario.nrNivelTotalizacao, dadosSelecaoFuncionario.nrNivelSaltoPagina)

            LocTamanhoMascara = 0

            If intNivel > 0 Then

                LocTamanhoMascara = VB6Methods.Len6(Monta_Lotacao(dadosSelecaoFuncionario.cdOrganograma, intNivel))

            End If

            ' The real Funcionario table is used unless the selection month differs from
            ' glbDtRef's month or cession or function is flagged. In that case a work table named
            ' from Timer, formatted to six digits, is created and later substituted into the SQL.
            varTabelaTemp = "Funcionario"

            If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or dadosSelecaoFuncionario.inCedencia Or dadosSelecaoFuncionario.inFuncao Then

                varTabelaTemp = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)

                subTabWorkFuncionarioCriacao(varTabelaTemp, dadosSelecaoFuncionario, False, False, False)

            End If

            'Monta String de Seleção dos Funcionários

            glbSQL = "SELECT Pessoa.CdPessoa, Pessoa.NmFuncionario, Pessoa.dtNascimento, Pessoa.tpSexo, "

            glbSQL = glbSQL & " Funcionario.cdMatricula, Funcionario.sqContrato, " &
                     "Funcionario.cdAgenteNocivo, Funcionario.cdFilial, " &
                     "Funcionario.cdEscalaTrabalho,"

            glbSQL = glbSQL & " Funcionario.dtAdmissao, Funcionario.dtRescisao "

            glbSQL = glbSQL & " FROM Funcionario, Pessoa, Lotacao"
            glbSQL = glbSQL & " Where "

            ' Dismissed employees are forced into the clause that funSQLSelecao builds. The first
            ' four characters of that clause are dropped so it follows the Where added above.
            dadosSelecaoFuncionario.inIncluiDemitidos.Value = "S"

            glbSQL = glbSQL & Mid(funSQLSelecao(varTabelaTemp, dadosSelecaoFuncionario), 5)

            If Val(mskcdAgenteNocivo.Text) > 0 Then

                glbSQL = glbSQL & " And Funcionario.cdAgenteNocivo =" & CLng(Val(mskcdAgenteNocivo.Text))

            End If

            glbSQL = glbSQL & " And (Pessoa.CdPessoa = Funcionario.CdPessoa)"

            ' Unless dismissals in the month are wanted, this keeps people with no termination
            ' date or one after one month past dtAte minus a day. The date is written as
            ' mm/dd/yyyy between # delimiters.
            If Not dadosSelecaoFuncionario.inDemitidosMes Then

                glbSQL = glbSQL & " AND (Funcionario.dtRescisao is null OR Funcionario.dtRescisao > #" & VB6Methods.Format6(VB6Support.DateToDouble6(VB6VariantMethods.DateAdd6("m", 1, dadosSelecaoFuncionario.dtAte)) - 1, "mm/dd/yyyy", 0, 0) & "#) "

            End If

            ' The sex filter is added only when some upper bound or age is nonzero. With only the
            ' male upper bound at 35, it becomes " And ( Pessoa.tpSexo = 'M')"; with both sexes
            ' active the two tests are joined by or.
            If Val(mskqtTempoAMasc.Text) > 0 Or Val(mskIdadeMasc.Text) > 0 Or Val(mskqtTempoAFem.Text) > 0 Or Val(mskIdadeFem.Text) Then

                glbSQL = glbSQL & " And ("

                If Val(mskqtTempoAMasc.Text) Or Val(mskIdadeMasc.Text) > 0 Then

                    glbSQL = glbSQL & " Pessoa.tpSexo = '" & "M" & "'"

                End If

                If Val(mskqtTempoAFem.Text) > 0 Or Val(mskIdadeFem.Text) > 0 Then

                    If Val(mskqtTempoAMasc.Text) > 0 Or Val(mskIdadeMasc.Text) > 0 Then

                        glbSQL = glbSQL & " or"

                    End If

                    glbSQL = glbSQL & " Pessoa.tpSexo = '" & "F" & "'"

                End If

                glbSQL = glbSQL & ")"

            End If

            ' Limits the join to the chosen organogram and matches the lotação to the employee's
            ' local.
            glbSQL = glbSQL & " And (Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

            glbSQL = glbSQL & "  And Lotacao.cdLocal = Funcionario.cdLocal)"

            glbSQL = glbSQL & " ORDER BY Pessoa.NmFuncionario, Funcionario.cdMatricula, Funcionario.SqContrato"

            If varTabelaTemp <> "Funcionario" Then

                glbSQL = (subTabWorkFuncionarioSubstituicao(varTabelaTemp, glbSQL))

            End If

            'Banco de Dados

            If Not supCreateRecordset(glbSQL, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, SULibrary.TipoRecordset.snpConsulta, glbPlataforma, snpPessoa) Then

                VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

                Exit Sub

            End If

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

            ' With no rows, the work table is still dropped and the form cleared below.
            If snpPessoa.EOF Then

                supSMsgBox("Não existem Funcionários para emissão!", MsgBoxStyle.Information)

            Else

                ' These flags must be set before any report routine runs, because the day
                ' calculations in subAlimentaTempoSeparado read them.
                glbConsiderar28DiasFevereiroBisexto = (chkConsiderarFevereiro28diasAnoBissexto.Value <> 0)

                glbConsiderarRegraINSSCalculoTempoServico = optTempPessoaINSS.Value

                If chkFormatador.Value = 1 Then

                    Call subImprimeFormatador()

                    ' Leaving here skips the work-table deletion, form clearing and cursor reset
                    ' further down.
                    Exit Sub

                Else

                    VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbHourglass

                    ReDim LocTabelaTempo(0)

                    ' Either per-person option, plain or INSS, chooses the separate report;
                    ' otherwise the combined report runs.
                    If (optTempPessoa.Value Or optTempPessoaINSS.Value) Then

                        Call subImprimeRelatorioSeparado(blnDataInvalida)

                    Else

                        Call subImprimeRelatorio(blnDataInvalida)

                    End If

                End If

            End If

            If varTabelaTemp <> "Funcionario" Then

                subTabWorkFuncionarioDelecao(varTabelaTemp)

            End If

            supLimpaForm(Form)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Restores the defaults: the 00–99 time range for both sexes, blank ages, other jobs checked,
    ''' default INSS counting unchecked, formatter off and per-person mode.
    ''' </summary>
    Public Sub sbbButtonBar_Limpa()

        Try

            mskcdAgenteNocivo.Clear()

            mskcdAgenteNocivo.Description = "Não Exposição a Agente nocivo"

            mskqtTempoDeMasc.Text = "00"

            mskqtTempoAMasc.Text = "99"

            mskqtTempoDeFem.Text = "00"

            mskqtTempoAFem.Text = "99"

            mskIdadeMasc.Clear()

            mskIdadeFem.Clear()

            chkOutrosEmpregos.Value = 1

            chkApuracaoPadraoINSS.Value = 0

            chkFormatador.Value = 0

            optTempPessoa.Value = True

            supVoltaCampo(mskcdAgenteNocivo)

            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

        Catch ex As Exception

            supSMsgBox(supRetornaErroTraduzido(Err, True), MsgBoxStyle.Critical)

        End Try

    End Sub

    ''' <summary>
    ''' Opens the employee selection with fixed display options and the current reference date as
    ''' its start date. It then copies the returned start date, as dd/mm/yyyy, into both the mask
    ''' and locDtRef for Imprime's check.
    ''' </summary>
    Private Sub subSeleciona()

        ' ** Atribuição de valores default
        ' *********************************

        dadosSelecaoFuncionario.inMostraSelecaoDemitidos.Value = "S"

        dadosSelecaoFuncionario.inIncluiDemitidos.Value = "N"

        dadosSelecaoFuncionario.inMostraDataDeAte.Value = "N"

        dadosSelecaoFuncionario.inMostraAsOutrasTelas.Value = "N"

        dadosSelecaoFuncionario.dtDe = mskDtRefPeriodo.Text

        GPForms.frmSeleciona.Show(dadosSelecaoFuncionario)

        mskDtRefPeriodo.Text = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)

        locDtRef = VB6Methods.Format6(dadosSelecaoFuncionario.dtDe, "dd/mm/yyyy", 0, 0)

    End Sub

End Class
