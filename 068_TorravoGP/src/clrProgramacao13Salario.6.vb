' Imports SULibrary — This partial controller programs 13th-salary parcels for a whole lotação
' selection and handles the screen's field events. ProgramacaoLotacao builds one SQL query over
' active employees entitled to the 13th salary, optionally through a temporary work table. It
' walks the rows grouped by lotação, printing organization headers and one detail line per
' employee, and calls PreparaParcela and GravaParcela for each one. Employees who already received
' the salary advance are written to Crit13.rel instead, and that file is printed as a second
' critique report when it is not empty. The remaining handlers format and validate the value or
' percentage field, clear the form, check FichaFinanceira for existing calculations and react to
' an employee being selected.
Imports SULibrary
Imports SUControls
Imports VBLibrary

Partial Public Class clrProgramacao13Salario
    Inherits SUControlador

    Dim dadosSelecaoFuncionario As New Seleciona
    Dim locTp13Salario As String = "" ' M,F
    ''' <summary>
    ''' Shared SQL text buffer; ProgramacaoLotacao rebuilds it from an empty start before appending
    ''' each clause.
    ''' </summary>
    Dim locSql As String = ""
    Dim locDtParcelaAnt As String = ""
    Dim locTp13SalarioAnt As String = ""
    Dim locDescTp13sAnt As String = ""
    Dim LocInParcela As String = ""

    Public Sub New(ByVal parForm As ISUForm)
        MyBase.New(parForm)
    End Sub

    ''' <summary>
    ''' Runs the batch for the employees matched by dadosSelecaoFuncionario and ends with cleanup at
    ''' SaidaSub. That cleanup removes the progress bar, clears the fields, closes the recordset and
    ''' drops any work table.
    ''' </summary>
    Private Sub ProgramacaoLotacao()
        Dim vlTotalFuncionarios As Integer
        Dim vlFuncionariosProcessados As Integer
        Dim locNmWork As Object
        Dim locOrganogramaAnterior As String = ""
        Dim LocLotacaoAnterior As String = ""
        Dim LocNi, locNivelAtu As Short
        Dim LocMatif() As String

        Call InstanciaProgressoCria("Processando", 1, False, " ", " ", " ", " ", False)

        locNmWork = "Funcionario"
        ' A temporary work table is used when the selection's end month differs from the reference
        ' month or when the cession or function filters are on; otherwise the Funcionario table is
        ' queried directly.
        If VB6Methods.Format6(dadosSelecaoFuncionario.dtAte, "mm/yyyy", 0, 0) <> VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) Or
            dadosSelecaoFuncionario.inCedencia Or
            dadosSelecaoFuncionario.inFuncao Then

            ' The table name is unique per run only by the timer value; for example, a Timer of
            ' about 3723 seconds gives "Work003723".
            locNmWork = "Work" & VB6Methods.Format6(VB6Methods.Timer6(), "000000", 0, 0)
            subTabWorkFuncionarioCriacao(locNmWork,
                                                dadosSelecaoFuncionario,
                                                False,
                                                False,
                                                False)

        End If

        locSql = "SELECT Funcionario.CdMatricula, Funcionario.SqContrato, Funcionario.cdVinculoEmpregaticio, Pessoa.NmFuncionario, Cargo.DsCargo, Funcionario.dtRescisao,dtAposentadoria,"
        locSql = locSql & " Funcionario.DtAdmissao, Pessoa.DtNascimento, Funcionario.SqContrato, Funcionario.In13Sal, Lotacao.CdLotacao,"
        locSql = locSql & " Funcionario.cdLocal,Funcionario.CdPessoa,Funcionario.cdEscalaTrabalho, Funcionario.cdFilial, dtAltFer13s, dtInicioPeriodo13s, "

        ' Only for the first 13th-salary type does the query look up a monthly amount in
        ' FichaFinanceira. It searches calculation type 9, in the year of the parcel date, for the
        ' advance verba set in Instalacao13Salario, and defaults to 0. Every other type yields 0,
        ' so no employee is skipped for an advance.
        If cboTp13Salario.ListIndex = 0 Then
            locSql = locSql & " Coalesce((Select top 1 FF.vlMensal from FichaFinanceira FF, Instalacao13Salario"
            locSql = locSql & " where FF.cdMatricula = Funcionario.cdMatricula"
            locSql = locSql & " and FF.sqContrato = Funcionario.SqContrato"
            ' mskDtParcela holds mmyyyy digits; they are formatted as mm/yyyy and prefixed with
            ' "01/" so CDate can parse a full date and Year can take its year.
            locSql = locSql & " and year(FF.dtCompetencia) = " & Year(CDate("01/" & VB6Methods.Format6(mskDtParcela.Text, "00/0000", 0, 0)))
            locSql = locSql & " and FF.tpCalculo = 9"
            locSql = locSql & " and FF.cdVerba = Instalacao13Salario.cdVerbaAdtoProvento),0) as inAdiantamentoSalarial "
        Else
            locSql = locSql & " 0 as inAdiantamentoSalarial "
        End If
        locSql = locSql & " from Funcionario, Pessoa, Cargo, Lotacao "
        locSql = locSql & " where Funcionario.CdPessoa = Pessoa.CdPessoa "
        ' Only employees flagged 'S' for the 13th salary and without a rescission date are
        ' processed.
        locSql = locSql & " and Funcionario.In13Sal = 'S'"
        locSql = locSql & " and Funcionario.dtRescisao is null"
        locSql = locSql & " and Cargo.CdCargo = Funcionario.CdCargo "
        locSql = locSql & " and Lotacao.CdLocal = Funcionario.CdLocal "

        ' With an empty month field, Val returns 0, and no birth month equals 0, so the query
        ' returns no rows.
        If chkAniversariantes.Value = 1 Then
            locSql = locSql & " and month(Pessoa.DtNascimento) = " & Val(msknrMesAniversario.FormattedText)
        End If

        locSql = locSql & " and Lotacao.cdOrganograma = " & dadosSelecaoFuncionario.cdOrganograma

        locSql = locSql & funSQLSelecao(locNmWork, dadosSelecaoFuncionario)
        ' Ordering by lotação first keeps each lotação's employees contiguous, which the header
        ' logic in the loop relies on to print each lotação header once.
        locSql = locSql & " ORDER BY Lotacao.cdLotacao, Funcionario.cdVinculoEmpregaticio, Funcionario.cdMatricula, Funcionario.SqContrato "


        ' Rewrites the finished SQL so it reads from the work table created above instead of
        ' Funcionario.
        If locNmWork <> "Funcionario" Then
            locSql = subTabWorkFuncionarioSubstituicao(locNmWork, locSql)
        End If

        If Not supCreateRecordset(locSql, 0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Snapshot, glbPlataforma, sncFuncionario) Then Exit Sub

        ' With no rows, the user is warned and the routine jumps to cleanup so any work table is
        ' still dropped.
        If sncFuncionario.EOF Then

            supSMsgBox("Nenhum Registro foi Selecionado.", 48)
            GoTo SaidaSub


        End If

        If Not supInicializaRelatorio(106, "<@" & glbNomeEmpresa & "@>" &
                                      "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy@>", 0, 0), Nothing) Then
            GoTo SaidaSub
        End If

        ' Crit13.rel in the company directory is opened for output, which starts it empty on every
        ' run; it collects the critique lines for employees skipped below.
        ReDim LocMatif(0)
        LocFreeFile = VB6FileMethods.FreeFile6(0)

        VB6FileMethods.FileOpen6(LocFreeFile, RetornaDiretorioEmpresa() & "\Crit13.rel", OpenMode.Output, OpenAccess.Default, OpenShare.Default, -1)

        locOrganogramaAnterior = BuscaMascaraOrganograma(dadosSelecaoFuncionario.cdOrganograma)
        locOrganogramaAnterior = supTiraMascara(locOrganogramaAnterior, LocNi)

        LocPerguntaExcl = -1
        LocPerguntaExclGer = 0
        vlTotalFuncionarios = sncFuncionario.RecordCount
        ' The start time is kept here so each progress update can show both the start and the
        ' current time.
        glbItemSelect = Now

        ' Without the "Grava" authorization nothing is written: the critique file is closed and
        ' cleanup runs.
        If Not supVerificaAutorizacao(sbbButtonBar.Menu, "Grava") Then
            VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault
            VB6FileMethods.FileClose6(LocFreeFile)
            GoTo SaidaSub
        End If

        Do While Not sncFuncionario.EOF
            ' Cancelling the report stops the loop but still finalizes the report and prints any
            ' critiques written so far.
            If glbRelatorioCancelado Then
                Exit Do
            End If
            vlFuncionariosProcessados += 1
            Call InstanciaProgressoAtualiza("", "Processados",
                                            vlFuncionariosProcessados,
                                            " de " & vlTotalFuncionarios &
                                            " Início: " & VB6Methods.Format6(glbItemSelect, "hh:nn:ss", 0, 0) &
                                            " Término: " & VB6Methods.Format6(Now, "hh:nn:ss", 0, 0), 0)

            VB6Methods.DoEvents6()
            ' On a lotação change, ProcuraOrgaoPai fills glbNiveis with the parent levels. They
            ' are printed from the highest index down to 1, and glbSQL serves as a growing indent
            ' of one extra space per level. Index 0 is never printed because the loop ends when
            ' the counter reaches 0.
            If LocLotacaoAnterior <> sncFuncionario("cdLotacao").Value Then
                ProcuraOrgaoPai(sncFuncionario("cdlocal").Value, dadosSelecaoFuncionario.cdOrganograma)
                If VB6ArrayMethods.UBound6(glbNiveis, 1) > 0 Then
                    locNivelAtu = VB6ArrayMethods.UBound6(glbNiveis, 1)

                    glbSQL = Space(1)

                    Call supImprimeLinha("", "")

                    Do While locNivelAtu
                        Call supImprimeLinha(glbSQL & glbNiveis(locNivelAtu).dsNivel, "")
                        If VB6ArrayMethods.UBound6(glbNiveis, 1) = locNivelAtu Then
                            If InStr(1, glbNiveis(locNivelAtu).dsNivel, " ") = 0 Then
                                ' The level code is the text before the first space, or before the
                                ' hyphen when there is no space; for example, "0101-ADM" gives
                                ' "0101".
                                LocLotacaoAnterior = Mid(glbNiveis(locNivelAtu).dsNivel, 1, InStr(1, glbNiveis(locNivelAtu).dsNivel, "-") - 1)
                            Else
                                LocLotacaoAnterior = Mid(glbNiveis(locNivelAtu).dsNivel, 1, InStr(1, glbNiveis(locNivelAtu).dsNivel, " ") - 1)
                            End If
                        End If
                        locNivelAtu = locNivelAtu - 1
                        glbSQL = glbSQL & Space(1)
                    Loop
                End If
                ' Storing the current row's lotação means the header block prints only when the
                ' next row's lotação differs.
                LocLotacaoAnterior = sncFuncionario("cdLotacao").Value
            End If

            ' A positive advance amount from the subquery sends the employee to the critique file
            ' only; no parcel is prepared or saved and no detail line is printed.
            If sncFuncionario("inAdiantamentoSalarial").Value > 0 Then
                VB6FileMethods.FilePrintLine6(LocFreeFile,
                        VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) &
                               "/" & VB6Methods.Format6(sncFuncionario("sqContrato").Value, "##", 0, 0) &
                               " " & glbColunas(3).dsTexto & " Funcionário recebeu o Adiantamento Salarial, programação não gerada ")
            Else
                glbColunas(1).dsTexto = VB6Methods.Format6(sncFuncionario("cdMatricula").Value, "@@@@@@-@", 0, 0) &
                                          "/" & VB6Methods.Format6(sncFuncionario("sqContrato").Value, "##", 0, 0)

                glbColunas(3).dsTexto = sncFuncionario("nmFuncionario").Value
                glbColunas(5).dsTexto = sncFuncionario("DsCargo").Value
                glbColunas(7).dsTexto = sncFuncionario("dtAdmissao").Value

                ' GravaParcela runs only if PreparaParcela left locInErro at 0; columns 9 and 11
                ' are filled only when both succeed. The detail line is printed either way.
                Call PreparaParcela(0)

                If locInErro = 0 Then GravaParcela()

                If locInErro = 0 Then
                    ' Column 9 shows the earned avos minus the months left until the projected
                    ' month, floored at 0. For example, 10 avos with projected month 12 and
                    ' reference month 9 gives 10 - 3 = 7, while 2 avos gives -1 and shows 0.
                    If locNrAvosGanhos - (CDbl(mskNrMesProjetado.Text) - Month(glbDtRef)) > 0 Then
                        glbColunas(9).dsTexto = VB6Methods.Str6(locNrAvosGanhos - (CDbl(mskNrMesProjetado.Text) - Month(glbDtRef)))
                    Else
                        glbColunas(9).dsTexto = VB6Methods.Str6(0)
                    End If
                    glbColunas(11).dsTexto = VB6Methods.Str6(locNrAvosParc)
                End If

                Call supMontaImprimeLinhaDetalhe()
            End If
            sncFuncionario.MoveNext()
        Loop

        Call InstanciaProgressoDestroi()

        Call supFinalizaRelatorio(Nothing)

        ' Errors are ignored from here on, so a failed close or length check does not stop the
        ' critique report or the cleanup.
        On Error Resume Next
        VB6FileMethods.FileClose6(LocFreeFile)
        ' A non-empty critique file is reopened for input and copied line by line into report 179,
        ' headed with the company description and reference month.
        If FileLen(RetornaDiretorioEmpresa() & "\Crit13.rel") > 0 Then
            supSMsgBox("Verifique Críticas.", 48)

            If Not supInicializaRelatorio(179,
                                      "<@" &
                                       BuscaDescricao("Empresa",
                                                       glbCdEmpresa,
                                                       "cdEmpresa",
                                                       "naEmpresa",
                                                       "") &
                                                       "@>" &
                                                       "<@" & "Relatório de Críticas " &
                                                       "@>" &
                                                       "<@" & VB6Methods.Format6(glbDtRef, "mm/yyyy", 0, 0) & "@>" &
                                                       "<@ @>",
                                                       Nothing
                                                       ) Then
                Exit Sub
            End If

            VB6FileMethods.FileOpen6(LocFreeFile, RetornaDiretorioEmpresa() & "\Crit13.rel", OpenMode.Input, OpenAccess.Default, OpenShare.Default, -1)
            Do While Not VB6FileMethods.EOF6(LocFreeFile)
                glbSQL = VB6FileMethods.FileLineInput6(LocFreeFile)
                supImprimeLinha(glbSQL, "")
            Loop
            VB6FileMethods.FileClose6(LocFreeFile)

            supFinalizaRelatorio(Nothing)

        End If

        On Error GoTo 0
SaidaSub:
        Call InstanciaProgressoDestroi()

        Call LimpaCampos()
        sncFuncionario.Close()
        ' The work table is dropped only when one was created for this run.
        If locNmWork <> "Funcionario" Then
            Call subTabWorkFuncionarioDelecao(locNmWork)
        End If
        VB6Methods.Screen6.MousePointer = VBRUN.MousePointerConstants.vbDefault

    End Sub

    Public Sub txtTp13SalarioAnt_Change()
        Try
0:
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' On entry, the mask and tag are switched by mode: percentage allows 3 integer and 2 decimal
    ''' digits, value allows 9 integer and 2 decimal digits.
    ''' </summary>
    Public Sub txtValorPercentual_Enter()
        Try
            If optPercentual.Value Then
                txtValorPercentual.Mask = "##0,00"
                txtValorPercentual.Tag = "N 3,2"
            Else
                txtValorPercentual.Mask = "########0,00"
                txtValorPercentual.Tag = "N 9,2"
            End If
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    Public Sub txtValorPercentual_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Try
            supVerificaTeclasEspeciais(txtValorPercentual, KeyCode)
        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' Resets every parcel field and the global matricula and contract. Frame1 is disabled until an
    ''' employee is selected again.
    ''' </summary>
    Private Sub Limpa_form()
        Try
            mskNrMesProjetado.Clear()
            mskAvos13s.Clear()
            optValor.Value = False
            optPercentual.Value = False
            txtValorPercentual.Clear()
            chkPagarMesesPerdidos.Value = 0
            chkinPagaMedia13s.Value = 0
            chkInPagaFolhaMes.Value = 0

            mskDtPagamento.Clear()

            mskDtParcelaAnt.Clear()

            txtVlAnterior.Clear()

            txtPcAnterior.Clear()

            txtVlMediaAnterior.Clear()

            txtPcMediaAnterior.Clear()

            txtVlCalculado.Clear()

            Frame1.Enabled = False
            glbSqContrato = "0"
            glbCdMatricula = ""

            mskDtParcela.Clear()

            txtTp13SalarioAnt.Clear()

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try
    End Sub

    ''' <summary>
    ''' An empty field becomes "0,00", so Val gives 0 and the mandatory message is shown. Frame1 is
    ''' re-enabled and focus returns to the field.
    ''' </summary>
    Public Sub txtValorPercentual_Leave()

        Try

            If supValidaCampo(txtValorPercentual) = False Then Exit Sub
            If txtValorPercentual.Text = "" Then txtValorPercentual.Text = "0,00"
            If txtValorPercentual.Text = "" Then txtValorPercentual.Text = "0"
            If Val(txtValorPercentual.Text) = 0 Then
                supSMsgBox("Este campo tem conteúdo obrigatório.", 48)
                Frame1.Enabled = True
                supVoltaCampo(txtValorPercentual)
            ElseIf optPercentual.Value = True Then
                ' Val stops at the comma, so only the integer part is compared; for example,
                ' "150,00" reads as 150 and is rejected.
                If Val(txtValorPercentual.Text) > 100 Then
                    supSMsgBox("Percentual não pode ser maior que 100% (" & txtValorPercentual.Text & ").", 48)
                    supVoltaCampo(txtValorPercentual)
                End If
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)

        End Try

    End Sub

    ''' <summary>
    ''' Returns -1 when FichaFinanceira has at least one row for the matricula, contract, competence
    ''' date, calculation type and habilitation, and 0 otherwise or when the query cannot run. Types
    ''' A, D and F map to 5, 6 and 7; any other code leaves the type at 0.
    ''' </summary>
    Private Function VerificaFichaFinanceira(ByVal PMatricula,
                                             ByVal PContrato,
                                             ByVal PTipoCalculo,
                                             ByVal PData,
                                             ByVal PHabilitacao) As Short
        Dim SncVerificaFicha As DAORecordset
        Dim locTpCalculo As Short

        Select Case PTipoCalculo
            Case "A"
                locTpCalculo = 5
            Case "D"
                locTpCalculo = 6
            Case "F"
                locTpCalculo = 7
        End Select

        VerificaFichaFinanceira = 0

        ' The date is written as an Access-style #mm/dd/yyyy# literal regardless of the session's
        ' date format.
        If Not supCreateRecordset("select * from FichaFinanceira" &
                              " where (CdMatricula =" & PMatricula &
                                      " and SqContrato = " & PContrato & ")" &
                                      " and DtCompetencia = #" & VB6Methods.Format6(PData, "mm/dd/yyyy", 0, 0) & "#" &
                                      " and TpCalculo = " & locTpCalculo &
                                      " and SqHabilitacao = " & PHabilitacao,
                                          0, glbDataBaseEmpresa, glbDatabaseEmpresaODBC, TipoRecordset.Dynaset, glbPlataforma, SncVerificaFicha) Then Exit Function


        If SncVerificaFicha.RecordCount > 0 Then
            VerificaFichaFinanceira = -1
        End If
        SncVerificaFicha.Close()

    End Function

    ''' <summary>
    ''' After an employee is picked, the parcel date defaults to the reference month and the
    ''' matricula is copied to LoccdMatricula. An employee with no 13th-salary flag or with a
    ''' rescission date is rejected with a message.
    ''' </summary>
    Public Sub SelecaoFuncionario_AposSelecaoCompleta(sender As Object, e As System.EventArgs) Handles SelecaoFuncionario.AposSelecaoCompleta
        Try

            mskDtParcela.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)

            LoccdMatricula = glbCdMatricula

            If SelecaoFuncionario.InformacaoDoFuncionario("In13Sal") = "" Then
                supSMsgBox("Funcionário sem direito a 13º Salário.", 16)
                Exit Sub
            End If

            If VB6Methods.IsDate6(SelecaoFuncionario.InformacaoDoFuncionario("dtRescisao")) Then
                supSMsgBox("Funcionário demitido.", 48)
                Exit Sub
            End If

            mskDtParcela.Text = VB6Methods.Format6(glbDtRef, "mmyyyy", 0, 0)

            ' Frame1 is enabled only in individual mode once a matricula has been entered.
            If optIndividual.Value = True And CStr(txtCdMatricula.Text) <> "" Then
                Frame1.Enabled = True
            End If

            ' When the parcel date field is editable, focus moves there so the user can confirm or
            ' change it.
            If mskDtParcela.Enabled = True Then
                supVoltaCampo(mskDtParcela)
                Exit Sub
            End If

        Catch ex As Exception
            supTrataErro(Err, Nothing)
        End Try

    End Sub

End Class
